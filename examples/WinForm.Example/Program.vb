Imports System.IO
Imports WinForm

''' <summary>
''' Example of the WinForm library: one form with its grid (custom combo, image-combo and calendar
''' columns, export, print, Shift+F2 editor, saved layout), tool strip, menu, split container, line
''' graph, picture box with lens and thumbnail, and the expression evaluator, on data made here.
''' </summary>
Module Program

    Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New frmExample)
    End Sub

End Module

Public Class frmExample
    Inherits FormPlus

    Dim WithEvents grid As New DataGridViewPlus With {.Name = "dgvPeople", .Dock = DockStyle.Fill, .Caption = "People", .AutoGenerateColumns = False}
    Dim WithEvents tsMain As New ToolStripPlus With {.Name = "tsMain"}
    Dim mnuMain As New MenuStripPlus With {.Name = "mnuMain"}
    Dim scMain As New SplitContainerPlus With {.Name = "scMain", .Dock = DockStyle.Fill}
    Dim graph As New LineGraph With {.Dock = DockStyle.Fill, .XScaleMax = 9, .YScaleMax = 100, .YScaleUnits = 20, .BackColor = Color.White}
    Dim pic As New PictureBoxPlus With {.Dock = DockStyle.Top, .Height = 180}
    Dim txtExpr As New TextBox With {.Dock = DockStyle.Bottom, .Text = "iif(length('abc') = 3, toupper('ok'), 'no') + ' ' + cstr(sqrt(16) * 2)"}
    Dim lblStatus As New ToolStripStatusLabel
    Dim people As New DataTable("People")
    Dim flags As New Dictionary(Of String, Bitmap)

    Public Sub New()
        Name = "frmExample"
        Text = "WinForm library example"
        Size = New Size(1000, 640)

        ' Data: flag images drawn here, and eight people.
        For Each c As Color In {Color.Red, Color.Green, Color.Blue}
            Dim bmp As New Bitmap(16, 12)
            Graphics.FromImage(bmp).Clear(c)
            flags.Add(c.Name, bmp)
        Next
        people.Columns.Add("Name", GetType(String))
        people.Columns.Add("Code", GetType(String))
        people.Columns.Add("City", GetType(String))
        people.Columns.Add("Flag", GetType(Bitmap))
        people.Columns.Add("Born", GetType(Date))
        people.Columns.Add("Score", GetType(Integer))
        Dim names() As String = {"Anna", "Bruno", "Carla", "Dario", "Elena", "Fabio", "Giulia", "Marco"}
        Dim cities() As String = {"Roma", "Milano", "Napoli", "Torino"}
        For i As Integer = 0 To names.Length - 1
            people.Rows.Add(names(i), "P" & (i + 1).ToString("000"), cities(i Mod 4), flags.Values(i Mod 3), New Date(1970 + i * 4, 1 + i, 10 + i), 20 + (i * 37) Mod 80)
        Next
        Dim source As New BindingSource(people, "") With {.Sort = ""}

        grid.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "colName", .HeaderText = "Name", .DataPropertyName = "Name"})
        grid.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "colCode", .HeaderText = "Code", .DataPropertyName = "Code", .ReadOnly = True})
        grid.Columns.Add(New DataGridViewCustomComboColumn With {.Name = "colCity", .HeaderText = "City", .DataPropertyName = "City", .Width = 120})
        grid.Columns.Add(New DataGridViewCustomImageComboColumn With {.Name = "colFlag", .HeaderText = "Flag", .DataPropertyName = "Flag", .Width = 50})
        grid.Columns.Add(New DataGridViewColumn(New DataGridViewCustomCalendarCell) With {.Name = "colBorn", .HeaderText = "Born", .DataPropertyName = "Born", .Width = 150})
        grid.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "colScore", .HeaderText = "Score", .DataPropertyName = "Score"})
        grid.DataSource = source

        ' Menu and tool strip: the menu items are found again by name, text and index.
        Dim mnuGrid As New ToolStripMenuItem("&Grid") With {.Name = "mnuGrid"}
        mnuGrid.DropDownItems.AddRange({New ToolStripMenuItem("Export...") With {.Name = "mnuExport"}, New ToolStripMenuItem("Print...") With {.Name = "mnuPrint"}})
        Dim mnuTools As New ToolStripMenuItem("&Tools") With {.Name = "mnuTools"}
        mnuTools.DropDownItems.AddRange({New ToolStripMenuItem("Customize toolbar...") With {.Name = "mnuCustomize"}, New ToolStripMenuItem("Lens") With {.Name = "mnuLens"}, New ToolStripMenuItem("Thumbnail") With {.Name = "mnuThumbnail"}, New ToolStripMenuItem("Evaluate") With {.Name = "mnuEvaluate"}})
        mnuMain.Items.AddRange({mnuGrid, mnuTools})
        AddHandler mnuMain.GetToolStripItemByName("MNUEXPORT").Click, Sub() Export()
        AddHandler mnuMain.GetToolStripItemByText("Print...").Click, Sub() grid.Print()
        AddHandler mnuMain.GetToolStripItemByIndex("1.0").Click, Sub() tsMain.UserCustomize()
        AddHandler mnuMain.GetToolStripItemByIndex("1.1").Click, Sub() If pic.IsOpenLens() Then pic.CloseLens() Else pic.OpenLens()
        AddHandler mnuMain.GetToolStripItemByIndex("1.2").Click, Sub() If pic.IsOpenThumbnail() Then pic.CloseThumbnail() Else pic.OpenThumbnail()
        AddHandler mnuMain.GetToolStripItemByName("mnuEvaluate").Click, Sub() Evaluate()
        tsMain.Items.AddRange({New ToolStripButton("Export") With {.Name = "btnExport", .Tag = "export"}, New ToolStripButton("Print") With {.Name = "btnPrint"}, New ToolStripSeparator,
                               New ToolStripButton("Customize") With {.Name = "btnCustomize"}, New ToolStripButton("Lens") With {.Name = "btnLens"}, New ToolStripButton("Thumbnail") With {.Name = "btnThumbnail"},
                               New ToolStripButton("Evaluate") With {.Name = "btnEvaluate"}})

        Dim status As New StatusStrip
        status.Items.Add(lblStatus)
        scMain.Panel1.Controls.Add(grid)
        scMain.Panel2.Controls.AddRange({graph, pic, txtExpr})
        Controls.AddRange({scMain, tsMain, mnuMain, status})
        MainMenuStrip = mnuMain
        lblStatus.Text = "Shift+F2 edits a text cell; the arrows of City and Flag choose a value; click the top-left corner for information."
    End Sub

    Private Sub frmExample_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadLayout()
        scMain.SplitterDistance = 600
        grid.LoadLayout()
        tsMain.LoadLayout()
        scMain.LoadLayout()

        ' Picture: a gradient with a grid of lines, written to a file and loaded.
        Dim png As String = Path.Combine(Path.GetTempPath(), "winform_example.png")
        Using bmp As New Bitmap(400, 300)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.FillRectangle(New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, 400, 300), Color.Gold, Color.SteelBlue, 45.0F), 0, 0, 400, 300)
                For x As Integer = 0 To 400 Step 25
                    g.DrawLine(Pens.Black, x, 0, x, 300)
                    g.DrawLine(Pens.Black, 0, x, 400, x)
                Next
            End Using
            bmp.Save(png, Imaging.ImageFormat.Png)
        End Using
        pic.LoadImage(png)
        pic.DrawImage()
        DrawGraph()
    End Sub

    Private Sub frmExample_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveLayout()
        grid.SaveLayout()
        tsMain.SaveLayout()
        scMain.SaveLayout()
    End Sub

    ''' <summary>The graph shows the scores in grid order and is saved as a PNG file.</summary>
    Private Sub DrawGraph()
        graph.Title = "Score"
        graph.InitializeGraphSheet(Color.LightGray, Font, New SolidBrush(Color.Gray))
        Dim points As New List(Of LineGraph.PointType)
        For i As Integer = 0 To grid.Rows.Count - 1
            If grid.Rows(i).IsNewRow Then Continue For
            points.Add(New LineGraph.PointType With {.point = New PointF(i + 1, CSng(grid("colScore", i).Value)), .description = grid("colName", i).Value.ToString})
        Next
        graph.DrawGraph(points.ToArray, LineGraph.PlotType.LineGraph, Color.Crimson)
        Dim file As String = Path.Combine(Path.GetTempPath(), "winform_example_graph.png")
        graph.SaveImage(file)
        graph.Refresh()
    End Sub

    Private Sub Export()
        Dim file As String = grid.Export()
        If file <> "" Then lblStatus.Text = "Exported to " & file
    End Sub

    Private Sub Evaluate()
        Try
            lblStatus.Text = txtExpr.Text & " = " & Functions.Evaluate(txtExpr.Text)
        Catch ex As Exception
            lblStatus.Text = ex.Message
        End Try
    End Sub

    Private Sub tsMain_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles tsMain.ItemClicked
        Select Case e.ClickedItem.Name
            Case "btnExport" : Export()
            Case "btnPrint" : grid.Print()
            Case "btnCustomize" : BeginInvoke(New MethodInvoker(Sub() tsMain.UserCustomize()))
            Case "btnLens" : mnuMain.GetToolStripItemByName("mnuLens").PerformClick()
            Case "btnThumbnail" : mnuMain.GetToolStripItemByName("mnuThumbnail").PerformClick()
            Case "btnEvaluate" : Evaluate()
        End Select
    End Sub

    ''' <summary>The arrow of a City or Flag cell offers the values to choose from.</summary>
    Private Sub grid_CustomComboClick(sender As Object, e As DataGridViewCellEventArgs) Handles grid.CustomComboClick
        Dim menu As New ContextMenuStrip
        Dim cell As DataGridViewCell = grid(e.ColumnIndex, e.RowIndex)
        If grid.Columns(e.ColumnIndex).Name = "colCity" Then
            For Each city As String In {"Roma", "Milano", "Napoli", "Torino", "Venezia"}
                menu.Items.Add(city, Nothing, Sub(s, a) cell.Value = CType(s, ToolStripItem).Text)
            Next
        Else
            For Each flag As KeyValuePair(Of String, Bitmap) In flags
                menu.Items.Add(flag.Key, flag.Value, Sub(s, a) cell.Value = CType(s, ToolStripItem).Image)
            Next
        End If
        Dim rect As Rectangle = grid.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)
        menu.Show(grid, New Point(rect.Right - 20, rect.Bottom))
    End Sub

    Private Sub grid_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles grid.CellValueChanged
        If e.RowIndex >= 0 AndAlso grid.Columns(e.ColumnIndex).Name = "colScore" Then DrawGraph()
    End Sub

End Class
