' Extends the Windows Forms grid with row numbers, an information corner, read-only cell
' colouring, confirmation before deleting rows, a Shift+F2 text editor, multi-column sorting
' through a bound BindingSource, layout persistence, printing and CSV/HTML export. Print and
' Export first ask an options dialog for the columns, title and row scope, store the answers in
' fields, and then the print events or the export writers read those fields. The print events
' share paging state: BeginPrint resets it and sums the widths of the selected columns, the first
' PrintPage fills parallel lists of column positions, widths and types, and later pages continue
' from mRowPos. Columns are chosen by header text everywhere, so every loop that picks columns
' applies the same visibility and selection filters in column order.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.IO
Imports System.Text

Public Class DataGridViewPlus
  Inherits DataGridView

  ''' <summary>
  ''' Rebuilt on each LoadLayout and SaveLayout call; holds each column's display index and width,
  ''' plus the sort, for the XML layout file.
  ''' </summary>
  Dim mDataGridViewSetting As DataGridViewSettings
  ''' <summary>
  ''' Read by OnRowPostPaint to decide whether the row headers get numbers.
  ''' </summary>
  Dim mShowRowNumber As Boolean = True
  Dim mShowInformation As Boolean = True
  Dim mColumnReadOnlyColored As Boolean = True
  Dim mColumnReadOnlyColor As Color = Color.LightGray
  Dim mCaption As String = ""
  Dim mConfirmOnDelete As Boolean = True
  Dim mZoomEdit As Boolean = True
  Dim mSortCustom As Boolean = True
  Dim mSortMaxFields As Integer = 3
  ''' <summary>
  ''' Reused for every row number drawn by OnRowPostPaint; its alignments are set before each draw.
  ''' </summary>
  Dim mStrFormatRow As New StringFormat

  ''' <summary>
  ''' Declared WithEvents so BeginPrint and PrintPage below run for both the preview and the real
  ''' print of the same document.
  ''' </summary>
  Private WithEvents mPrintDoc As PrintDocument

  ''' <summary>
  ''' Header texts of the columns chosen in the print or export dialog; every print and export loop
  ''' matches columns against it by header text, so two columns sharing a header are both in or both
  ''' out.
  ''' </summary>
  Dim mSelectedColumns As List(Of String)
  Dim mGridTitle As String
  ''' <summary>
  ''' True prints or exports every data row; False keeps only selected rows.
  ''' </summary>
  Dim mAllRows As Boolean
  Dim mFitToPageWidth As Boolean
  Dim mPrintDateTime As Boolean
  Dim mPrintPageNumbers As Boolean

  Enum ExportFormatType
    Csv
    Html
  End Enum
  Dim mExportFormat As ExportFormatType

  Dim mStrFormat As StringFormat
  Dim mStrFormatComboBox As StringFormat
  ''' <summary>
  ''' Three parallel lists, one entry per printed column in grid order, filled on page 1 and indexed
  ''' by the same counter when drawing headers and cells.
  ''' </summary>
  Dim mColumnLefts As New ArrayList
  Dim mColumnWidths As New ArrayList
  Dim mColumnTypes As New ArrayList
  ''' <summary>
  ''' Paging state shared across PrintPage calls; mRowPos is the grid index of the next row to print
  ''' and survives between pages.
  ''' </summary>
  Dim mCellHeight As Integer = 0
  Dim mTotalWidth As Integer = 0
  Dim mPagesTot As Integer = 0
  Dim mRowsTot As Integer = 0
  Dim mPageNo As Integer = 1
  Dim mRowPos As Integer = 0
  Dim mNewPage As Boolean = True
  Dim mHeaderHeight As Single = 0.0
  ''' <summary>
  ''' Off-screen controls rendered to bitmaps so button, check box and combo cells look like
  ''' controls on paper.
  ''' </summary>
  Dim mCellButton As Button
  Dim mCellCheckBox As CheckBox
  Dim mCellComboBox As ComboBox
  ''' <summary>
  ''' Used only on Mono, where the corner tooltip is shown by the grid itself from OnMouseMove.
  ''' </summary>
  Dim mInfoToolTip As New ToolTip

#Region "PROPERTIES"
  '---------------------------------------------------------------------------------------------------
  'Proprietà (pubbliche)
  '---------------------------------------------------------------------------------------------------

  <Category("Layout"), _
   Description("Descrizione del contenuto della grid"), _
   Localizable(True), _
   Browsable(True)> _
  Public Property Caption() As String
    Get
      ' Also used as the default print and export title, the save dialog's title and file name,
      ' and the first line of the corner tooltip.
      Return mCaption
    End Get
    Set(ByVal value As String)
      mCaption = value
    End Set
  End Property

  <Description("Indica se visualizzare o meno i numeri di riga"), _
   Browsable(True), _
   Category("Layout"), _
   DefaultValue(True)> _
  Public Shadows Property ShowRowNumber() As Boolean
    Get
      Return mShowRowNumber
    End Get
    Set(ByVal value As Boolean)
      mShowRowNumber = value
    End Set
  End Property

  <Description("Indica se visualizzare o meno il suggerimento con le informazioni della grid"), _
   Browsable(True), _
   Category("Layout"), _
   DefaultValue(True)> _
  Public Shadows Property ShowInformation() As Boolean
    Get
      Return mShowInformation
    End Get
    Set(ByVal value As Boolean)
      mShowInformation = value
    End Set
  End Property

  <Description("Indica se colorare le celle appartenenti a colonne read only"), _
   Browsable(True), _
   Category("Layout"), _
   DefaultValue(True)> _
  Public Shadows Property ColumnReadOnlyColored() As Boolean
    Get
      Return mColumnReadOnlyColored
    End Get
    Set(ByVal value As Boolean)
      mColumnReadOnlyColored = value
    End Set
  End Property

  <Description("Colore delle celle appartenenti a colonne read only"), _
   Browsable(True), _
   Category("Layout")> _
  Public Shadows Property ColumnReadOnlyColor() As Color
    Get
      Return mColumnReadOnlyColor
    End Get
    Set(ByVal value As Color)
      mColumnReadOnlyColor = value
    End Set
  End Property

  <Category("Behavior"), _
  Description("Richiede la conferma della cancellazione da parte dell'utente"), _
  Browsable(True), _
  DefaultValue(True)> _
  Public Shadows Property ConfirmOnDelete() As Boolean
    Get
      Return mConfirmOnDelete
    End Get
    Set(ByVal value As Boolean)
      mConfirmOnDelete = value
    End Set
  End Property

  <Description("Attiva o meno la visualizzazione della form di edit su pressione del tasto Shift+F2"), _
   Browsable(True), _
   Category("Behavior"), _
   DefaultValue(True)> _
  Public Shadows Property ZoomEdit() As Boolean
    Get
      Return mZoomEdit
    End Get
    Set(ByVal value As Boolean)
      mZoomEdit = value
    End Set
  End Property

  <Description("Attiva o meno il sort in modalità custom (più colonne)"), _
   Browsable(True), _
   Category("Behavior"), _
   DefaultValue(True)> _
  Public Shadows Property SortCustom() As Boolean
    Get
      Return mSortCustom
    End Get
    Set(ByVal value As Boolean)
      mSortCustom = value
    End Set
  End Property

  <Description("Numero massimo di colonne su cui attivate il sort in modalità custom (1-10)"), _
   Browsable(True), _
   Category("Behavior"), _
   DefaultValue(3)> _
  Public Shadows Property SortMaxFields() As Integer
    Get
      Return mSortMaxFields
    End Get
    Set(ByVal value As Integer)
      ' Out-of-range values fall back to 3 rather than being clamped; setting 0 or 11 both give 3.
      If value < 1 Or value > 10 Then
        mSortMaxFields = 3
      Else
        mSortMaxFields = value
      End If
    End Set
  End Property
#End Region

#Region "EVENTS"
  ''' <summary>
  ''' Raised from OnCellMouseClick only when the click lands on the combo image of an editable
  ''' custom combo cell.
  ''' </summary>
  <Description("Scatta quando l'utente fa click sull'immagine del combo in un DataGridViewCustomComboColumn")> _
  Public Event CustomComboClick(sender As Object, e As DataGridViewCellEventArgs)

#End Region

#Region "SUBS"
  '---------------------------------------------------------------------------------------------------
  'Sub / Function (pubbliche)
  '---------------------------------------------------------------------------------------------------

  <Description("Ripristina il layout del DataGridView (posizione e larghezza colonne)")> _
  Public Function LoadLayout(Optional ByVal key As String = "") As Boolean
    ' The file name joins the user's local app-data folder, the form name, the grid name and an
    ' optional key; form "frmMain", grid "dgv" and key "A" give "frmMain_dgv_A.xml". The grid must
    ' already be on a form.
    Dim filename As String = Application.LocalUserAppDataPath & "\" & Me.FindForm.Name & "_" & Me.Name & IIf(key = "", "", "_" & key).ToString & ".xml"

    mDataGridViewSetting = New DataGridViewSettings()

    If mDataGridViewSetting.LoadDataGridViewSettings(filename) Then
      Try

        ' Styles are applied by position, so the grid's columns must be in the same order as when
        ' SaveLayout ran; a failure partway through returns False with earlier columns already
        ' changed.
        For i As Integer = 0 To mDataGridViewSetting.DataGridViewStyle.DataGridViewColumnsStyles.Length - 1
          Me.Columns(i).DisplayIndex = mDataGridViewSetting.DataGridViewStyle.DataGridViewColumnsStyles(i).DisplayIndex
          Me.Columns(i).Width = mDataGridViewSetting.DataGridViewStyle.DataGridViewColumnsStyles(i).Width
        Next

        ' With custom sorting, SortedColumn holds a full BindingSource sort string; if the source
        ' rejects it, the previous sort is put back so the grid stays sorted as before.
        If mSortCustom AndAlso Not IsNothing(TryCast(Me.DataSource, BindingSource)) Then
          Dim oldSort = CType(Me.DataSource, BindingSource).Sort
          Try
            CType(Me.DataSource, BindingSource).Sort = mDataGridViewSetting.SortedColumn
          Catch oEx As Exception
            CType(Me.DataSource, BindingSource).Sort = oldSort
          End Try
        ElseIf Not String.IsNullOrEmpty(mDataGridViewSetting.SortedColumn) Then
          Select Case mDataGridViewSetting.SortOrder
            Case SortOrder.Ascending
              Me.Sort(Me.Columns(mDataGridViewSetting.SortedColumn), System.ComponentModel.ListSortDirection.Ascending)
            Case SortOrder.Descending
              Me.Sort(Me.Columns(mDataGridViewSetting.SortedColumn), System.ComponentModel.ListSortDirection.Descending)
          End Select
        End If

        Return True

      Catch ex As Exception
        Return False

      End Try
    End If
    Return False
  End Function

  <Description("Salva il layout del DataGridView (posizione e larghezza colonne)")> _
  Public Function SaveLayout(Optional ByVal key As String = "") As Boolean
    Dim filename As String = Application.LocalUserAppDataPath & "\" & Me.FindForm.Name & "_" & Me.Name & IIf(key = "", "", "_" & key).ToString & ".xml"

    mDataGridViewSetting = New DataGridViewSettings

    For i As Integer = 0 To Me.Columns.Count - 1
      mDataGridViewSetting.Add(Me.Columns(i).DisplayIndex, Me.Columns(i).Width)
    Next

    ' SortedColumn is filled in one of two forms depending on SortCustom, so load and save must
    ' run with the same SortCustom setting.
    mDataGridViewSetting.SortedColumn = ""

    mDataGridViewSetting.SortOrder = Me.SortOrder

    If mSortCustom AndAlso Not IsNothing(TryCast(Me.DataSource, BindingSource)) Then
      mDataGridViewSetting.SortedColumn = CType(Me.DataSource, BindingSource).Sort
    ElseIf Not IsNothing(Me.SortedColumn) Then
      mDataGridViewSetting.SortedColumn = Me.SortedColumn.Name
    End If

    mDataGridViewSetting.SaveDataGridViewSettings(filename)

    ' Returns True whenever writing the settings does not throw.
    Return True
  End Function

  <Description("Crea una anteprima di stampa della griglia")> _
  Public Function Print() As Boolean
    ' Resets all paging state before a new print session; BeginPrint resets it again before each
    ' run over the pages.
    mCellHeight = 0
    mTotalWidth = 0
    mPagesTot = 0
    mRowsTot = 0
    mPageNo = 1
    mRowPos = 0
    mHeaderHeight = 0.0
    mNewPage = True

    'CREAZIONE DELLA LISTA DELLE COLONNE DISPONIBILI
    Dim availableFields As New List(Of String)
    availableFields.Clear()
    For Each column As DataGridViewColumn In Me.Columns
      If column.Visible Then availableFields.Add(column.HeaderText)
    Next

    'PANNELLO DI CONFIGURAZIONE STAMPA
    mPrintDoc = New PrintDocument
    Dim form As New frmGridPrintOptions
    form.PrintDoc = mPrintDoc
    form.AvailableFields = availableFields
    form.GridTitle = Caption
    form.AllRows = True
    form.FitToPageWidth = True
    form.PrintDateTime = True
    form.PrintPageNumbers = True
    ' Cancelling the options dialog ends here with False and nothing printed.
    If form.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return False

    mPrintDoc = form.PrintDoc
    ' The dialog hands back the chosen subset of header texts in the same property that carried
    ' all the visible ones.
    mSelectedColumns = form.AvailableFields
    mGridTitle = form.GridTitle
    mAllRows = form.AllRows
    mFitToPageWidth = form.FitToPageWidth
    mPrintDateTime = form.PrintDateTime
    mPrintPageNumbers = form.PrintPageNumbers
    form.Dispose()

    'PANNELLO DI ANTEPRIMA STAMPA
    Dim prevDlg As New PrintPreviewDialog

    prevDlg.Document = mPrintDoc
    prevDlg.Top = 100
    prevDlg.Left = 100
    prevDlg.Width = 840
    prevDlg.Height = 600
    prevDlg.PrintPreviewControl.Zoom = 1.0
    ' Mono's preview print button (Tag 0) only writes "do print here"; there it closes the preview
    ' with OK, so the print below runs.
    For Each oBar As ToolBar In prevDlg.Controls.OfType(Of ToolBar)()
      AddHandler oBar.ButtonClick, Sub(s As Object, ev As ToolBarButtonClickEventArgs) If TypeOf ev.Button.Tag Is Integer AndAlso CInt(ev.Button.Tag) = 0 Then prevDlg.DialogResult = DialogResult.OK
    Next

    ' The real print runs only when the preview closes with OK; on Mono that result comes from the
    ' toolbar handler above.
    If prevDlg.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return False

    'Stampa della griglia
    ' Mono's preview leaves its own preview controller on the document; the print goes to the printer.
    mPrintDoc.PrintController = New PrintControllerWithStatusDialog(New StandardPrintController)
    ' Print raises BeginPrint and then PrintPage until HasMorePages is False, using the fields set
    ' from the options dialog.
    mPrintDoc.Print()

    Return True
  End Function

  <Description("Esporta la griglia in diversi formati")> _
  Public Function Export() As String
    Dim availableFields As New List(Of String)
    availableFields.Clear()
    For Each column As DataGridViewColumn In Me.Columns
      If column.Visible Then availableFields.Add(column.HeaderText)
    Next

    Dim form As New frmGridExportOptions
    form.AvailableFields = availableFields
    form.ExportFormat = ExportFormatType.Csv
    form.GridTitle = Caption
    form.AllRows = True
    If form.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return ""

    mSelectedColumns = form.AvailableFields
    mExportFormat = form.ExportFormat
    mGridTitle = form.GridTitle
    mAllRows = form.AllRows
    form.Dispose()

    Dim saveDlg As New SaveFileDialog
    saveDlg.Title = Caption
    saveDlg.CheckFileExists = False
    saveDlg.CheckPathExists = True
    saveDlg.OverwritePrompt = True
    saveDlg.ValidateNames = True
    saveDlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
    saveDlg.FileName = Caption

    Select Case mExportFormat
      Case ExportFormatType.Csv
        saveDlg.Filter = "CSV file (*.csv)|*.csv|All Files|*.*"
      Case ExportFormatType.Html
        saveDlg.Filter = "HTML file (*.htm;*.html)|*.htm;*.html|All Files|*.*"
    End Select

    If saveDlg.ShowDialog() <> DialogResult.OK Then Return ""

    Dim result As Boolean = False

    ' Chosen again after the save dialog because the filter and the writer both depend on the
    ' format picked in the options dialog.
    Select Case mExportFormat
      Case ExportFormatType.Csv
        result = ExportCsv(saveDlg.FileName)
      Case ExportFormatType.Html
        result = ExportHtml(saveDlg.FileName)
    End Select

    If result Then
      Return saveDlg.FileName
    End If

    Return ""
  End Function

  <Description("Restituisce la descrizione dell'ordinamento corrente")> _
  Public Function GetSortDescription() As String
    Dim desc As String = ""
    Dim source As BindingSource = TryCast(Me.DataSource, BindingSource)

    ' Without custom sorting, or with no BindingSource, the description is the sorted column's
    ' header plus " (-)" when descending.
    If Not mSortCustom OrElse IsNothing(source) Then
      If Not IsNothing(SortedColumn) Then
        desc = SortedColumn.HeaderText
        If SortedColumn.HeaderCell.SortGlyphDirection = SortOrder.Descending Then
          desc &= " (-)"
        End If
      End If
    ElseIf source.Sort <> "" Then
      ' Each comma-separated key is "property" or "property asc/desc"; with Sort "Name desc, Age"
      ' and Name shown as "Nome", the result is "Nome (-), Age" when no column is bound to Age.
      Dim fields() As String = source.Sort.Split(",")
      For c As Integer = 0 To fields.Length - 1
        fields(c) = fields(c).Trim
        Dim items() As String = fields(c).Split(" ")
        If items.Length = 1 Then
          desc &= GetHeaderTextByDataProperty(items(0).Trim) & ", "
        ElseIf items(1).Trim.ToLower = "desc" Then
          desc &= GetHeaderTextByDataProperty(items(0).Trim) & " (-), "
        Else
          desc &= GetHeaderTextByDataProperty(items(0).Trim) & ", "
        End If
      Next
      ' Drops the ", " added after the last key.
      desc = desc.Substring(0, desc.Length - 2)
    End If
    Return desc
  End Function

  <Description("Restituisce la descrizione della colonna in base al data property")> _
  Public Function GetHeaderTextByDataProperty(ByVal DataPropertyName As String) As String
    ' Falls back to the property name itself when no column is bound to it; the first matching
    ' column wins.
    Dim header As String = DataPropertyName
    For i As Integer = 0 To Me.Columns.Count - 1
      If Me.Columns(i).DataPropertyName = DataPropertyName Then
        header = Me.Columns(i).HeaderText
        Exit For
      End If
    Next
    Return header
  End Function
#End Region

#Region "SUBS PROTECTED"
  '---------------------------------------------------------------------------------------------------
  'Sub / Function (protette)
  '---------------------------------------------------------------------------------------------------

  Protected Overrides Sub OnRowPostPaint(ByVal e As DataGridViewRowPostPaintEventArgs)
    If mShowRowNumber Then
      If Not Me.Rows(e.RowIndex).IsNewRow Then
        ' The new-row placeholder is not counted, so the widest number measured is that of the
        ' last data row.
        Dim RowCount As Integer = Me.RowCount
        If Me.AllowUserToAddRows Then
          RowCount -= 1
        End If
        Dim simbSize As SizeF = e.Graphics.MeasureString(RowCount.ToString(), Me.Font)

        ' The row header only ever widens, to the measured width plus 20; it never shrinks when
        ' rows are removed.
        If Me.RowHeadersWidth < (simbSize.Width + 20) Then
          Me.RowHeadersWidth = simbSize.Width + 20
        End If

        ' Far alignment at a point makes the number end at X + 30, so numbers of different lengths
        ' line up on their right edge; the Y centres the text in the row.
        mStrFormatRow.Alignment = StringAlignment.Far
        mStrFormatRow.LineAlignment = StringAlignment.Near

        e.Graphics.DrawString((e.RowIndex + 1).ToString, Me.Font, SystemBrushes.ControlText, e.RowBounds.Location.X + 30, e.RowBounds.Location.Y + (e.RowBounds.Height - simbSize.Height) / 2, mStrFormatRow)
      End If
    End If
    MyBase.OnRowPostPaint(e)
  End Sub

  Protected Overrides Sub OnCellPainting(ByVal e As DataGridViewCellPaintingEventArgs)
    If mShowInformation Then
      'Visualizzazione delle informazioni base della grid
      If e.RowIndex = -1 And e.ColumnIndex = -1 Then
        'Visualizzazione dell'intestazione della riga di sinistra
        e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
        Dim bmp As Bitmap = My.Resources.Resources.gridInfo
        ' Pixels in the system control colour become transparent so the icon blends with the
        ' header background.
        bmp.MakeTransparent(SystemColors.Control)
        e.Graphics.DrawImage(bmp, New PointF(e.CellBounds.Location.X + (e.CellBounds.Size.Width - My.Resources.Resources.gridInfo.Width) / 2, e.CellBounds.Location.Y + (e.CellBounds.Size.Height - My.Resources.Resources.gridInfo.Height) / 2))

        ' Handled stops the grid from painting the corner again over the icon.
        e.Handled = True
      End If
    End If


    MyBase.OnCellPainting(e)
  End Sub

  Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
    'Richiesta di conferma della cancellazione su pressione del tasto Canc
    If mConfirmOnDelete Then
      ' The prompt appears only when a Delete would remove whole selected rows the user may
      ' delete; Button2 makes No the default answer.
      If e.KeyCode = Keys.Delete AndAlso AllowUserToDeleteRows AndAlso SelectedRows.Count > 0 Then
        If (MessageBox.Show(My.Resources.Messages.ConfirmDelete, Me.FindForm.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No) Then
          e.SuppressKeyPress = True
          ' Mono's grid deletes the rows even for a suppressed key, so the base class is not called.
          Exit Sub
        End If
      End If
    End If

    If mZoomEdit Then
      'Inserimento del testo dalla form di edit
      If e.Shift AndAlso e.KeyCode = Keys.F2 AndAlso Not IsNothing(CurrentCell) AndAlso _
          CurrentCell.ColumnIndex >= 0 AndAlso CurrentCell.RowIndex >= 0 AndAlso _
          Columns(CurrentCell.ColumnIndex).CellType.Name = "DataGridViewTextBoxCell" Then
        Dim frm As New frmEdit
        frm.mFormText = Columns(CurrentCell.ColumnIndex).HeaderText
        frm.mTextValue = If(IsNothing(CurrentCell.Value), "", CurrentCell.Value.ToString)
        frm.mTextMaxInputLength = CType(Columns(CurrentCell.ColumnIndex), DataGridViewTextBoxColumn).MaxInputLength
        ' A read-only grid or cell still opens the form, passing the read-only flag on to it.
        frm.mReadOnly = Me.ReadOnly Or CurrentCell.ReadOnly
        frm.ShowDialog()
        ' The form's text is written back whatever way the form was closed; BeginEdit(False) then
        ' puts the cell into edit mode without selecting its text.
        CurrentCell.Value = frm.mTextValue
        BeginEdit(False)
        frm.Dispose()
      End If
    End If
    MyBase.OnKeyDown(e)
  End Sub

  Protected Overrides Sub OnCellMouseDown(ByVal e As DataGridViewCellMouseEventArgs)
    Try
      ' Moving the current cell to the right-clicked cell makes a context menu act on that cell.
      If e.Button = Windows.Forms.MouseButtons.Right Then
        'Assegnazione della cella corrente in caso di pressione del tasto destro (Menu contestuale)
        If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
          Me.CurrentCell = Me(e.ColumnIndex, e.RowIndex)
        End If
      End If
    Catch ex As Exception
      'nessuna azione
    End Try
    MyBase.OnCellMouseDown(e)
  End Sub

  Protected Overrides Sub OnRowErrorTextNeeded(ByVal e As DataGridViewRowErrorTextNeededEventArgs)
    ' The error text is lowercased before the prefix test, so the resource message must be
    ' lowercase to match; matching errors are hidden by emptying the text.
    If e.ErrorText.ToLower.StartsWith(My.Resources.Messages.IndexDoesNotHaveAValue) Then
      e.ErrorText = String.Empty
    End If
    MyBase.OnRowErrorTextNeeded(e)
  End Sub

  Protected Overrides Sub OnCellFormatting(ByVal e As DataGridViewCellFormattingEventArgs)
    ' The BindingContext count check skips formatting while the bound list is empty; an unbound
    ' grid has no list to ask. The index checks skip header cells.
    If (IsNothing(Me.DataSource) OrElse Me.BindingContext(Me.DataSource, Me.DataMember).Count > 0) And (e.RowIndex >= 0 And e.ColumnIndex >= 0) And e.RowIndex <= Me.Rows.Count - 1 And e.ColumnIndex <= Me.Columns.Count - 1 Then
      If mColumnReadOnlyColored Then
        If Me.ReadOnly Or Me.Rows(e.RowIndex).ReadOnly Or Me.Rows(e.RowIndex).Cells(e.ColumnIndex).ReadOnly Then
          Me.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = mColumnReadOnlyColor
        Else
          Me.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Me.DefaultCellStyle.BackColor
        End If
      End If
    End If

    MyBase.OnCellFormatting(e)
  End Sub

  Protected Overrides Sub OnDataError(ByVal displayErrorDialogIfNoHandler As Boolean, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs)
    If Not IsNothing(e.Exception) Then
      ' The exception message becomes the row's error text and the base class is skipped, so
      ' neither the default error dialog nor the DataError event is raised for it.
      Me.Rows(e.RowIndex).ErrorText = e.Exception.Message
      e.Cancel = True
      e.ThrowException = False
    Else
      MyBase.OnDataError(displayErrorDialogIfNoHandler, e)
    End If
  End Sub

  Protected Overrides Sub OnCellMouseClick(ByVal e As DataGridViewCellMouseEventArgs)
    If e.RowIndex >= 0 And e.ColumnIndex >= 0 And e.RowIndex <= Me.Rows.Count - 1 And e.ColumnIndex <= Me.Columns.Count - 1 Then
      If Columns(e.ColumnIndex).CellType.Name = "DataGridViewCustomComboCell" OrElse Columns(e.ColumnIndex).CellType.Name = "DataGridViewCustomImageComboCell" Then

        If Not Me.ReadOnly And Not Columns(e.ColumnIndex).ReadOnly And Not Rows(e.RowIndex).Cells(e.ColumnIndex).ReadOnly Then

          ' e.X and e.Y are relative to the cell, so the hit box is built at the cell's own
          ' origin; a 100-pixel-wide cell with a 16x16 image gives a box from x 81 to 96 and y 2
          ' to 17.
          Dim rect As New Rectangle(0, 0, Rows(e.RowIndex).Cells(e.ColumnIndex).Size.Width, Rows(e.RowIndex).Cells(e.ColumnIndex).Size.Height)
          Dim rectCombo As New Rectangle(rect.X + rect.Width - My.Resources.Resources.combo.Width - 3, rect.Y + 2, My.Resources.Resources.combo.Width, My.Resources.Resources.combo.Height)

          If rectCombo.Contains(e.X, e.Y) Then
            RaiseEvent CustomComboClick(Me, New DataGridViewCellEventArgs(e.ColumnIndex, e.RowIndex))
          End If
        End If
      End If
    End If

    MyBase.OnCellMouseClick(e)
  End Sub

  Protected Overrides Sub OnColumnHeaderMouseClick(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
    Dim source As BindingSource = TryCast(Me.DataSource, BindingSource)
    ' Falls back to the grid's own sorting when custom sorting is off, the data is not a
    ' BindingSource, or the column is unbound or not sortable.
    If Not mSortCustom OrElse IsNothing(source) OrElse Columns(e.ColumnIndex).DataPropertyName = "" OrElse Columns(e.ColumnIndex).SortMode = DataGridViewColumnSortMode.NotSortable Then
      MyBase.OnColumnHeaderMouseClick(e)
      Exit Sub
    End If

    ' Programmatic mode keeps the base handler called below from sorting the grid itself; only the
    ' glyph set here is shown.
    Columns(e.ColumnIndex).SortMode = DataGridViewColumnSortMode.Programmatic

    ' A BindingSource never sorted has Sort = Nothing.
    Dim fields() As String = If(source.Sort, "").Split(",")
    Dim newSort As String = ""

    ' First sort on this source: the clicked column becomes the only key, ascending.
    If source.Sort = "" Then
      Columns(e.ColumnIndex).HeaderCell.SortGlyphDirection = SortOrder.Ascending
      newSort = Columns(e.ColumnIndex).DataPropertyName
    ElseIf fields.Length > 0 AndAlso fields(0).Trim.Split(" ")(0) = Columns(e.ColumnIndex).DataPropertyName Then
      For i As Integer = 0 To fields.Length - 1
        fields(i) = fields(i).Trim
        If i = 0 Then
          Dim items() As String = fields(i).Split(" ")
          If items.Length = 1 Then
            Columns(e.ColumnIndex).HeaderCell.SortGlyphDirection = SortOrder.Descending
            newSort &= items(0).Trim & " desc"
          Else
            If items(1).Trim.ToLower = "desc" Then
              Columns(e.ColumnIndex).HeaderCell.SortGlyphDirection = SortOrder.Ascending
              newSort &= items(0).Trim
            Else
              Columns(e.ColumnIndex).HeaderCell.SortGlyphDirection = SortOrder.Descending
              newSort &= items(0).Trim & " desc"
            End If
          End If
        Else
          newSort &= ", " & fields(i)
        End If
      Next
    Else
      ' Any other column becomes the first key, ascending, and pushes the earlier keys back.
      Columns(e.ColumnIndex).HeaderCell.SortGlyphDirection = SortOrder.Ascending
      newSort = Columns(e.ColumnIndex).DataPropertyName
      ' The clicked column leaves its place among the earlier keys, so it is not sorted on twice.
      fields = Array.FindAll(fields, Function(f) f.Trim.Split(" ")(0) <> Columns(e.ColumnIndex).DataPropertyName)
      ' At most SortMaxFields - 1 earlier keys are kept; with the maximum at 3, Sort "A, B, C" and
      ' a click on D gives "D, A, B".
      For i As Integer = 0 To Math.Min(fields.Length - 1, mSortMaxFields - 2)
        newSort &= ", " & fields(i).Trim
      Next
    End If

    ' Setting Sort makes the BindingSource reorder the list, and the grid redraws from it.
    source.Sort = newSort
    MyBase.OnColumnHeaderMouseClick(e)
  End Sub

  Protected Overrides Sub OnCellMouseEnter(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
    If e.RowIndex = -1 And e.ColumnIndex = -1 Then
      ' The hand cursor marks the corner cell as clickable.
      Cursor = Cursors.Hand
    Else
      Cursor = Cursors.Default
    End If

    MyBase.OnCellMouseEnter(e)
  End Sub

  Protected Overrides Sub OnCellToolTipTextNeeded(ByVal e As System.Windows.Forms.DataGridViewCellToolTipTextNeededEventArgs)
    If e.RowIndex = -1 And e.ColumnIndex = -1 Then
      ' Row position is 1-based and 0 with no current row; with 10 data rows plus the new row and
      ' the third row current, the text says 3 of 10.
      Dim rowIndex As Integer = If(IsNothing(CurrentRow), 0, CurrentRow.Index + 1)
      Dim rowCount As Integer = Me.RowCount
      If AllowUserToAddRows Then rowCount -= 1

      ' Keeps the count from going negative when RowCount is 0 while adding rows is allowed.
      If rowCount < 0 Then rowCount = 0

      Dim sort As String = GetSortDescription()

      ' Placeholders are replaced with Replace rather than String.Format, so the resource text may
      ' hold other braces safely; sort and multi-select lines appear only when they apply.
      e.ToolTipText = Caption & vbCrLf & _
                      My.Resources.Messages.ElementOfElements.Replace("{0}", rowIndex.ToString).Replace("{1}", rowCount.ToString) & _
                      If(sort = "", "", vbCrLf & My.Resources.Messages.OrderBy.Replace("{0}", sort)) & _
                      If(Me.MultiSelect, vbCrLf & My.Resources.Messages.ClickHereToSelectAllRows, "")
    End If

    MyBase.OnCellToolTipTextNeeded(e)
  End Sub

  Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
    ' Mono's grid neither asks for cell tooltips nor enters the corner cell, so there the corner's
    ' text is asked for here and shown by a ToolTip of the grid.
    If Not IsNothing(Type.GetType("Mono.Runtime")) Then
      Dim sTip As String = ""
      If HitTest(e.X, e.Y).Type = DataGridViewHitTestType.TopLeftHeader Then
        ' Activator with NonPublic flags reaches the event-args constructor that is not public,
        ' and the corner's text is then built by the same OnCellToolTipTextNeeded code.
        Dim oArgs As DataGridViewCellToolTipTextNeededEventArgs = Activator.CreateInstance(GetType(DataGridViewCellToolTipTextNeededEventArgs), Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, New Object() {"", -1, -1}, Nothing)
        OnCellToolTipTextNeeded(oArgs)
        sTip = oArgs.ToolTipText
      End If
      ' The tooltip is set only when the text changes, so moving within one area does not restart
      ' it; leaving the corner sets an empty text, which hides it.
      If mInfoToolTip.GetToolTip(Me) <> sTip Then mInfoToolTip.SetToolTip(Me, sTip)
    End If
    MyBase.OnMouseMove(e)
  End Sub

  Protected Overrides Function ProcessDataGridViewKey(ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
    ' With exactly one data row at index 0 and the new row at index 1, Escape is consumed here and
    ' the base grid never processes it.
    If (e.KeyCode = Keys.Escape AndAlso NewRowIndex = 1 AndAlso RowCount = 2) Then
      e.Handled = True
      Return True
    Else
      Return MyBase.ProcessDataGridViewKey(e)
    End If
  End Function

#End Region

#Region "PRINT & PREVIEW"
  '---------------------------------------------------------------------------------------------------
  'Stampa e anteprima di stampa
  '---------------------------------------------------------------------------------------------------

  Private Sub mPrintDoc_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles mPrintDoc.BeginPrint
    ' Cell text is left-aligned, vertically centred and cut with an ellipsis.
    mStrFormat = New StringFormat
    mStrFormat.Alignment = StringAlignment.Near
    mStrFormat.LineAlignment = StringAlignment.Center
    mStrFormat.Trimming = StringTrimming.EllipsisCharacter
    ' libgdiplus prints no text that is clipped to its layout rectangle, so the cells' text is not clipped.
    mStrFormat.FormatFlags = StringFormatFlags.NoClip

    mStrFormatComboBox = New StringFormat
    mStrFormatComboBox.LineAlignment = StringAlignment.Center
    mStrFormatComboBox.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
    mStrFormatComboBox.Trimming = StringTrimming.EllipsisCharacter

    ' The preview and the print each run the pages from the first row, so the paging restarts.
    mTotalWidth = 0 : mPageNo = 1 : mRowPos = 0 : mNewPage = True
    ' The layout lists are refilled on page 1 of each run, so they are emptied here to avoid stale
    ' columns from the preview run.
    mColumnLefts.Clear()
    mColumnWidths.Clear()
    mColumnTypes.Clear()

    mCellButton = New Button
    mCellCheckBox = New CheckBox
    mCellComboBox = New ComboBox

    For Each GridCol As DataGridViewColumn In Me.Columns
      If Not GridCol.Visible Then
        Continue For
      End If

      If Not mSelectedColumns.Contains(GridCol.HeaderText) Then
        Continue For
      End If
      ' mTotalWidth is the sum of the printed columns' screen widths; PrintPage scales each column
      ' by it when fitting to page width.
      mTotalWidth += GridCol.Width
    Next

    ' With all rows, mRowsTot is the index of the last data row, so five data rows plus the new
    ' row give 4; otherwise it is the number of selected rows.
    If mAllRows Then
      If Me.Rows.Count > 0 AndAlso Me.Rows(Me.Rows.Count - 1).IsNewRow Then
        mRowsTot = Me.Rows.Count() - 2
      Else
        mRowsTot = Me.Rows.Count() - 1
      End If
    Else
      mRowsTot = Me.SelectedRows.Count
    End If
  End Sub

  Private Sub mPrintDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles mPrintDoc.PrintPage
    Dim iTopMargin As Integer = e.MarginBounds.Top
    Dim iLeftMargin As Integer = e.MarginBounds.Left
    Dim iTmpWidth As Integer

    ' The column layout and page total are worked out once per run, on the first page.
    If mPageNo = 1 Then
      For Each oColumn As DataGridViewColumn In Me.Columns
        If Not oColumn.Visible Then
          Continue For
        End If

        If Not mSelectedColumns.Contains(oColumn.HeaderText) Then
          Continue For
        End If

        If mFitToPageWidth Then
          ' The expression reduces to width * margin width / total width; widths 100 and 300 on an
          ' 800-unit margin become 200 and 600.
          iTmpWidth = Math.Floor(CDbl(oColumn.Width) / CDbl(mTotalWidth) * CDbl(mTotalWidth) * (CDbl(e.MarginBounds.Width) / CDbl(mTotalWidth)))
        Else
          iTmpWidth = oColumn.Width
        End If

        ' Mono's column InheritedStyle carries no font or colour of its own; the grid's are used then.
        mHeaderHeight = e.Graphics.MeasureString(oColumn.HeaderText, If(oColumn.InheritedStyle.Font, Me.Font), iTmpWidth).Height + 11

        ' Save width and height of headers
        mColumnLefts.Add(iLeftMargin)
        ' mHeaderHeight is overwritten for each column, so it ends as the measured height of the
        ' last printed column's header plus 11.
        mColumnWidths.Add(iTmpWidth)
        mColumnTypes.Add(oColumn.GetType)
        iLeftMargin += iTmpWidth
      Next

      Dim itmpHeight As Integer = 0
      Dim iRow As Integer = 0
      ' Adds up the heights of the rows that will be printed, with the same filter used when
      ' drawing them.
      While iRow <= Me.Rows.Count - 1
        Dim oRow As DataGridViewRow = Me.Rows(iRow)

        If oRow.IsNewRow OrElse (Not mAllRows AndAlso Not oRow.Selected) Then
          iRow += 1
          Continue While
        End If

        itmpHeight += oRow.Height
        iRow += 1
      End While

      ' The divisor reduces to the margin height; 2500 units of rows on a 900-unit margin give 3
      ' pages.
      mPagesTot = Math.Ceiling(CSng(itmpHeight) / CSng(e.PageBounds.Height - e.MarginBounds.Top - (e.PageBounds.Height - e.MarginBounds.Bottom)))
    End If

    While mRowPos <= Me.Rows.Count - 1
      Dim oRow As DataGridViewRow = Me.Rows(mRowPos)

      If oRow.IsNewRow OrElse (Not mAllRows AndAlso Not oRow.Selected) Then
        mRowPos += 1
        Continue While
      End If

      mCellHeight = oRow.Height
      ' A row that would reach the bottom margin starts a new page; mRowPos is not advanced, so
      ' the same row is printed first on the next page.
      If iTopMargin + mCellHeight >= e.MarginBounds.Height + e.MarginBounds.Top Then

        DrawFooter(e)

        mNewPage = True
        mPageNo += 1
        e.HasMorePages = True
        Return
      Else
        Dim iCol As Integer
        ' Each page repeats the title, date and column headers before its first row.
        If mNewPage Then
          DrawHeader(e)
          iTopMargin = e.MarginBounds.Top
          iCol = 0
          For Each GridCol As DataGridViewColumn In Me.Columns
            If Not GridCol.Visible Then
              Continue For
            End If

            If Not mSelectedColumns.Contains(GridCol.HeaderText) Then
              Continue For
            End If

            ' iCol counts only printed columns, which stay aligned with the layout lists because
            ' the same filters are applied in the same column order.
            e.Graphics.FillRectangle(New SolidBrush(Drawing.Color.LightGray), New Drawing.Rectangle(mColumnLefts(iCol), iTopMargin, mColumnWidths(iCol), mHeaderHeight))
            e.Graphics.DrawRectangle(Pens.Black, New Drawing.Rectangle(mColumnLefts(iCol), iTopMargin, mColumnWidths(iCol), mHeaderHeight))
            e.Graphics.DrawString(GridCol.HeaderText, If(GridCol.InheritedStyle.Font, Me.Font), New SolidBrush(If(GridCol.InheritedStyle.ForeColor.IsEmpty, Me.ForeColor, GridCol.InheritedStyle.ForeColor)), New RectangleF(mColumnLefts(iCol), iTopMargin, mColumnWidths(iCol), mHeaderHeight), mStrFormat)
            iCol += 1
          Next
          iTopMargin += CInt(mHeaderHeight)
          mNewPage = False
        End If

        iCol = 0
        For Each oCell As DataGridViewCell In oRow.Cells

          If Not oCell.OwningColumn.Visible Then
            Continue For
          End If

          If Not mSelectedColumns.Contains(oCell.OwningColumn.HeaderText) Then
            Continue For
          End If

          ' Types are compared exactly, so a subclass of a listed column type falls through to the
          ' plain text branch.
          If mColumnTypes(iCol) Is GetType(DataGridViewButtonColumn) Then

            mCellButton.Text = oCell.FormattedValue.ToString
            mCellButton.Size = New Size(CInt(mColumnWidths(iCol)), mCellHeight)
            Dim lBtnImage As New Bitmap(mCellButton.Width, mCellButton.Height)
            mCellButton.DrawToBitmap(lBtnImage, New Rectangle(0, 0, lBtnImage.Width, lBtnImage.Height))
            e.Graphics.DrawImage(lBtnImage, New Point(CInt(mColumnLefts(iCol)), iTopMargin))

          ElseIf mColumnTypes(iCol) Is GetType(DataGridViewCheckBoxColumn) Then

            ' A 14x14 check box is drawn centred on a white bitmap the size of the cell.
            mCellCheckBox.Size = New Size(14, 14)
            mCellCheckBox.Checked = CBool(oCell.FormattedValue)
            Dim bmpCheckBox As New Bitmap(CInt(mColumnWidths(iCol)), mCellHeight)
            Dim dgvGraphics As Graphics = Graphics.FromImage(bmpCheckBox)
            dgvGraphics.FillRectangle(Brushes.White, New Rectangle(0, 0, bmpCheckBox.Width, bmpCheckBox.Height))
            mCellCheckBox.DrawToBitmap(bmpCheckBox, New Rectangle(CInt(Math.Max((bmpCheckBox.Width - mCellCheckBox.Width) / 2, 0)), CInt(Math.Max((bmpCheckBox.Height - mCellCheckBox.Height) / 2, 0)), mCellCheckBox.Width, mCellCheckBox.Height))
            e.Graphics.DrawImage(bmpCheckBox, New Point(CInt(mColumnLefts(iCol)), iTopMargin))

          ElseIf mColumnTypes(iCol) Is GetType(DataGridViewComboBoxColumn) Or mColumnTypes(iCol) Is GetType(DataGridViewCustomComboColumn) Then

            mCellComboBox.Size = New Size(CInt(mColumnWidths(iCol)), mCellHeight)
            Dim bmpComboBox As New Bitmap(mCellComboBox.Width, mCellComboBox.Height)
            mCellComboBox.DrawToBitmap(bmpComboBox, New Rectangle(0, 0, bmpComboBox.Width, bmpComboBox.Height))
            e.Graphics.DrawImage(bmpComboBox, New Point(CInt(mColumnLefts(iCol)), iTopMargin))

            ' The value is drawn over an empty combo image, in a box 16 units narrower than the
            ' cell so the text stops short of the combo's right end.
            e.Graphics.DrawString(oCell.FormattedValue.ToString, oCell.InheritedStyle.Font, New SolidBrush(oCell.InheritedStyle.ForeColor), New RectangleF(CInt(mColumnLefts(iCol)) + 1, iTopMargin, CInt(mColumnWidths(iCol)) - 16, mCellHeight), mStrFormatComboBox)

          ElseIf mColumnTypes(iCol) Is GetType(DataGridViewImageColumn) Or mColumnTypes(iCol) Is GetType(DataGridViewCustomImageComboColumn) Then

            Dim rect As New Rectangle(CInt(mColumnLefts(iCol)), iTopMargin, CInt(mColumnWidths(iCol)), mCellHeight)
            Dim imageSize As Size = CType(oCell.FormattedValue, Image).Size
            ' The image is centred in the cell; an image larger than the cell gets negative
            ' offsets and spills over its edges.
            e.Graphics.DrawImage(CType(oCell.FormattedValue, Image), New Rectangle(CInt(mColumnLefts(iCol)) + CInt((rect.Width - imageSize.Width) / 2), iTopMargin + CInt((rect.Height - imageSize.Height) / 2), CType(oCell.FormattedValue, Image).Width, CType(oCell.FormattedValue, Image).Height))

          Else
            e.Graphics.DrawString(oCell.FormattedValue.ToString, oCell.InheritedStyle.Font, New SolidBrush(oCell.InheritedStyle.ForeColor), New RectangleF(CInt(mColumnLefts(iCol)), iTopMargin, CInt(mColumnWidths(iCol)), mCellHeight), mStrFormat)
          End If

          ' Every printed cell gets a black border, whatever its type.
          e.Graphics.DrawRectangle(Pens.Black, New Drawing.Rectangle(mColumnLefts(iCol), iTopMargin, mColumnWidths(iCol), mCellHeight))

          iCol += 1
        Next

        iTopMargin += mCellHeight
      End If
      ' The row index advances only after a row is drawn or skipped, which is what lets a page
      ' break resume at the right row.
      mRowPos += 1
    End While

    ' With no rows to print the page total is 0 and no footer is drawn.
    If mPagesTot = 0 Then Exit Sub

    DrawFooter(e)
    e.HasMorePages = False

  End Sub

  Private Sub DrawHeader(ByVal e As PrintPageEventArgs)
    'STAMPA DEL TITOLO
    If mGridTitle <> "" Then
      ' The title sits above the top margin, its height plus 13 units up from it.
      e.Graphics.DrawString(mGridTitle, New Font(Me.Font, FontStyle.Bold), Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top - e.Graphics.MeasureString(mGridTitle, New Font(Me.Font, FontStyle.Bold), e.MarginBounds.Width).Height - 13)
    End If

    'STAMPA DELLA DATA E DELL'ORA CORRENTE
    If mPrintDateTime Then
      Dim dateNowStr As String = Now.ToLongDateString & " " & Now.ToShortTimeString
      ' The date is right-aligned in the margin width; its height offset is measured on the title
      ' text, so date and title share one line.
      e.Graphics.DrawString(dateNowStr, New Font(Me.Font, FontStyle.Bold), Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width - e.Graphics.MeasureString(dateNowStr, New Font(Me.Font, FontStyle.Bold), e.MarginBounds.Width).Width), e.MarginBounds.Top - e.Graphics.MeasureString(mGridTitle, New Font(New Font(Me.Font, FontStyle.Bold), FontStyle.Bold), e.MarginBounds.Width).Height - 13)
    End If
  End Sub

  Private Sub DrawFooter(ByVal e As PrintPageEventArgs)
    'NUMERO PAGINA DI STAMPA
    If mPrintPageNumbers Then
      ' The footer shows the current page and the total from page 1, centred 31 units below the
      ' bottom margin.
      Dim pageNumString As String = mPageNo.ToString & " di " & mPagesTot.ToString
      e.Graphics.DrawString(pageNumString, Me.Font, Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width - e.Graphics.MeasureString(pageNumString, Me.Font, e.MarginBounds.Width).Width) / 2, e.MarginBounds.Top + e.MarginBounds.Height + 15 + 15 + 1)
    End If

  End Sub

#End Region

#Region "EXPORT"
  '---------------------------------------------------------------------------------------------------
  'Export
  '---------------------------------------------------------------------------------------------------

  Private Function ExportCsv(ByVal FileName As String) As Boolean
    Dim myStream As FileStream = Nothing

    Try
      ' Only opening the file is guarded: a failure shows its message and returns False, and
      ' exceptions while writing reach the caller.
      myStream = New FileStream(FileName, FileMode.Create, FileAccess.Write, FileShare.None)
    Catch ex As Exception
      MessageBox.Show(ex.Message, Me.FindForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
      Return False
    End Try

    ' Encoding.Default writes in the system's default code page.
    Dim sw As New StreamWriter(myStream, System.Text.Encoding.Default)

    'Scrittura del nome della grid
    sw.Write("""" & mGridTitle.Replace("""", """""") & """" & vbCrLf)

    'Scrittura delle colonne
    For Each oColumn As DataGridViewColumn In Me.Columns
      If Not oColumn.Visible Then
        Continue For
      End If

      If Not mSelectedColumns.Contains(oColumn.HeaderText) Then
        Continue For
      End If

      ' Fields are separated by semicolons, each quoted and followed by one, so the line ends with
      ' ";".
      sw.Write("""" & oColumn.HeaderText.Replace("""", """""") & """" & ";")
    Next

    sw.Write(vbCrLf)

    ' A local row position, so exporting does not disturb the print paging position in mRowPos.
    Dim lRowPos As Integer = 0
    While lRowPos <= Me.Rows.Count - 1
      Dim oRow As DataGridViewRow = Me.Rows(lRowPos)

      If oRow.IsNewRow OrElse (Not mAllRows AndAlso Not oRow.Selected) Then
        lRowPos += 1
        Continue While
      End If

      For Each oCell As DataGridViewCell In oRow.Cells

        ' A cell is visible only when both its row and column are.
        If Not oCell.Visible Then
          Continue For
        End If

        If Not mSelectedColumns.Contains(oCell.OwningColumn.HeaderText) Then
          Continue For
        End If

        ' Null and DBNull both become an empty quoted field. A quote in the text is doubled, so
        ' the field stays one field.
        If IsNothing(oCell.Value) OrElse IsDBNull(oCell.Value) Then
          ' Writes the formatted value, so the file holds the text shown in the grid rather than
          ' the raw data.
          sw.Write("""""" & ";")
        Else
          sw.Write("""" & oCell.FormattedValue.ToString.Replace("""", """""") & """" & ";")
        End If

      Next
      sw.Write(vbCrLf)
      lRowPos += 1
    End While

    sw.Close()
    Return True
  End Function

  Private Function ExportHtml(ByVal FileName As String) As Boolean
    Dim myStream As FileStream = Nothing

    Try
      ' As in ExportCsv, only opening the file is guarded.
      myStream = New FileStream(FileName, FileMode.Create, FileAccess.Write, FileShare.None)
    Catch ex As Exception
      MessageBox.Show(ex.Message, Me.FindForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
      Return False
    End Try

    Dim sw As New StreamWriter(myStream, System.Text.Encoding.Default)

    sw.Write("<html>" & vbCrLf)

    'Scrittura dell'intestazione (nome grid)
    sw.Write("  <head>" & vbCrLf)
    ' Title, headers and values all go through HtmlEncode, so markup characters in the data appear
    ' as text.
    sw.Write("    <title>" & System.Net.WebUtility.HtmlEncode(mGridTitle) & "</title>" & vbCrLf)
    sw.Write("  </head>" & vbCrLf)

    sw.Write("  <body>" & vbCrLf)

    'Scrittura del titolo della grid
    sw.Write("    <h1>" & System.Net.WebUtility.HtmlEncode(mGridTitle) & "</h1>" & vbCrLf)

    'Scrittura della tabella
    sw.Write("    <table border='1'>" & vbCrLf)

    'Scrittura delle colonne
    sw.Write("      <tr>" & vbCrLf)

    For Each oColumn As DataGridViewColumn In Me.Columns
      If Not oColumn.Visible Then
        Continue For
      End If

      If Not mSelectedColumns.Contains(oColumn.HeaderText) Then
        Continue For
      End If


      sw.Write("        <th>" & System.Net.WebUtility.HtmlEncode(oColumn.HeaderText) & "</th>" & vbCrLf)

    Next

    sw.Write("      </tr>" & vbCrLf)

    'Scrittura delle righe
    Dim lRowPos As Integer = 0
    While lRowPos <= Me.Rows.Count - 1
      Dim oRow As DataGridViewRow = Me.Rows(lRowPos)
      If oRow.IsNewRow Or (Not mAllRows And Not oRow.Selected) Then
        lRowPos += 1
        Continue While
      End If

      sw.Write("      <tr>" & vbCrLf)

      For Each oCell As DataGridViewCell In oRow.Cells

        If Not oCell.Visible Then
          Continue For
        End If

        If Not mSelectedColumns.Contains(oCell.OwningColumn.HeaderText) Then
          Continue For
        End If

        Dim style As String = ""
        ' Only non-white back colours are written; cells coloured by OnCellFormatting for
        ' read-only columns come out as rgb(211,211,211) for LightGray.
        If Not oCell.InheritedStyle.BackColor.IsEmpty AndAlso (oCell.InheritedStyle.BackColor.R <> 255 OrElse oCell.InheritedStyle.BackColor.G <> 255 OrElse oCell.InheritedStyle.BackColor.B <> 255) Then
          style = " style='background-color:rgb(" & oCell.InheritedStyle.BackColor.R.ToString & "," & oCell.InheritedStyle.BackColor.G.ToString & "," & oCell.InheritedStyle.BackColor.B.ToString & ")'"
        End If

        ' Nothing and DBNull values are both written as empty cells.
        If IsNothing(oCell.Value) Or IsDBNull(oCell.Value) Then
          ' An empty cell is written as &nbsp; so the cell has content.
          sw.Write("        <td" & style & ">&nbsp;</td>" & vbCrLf)
        Else
          sw.Write("        <td" & style & ">" & System.Net.WebUtility.HtmlEncode(oCell.FormattedValue.ToString) & "</td>" & vbCrLf)
        End If
      Next

      sw.Write("      </tr>" & vbCrLf)

      lRowPos += 1
    End While

    sw.Write("    </table>" & vbCrLf)

    sw.Write("  </body>" & vbCrLf)

    sw.Write("</html>")

    ' Closing the writer flushes it and closes the file stream too.
    sw.Close()
    Return True
  End Function

#End Region

End Class
