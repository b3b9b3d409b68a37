''' <summary>
''' Lets the user pick a map projection by name as one step of a multi-step sequence that
''' communicates through the shared gTmp globals. On load, the gTmpFirst, gTmpLast, gTmpCancel and
''' gTmpEnd flags decide which buttons show. The combo is then filled from the loaded projection
''' collection, and the current gTmpProjection (or a default) is selected. The navigation buttons
''' copy the chosen name into gTmpProjection through AcceptData, record the move in gTmpOperation
''' and close, so the caller reads gTmpOperation afterwards. Every handler treats any exception as
''' fatal and ends the process.
''' </summary>
Friend Class frmSelectProjection
    Inherits WinForm.FormPlus

    Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmSelectProjection_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The first step has no Previous button and the last step has no Next button.
            cmdPrevious.Visible = Not gTmpFirst
            cmdNext.Visible = Not gTmpLast
            cmdCancel.Visible = gTmpCancel
            cmdEnd.Visible = gTmpEnd

            lblCategory.Text = ""
            With cboProjection
                ' Repainting is suspended while every projection name is added, then resumed once.
                .BeginUpdate()
                .Items.Clear()
                For i As Integer = 0 To Cartography.App.gProjections.projectionCollection.Count - 1
                    .Items.Add(Cartography.App.gProjections.projectionCollection(i).name)
                Next
                .EndUpdate()
            End With

            ' A missing projection or one with an empty name is replaced by the default, so the
            ' combo always starts with a name.
            If IsNothing(gTmpProjection) OrElse gTmpProjection.name = "" Then gTmpProjection = Cartography.FunctionsMap.SetProjDefault()
            cboProjection.Text = gTmpProjection.name
        Catch ex As Exception
            Dim myErr As New WinForm.ErrorMessage(ex)
            FatalError(myErr)
            End
        End Try
    End Sub

    Private Sub frmSelectProjection_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
        Catch ex As Exception
            Dim myErr As New WinForm.ErrorMessage(ex)
            FatalError(myErr)
            End
        End Try
    End Sub

    Private Sub cboProjection_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProjection.SelectedIndexChanged
        Try
            ' The projection is looked up by the displayed name, and its category is shown beside
            ' the combo.
            Dim lProjection As Cartography.XsdProjections.projectionType = Cartography.Functions.GetProjection(Cartography.App.gProjections, cboProjection.Text)
            lblCategory.Text = lProjection.category
        Catch ex As Exception
            Dim myErr As New WinForm.ErrorMessage(ex)
            FatalError(myErr)
            End
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            ' Cancel skips AcceptData, so gTmpProjection keeps the name it had before the form
            ' opened.
            gTmpOperation = eOperation.Cancel
            Me.Close()
        Catch ex As Exception
            Dim myErr As New WinForm.ErrorMessage(ex)
            FatalError(myErr)
            End
        End Try
    End Sub

    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        Try
            ' The name is stored before closing so the caller sees the selection whichever way the
            ' user moves.
            AcceptData()
            gTmpOperation = eOperation.PreviousStep
            Me.Close()
        Catch ex As Exception
            Dim myErr As New WinForm.ErrorMessage(ex)
            FatalError(myErr)
            End
        End Try
    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        Try
            AcceptData()
            gTmpOperation = eOperation.NextStep
            Me.Close()
        Catch ex As Exception
            Dim myErr As New WinForm.ErrorMessage(ex)
            FatalError(myErr)
            End
        End Try
    End Sub

    Private Sub cmdEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnd.Click
        Try
            AcceptData()
            gTmpOperation = eOperation.Confirm
            Me.Close()
        Catch ex As Exception
            Dim myErr As New WinForm.ErrorMessage(ex)
            FatalError(myErr)
            End
        End Try
    End Sub

    Private Sub cmdParameters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParameters.Click
        Try
            ' With no projection chosen, the parameter dialog is not opened at all.
            If cboProjection.Text = "" Then Return
            ' The selection is saved first so gTmpProjection holds the current name while the
            ' parameter dialog is open.
            AcceptData()

            Using frm As New frmSelectProjectionParam
                frm.ShowDialog()
            End Using
        Catch ex As Exception
            Dim myErr As New WinForm.ErrorMessage(ex)
            FatalError(myErr)
            End
        End Try
    End Sub

    Public Sub AcceptData()
        Try
            ' Only the name is overwritten, and other fields of gTmpProjection stay as they were;
            ' Load has already ensured gTmpProjection exists.
            gTmpProjection.name = cboProjection.Text
        Catch ex As Exception
            Dim myErr As New WinForm.ErrorMessage(ex)
            FatalError(myErr)
            End
        End Try
    End Sub

End Class
