Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' XmlSerializer writes this class. The column array follows the grid's column index, one entry
''' per column, and the sort is kept as SortedColumn (a column name, or a whole BindingSource.Sort
''' expression in custom sort mode) plus SortOrder.
''' </summary>
Public Class DataGridViewSettings
    'Proprieta'
    Public Structure DataGridViewColumnStyle
        Public DisplayIndex As Integer
        Public Width As Integer
    End Structure

    Public Class DataGridViewStyleSetting
        Private mDataGridViewColumnsStyles() As DataGridViewColumnStyle
        Public Property DataGridViewColumnsStyles() As DataGridViewColumnStyle()
            Get
                Return Me.mDataGridViewColumnsStyles
            End Get
            Set(ByVal value As DataGridViewColumnStyle())
                Me.mDataGridViewColumnsStyles = value
            End Set
        End Property
    End Class

    <ComponentModel.Description("Posizione e larghezza delle colonne")> _
    Public Property DataGridViewStyle() As DataGridViewStyleSetting
        Get
            Return Me.mDataGridViewStyle
        End Get
        Set(ByVal value As DataGridViewStyleSetting)
            Me.mDataGridViewStyle = value
        End Set
    End Property
    Dim mDataGridViewStyle As New DataGridViewStyleSetting

    <ComponentModel.Description("Colonna (o espressione) di ordinamento")> _
    Public Property SortedColumn() As String
        Get
            Return Me.mSortedColumn
        End Get
        Set(ByVal value As String)
            Me.mSortedColumn = value
        End Set
    End Property
    Dim mSortedColumn As String

    <ComponentModel.Description("Verso dell'ordinamento")> _
    Public Property SortOrder() As System.Windows.Forms.SortOrder
        Get
            Return Me.mSortOrder
        End Get
        Set(ByVal value As System.Windows.Forms.SortOrder)
            Me.mSortOrder = value
        End Set
    End Property
    Dim mSortOrder As System.Windows.Forms.SortOrder

#Region "Metodi"
    ''' <summary>
    ''' Each call grows the column array by one and appends at the end, so calls must come in
    ''' column index order.
    ''' </summary>
    Public Sub Add(ByVal lDisplayIndex As Integer, ByVal lWidth As Integer)
        Dim lColumnStyleVariable As New DataGridViewColumnStyle
        lColumnStyleVariable.DisplayIndex = lDisplayIndex
        lColumnStyleVariable.Width = lWidth

        If IsNothing(mDataGridViewStyle.DataGridViewColumnsStyles) Then
            Dim lColumnsStyles(0) As DataGridViewColumnStyle
            mDataGridViewStyle.DataGridViewColumnsStyles = lColumnsStyles
        Else
            Dim lColumnsStyles() As DataGridViewColumnStyle = mDataGridViewStyle.DataGridViewColumnsStyles
            ReDim Preserve lColumnsStyles(UBound(lColumnsStyles) + 1)
            mDataGridViewStyle.DataGridViewColumnsStyles = lColumnsStyles
        End If
        'In quest'ultima posizione inserisco il valore da aggiungere
        mDataGridViewStyle.DataGridViewColumnsStyles(UBound(mDataGridViewStyle.DataGridViewColumnsStyles)) = lColumnStyleVariable
    End Sub

    ''' <summary>
    ''' This overwrites any existing file. It returns True whenever it finishes, and errors come
    ''' back as exceptions.
    ''' </summary>
    Friend Function SaveDataGridViewSettings(ByVal settingsFile As String) As Boolean
        Dim objStreamWriter As StreamWriter = Nothing
        Dim x As XmlSerializer = Nothing

        x = New XmlSerializer(GetType(DataGridViewSettings))
        objStreamWriter = New StreamWriter(settingsFile, False)

        '   Serialize this class, and write it to the text stream.
        x.Serialize(objStreamWriter, Me)
        If Not objStreamWriter Is Nothing Then
            objStreamWriter.Close()
        End If

        Return True
    End Function

    ''' <summary>
    ''' When the file does not exist, this returns False and leaves the current values unchanged.
    ''' Otherwise the saved columns replace the current ones and the sort is copied.
    ''' </summary>
    Friend Function LoadDataGridViewSettings(ByVal settingsFile As String) As Boolean
        Dim mFileInfo As FileInfo
        Dim mBooleanResult As Boolean
        Dim mFileStream As FileStream = Nothing
        Dim mDataGridViewSettingsVariable As DataGridViewSettings
        Dim mXmlSerializerVariable As XmlSerializer = Nothing

        mBooleanResult = False
        mXmlSerializerVariable = New XmlSerializer(GetType(DataGridViewSettings))
        mFileInfo = New FileInfo(settingsFile)
        Try
        If mFileInfo.Exists Then
            mFileStream = mFileInfo.OpenRead
            ' Deserialize returns a new instance, so the values are copied from it into this one.
            mDataGridViewSettingsVariable = CType(mXmlSerializerVariable.Deserialize(mFileStream), DataGridViewSettings)

            Me.mDataGridViewStyle = mDataGridViewSettingsVariable.DataGridViewStyle
            Me.mSortedColumn = mDataGridViewSettingsVariable.SortedColumn
            Me.mSortOrder = mDataGridViewSettingsVariable.SortOrder

            mBooleanResult = True
        End If

        Finally
        If Not mFileStream Is Nothing Then
            mFileStream.Close()
        End If
        End Try

        Return mBooleanResult
    End Function
#End Region

End Class
