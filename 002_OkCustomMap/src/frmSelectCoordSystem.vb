''' <summary>
''' A wizard-style step where the user picks latitude/longitude or metric coordinates, plus a metric
''' unit, for the shared App.gTmpCoordSystem. On load it shows navigation buttons according to the
''' App.gTmpFirst, gTmpLast, gTmpCancel and gTmpEnd flags. It fills the unit list from the
''' conversion unit collection and sets the controls from the current coordinate system. Previous,
''' Next and End write the choices back through AcceptData, then record the step in
''' App.gTmpOperation and close, so the caller reads both after the form closes. Every method
''' reports exceptions through App.FatalError and then ends the program.
''' </summary>
Friend Class frmSelectCoordSystem
    Inherits WinForm.FormPlus

    Private Sub frmSelectCoordSystem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' Previous is hidden on the first step and Next on the last, while Cancel and End
            ' follow their flags directly.
            Me.cmdPrevious.Visible = (App.gTmpFirst = False)
            Me.cmdNext.Visible = (App.gTmpLast = False)
            Me.cmdCancel.Visible = App.gTmpCancel
            Me.cmdEnd.Visible = App.gTmpEnd


            ' The list is cleared before filling so items are not duplicated, and
            ' BeginUpdate/EndUpdate suspend repainting while it is rebuilt.
            Me.cboMetricUnit.BeginUpdate()
            Me.cboMetricUnit.Items.Clear()
            Dim i As Integer
            For i = 0 To Cartography.App.gConversionUnits.conversionUnitCollection.Count - 1
                Me.cboMetricUnit.Items.Add(Cartography.App.gConversionUnits.conversionUnitCollection.Item(i).name)
            Next
            Me.cboMetricUnit.EndUpdate()

            ' If coordUnit matches neither value, no option is checked, and AcceptData will later
            ' leave coordUnit as it was while clearing metricUnit.
            If App.gTmpCoordSystem.coordUnit = Cartography.FunctionsVect.coordUnitType.latLong Then Me.optLatLon.Checked = True
            If App.gTmpCoordSystem.coordUnit = Cartography.FunctionsVect.coordUnitType.metric Then Me.optMetric.Checked = True
            ' The unit is restored even in lat/long mode, because the next call only disables the
            ' combo and leaves its text in place.
            Me.cboMetricUnit.Text = App.gTmpCoordSystem.metricUnit

            ' Called explicitly because CheckedChanged does not fire when the option was already
            ' checked before load.
            ImpostaProtezioneCampi()

        Catch ex As Exception
            Dim objError As New WinForm.ErrorMessage(ex)
            App.FatalError(objError)
            End
        End Try
    End Sub

    Private Sub frmSelectCoordSystem_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
        Handles MyBase.Closing
        ' Closing with the window's close box sets no App.gTmpOperation, so the caller sees
        ' whatever value it held before.
        Try

        Catch ex As Exception
            Dim objError As New WinForm.ErrorMessage(ex)
            App.FatalError(objError)
            End
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            ' Cancel skips AcceptData, so changes made on this form are not written back.
            App.gTmpOperation = App.eOperation.Cancel
            Me.Close()
        Catch ex As Exception
            Dim objError As New WinForm.ErrorMessage(ex)
            App.FatalError(objError)
            End
        End Try
    End Sub

    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        Try
            ' Choices are saved even when going back, so they survive navigation between steps.
            AcceptData()
            App.gTmpOperation = App.eOperation.PreviousStep
            Me.Close()
        Catch ex As Exception
            Dim objError As New WinForm.ErrorMessage(ex)
            App.FatalError(objError)
            End
        End Try
    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        Try
            AcceptData()
            App.gTmpOperation = App.eOperation.NextStep
            Me.Close()
        Catch ex As Exception
            Dim objError As New WinForm.ErrorMessage(ex)
            App.FatalError(objError)
            End
        End Try
    End Sub

    Private Sub cmdEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnd.Click
        Try
            AcceptData()
            App.gTmpOperation = App.eOperation.Confirm
            Me.Close()
        Catch ex As Exception
            Dim objError As New WinForm.ErrorMessage(ex)
            App.FatalError(objError)
            End
        End Try
    End Sub

    Public Sub AcceptData()
        Try
            If Me.optLatLon.Checked = True Then App.gTmpCoordSystem.coordUnit = Cartography.FunctionsVect.coordUnitType.latLong
            If Me.optMetric.Checked = True Then App.gTmpCoordSystem.coordUnit = Cartography.FunctionsVect.coordUnitType.metric
            ' metricUnit is kept only in metric mode and is set to Nothing otherwise, including
            ' when neither option is checked.
            If Me.optMetric.Checked = True Then
                App.gTmpCoordSystem.metricUnit = Me.cboMetricUnit.Text
            Else
                App.gTmpCoordSystem.metricUnit = Nothing
            End If
        Catch ex As Exception
            Dim objError As New WinForm.ErrorMessage(ex)
            App.FatalError(objError)
            End
        End Try
    End Sub

    Private Sub optLatLon_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optLatLon.CheckedChanged
        Try
            ImpostaProtezioneCampi()
        Catch ex As Exception
            Dim objError As New WinForm.ErrorMessage(ex)
            App.FatalError(objError)
            End
        End Try
    End Sub

    Private Sub optMetric_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMetric.CheckedChanged
        Try
            ImpostaProtezioneCampi()
        Catch ex As Exception
            Dim objError As New WinForm.ErrorMessage(ex)
            App.FatalError(objError)
            End
        End Try
    End Sub

    Private Sub ImpostaProtezioneCampi()
        Try
            ' With neither option checked, the combo keeps its current Enabled state. Switching
            ' options raises CheckedChanged on both buttons, so this runs twice, with the same
            ' result.
            If Me.optLatLon.Checked = True Then Me.cboMetricUnit.Enabled = False
            If Me.optMetric.Checked = True Then Me.cboMetricUnit.Enabled = True
        Catch ex As Exception
            Dim objError As New WinForm.ErrorMessage(ex)
            App.FatalError(objError)
            End
        End Try
    End Sub

End Class
