' A wizard step that lets the user choose either free "user data" or one of the stored projection
' presets, and passes the choice to later steps through shared gTmp globals. At load it reads
' gTmpFirst, gTmpLast, gTmpCancel, gTmpEnd and gTmpProjectionPredef, fills the combo and
' preselects the saved choice. Choosing a preset shows its category, datum and projection.
' Previous, Next and End first call AcceptData, which writes gTmpProjectionPredef and, for a
' preset, gTmpProjection and gTmpDatum; they then set gTmpOperation and close. Every handler sends
' any exception to App.FatalError and then ends the whole process.
Imports Cartography
Imports WinForm


Friend Class frmSelectProjectionPreset

    '***************************************************************************
    'frmSelectProjectionPreset.vb
    '***************************************************************************

    '***************************************************************************
    'frmSelectProjectionPreset - Load
    '***************************************************************************
    Private Sub frmSelectProjectionPreset_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            'Imposta header dei controlli
            Me.cmdPrevious.Visible = Not gTmpFirst
            Me.cmdNext.Visible = Not gTmpLast
            Me.cmdCancel.Visible = gTmpCancel
            Me.cmdEnd.Visible = gTmpEnd
            ' Labels start empty; they are filled only once a preset is selected.
            Me.lblCategory.Text = ""
            Me.lblDatum.Text = ""
            Me.lblProjection.Text = ""

            'Inserisce i record disponibili nella combo
            ImpostaCombo()


        Catch ex As Exception

            'Scrive l'errore
            Dim MyErr As New ErrorMessage(ex)
            ' End stops the process at once, so no later step runs after a load failure.
            App.FatalError(MyErr)

            'Termina l'applicazione
            End

        End Try
    End Sub

    '***************************************************************************
    'frmSelectProjectionPreset - Closing
    '***************************************************************************
    Private Sub frmSelectProjectionPreset_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try

        Catch ex As Exception

            'Scrive l'errore
            Dim MyErr As New ErrorMessage(ex)
            App.FatalError(MyErr)

            'Termina l'applicazione
            End

        End Try
    End Sub

    '***************************************************************************
    'Imposta combo
    '***************************************************************************
    Private Sub ImpostaCombo()
        Dim MyErr As ErrorMessage
        Dim ind As Integer

        Try

            'Imposta combo
            With Me.cboProjectionPreset
                ' BeginUpdate/EndUpdate keep the list from redrawing once for every item added.
                .BeginUpdate()

                ' After the clear, the user data entry is always item 0, ahead of every preset.
                .Items.Clear()

                'Aggiunge User Data
                .Items.Add(My.Resources.Messages.ComboUserData)

                'Controlla che la proiezione e il datum associata siano disponibili
                For ind = 0 To gProjectionPresets.projectionPresetCollection.Count - 1
                    Dim Avail As Boolean
                    With gProjectionPresets.projectionPresetCollection(ind)
                        ' A preset is listed only if it is enabled and its projection name passes
                        ' IsValidProjection. For example, an enabled preset whose projection fails
                        ' the check never appears. And does not short-circuit, so
                        ' IsValidProjection is called even for disabled presets.
                        Avail = .flagEnabled And IsValidProjection(.projection.name)
                        If Avail Then
                            ' The full control name is needed here because the inner With refers
                            ' to the preset, not the combo.
                            Me.cboProjectionPreset.Items.Add(.name)
                        End If
                    End With
                Next

                .EndUpdate()
            End With


            'Seleziona nome proiezione predefinita
            With Me.cboProjectionPreset
                ' IsNothing is tested first and OrElse short-circuits, so the string comparisons
                ' never see Nothing. A saved name that is no longer in the list, such as a preset
                ' that has since been disabled, falls back to user data.
                If IsNothing(gTmpProjectionPredef) = True OrElse gTmpProjectionPredef = "" OrElse gTmpProjectionPredef = "Customized" OrElse Not .Items.Contains(gTmpProjectionPredef) Then
                    .Text = My.Resources.Messages.ComboUserData
                    ' The global is rewritten so that it matches what the combo now shows.
                    gTmpProjectionPredef = "Customized"
                Else
                    ' Setting Text to an existing item selects it, which can raise
                    ' SelectedIndexChanged and fill the labels.
                    .Text = gTmpProjectionPredef
                End If
            End With


        Catch ex As Exception

            'Scrive l'errore
            MyErr = New ErrorMessage(ex)
            App.FatalError(MyErr)

            'Termina l'applicazione
            End

        End Try
    End Sub

    '***************************************************************************
    'Combo proiezione preset - SelectedIndexChanged
    '***************************************************************************
    Private Sub cboProjectionPreset_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProjectionPreset.SelectedIndexChanged

        Try
            ' User data is recognised by comparing the displayed text with the resource string,
            ' not by index.
            If cboProjectionPreset.Text = My.Resources.Messages.ComboUserData Then
                Me.lblCategory.Text = ""
                Me.lblDatum.Text = ""
                Me.lblProjection.Text = ""
                ' User data needs the following wizard steps to define the projection, so only
                ' Next is offered. A preset is complete, so End replaces Next. This overrides the
                ' visibility set at load.
                Me.cmdNext.Visible = True
                Me.cmdEnd.Visible = False
                Exit Sub
            End If

            'Carica tipo proiezione predefinita selezionata
            Dim PrjPre As Cartography.XsdProjectionPresets.projectionPresetType = GetProjectionPreset(gProjectionPresets, cboProjectionPreset.Text)

            Me.lblCategory.Text = PrjPre.category
            Me.lblDatum.Text = PrjPre.datum
            Me.lblProjection.Text = PrjPre.projection.name
            Me.cmdNext.Visible = False
            Me.cmdEnd.Visible = True


        Catch ex As Exception

            'Scrive l'errore
            Dim MyErr As New ErrorMessage(ex)
            App.FatalError(MyErr)

            'Termina l'applicazione
            End

        End Try

    End Sub

    '***************************************************************************
    'Comando  cancel
    '***************************************************************************
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            ' Cancel skips AcceptData, so the gTmp globals keep the values they had before this
            ' step.
            gTmpOperation = eOperation.Cancel
            Me.Close()

        Catch ex As Exception

            'Scrive l'errore
            Dim MyErr As New ErrorMessage(ex)
            App.FatalError(MyErr)

            'Termina l'applicazione
            End

        End Try
    End Sub

    '***************************************************************************
    'Comando  previous
    '***************************************************************************
    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        Try
            ' The data is stored before gTmpOperation is set, so the caller finds both ready once
            ' the form closes.
            AcceptData()
            gTmpOperation = eOperation.PreviousStep
            Me.Close()

        Catch ex As Exception

            'Scrive l'errore
            Dim MyErr As New ErrorMessage(ex)
            App.FatalError(MyErr)

            'Termina l'applicazione
            End

        End Try
    End Sub

    '***************************************************************************
    'Comando next
    '***************************************************************************
    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        Try
            AcceptData()
            gTmpOperation = eOperation.NextStep
            Me.Close()

        Catch ex As Exception

            'Scrive l'errore
            Dim MyErr As New ErrorMessage(ex)
            App.FatalError(MyErr)

            'Termina l'applicazione
            End

        End Try
    End Sub

    '***************************************************************************
    'Comando end
    '***************************************************************************
    Private Sub cmdEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnd.Click
        Try
            AcceptData()
            gTmpOperation = eOperation.Confirm
            Me.Close()

        Catch ex As Exception

            'Scrive l'errore
            Dim MyErr As New ErrorMessage(ex)
            App.FatalError(MyErr)

            'Termina l'applicazione
            End

        End Try
    End Sub


    '***************************************************************************
    'AcceptData
    '***************************************************************************
    Public Sub AcceptData()

        Try
            'Assegna le variabili di lavoro
            If cboProjectionPreset.Text = My.Resources.Messages.ComboUserData Then
                gTmpProjectionPredef = "Customized"

            Else
                gTmpProjectionPredef = cboProjectionPreset.Text

                'Carica proiezione predefinita selezionata
                Dim PrjPre As XsdProjectionPresets.projectionPresetType = GetProjectionPreset(gProjectionPresets, cboProjectionPreset.Text)

                'Imposta proiezione predefinita nella variabile temporanea
                With gTmpProjection
                    ' Each projection parameter is copied field by field into the existing
                    ' gTmpProjection, replacing all eleven of its values with the preset's.
                    .name = PrjPre.projection.name
                    .falseEasting = PrjPre.projection.falseEasting
                    .falseNorthing = PrjPre.projection.falseNorthing
                    .centerLon = PrjPre.projection.centerLon
                    .centerLat = PrjPre.projection.centerLat
                    .scaleX = PrjPre.projection.scaleX
                    .scaleY = PrjPre.projection.scaleY
                    .centerLineAzimuth = PrjPre.projection.centerLineAzimuth
                    .centerLineBearing = PrjPre.projection.centerLineBearing
                    .firstStdLat = PrjPre.projection.firstStdLat
                    .secondStdLat = PrjPre.projection.secondStdLat
                End With

                'Imposta datum della proiezione
                gTmpDatum = GetDatum(gDatums, PrjPre.datum)
            End If

        Catch ex As Exception

            'Scrive l'errore
            Dim MyErr As New ErrorMessage(ex)
            App.FatalError(MyErr)

            'Termina l'applicazione
            End

        End Try
    End Sub


End Class
