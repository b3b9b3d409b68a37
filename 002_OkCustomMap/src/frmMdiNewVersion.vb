' Shows a notice window that fades in at the bottom-right of the primary screen and fades out
' before it closes. Load positions the form, builds the two link targets, sets a low opacity and
' starts Timer1 tagged "load". FormClosing cancels any close request while the form is still
' visible and restarts the timer tagged "closing". Timer1_Tick steps opacity toward 1 or toward 0,
' and once it reaches 0 it closes the form for real. Both link handlers open their target and then
' call Close, which goes through the same fade-out.
Option Explicit On

Public Class frmMdiNewVersion
    Inherits WinForm.FormPlus

    Private Sub frmMdiNewVersion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            Me.Location = New System.Drawing.Point(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - Me.Width, System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - Me.Height - 33)

            ' The first two characters of the language preference replace ## in each link target;
            ' a preference shorter than two characters throws here and ends in App.FatalError.
            Dim lang As String = App.gPreferences.general.language.Substring(0, 2)

            Me.lblDownload.Links.Clear()
            Me.lblDownload.Links.Add(0, lblDownload.Text.Length, "http://www.vendor.example/##_download.asp".Replace("##", lang))
            Me.lblChanges.Links.Clear()
            Me.lblChanges.Links.Add(0, lblChanges.Text.Length, "http://www.vendor.example/##_changehistory.asp#okcustommap".Replace("##", lang))

            Me.Opacity = 0.1

            Timer1.Tag = "load"
            Timer1.Start()
        Catch ex As Exception
            Dim emsg As New WinForm.ErrorMessage(ex)
            App.FatalError(emsg)
            End
        End Try

    End Sub

    Private Sub frmMdiNewVersion_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Only a form already faded to 0 may close; otherwise the close is cancelled and the
            ' timer fades the form out, and the timer's own Close call then passes this check.
            If Me.Opacity <= 0 Then Exit Sub
            e.Cancel = True
            Timer1.Tag = "closing"
            Timer1.Start()
        Catch ex As Exception
            Dim emsg As New WinForm.ErrorMessage(ex)
            App.FatalError(emsg)
            End
        End Try
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' Each tick moves opacity by 0.01, so the fade-in from 0.1 to 1 takes about 90 ticks.
            If Timer1.Tag.ToString = "load" Then
                If Me.Opacity >= 1 Then
                    Timer1.Stop()
                Else
                    Me.Opacity = Me.Opacity + 0.01
                End If
            Else
                If Me.Opacity <= 0 Then
                    Timer1.Stop()
                    Me.Close()
                Else
                    Me.Opacity = Me.Opacity - 0.01
                End If
            End If
        Catch ex As Exception
            Dim emsg As New WinForm.ErrorMessage(ex)
            App.FatalError(emsg)
            End
        End Try
    End Sub

    Private Sub lblDownload_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblDownload.LinkClicked
        Try
            ' Marks the clicked link as visited and opens its target; the Close that follows
            ' starts the fade-out.
            lblDownload.Links(lblDownload.Links.IndexOf(e.Link)).Visited = True
            App.OpenUrl(e.Link.LinkData.ToString)
            Me.Close()
        Catch ex As Exception
            Dim emsg As New WinForm.ErrorMessage(ex)
            App.FatalError(emsg)
            End
        End Try
    End Sub

    Private Sub lblChanges_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblChanges.LinkClicked
        Try
            lblChanges.Links(lblChanges.Links.IndexOf(e.Link)).Visited = True
            App.OpenUrl(e.Link.LinkData.ToString)
            Me.Close()
        Catch ex As Exception
            Dim emsg As New WinForm.ErrorMessage(ex)
            App.FatalError(emsg)
            End
        End Try
    End Sub
End Class
