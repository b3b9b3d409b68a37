' Keeps an ordered array of tool strip entries, each a name plus a shown flag, and saves or loads
' the whole set as XML. Callers clear it and then add one entry per item in display order. Loading
' deserializes a separate instance and re-adds its entries into this one, so the array the caller
' reads afterward is replaced.
Imports System.IO
Imports System.Xml.Serialization

Public Class ToolStripSettings
    'Proprieta'
    Private mToolStripItemSettings() As ToolStripItemSetting
    ''' <summary>
    ''' The public fields are what XmlSerializer writes for each entry.
    ''' </summary>
    Public Structure ToolStripItemSetting
        Public ToolStripItemName As String
        Public ToolStripItemVisible As Boolean
    End Structure
    ''' <summary>
    ''' Nothing means no entries; callers that index it must check for that first.
    ''' </summary>
    Public Property ToolStripItemSettings() As ToolStripItemSetting()
        Get
            Return Me.mToolStripItemSettings
        End Get
        Set(ByVal value As ToolStripItemSetting())
            Me.mToolStripItemSettings = value
        End Set
    End Property

#Region "Metodi"
    ''' <summary>
    ''' Appends one entry at the end, so insertion order is the display order used when the layout
    ''' is rebuilt.
    ''' </summary>
    Public Sub Add(ByVal lToolStripItemName As String, ByVal lToolStripItemVisible As Boolean)
        Dim lToolStripItemSettingsVariable As New ToolStripItemSetting
        lToolStripItemSettingsVariable.ToolStripItemName = lToolStripItemName
        lToolStripItemSettingsVariable.ToolStripItemVisible = lToolStripItemVisible

        If IsNothing(mToolStripItemSettings) Then
            ReDim mToolStripItemSettings(0)
        Else
            ' ReDim Preserve copies the array into one slot larger on every call, growing it from
            ' n to n plus 1 elements.
            ReDim Preserve mToolStripItemSettings(UBound(mToolStripItemSettings) + 1)
        End If
        'In quest'ultima posizione inserisco il valore da aggiungere
        mToolStripItemSettings(UBound(mToolStripItemSettings)) = lToolStripItemSettingsVariable
    End Sub
    ''' <summary>
    ''' Setting the array to Nothing rather than to an empty array is what makes the next Add start
    ''' over with ReDim.
    ''' </summary>
    Public Sub Clear()
        mToolStripItemSettings = Nothing
    End Sub

    ''' <summary>
    ''' Replaces the file's contents with this instance's entries and returns True on completion;
    ''' errors are not caught.
    ''' </summary>
    Friend Function SaveToolStripSettings(ByVal settingsFile As String) As Boolean
        Dim objStreamWriter As StreamWriter = Nothing
        Dim x As XmlSerializer = Nothing

        x = New XmlSerializer(GetType(ToolStripSettings))
        objStreamWriter = New StreamWriter(settingsFile, False)

        '   Serialize this class, and write it to the text stream.
        x.Serialize(objStreamWriter, Me)
        If Not objStreamWriter Is Nothing Then
            objStreamWriter.Close()
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns False and keeps the current entries when the file is missing; when the file exists,
    ''' the entries are replaced even if the file holds none.
    ''' </summary>
    Friend Function LoadToolStripSettings(ByVal settingsFile As String) As Boolean
        Dim mFileInfo As FileInfo
        Dim mBooleanResult As Boolean
        Dim mFileStream As FileStream = Nothing
        Dim mToolStripSettingsVariable As ToolStripSettings
        Dim mXmlSerializerVariable As XmlSerializer = Nothing

        mBooleanResult = False
        mXmlSerializerVariable = New XmlSerializer(GetType(ToolStripSettings))
        mFileInfo = New FileInfo(settingsFile)
        Try
        If mFileInfo.Exists Then
            mFileStream = mFileInfo.OpenRead
            mToolStripSettingsVariable = CType(mXmlSerializerVariable.Deserialize(mFileStream), ToolStripSettings)

            Me.Clear()
            If Not IsNothing(mToolStripSettingsVariable.mToolStripItemSettings) Then
            For lCount As Integer = 0 To mToolStripSettingsVariable.mToolStripItemSettings.Count - 1
                Me.Add(mToolStripSettingsVariable.mToolStripItemSettings(lCount).ToolStripItemName, mToolStripSettingsVariable.mToolStripItemSettings(lCount).ToolStripItemVisible)
            Next
            End If

            mBooleanResult = True
        End If

        Finally
        ' Runs even when deserialization throws, so the file is released while the exception still
        ' reaches the caller.
        If Not mFileStream Is Nothing Then
            mFileStream.Close()
        End If
        End Try

        Return mBooleanResult
    End Function
#End Region

End Class
