''' <summary>
''' Tool window of PictureBoxPlus: picThumbnail fills it and PictureBoxPlus draws into it.
''' </summary>
Public Class frmPictureBoxPlusThumbnail
    Inherits FormPlus

    Friend WithEvents picThumbnail As PictureBox

    Public Sub New()
        picThumbnail = New PictureBox With {.Name = "picThumbnail", .Dock = DockStyle.Fill}
        Me.Name = "frmPictureBoxPlusThumbnail"
        Me.Text = "Thumbnail"
        Me.FormBorderStyle = FormBorderStyle.SizableToolWindow
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(200, 200)
        Me.Controls.Add(picThumbnail)
    End Sub

End Class
