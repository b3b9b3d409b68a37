''' <summary>
''' Shows the trial-version notice with two link labels and a close button. On load, each label's
''' link list is reset to a single link spanning its whole text, carrying a mail or web target as
''' its link data. Clicking a link marks it visited and passes that data, as a string, to
''' App.OpenUrl. Every handler sends an exception to App.FatalError and then stops the program with
''' End.
''' </summary>
Friend Class frmMdiTrialVersion

#Region " Localized "

#End Region

#Region " Form designer "

    Private Sub frmMdiTrialVersion_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Clearing first leaves the added link, from character 0 over the full text length, as
            ' the label's only link.
            lblMail.Links.Clear()
            lblMail.Links.Add(0, lblMail.Text.Length, "mailto:info@mapmaker.example")
            lblWeb.Links.Clear()
            lblWeb.Links.Add(0, lblWeb.Text.Length, "http://www.mapmaker.example")
        Catch ex As Exception
            App.FatalError(New WinForm.ErrorMessage(ex))
            End
        End Try
    End Sub

    Private Sub frmMdiTrialVersion_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
        Catch ex As Exception
            App.FatalError(New WinForm.ErrorMessage(ex))
            End
        End Try
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            Close()
        Catch ex As Exception
            App.FatalError(New WinForm.ErrorMessage(ex))
            End
        End Try
    End Sub

#End Region

#Region " Form members "

    Private Sub lblMail_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblMail.LinkClicked
        Try
            ' Looking the clicked link up in Links sets Visited on this label's own entry.
            lblMail.Links(lblMail.Links.IndexOf(e.Link)).Visited = True
            App.OpenUrl(e.Link.LinkData.ToString)
        Catch ex As Exception
            App.FatalError(New WinForm.ErrorMessage(ex))
            End
        End Try
    End Sub

    Private Sub lblWeb_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblWeb.LinkClicked
        Try
            lblWeb.Links(lblWeb.Links.IndexOf(e.Link)).Visited = True
            App.OpenUrl(e.Link.LinkData.ToString)
        Catch ex As Exception
            App.FatalError(New WinForm.ErrorMessage(ex))
            End
        End Try

    End Sub

#End Region

End Class
