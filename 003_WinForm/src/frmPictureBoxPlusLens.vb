''' <summary>
''' Tool window of PictureBoxPlus: picLens fills it and PictureBoxPlus draws into it.
''' </summary>
Public Class frmPictureBoxPlusLens
    Inherits FormPlus

    Friend WithEvents picLens As PictureBox

    Public Sub New()
        picLens = New PictureBox With {.Name = "picLens", .Dock = DockStyle.Fill}
        Me.Name = "frmPictureBoxPlusLens"
        Me.Text = "Lens"
        Me.FormBorderStyle = FormBorderStyle.SizableToolWindow
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(200, 200)
        Me.Controls.Add(picLens)
    End Sub

End Class
