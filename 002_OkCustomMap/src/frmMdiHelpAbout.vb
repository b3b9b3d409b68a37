' About dialog. On load it fills in the version and registration text and gives each of the two
' link labels its target. The link handlers mark the clicked link as visited and pass its stored
' target to App.OpenUrl. A button starts an external system-information program. Any unexpected
' exception in a handler goes to App.FatalError, and End then terminates the application.
Imports System.Windows.Forms

Friend Class frmMdiHelpAbout
    Inherits WinForm.FormPlus

    ''' <summary>
    ''' Costruttore classe
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' gestione del caricamento della form
    ''' </summary>
    Private Sub frmMdiHelpAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            ' Clearing first leaves one link covering the label's whole text, from 0 to its
            ' length, so a click anywhere on it counts. The click handlers read the stored target
            ' back through LinkData.
            lblMail.Links.Clear()
            lblMail.Links.Add(0, lblMail.Text.Length, "mailto:info@software-vendor.example")
            lblWeb.Links.Clear()
            lblWeb.Links.Add(0, lblWeb.Text.Length, "http://www.software-vendor.example")

            ' ProductVersion comes from the assembly's version attributes, not from the user's
            ' preferences.
            Me.lblVersione.Text = Application.ProductVersion

            If App.IsSoftwareRegistered = True Then
                Me.lblRegistered.Text = My.Resources.Messages.SoftRegTo & " " & App.gPreferences.registration.code
            Else
                Me.lblRegistered.Text = My.Resources.Messages.SoftNotReg
                ' A new Font is built from the current one, so only the style changes to bold
                ' while family and size stay the same.
                Me.lblRegistered.Font = New Drawing.Font(Me.lblRegistered.Font, Drawing.FontStyle.Bold)
            End If

            Me.lblFreeImage.Visible = True

        Catch ex As Exception
            Dim errMsg As New WinForm.ErrorMessage(ex)
            Call App.FatalError(errMsg)
            End
        End Try
    End Sub

    Private Sub frmMdiHelpAbout_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try

        Catch ex As Exception
            Dim errMsg As New WinForm.ErrorMessage(ex)
            Call App.FatalError(errMsg)
            End
        End Try
    End Sub

    Private Sub cmdSysInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSysInfo.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            ' The inner Try catches a failed launch and shows a message with {0} replaced by the
            ' program path, instead of treating it as a fatal error.
            Try
                Diagnostics.Process.Start(App.cSystemInfoExe)
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(My.Resources.Messages.FileUnableToOpen.Replace("{0}", App.cSystemInfoExe), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Catch ex As Exception
            Dim errMsg As New WinForm.ErrorMessage(ex)
            Call App.FatalError(errMsg)
            End
        Finally
            ' The Finally restores the cursor after both a successful launch and a handled launch
            ' failure.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            Call Me.Close()
        Catch ex As Exception
            Dim errMsg As New WinForm.ErrorMessage(ex)
            Call App.FatalError(errMsg)
            End
        End Try
    End Sub

    ''' <summary>
    ''' gestione cliccamento hyperlink
    ''' </summary>
    Private Sub lblMail_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblMail.LinkClicked
        Try
            ' IndexOf finds the clicked link in the collection, and setting Visited makes it draw
            ' in the label's visited-link colour.
            Me.lblMail.Links.Item(Me.lblMail.Links.IndexOf(e.Link)).Visited = True
            App.OpenUrl(e.Link.LinkData.ToString)
        Catch ex As Exception
            Dim errMsg As New WinForm.ErrorMessage(ex)
            Call App.FatalError(errMsg)
            End
        End Try
    End Sub


    Private Sub lblWeb_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblWeb.LinkClicked
        Try
            ' Same as the mail handler, applied to the web label.
            Me.lblWeb.Links.Item(Me.lblWeb.Links.IndexOf(e.Link)).Visited = True
            App.OpenUrl(e.Link.LinkData.ToString)
        Catch ex As Exception
            Dim errMsg As New WinForm.ErrorMessage(ex)
            Call App.FatalError(errMsg)
            End
        End Try
    End Sub

End Class
