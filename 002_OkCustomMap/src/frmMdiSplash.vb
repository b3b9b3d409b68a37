''' <summary>
''' On load, shows the product version in a label and repaints at once; any error ends the program.
''' </summary>
Friend Class frmMdiSplash

    Private Sub frmMainSplash_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            lblVersione.Text = Application.ProductVersion
            Refresh()
        Catch ex As Exception
            App.FatalError(New WinForm.ErrorMessage(ex))
            End
        End Try
    End Sub

End Class
