' Shows the text in gTmpInformation as one step of the same step sequence, with the navigation
' buttons set by the shared gTmp flags and the user's choice returned through gTmpOperation.
' Window layout is restored by the FormPlus base on load and saved on close. Nothing is read back
' from this form, so none of the navigation handlers stores any data. The only other action copies
' the shown text to the clipboard.
Option Strict On
Option Explicit On
Imports Cartography
Imports WinForm

Class frmShowInformation
    Inherits WinForm.FormPlus

    Private Sub frmShowInformation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Layout is restored before the controls are set up, using the same argument that
            ' SaveLayout receives when the form closes.
            MyBase.LoadLayout("")
            Me.cmdPrevious.Visible = Not gTmpFirst
            Me.cmdNext.Visible = Not gTmpLast
            Me.cmdCancel.Visible = gTmpCancel
            Me.cmdEnd.Visible = gTmpEnd
            Me.txtInfo.Text = gTmpInformation
            ' Puts the caret at the start with nothing selected.
            Me.txtInfo.Select(0, 0)
        Catch ex As Exception
            Dim em As New ErrorMessage(ex)
            FatalError(em)
            End
        End Try
    End Sub

    Private Sub frmShowInformation_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Saving in Closing stores the layout however the form is closed, whether by a button
            ' or by the window itself.
            SaveLayout("")
        Catch ex As Exception
            Dim em As New ErrorMessage(ex)
            FatalError(em)
            End
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            gTmpOperation = eOperation.Cancel
            Me.Close()
        Catch ex As Exception
            Dim em As New ErrorMessage(ex)
            FatalError(em)
            End
        End Try
    End Sub

    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        Try
            ' Navigation here only records the step; there is no input to accept first.
            gTmpOperation = eOperation.PreviousStep
            Me.Close()
        Catch ex As Exception
            Dim em As New ErrorMessage(ex)
            FatalError(em)
            End
        End Try
    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        Try
            gTmpOperation = eOperation.NextStep
            Me.Close()
        Catch ex As Exception
            Dim em As New ErrorMessage(ex)
            FatalError(em)
            End
        End Try
    End Sub

    Private Sub cmdEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnd.Click
        Try
            gTmpOperation = eOperation.Confirm
            Me.Close()
        Catch ex As Exception
            Dim em As New ErrorMessage(ex)
            FatalError(em)
            End
        End Try
    End Sub

    Private Sub cmdCopyToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopyToClipboard.Click
        Try
            ' Clearing first means that an empty text box leaves the clipboard empty rather than
            ' holding older content; SetText is skipped for empty text because it throws on an
            ' empty string, which would end the application through FatalError.
            Clipboard.Clear()
            If Me.txtInfo.Text.Length > 0 Then Clipboard.SetText(Me.txtInfo.Text)
        Catch ex As Exception
            Dim em As New ErrorMessage(ex)
            FatalError(em)
            End
        End Try
    End Sub

End Class
