' Wires a small form's two link labels to the application's mail and website addresses and opens
' them through App.OpenUrl when clicked. Clicking the picture opens the download page in the
' user's preferred language. Each handler sends any exception to FatalError and then ends the
' application.
Option Strict On
Option Explicit On

Imports WinForm

Friend Class frmMdiDonate
    Inherits WinForm.FormPlus

    Private Sub frmMdiDonate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' Abilita la mail
            lblMail.Links.Clear()
            ' One link spans the label's whole text, from index 0 for Text.Length characters, and
            ' stores the mail address as LinkData, which the click handler passes to OpenUrl.
            lblMail.Links.Add(0, lblMail.Text.Length, cEMail)

            ' Abilita il sito web
            lblWeb.Links.Clear()
            lblWeb.Links.Add(0, lblWeb.Text.Length, cWebSite)
        Catch ex As Exception
            Dim er As New ErrorMessage(ex)
            ' End stops the whole application after the message, not just this form.
            FatalError(er)
            End
        End Try

    End Sub


    Private Sub frmMdiDonate_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Try

        Catch ex As Exception
            Dim er As New ErrorMessage(ex)
            FatalError(er)
            End
        End Try

    End Sub

   

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click

        Try
            Me.Close()
        Catch ex As Exception
            Dim er As New ErrorMessage(ex)
            FatalError(er)
            End
        End Try

    End Sub

    Private Sub lblMail_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblMail.LinkClicked

        Try
            ' The clicked link is found in the label's own collection and marked visited, so the
            ' label redraws it in the visited colour.
            Me.lblMail.Links.Item(Me.lblMail.Links.IndexOf(e.Link)).Visited = True
            ' visualizza la pagina web
            App.OpenUrl(e.Link.LinkData.ToString())

        Catch ex As Exception
            Dim er As New ErrorMessage(ex)
            FatalError(er)
            End
        End Try

    End Sub

    Private Sub lblWeb_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblWeb.LinkClicked

        Try
            Me.lblWeb.Links.Item(Me.lblWeb.Links.IndexOf(e.Link)).Visited = True
            ' visualizza la pagina web
            App.OpenUrl(e.Link.LinkData.ToString())

        Catch ex As Exception
            Dim er As New ErrorMessage(ex)
            FatalError(er)
            End
        End Try

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

        Try
            ' Takes the first two characters of the language setting: "it-IT" gives "it", so "##"
            ' in the address becomes "it", as in .../it_download.asp.
            Dim isoLang As String = gPreferences.general.language.Substring(0, 2)
            App.OpenUrl(cUrlBelriFenDownloadPage.Replace("##", isoLang))

        Catch ex As Exception
            Dim er As New ErrorMessage(ex)
            FatalError(er)
            End
        End Try

    End Sub
End Class
