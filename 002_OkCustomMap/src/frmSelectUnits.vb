' A wizard-style step where the user picks a metric unit name from gConversionUnits. The form
' reads its starting choice and which navigation buttons to show from shared gTmp globals. On
' Previous, Next or End it writes the combo text back to gTmpMetricUnit and records the chosen
' navigation in gTmpOperation before closing. Every handler reports an exception through
' FatalError and then ends the whole application.
Option Strict On
Option Explicit On
Imports Cartography
Imports WinForm

Class frmSelectUnits
    Inherits WinForm.FormPlus

    Private Sub frmSelectUnit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Previous is hidden on the first step and Next on the last step, while Cancel and End
            ' follow their own flags directly.
            Me.cmdPrevious.Visible = Not gTmpFirst
            Me.cmdNext.Visible = Not gTmpLast
            Me.cmdCancel.Visible = gTmpCancel
            Me.cmdEnd.Visible = gTmpEnd
            ' Redraw is suspended while the list is rebuilt, and clearing it first keeps a
            ' repeated load from listing the names twice.
            Me.cboMetricUnit.BeginUpdate()
            Me.cboMetricUnit.Items.Clear()
            For idX As Integer = 0 To gConversionUnits.conversionUnitCollection.Count - 1
                Me.cboMetricUnit.Items.Add(gConversionUnits.conversionUnitCollection(idX).name)
            Next
            Me.cboMetricUnit.EndUpdate()
            ' Set only after the list is filled, so the stored unit can match one of the new
            ' entries.
            Me.cboMetricUnit.Text = gTmpMetricUnit
        Catch ex As Exception
            ' End terminates the application immediately after the error is reported, so no later
            ' code in the handler runs.
            Dim em As New ErrorMessage(ex)
            FatalError(em)
            End
        End Try
    End Sub

    Private Sub frmSelectUnit_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
        Catch ex As Exception
            Dim em As New ErrorMessage(ex)
            FatalError(em)
            End
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            ' Cancel skips AcceptData, so gTmpMetricUnit keeps the value it had before the form
            ' opened.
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
            ' The choice is stored before closing, so whoever reads gTmpOperation afterwards also
            ' sees the updated unit.
            AcceptData()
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
            AcceptData()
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
            AcceptData()
            gTmpOperation = eOperation.Confirm
            Me.Close()
        Catch ex As Exception
            Dim em As New ErrorMessage(ex)
            FatalError(em)
            End
        End Try
    End Sub

    ''' <summary>
    ''' Copies whatever the combo shows, typed or picked, into gTmpMetricUnit; Previous, Next and
    ''' End call it, Cancel does not.
    ''' </summary>
    Sub AcceptData()
        Try
            gTmpMetricUnit = Me.cboMetricUnit.Text
        Catch ex As Exception
            Dim em As New ErrorMessage(ex)
            FatalError(em)
            End
        End Try
    End Sub

End Class
