Imports System.Drawing.Printing

''' <summary>
''' Print options of DataGridViewPlus. The caller sets the properties before ShowDialog and reads
''' them back after OK: AvailableFields comes in as the visible column headers and goes out as the
''' checked ones only, and PrintDoc comes back with the chosen printer and orientation.
''' </summary>
Public Class frmGridPrintOptions

    Dim mPrintDoc As PrintDocument
    Dim mAvailableFields As New List(Of String)
    Dim mGridTitle As String = ""
    Dim mAllRows As Boolean = True
    Dim mFitToPageWidth As Boolean = True
    Dim mPrintDateTime As Boolean = True
    Dim mPrintPageNumbers As Boolean = True

    'Proprieta'
    Public Property PrintDoc() As PrintDocument
        Get
            Return mPrintDoc
        End Get
        Set(ByVal value As PrintDocument)
            mPrintDoc = value
        End Set
    End Property

    Public Property AvailableFields() As List(Of String)
        Get
            Return mAvailableFields
        End Get
        Set(ByVal value As List(Of String))
            mAvailableFields = value
        End Set
    End Property

    Public Property GridTitle() As String
        Get
            Return mGridTitle
        End Get
        Set(ByVal value As String)
            mGridTitle = value
        End Set
    End Property

    Public Property AllRows() As Boolean
        Get
            Return mAllRows
        End Get
        Set(ByVal value As Boolean)
            mAllRows = value
        End Set
    End Property

    Public Property FitToPageWidth() As Boolean
        Get
            Return mFitToPageWidth
        End Get
        Set(ByVal value As Boolean)
            mFitToPageWidth = value
        End Set
    End Property

    Public Property PrintDateTime() As Boolean
        Get
            Return mPrintDateTime
        End Get
        Set(ByVal value As Boolean)
            mPrintDateTime = value
        End Set
    End Property

    Public Property PrintPageNumbers() As Boolean
        Get
            Return mPrintPageNumbers
        End Get
        Set(ByVal value As Boolean)
            mPrintPageNumbers = value
        End Set
    End Property

    ''' <summary>
    ''' PrintDoc must be set before OK or Printer is pressed.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Every column starts checked.
        Me.lstFields.Items.Clear()
        For Each field As String In mAvailableFields
            Me.lstFields.Items.Add(field, True)
        Next
        Me.txtTitle.Text = mGridTitle
        Me.rdoAllRows.Checked = mAllRows
        Me.rdoSelectedRows.Checked = Not mAllRows
        Me.chkFitToPageWidth.Checked = mFitToPageWidth
        Me.chkPrintDateTime.Checked = mPrintDateTime
        Me.chkPrintPageNumbers.Checked = mPrintPageNumbers
        ' The orientation starts as Portrait, as a new PrintDocument does. Reading it from PrintDoc
        ' would throw InvalidPrinterException on a machine with no printer installed.
    End Sub

    Private Sub btnPrinter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrinter.Click
        Dim dlg As New PrintDialog
        dlg.Document = mPrintDoc
        dlg.UseEXDialog = True
        ' The printer's own settings may change the orientation, so the choice is shown again.
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.rdoLandscape.Checked = mPrintDoc.DefaultPageSettings.Landscape
            Me.rdoPortrait.Checked = Not Me.rdoLandscape.Checked
        End If
        dlg.Dispose()
    End Sub

    ''' <summary>
    ''' The options are copied back only on OK; the button's DialogResult then closes the form.
    ''' Cancel leaves the properties as the caller set them.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        mAvailableFields = New List(Of String)
        For Each field As Object In Me.lstFields.CheckedItems
            mAvailableFields.Add(field.ToString)
        Next
        mGridTitle = Me.txtTitle.Text
        mAllRows = Me.rdoAllRows.Checked
        mFitToPageWidth = Me.chkFitToPageWidth.Checked
        mPrintDateTime = Me.chkPrintDateTime.Checked
        mPrintPageNumbers = Me.chkPrintPageNumbers.Checked
        mPrintDoc.DefaultPageSettings.Landscape = Me.rdoLandscape.Checked
    End Sub
End Class
