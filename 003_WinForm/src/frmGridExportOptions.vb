''' <summary>
''' Export options of DataGridViewPlus. The caller sets the four properties before ShowDialog and
''' reads them back after OK: AvailableFields comes in as the visible column headers and goes out
''' as the checked ones only.
''' </summary>
Public Class frmGridExportOptions

    Dim mAvailableFields As New List(Of String)
    Dim mExportFormat As DataGridViewPlus.ExportFormatType = DataGridViewPlus.ExportFormatType.Csv
    Dim mGridTitle As String = ""
    Dim mAllRows As Boolean = True

    'Proprieta'
    Public Property AvailableFields() As List(Of String)
        Get
            Return mAvailableFields
        End Get
        Set(ByVal value As List(Of String))
            mAvailableFields = value
        End Set
    End Property

    Public Property ExportFormat() As DataGridViewPlus.ExportFormatType
        Get
            Return mExportFormat
        End Get
        Set(ByVal value As DataGridViewPlus.ExportFormatType)
            mExportFormat = value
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

    Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Every column starts checked.
        Me.lstFields.Items.Clear()
        For Each field As String In mAvailableFields
            Me.lstFields.Items.Add(field, True)
        Next
        Me.txtTitle.Text = mGridTitle
        Me.rdoCsv.Checked = (mExportFormat = DataGridViewPlus.ExportFormatType.Csv)
        Me.rdoHtml.Checked = (mExportFormat = DataGridViewPlus.ExportFormatType.Html)
        Me.rdoAllRows.Checked = mAllRows
        Me.rdoSelectedRows.Checked = Not mAllRows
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
        mExportFormat = If(Me.rdoHtml.Checked, DataGridViewPlus.ExportFormatType.Html, DataGridViewPlus.ExportFormatType.Csv)
        mAllRows = Me.rdoAllRows.Checked
    End Sub
End Class
