Imports WinForm

''' <summary>
''' Example of the WinForm library: a FormPlus holding a DataGridViewPlus of people made here and a
''' PictureBoxPlus showing a picture of their scores drawn here; both layouts are kept between runs.
''' </summary>
Module Program

    Sub Main()
        ' Visual styles must be enabled before any control is created, so this call comes before
        ' the form is built.
        Application.EnableVisualStyles()
        Application.Run(New frmExample)
    End Sub

End Module

Public Class frmExample
    Inherits FormPlus

    Dim grid As New DataGridViewPlus With {.Name = "dgvPeople", .Dock = DockStyle.Fill, .Caption = "People"}
    Dim pic As New PictureBoxPlus With {.Dock = DockStyle.Right, .Width = 420}
    Dim people As New DataTable("People")

    Public Sub New()
        ' FormPlus builds its layout file name from Name, so the layout is kept in
        ' LocalUserAppDataPath\frmExample.xml.
        Name = "frmExample"
        Text = "WinForm library example"
        Size = New Size(900, 400)
        people.Columns.Add("Name", GetType(String)) : people.Columns.Add("City", GetType(String))
        people.Columns.Add("Born", GetType(Date)) : people.Columns.Add("Score", GetType(Integer))
        Dim names() As String = {"Anna", "Bruno", "Carla", "Dario", "Elena", "Fabio", "Giulia", "Marco"}
        Dim cities() As String = {"Roma", "Milano", "Napoli", "Torino"}
        For i As Integer = 0 To names.Length - 1
            ' Mod binds tighter than +, so for i = 3 the score is 20 + (111 Mod 80) = 51, the city
            ' is Torino and the birth date is 13 April 1982. Scores stay between 20 and 99.
            people.Rows.Add(names(i), cities(i Mod 4), New Date(1970 + i * 4, 1 + i, 10 + i), 20 + (i * 37) Mod 80)
        Next
        grid.DataSource = people
        ' Docked controls are laid out from the last one added, so pic takes the right edge first
        ' and grid fills what is left.
        Controls.AddRange({grid, pic})
    End Sub

    Private Sub frmExample_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' On the first run no file exists, so LoadLayout returns False and the 900 x 400 size set
        ' in the constructor stays.
        LoadLayout()
        grid.LoadLayout()

        ' Picture: one bar per score on a gradient, written to a file and loaded.
        Dim png As String = IO.Path.Combine(IO.Path.GetTempPath(), "winform_example.png")
        Using bmp As New Bitmap(400, 300)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.FillRectangle(New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, 400, 300), Color.Gold, Color.SteelBlue, 45.0F), 0, 0, 400, 300)
                For i As Integer = 0 To people.Rows.Count - 1
                    ' A score of 99 gives a bar 495 \ 2 = 247 pixels tall, with its label at 285 −
                    ' 247 = 38, which fits in 300. Eight bars, 48 pixels apart, end at x = 382.
                    Dim h As Integer = CInt(people.Rows(i)("Score")) * 5 \ 2
                    g.FillRectangle(Brushes.Crimson, 10 + i * 48, 300 - h, 36, h)
                    g.DrawString(CStr(people.Rows(i)("Name")), Font, Brushes.Black, 10 + i * 48, 285 - h)
                Next
            End Using
            bmp.Save(png, Imaging.ImageFormat.Png)
        End Using
        pic.LoadImage(png)
        pic.DrawImage()
    End Sub

    Private Sub frmExample_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The layout is saved while the form still has its bounds. SaveLayout takes RestoreBounds
        ' when the form is maximized or minimized.
        SaveLayout()
        grid.SaveLayout()
    End Sub

End Class
