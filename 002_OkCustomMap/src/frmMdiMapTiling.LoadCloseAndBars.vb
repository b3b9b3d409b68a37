' The main map-tiling window's startup, shutdown, toolbar routing and status-bar behaviour.
' Loading runs on the UI thread behind a splash form. It fills the shared App and Cartography.App
' globals in order: definitions first, then the standard datums looked up from them, then layout
' and the optional version check. Closing does the reverse, writing the init directories back into
' the preferences and saving them and the layout. The status bar has two states, collapsed and
' opened, and StatusbarTabOpen and StatusbarTabClose toggle between them. Both resize picImage to
' fill the space left over, and they share mStatubarTabRemoving so that one does not undo the
' other. Every handler sends any exception to App.FatalError and then ends the process.
Imports Cartography
Imports Cartography.App
Imports sysio = System.IO
Imports System.Xml
Imports HttpClient
Imports WinForm

Partial Friend Class frmMdiMapTiling
    Inherits WinForm.FormPlus

#Region "Form Loading"

    ''' <summary>
    ''' The main form stays hidden while the splash reports each step, and it is shown again only
    ''' once loading is done. Any exception in this sequence is fatal, so a missing or unreadable
    ''' definition file stops the program before the window appears.
    ''' </summary>
    Private Sub frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            Me.Visible = False
            Dim lFrmMdiSplash As New frmMdiSplash
            Call WinForm.Functions.VisualizzaForm(lFrmMdiSplash, Nothing, Nothing, False)
            Call ShowActivities(lFrmMdiSplash, My.Resources.Messages.Initializing)
            Call ShowActivities(lFrmMdiSplash, My.Resources.Messages.LoadingConversionUnits)
            ' The four definition files share one base path: the user application-data folder plus
            ' cDirDefs.
            Cartography.App.gConversionUnits = App.LoadConversionUnits(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & App.cDirDefs & App.cFileConversionUnits)
            Call ShowActivities(lFrmMdiSplash, My.Resources.Messages.LoadingPresetsDatum)
            Cartography.App.gProjectionPresets = App.LoadProjectionPresets(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & App.cDirDefs & App.cFileProjectionPresets)
            Call ShowActivities(lFrmMdiSplash, My.Resources.Messages.LoadingDatum)
            ' Datums must be loaded before the GetDatum lookups below, which search gDatums by
            ' display name.
            Cartography.App.gDatums = App.LoadDatums(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & App.cDirDefs & App.cFileDatums)
            Call ShowActivities(lFrmMdiSplash, My.Resources.Messages.LoadingProjections)
            Cartography.App.gProjections = App.LoadProjections(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & App.cDirDefs & App.cFileProjections)

            ' App.gPreferences is read here but not assigned in this file, so it has to be filled
            ' before Load runs. The init directories are copied into working globals, and
            ' frm_Closing writes them back.
            App.gInitDirMap = App.gPreferences.initDir.map
            App.gInitDirIex = App.gPreferences.initDir.iex

            Call ShowActivities(lFrmMdiSplash, My.Resources.Messages.SetStandardDatums)
            ' The lookup is by exact name, so renaming the entry in the datums file changes what
            ' these globals receive.
            App.gStdDatum = Cartography.Functions.GetDatum(Cartography.App.gDatums, "World Geodetic 1984 (WGS84)")
            App.gDcwDatum = Cartography.Functions.GetDatum(Cartography.App.gDatums, "Clarke 1866")

            Call ShowActivities(lFrmMdiSplash, My.Resources.Messages.Initializing)

            Call LoadLayout("")

            ' Any non-empty answer that differs from Application.ProductVersion as a string counts
            ' as new, an older one included. An empty string means the check failed, and nothing
            ' is shown.
            If App.gPreferences.general.checkNewVersion = True Then
                Call ShowActivities(lFrmMdiSplash, My.Resources.Messages.CheckNewVersion)
                Dim lNewVer As String = GetBelriFenVersion()
                If lNewVer <> "" AndAlso lNewVer <> Application.ProductVersion Then
                    ' The notice form is shown fully transparent (Opacity 0) rather than at full
                    ' opacity.
                    mFrmMdiNewVersion.Opacity = 0
                    mFrmMdiNewVersion.Show()
                End If
            End If

            ' The main window becomes visible before the splash closes, so some window is on
            ' screen throughout.
            Me.Visible = True

            Call lFrmMdiSplash.Close()

            ' Dimensione Immagine
            picImage.Size = New Size(Me.ClientSize.Width - pnlControls.Width, Me.ClientSize.Height - Me.MenuStrip1.Height - Me.ToolStrip1.Height - pnlStatusbar.Height)

            Call ClearImage(picImage)
            Call StatusbarMapTooltip(Nothing)
            Call StatusbarTabClose(False)
            ' SetControls(False) also disables the preferences menu item and button. The next two
            ' lines turn them back on, so preferences stay reachable when no map is loaded.
            Call SetControls(False)
            Me.mnuPreferences.Enabled = True
            Me.btnPreferences.Enabled = True
            ' Registration stays offered only while the software is unregistered. The same check
            ' decides whether the trial dialog opens below.
            Me.mnuRegister.Enabled = Not App.IsSoftwareRegistered()
            Me.cboResizeFilter.Text = "Bilinear"
            Me.proGenerate.Visible = False

            ' The cleared image is drawn to the buffer once, so the empty picture box shows valid
            ' content from the start.
            Call DrawToBuffer(picImage)

            ' The tips and trial dialogs are modal and open after the main window is visible, one
            ' after the other.
            If App.gPreferences.general.tipsOnStartup = True Then
                Dim lFrmMdiHelpTips As New frmMdiHelpTips
                Call lFrmMdiHelpTips.ShowDialog()
            End If

            If Not App.IsSoftwareRegistered() Then
                Dim lFrm As New frmMdiTrialVersion
                Call lFrm.ShowDialog()
            End If

        Catch ex As Exception
            ' FatalError is followed by End, which stops the process at once without running the
            ' closing handler.
            Dim lError As New ErrorMessage(ex)
            Call App.FatalError(lError)
            End
        End Try

    End Sub

    ''' <summary>
    ''' Load runs without returning to the message loop, so the label change would not paint on its
    ''' own. Refresh forces the splash to repaint at each step.
    ''' </summary>
    Private Sub ShowActivities(ByVal lFrmMainSplash As frmMdiSplash, ByVal text As String)
        Try
            lFrmMainSplash.lblLoadingWhat.Text = text
            lFrmMainSplash.Refresh()
        Catch ex As Exception
            Dim lError As New ErrorMessage(ex)
            Call App.FatalError(lError)
            End
        End Try
    End Sub

    ''' <summary>
    ''' This function returns the version text read from a remote XML file, or "" on any failure.
    ''' lVer is assigned only at the last step, so a network error, malformed XML or a missing
    ''' element all return "". A missing element gives Nothing from the indexer and then an
    ''' exception when it is read.
    ''' </summary>
    Private Function GetBelriFenVersion() As String
        Try
            Dim lVer As String = ""
            Dim lPadXml As String = ""
            Try
                Dim lHTTPGet As New HttpClient.HttpClient()
                lPadXml = lHTTPGet.GetPageHtml("http://www.mapupdates.example/padcustom.xml")
                Dim lXml As New XmlDocument
                ' With no resolver set, no DTD or external resource that the downloaded document
                ' references is fetched.
                lXml.XmlResolver = Nothing
                lXml.LoadXml(lPadXml)
                ' InnerXml returns the element's contents as markup, and that text is compared
                ' directly with the product version in frm_Load.
                lVer = lXml("XML_DIZ_INFO")("Program_Info")("Program_Version").InnerXml
            Catch ex As Exception
                Return lVer
            End Try
            Return lVer
        Catch ex As Exception
            Dim lError As New ErrorMessage(ex)
            Call App.FatalError(lError)
            End
        End Try
    End Function

#End Region

#Region "Closing"

    ''' <summary>
    ''' Closing runs before the form closes and can still cancel it. Saving happens only after both
    ''' cancel checks have passed, so a cancelled close writes nothing.
    ''' </summary>
    Private Sub frm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim lRisp As System.Windows.Forms.DialogResult
        Dim lError As ErrorMessage
        Try
            ' A close request while mStatus is Active is refused without asking.
            If mStatus = StatusType.Active Then
                e.Cancel = True
                Return
            End If
            ' A restart skips the confirmation. No is the default button, so pressing Enter keeps
            ' the program open.
            If App.gPreferences.general.askBeforeExit And Not mRestart Then
                lRisp = MessageBox.Show(My.Resources.Messages.ExitProgram, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If lRisp = DialogResult.No Then
                    e.Cancel = True
                    Return
                End If
            End If

            ' These values come back from the working copies that frm_Load took. Without this
            ' step, directories chosen during the session would not be saved.
            App.gPreferences.initDir.map = App.gInitDirMap
            App.gPreferences.initDir.iex = App.gInitDirIex
            App.SavePreferences(App.gPreferences, My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & App.cDirDefs & App.cFilePreferences)

            SaveLayout("")

            ' The temp folder is deleted recursively. Any failure, such as a file still in use, is
            ' ignored so that closing goes on.
            If System.IO.Directory.Exists(Application.UserAppDataPath + App.cDirTemp) Then
                Try
                    System.IO.Directory.Delete(Application.UserAppDataPath + App.cDirTemp, True)
                Catch ex As Exception

                End Try
            End If

            If mRestart Then
                ' Shell starts a new instance without waiting (Wait False, timeout -1) before this
                ' one ends.
                Shell(System.Windows.Forms.Application.ExecutablePath, AppWinStyle.NormalFocus, False, -1)
                ' Closing is reached from the preferences dialog's button, inside its modal loop,
                ' where Mono's message loop would not end the application: this instance ends here.
                End
            Else
                ' The donate dialog is modal, so the window stays open until the user dismisses
                ' it.
                Dim lFrmMdiDonate As New frmMdiDonate
                Call lFrmMdiDonate.ShowDialog()
            End If

        Catch ex As Exception
            lError = New ErrorMessage(ex)
            Call App.FatalError(lError)
            End
        End Try

    End Sub

#End Region

#Region "SetControls"

    ''' <summary>
    ''' One flag drives the paired menu items and toolbar buttons plus every option input and the
    ''' tiles list. Callers that need an exception, as frm_Load does for preferences, re-set those
    ''' controls afterwards.
    ''' </summary>
    Private Sub SetControls(ByVal enable As Boolean)
        Try
            Me.mnuZoomInc.Enabled = enable
            Me.mnuZoomDec.Enabled = enable
            Me.mnuZoomFit.Enabled = enable
            Me.mnuZoom100.Enabled = enable
            Me.mnuViewTiles.Enabled = enable
            Me.mnuOptimize.Enabled = enable
            Me.mnuSelectAll.Enabled = enable
            Me.mnuUnselectAll.Enabled = enable
            Me.mnuGenerate.Enabled = enable

            Me.mnuPreferences.Enabled = enable

            Me.btnZoomInc.Enabled = enable
            Me.btnZoomDec.Enabled = enable
            Me.btnZoomFit.Enabled = enable
            Me.btnZoom100.Enabled = enable
            Me.btnViewTiles.Enabled = enable
            Me.btnOptimize.Enabled = enable
            Me.btnSelectAll.Enabled = enable
            Me.btnUnselectAll.Enabled = enable
            Me.btnGenerate.Enabled = enable

            Me.btnPreferences.Enabled = enable

            Me.numJpegQuality.Enabled = enable
            Me.numKmlTransparency.Enabled = enable
            Me.cboResizeFilter.Enabled = enable
            Me.numKmlDrawOrder.Enabled = enable
            Me.trkImgScale.Enabled = enable
            Me.txtWidth.Enabled = enable
            Me.txtHeight.Enabled = enable
            Me.trkWidth.Enabled = enable
            Me.trkHeight.Enabled = enable
            Me.lisTiles.Enabled = enable

        Catch ex As Exception
            Dim lError As New ErrorMessage(ex)
            Call App.FatalError(lError)
            End
        End Try
    End Sub

#End Region

#Region "ToolStrip"

    ''' <summary>
    ''' Toolbar clicks are matched by item name. A name missing from the list below does nothing.
    ''' </summary>
    Private Sub ToolStrip1_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStrip1.ItemClicked
        Try
            ToolStripItemClicked(e.ClickedItem.Name)
        Catch ex As Exception
            Dim lError As New ErrorMessage(ex)
            Call App.FatalError(lError)
            End
        End Try
    End Sub

    ''' <summary>
    ''' Each toolbar button forwards to its menu handler, with the menu item as sender, so both run
    ''' the same code. A handler therefore cannot tell which control was used.
    ''' </summary>
    Private Sub ToolStripItemClicked(ByVal ClickedItemName As String)
        Try
            Select Case ClickedItemName
                Case btnLoadMap.Name
                    Call mnuLoadMap_Click(mnuLoadMap, New System.EventArgs)
                Case btnZoomInc.Name
                    Call mnuZoomInc_Click(mnuZoomInc, New System.EventArgs)
                Case btnZoomDec.Name
                    Call mnuZoomDec_Click(mnuZoomDec, New System.EventArgs)
                Case btnZoomFit.Name
                    Call mnuZoomFit_Click(mnuZoomFit, New System.EventArgs)
                Case btnZoom100.Name
                    Call mnuZoom100_Click(mnuZoom100, New System.EventArgs)
                Case btnViewTiles.Name
                    Call mnuViewTiles_Click(mnuViewTiles, New System.EventArgs)
                Case btnSelectAll.Name
                    Call mnuSelectAll_Click(mnuSelectAll, New System.EventArgs)
                Case btnUnselectAll.Name
                    Call mnuUnselectAll_Click(mnuUnselectAll, New System.EventArgs)
                Case btnOptimize.Name
                    Call mnuOptimize_Click(mnuOptimize, New System.EventArgs)
                Case btnGenerate.Name
                    Call mnuGenerate_Click(mnuGenerate, New System.EventArgs)
                Case btnPreferences.Name
                    Call mnuPreferences_Click(mnuPreferences, New System.EventArgs)
            End Select
        Catch ex As Exception
            Dim lError As New ErrorMessage(ex)
            Call App.FatalError(lError)
            End
        End Try
    End Sub

#End Region

#Region "StatusBar"

    ''' <summary>
    ''' Clicking the tab strip only opens the bar. Closing happens through selecting tbpClose.
    ''' </summary>
    Private Sub tabStatusbar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabStatusbar.Click
        Try
            Call StatusbarTabOpen(True)
        Catch ex As Exception
            Dim lError As New ErrorMessage(ex)
            Call App.FatalError(lError)
            End
        End Try
    End Sub

    ''' <summary>
    ''' Choosing tbpClose collapses the bar, and choosing any other tab opens it if it is collapsed.
    ''' </summary>
    Private Sub tabStatusbar_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles tabStatusbar.Selecting
        Try
            If e.TabPage.Name = tbpClose.Name Then
                Call StatusbarTabClose(True)
            Else
                Call StatusbarTabOpen(True)
            End If
        Catch ex As Exception
            Dim lError As New ErrorMessage(ex)
            Call App.FatalError(lError)
            End
        End Try
    End Sub

    ''' <summary>
    ''' This method opens the bar and then adds tbpClose, so that tab exists only while the bar is
    ''' open.
    ''' </summary>
    Friend Sub StatusbarTabOpen(Optional ByVal progressive As Boolean = True)
        Try
            ' Acts only when fully collapsed at 20 px. A height strictly between 20 and
            ' cStatusBarOpenedHeight is neither state, so neither this method nor
            ' StatusbarTabClose changes it.
            If Me.pnlStatusbar.Height = cStatusBarClosedHeight Then
                ' When StatusbarTabClose removes tbpClose, the tab control can select another page
                ' and raise Selecting. The height is already at the closed value by then, so
                ' without this flag the bar would reopen at once.
                If Not mStatubarTabRemoving Then
                    If progressive Then
                        ' The bar grows one pixel per step with a 20 ms sleep on the UI thread, so
                        ' the window does not respond while it animates. For example, going from
                        ' 20 to 100 px takes 81 steps, about 1.6 s.
                        For hei As Integer = Me.pnlStatusbar.Height To cStatusBarOpenedHeight
                            Me.pnlStatusbar.Height = hei
                            System.Threading.Thread.Sleep(20)
                        Next
                    Else
                        Me.pnlStatusbar.Height = cStatusBarOpenedHeight
                    End If
                    Me.tabStatusbar.TabPages.Add(tbpClose)
                End If
            End If
            ' Dimensione Immagine
            Me.picImage.Size = New Size(Me.ClientSize.Width - pnlControls.Width, Me.ClientSize.Height - Me.MenuStrip1.Height - Me.ToolStrip1.Height - pnlStatusbar.Height)
        Catch ex As Exception
            Dim lError As New ErrorMessage(ex)
            Call App.FatalError(lError)
            End
        End Try
    End Sub

    ''' <summary>
    ''' This method mirrors StatusbarTabOpen. It collapses only from exactly the opened height and
    ''' shrinks one pixel per step, sleeping 20 ms each time.
    ''' </summary>
    Friend Sub StatusbarTabClose(Optional ByVal progressive As Boolean = True)
        Try
            If Me.pnlStatusbar.Height = cStatusBarOpenedHeight Then
                If progressive Then
                    For hei As Integer = Me.pnlStatusbar.Height To cStatusBarClosedHeight Step -1
                        Me.pnlStatusbar.Height = hei
                        System.Threading.Thread.Sleep(20)
                    Next
                Else
                    Me.pnlStatusbar.Height = cStatusBarClosedHeight
                End If
                ' The flag covers only the Remove call, so that any Selecting event it raises
                ' leaves the bar collapsed.
                mStatubarTabRemoving = True
                Me.tabStatusbar.TabPages.Remove(tbpClose)
                mStatubarTabRemoving = False
                ' The tab count is recorded after removal, so it does not include tbpClose.
                mStatusbarTabCount = Me.tabStatusbar.TabPages.Count
            End If
            ' Dimensione Immagine
            picImage.Size = New Size(Me.ClientSize.Width - pnlControls.Width, Me.ClientSize.Height - Me.MenuStrip1.Height - Me.ToolStrip1.Height - pnlStatusbar.Height)
        Catch ex As Exception
            Dim lError As New ErrorMessage(ex)
            Call App.FatalError(lError)
            End
        End Try
    End Sub

    ''' <summary>
    ''' This method sets the status-label tooltips to match the coordinate display mode and the map.
    ''' Each text is compared first and assigned only when it differs, so repeat calls leave
    ''' unchanged labels alone.
    ''' </summary>
    Friend Sub StatusbarMapTooltip(ByVal lMap As XsdMap.map)
        Try

            If Me.stsLblZone.ToolTipText <> My.Resources.Messages.TooltipUTMZone Then
                Me.stsLblZone.ToolTipText = My.Resources.Messages.TooltipUTMZone
            End If

            ' A viewDegree value outside these six cases leaves the four coordinate tooltips as
            ' they were.
            Select Case App.gPreferences.general.viewDegree
                Case gViewDegree.dec
                    If Me.stsLblLon.ToolTipText <> My.Resources.Messages.TooltipLonDEG Then
                        Me.stsLblLon.ToolTipText = My.Resources.Messages.TooltipLonDEG
                    End If
                    If Me.stsLblLat.ToolTipText <> My.Resources.Messages.TooltipLatDEG Then
                        Me.stsLblLat.ToolTipText = My.Resources.Messages.TooltipLatDEG
                    End If
                    If Me.stsLblCenterLon.ToolTipText <> My.Resources.Messages.TooltipCLonDEG Then
                        Me.stsLblCenterLon.ToolTipText = My.Resources.Messages.TooltipCLonDEG
                    End If
                    If Me.stsLblCenterLat.ToolTipText <> My.Resources.Messages.TooltipCLatDEG Then
                        Me.stsLblCenterLat.ToolTipText = My.Resources.Messages.TooltipCLatDEG
                    End If
                Case gViewDegree.min
                    If Me.stsLblLon.ToolTipText <> My.Resources.Messages.TooltipLonDMM Then
                        Me.stsLblLon.ToolTipText = My.Resources.Messages.TooltipLonDMM
                    End If
                    If Me.stsLblLat.ToolTipText <> My.Resources.Messages.TooltipLatDMM Then
                        Me.stsLblLat.ToolTipText = My.Resources.Messages.TooltipLatDMM
                    End If
                    If Me.stsLblCenterLon.ToolTipText <> My.Resources.Messages.TooltipCLonDMM Then
                        Me.stsLblCenterLon.ToolTipText = My.Resources.Messages.TooltipCLonDMM
                    End If
                    If Me.stsLblCenterLat.ToolTipText <> My.Resources.Messages.TooltipCLatDMM Then
                        Me.stsLblCenterLat.ToolTipText = My.Resources.Messages.TooltipCLatDMM
                    End If
                Case gViewDegree.sec
                    If Me.stsLblLon.ToolTipText <> My.Resources.Messages.TooltipLonDMS Then
                        Me.stsLblLon.ToolTipText = My.Resources.Messages.TooltipLonDMS
                    End If
                    If Me.stsLblLat.ToolTipText <> My.Resources.Messages.TooltipLatDMS Then
                        Me.stsLblLat.ToolTipText = My.Resources.Messages.TooltipLatDMS
                    End If
                    If Me.stsLblCenterLon.ToolTipText <> My.Resources.Messages.TooltipCLonDMS Then
                        Me.stsLblCenterLon.ToolTipText = My.Resources.Messages.TooltipCLonDMS
                    End If
                    If Me.stsLblCenterLat.ToolTipText <> My.Resources.Messages.TooltipCLatDMS Then
                        Me.stsLblCenterLat.ToolTipText = My.Resources.Messages.TooltipCLatDMS
                    End If
                Case gViewDegree.rad
                    If Me.stsLblLon.ToolTipText <> My.Resources.Messages.TooltipLonRAD Then
                        Me.stsLblLon.ToolTipText = My.Resources.Messages.TooltipLonRAD
                    End If
                    If Me.stsLblLat.ToolTipText <> My.Resources.Messages.TooltipLatRAD Then
                        Me.stsLblLat.ToolTipText = My.Resources.Messages.TooltipLatRAD
                    End If
                    If Me.stsLblCenterLon.ToolTipText <> My.Resources.Messages.TooltipCLonRAD Then
                        Me.stsLblCenterLon.ToolTipText = My.Resources.Messages.TooltipCLonRAD
                    End If
                    If Me.stsLblCenterLat.ToolTipText <> My.Resources.Messages.TooltipCLatRAD Then
                        Me.stsLblCenterLat.ToolTipText = My.Resources.Messages.TooltipCLatRAD
                    End If
                Case gViewDegree.utm
                    If Me.stsLblLon.ToolTipText <> My.Resources.Messages.TooltipUTMEasting Then
                        Me.stsLblLon.ToolTipText = My.Resources.Messages.TooltipUTMEasting
                    End If
                    If Me.stsLblLat.ToolTipText <> My.Resources.Messages.TooltipUTMNorthing Then
                        Me.stsLblLat.ToolTipText = My.Resources.Messages.TooltipUTMNorthing
                    End If
                    If Me.stsLblCenterLon.ToolTipText <> My.Resources.Messages.TooltipCUTMEasting Then
                        Me.stsLblCenterLon.ToolTipText = My.Resources.Messages.TooltipCUTMEasting
                    End If
                    If Me.stsLblCenterLat.ToolTipText <> My.Resources.Messages.TooltipCUTMNorthing Then
                        Me.stsLblCenterLat.ToolTipText = My.Resources.Messages.TooltipCUTMNorthing
                    End If
                Case gViewDegree.mt
                    If Me.stsLblLon.ToolTipText <> My.Resources.Messages.TooltipAltEasting Then
                        Me.stsLblLon.ToolTipText = My.Resources.Messages.TooltipAltEasting
                    End If
                    If Me.stsLblLat.ToolTipText <> My.Resources.Messages.TooltipAltNorthing Then
                        Me.stsLblLat.ToolTipText = My.Resources.Messages.TooltipAltNorthing
                    End If
                    If Me.stsLblCenterLon.ToolTipText <> My.Resources.Messages.TooltipCAltEasting Then
                        Me.stsLblCenterLon.ToolTipText = My.Resources.Messages.TooltipCAltEasting
                    End If
                    If Me.stsLblCenterLat.ToolTipText <> My.Resources.Messages.TooltipCAltNorthing Then
                        Me.stsLblCenterLat.ToolTipText = My.Resources.Messages.TooltipCAltNorthing
                    End If
            End Select

            ' East/North show alternate-grid tooltips only for a map whose altGrid projection has
            ' a name. With Nothing, as passed from frm_Load, they fall back to the UTM texts.
            If Not IsNothing(lMap) AndAlso Not IsNothing(lMap.altGrid.proj) AndAlso Not IsNothing(lMap.altGrid.proj.name) Then
                If Me.stsLblEast.ToolTipText <> My.Resources.Messages.TooltipAltEasting Then
                    Me.stsLblEast.ToolTipText = My.Resources.Messages.TooltipAltEasting
                End If
                If Me.stsLblNorth.ToolTipText <> My.Resources.Messages.TooltipAltNorthing Then
                    Me.stsLblNorth.ToolTipText = My.Resources.Messages.TooltipAltNorthing
                End If
            Else
                If Me.stsLblEast.ToolTipText <> My.Resources.Messages.TooltipUTMEasting Then
                    Me.stsLblEast.ToolTipText = My.Resources.Messages.TooltipUTMEasting
                End If
                If Me.stsLblNorth.ToolTipText <> My.Resources.Messages.TooltipUTMNorthing Then
                    Me.stsLblNorth.ToolTipText = My.Resources.Messages.TooltipUTMNorthing
                End If
            End If

            If Me.stsLblZoomScale.ToolTipText <> My.Resources.Messages.TooltipZoom Then
                Me.stsLblZoomScale.ToolTipText = My.Resources.Messages.TooltipZoom
            End If

        Catch ex As Exception
            Dim lError As New ErrorMessage(ex)
            Call App.FatalError(lError)
            End
        End Try
    End Sub

#End Region

End Class
