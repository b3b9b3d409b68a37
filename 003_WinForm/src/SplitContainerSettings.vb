' Holds the two values that describe a split container's layout and reads or writes them as XML
' with XmlSerializer. Saving serializes the instance itself. Loading deserializes a fresh instance
' from the file and copies its values into the current one, so the object the caller already holds
' is updated in place.
Imports System.IO
Imports System.Xml.Serialization

Public Class SplitContainerSettings

    'Proprieta'
    <ComponentModel.Description("Dimensioni dello SplitContainer")> _
    Public Property SplitContainerSize() As System.Drawing.Size
        Get
            Return Me.mSplitContainerSize
        End Get
        Set(ByVal value As System.Drawing.Size)
            Me.mSplitContainerSize = value
        End Set
    End Property
    ''' <summary>
    ''' Backing field only; XmlSerializer works through the public property, which writes the Size
    ''' as its Width and Height.
    ''' </summary>
    Dim mSplitContainerSize As System.Drawing.Size

    <ComponentModel.Description("Distanza dello splitter nello SplitContainer")> _
    Public Property SplitterDistance() As Integer
        Get
            Return Me.mSplitterDistance
        End Get
        Set(ByVal value As Integer)
            Me.mSplitterDistance = value
        End Set
    End Property
    Dim mSplitterDistance As Integer


#Region "Metodi"
    ''' <summary>
    ''' Passing False to StreamWriter replaces any existing file content. Returns True once
    ''' serialization completes; an I/O or serialization error is not caught here and reaches the
    ''' caller.
    ''' </summary>
    Friend Function SaveSplitContainerSettings(ByVal settingsFile As String) As Boolean
        Dim objStreamWriter As StreamWriter = Nothing
        Dim x As XmlSerializer = Nothing

        x = New XmlSerializer(GetType(SplitContainerSettings))
        objStreamWriter = New StreamWriter(settingsFile, False)

        '   Serialize this class, and write it to the text stream.
        x.Serialize(objStreamWriter, Me)
        If Not objStreamWriter Is Nothing Then
            objStreamWriter.Close()
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns False without touching the current values when the file does not exist.
    ''' </summary>
    Friend Function LoadSplitContainerSettings(ByVal settingsFile As String) As Boolean
        Dim mFileInfo As FileInfo
        Dim mBooleanResult As Boolean
        Dim mFileStream As FileStream = Nothing
        Dim mSplitContainerSettingsVariable As SplitContainerSettings
        Dim mXmlSerializerVariable As XmlSerializer = Nothing

        mBooleanResult = False
        mXmlSerializerVariable = New XmlSerializer(GetType(SplitContainerSettings))
        mFileInfo = New FileInfo(settingsFile)
        Try
        If mFileInfo.Exists Then
            mFileStream = mFileInfo.OpenRead
            mSplitContainerSettingsVariable = CType(mXmlSerializerVariable.Deserialize(mFileStream), SplitContainerSettings)

            SplitContainerSize = mSplitContainerSettingsVariable.SplitContainerSize
            ' Writing the field directly has the same effect as going through the SplitterDistance
            ' property.
            Me.mSplitterDistance = mSplitContainerSettingsVariable.SplitterDistance

            mBooleanResult = True
        End If

        Finally
        ' The Finally block runs even when deserialization throws, so the file is released; the
        ' exception itself still propagates to the caller.
        If Not mFileStream Is Nothing Then
            mFileStream.Close()
        End If
        End Try

        Return mBooleanResult
    End Function
#End Region


End Class
