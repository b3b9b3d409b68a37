' Shows one step of a multi-step datum selection, letting the user pick a datum and see its
' ellipsoid. The caller sets shared globals (gTmpFirst, gTmpLast, gTmpCancel, gTmpEnd, gTmpDatum)
' before showing the form. When the form closes, gTmpOperation holds the chosen action and
' gTmpDatum the chosen datum. Every handler reports any exception through App.FatalError and then
' ends the program.
Imports System.ComponentModel
Imports WinForm
Imports Cartography

Friend Class frmSelectDatum
    Inherits FormPlus

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

#End Region

    Private Sub frmSelectDatum_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try


            ' The first step hides Previous and the last step hides Next, based on flags set by
            ' the caller.
            Me.cmdPrevious.Visible = Not (gTmpFirst)
            Me.cmdNext.Visible = Not (gTmpLast)
            Me.cmdCancel.Visible = gTmpCancel
            Me.cmdEnd.Visible = gTmpEnd
            Me.lblEllipsoid.Text = ""

            ' BeginUpdate and EndUpdate keep the combo from repainting once per added item.
            Me.cboDatum.BeginUpdate()
            Me.cboDatum.Items.Clear()
            Dim i As Integer
            For i = 0 To Cartography.App.gDatums.datumCollection.Count - 1
                ' Only enabled datums are listed, so a disabled datum can't be picked here.
                If (Cartography.App.gDatums.datumCollection(i).flagEnabled) Then
                    Me.cboDatum.Items.Add(Cartography.App.gDatums.datumCollection(i).name)
                End If
            Next
            Me.cboDatum.EndUpdate()
            ' The datum already in gTmpDatum is offered as the starting choice.
            Me.cboDatum.Text = gTmpDatum.name

        Catch ex As Exception
            ' End stops the whole program after the fatal error is reported, so nothing after the
            ' failure runs.
            Dim objError As ErrorMessage
            objError = New ErrorMessage(ex)
            App.FatalError(objError)
            End
        End Try

    End Sub

    ''' <summary>
    ''' The Try block is empty, so closing does nothing extra.
    ''' </summary>
    Private Sub frmSelectDatum_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
        Catch ex As Exception
            Dim objError As ErrorMessage
            objError = New ErrorMessage(ex)
            App.FatalError(objError)
            End
        End Try
    End Sub

    Private Sub cboDatum_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDatum.SelectedIndexChanged
        Try
            Dim objsDatum As Cartography.XsdDatums.datumType
            ' The datum is looked up by the combo's displayed name, so list entries must match the
            ' names GetDatum searches.
            objsDatum = Cartography.Functions.GetDatum(Cartography.App.gDatums, cboDatum.Text)
            lblEllipsoid.Text = objsDatum.ellipsoid
        Catch ex As Exception
            Dim objError As ErrorMessage
            objError = New ErrorMessage(ex)
            App.FatalError(objError)
            End
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            ' Cancel skips AcceptData, so gTmpDatum keeps whatever value it had on entry.
            gTmpOperation = eOperation.Cancel
            Me.Close()
        Catch ex As Exception
            Dim objError As ErrorMessage
            objError = New ErrorMessage(ex)
            App.FatalError(objError)
            End
        End Try
    End Sub

    Private Sub cmdPrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        Try
            ' Going back still saves the current choice, so it is kept if the user returns to this
            ' step.
            Me.AcceptData()
            gTmpOperation = eOperation.PreviousStep
            Me.Close()
        Catch ex As Exception
            Dim objError As ErrorMessage
            objError = New ErrorMessage(ex)
            App.FatalError(objError)
            End
        End Try
    End Sub

    Private Sub cmdNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        Try
            Me.AcceptData()
            gTmpOperation = eOperation.NextStep
            Me.Close()
        Catch ex As Exception
            Dim objError As ErrorMessage
            objError = New ErrorMessage(ex)
            App.FatalError(objError)
            End
        End Try
    End Sub

    Private Sub cmdEnd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEnd.Click
        Try
            ' End confirms the whole sequence after saving the choice, as Next does.
            Me.AcceptData()
            gTmpOperation = eOperation.Confirm
            Me.Close()
        Catch ex As Exception
            Dim objError As ErrorMessage
            objError = New ErrorMessage(ex)
            App.FatalError(objError)
            End
        End Try
    End Sub

    Public Sub AcceptData()
        Try
            ' gTmpDatum is replaced by the datum whose name is in the combo text.
            gTmpDatum = Cartography.Functions.GetDatum(Cartography.App.gDatums, cboDatum.Text)
        Catch ex As Exception
            Dim objError As ErrorMessage
            objError = New ErrorMessage(ex)
            App.FatalError(objError)
            End
        End Try
    End Sub

End Class
