' Keeps the font settings of a text box in an XML file and reads them back. SaveEditSettings
' writes the whole instance through XmlSerializer, replacing any earlier file. LoadEditSettings
' reads the file into a separate instance and then copies each value into this one, so callers
' keep the same object. Because the copying comes after deserialization, a load that throws leaves
' every value as it was.
Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' XmlSerializer writes this class. It keeps the font of frmEdit's text box: name, size, each
''' style flag on its own, and the colour as the ARGB value of Color.ToArgb.
''' </summary>
Public Class EditSettings

    'Proprieta'
    <ComponentModel.Description("Nome del font")> _
    Public Property FontName() As String
        Get
            Return Me.mFontName
        End Get
        Set(ByVal value As String)
            Me.mFontName = value
        End Set
    End Property
    Dim mFontName As String

    <ComponentModel.Description("Dimensione del font")> _
    Public Property FontSize() As Single
        Get
            Return Me.mFontSize
        End Get
        Set(ByVal value As Single)
            Me.mFontSize = value
        End Set
    End Property
    Dim mFontSize As Single

    <ComponentModel.Description("Font grassetto")> _
    Public Property FontBold() As Boolean
        Get
            Return Me.mFontBold
        End Get
        Set(ByVal value As Boolean)
            Me.mFontBold = value
        End Set
    End Property
    Dim mFontBold As Boolean

    <ComponentModel.Description("Font corsivo")> _
    Public Property FontItalic() As Boolean
        Get
            Return Me.mFontItalic
        End Get
        Set(ByVal value As Boolean)
            Me.mFontItalic = value
        End Set
    End Property
    Dim mFontItalic As Boolean

    <ComponentModel.Description("Font sottolineato")> _
    Public Property FontUnderline() As Boolean
        Get
            Return Me.mFontUnderline
        End Get
        Set(ByVal value As Boolean)
            Me.mFontUnderline = value
        End Set
    End Property
    Dim mFontUnderline As Boolean

    <ComponentModel.Description("Font barrato")> _
    Public Property FontStrikeout() As Boolean
        Get
            Return Me.mFontStrikeout
        End Get
        Set(ByVal value As Boolean)
            Me.mFontStrikeout = value
        End Set
    End Property
    Dim mFontStrikeout As Boolean

    <ComponentModel.Description("Colore del font (ARGB)")> _
    Public Property FontColor() As Integer
        Get
            Return Me.mFontColor
        End Get
        Set(ByVal value As Integer)
            Me.mFontColor = value
        End Set
    End Property
    ''' <summary>
    ''' Kept as an Integer so the serializer writes the colour as a single number.
    ''' </summary>
    Dim mFontColor As Integer


#Region "Metodi"
    Friend Function SaveEditSettings(ByVal settingsFile As String) As Boolean
        Dim objStreamWriter As StreamWriter = Nothing
        Dim x As XmlSerializer = Nothing

        x = New XmlSerializer(GetType(EditSettings))
        ' Passing False for append makes the writer replace an existing file or create a new one.
        objStreamWriter = New StreamWriter(settingsFile, False)

        '   Serialize this class, and write it to the text stream.
        x.Serialize(objStreamWriter, Me)
        ' Closing flushes the writer's buffered text to disk; until then the file may be empty or
        ' cut short.
        If Not objStreamWriter Is Nothing Then
            objStreamWriter.Close()
        End If

        ' A failure shows up as an exception from the writer or serializer, not as a False result.
        Return True
    End Function

    ''' <summary>
    ''' When the file does not exist, this returns False and leaves the current values unchanged.
    ''' Otherwise it copies every saved value into this instance.
    ''' </summary>
    Friend Function LoadEditSettings(ByVal settingsFile As String) As Boolean
        Dim mFileInfo As FileInfo
        Dim mBooleanResult As Boolean
        Dim mFileStream As FileStream = Nothing
        Dim mEditSettingsVariable As EditSettings
        Dim mXmlSerializerVariable As XmlSerializer = Nothing

        mBooleanResult = False
        mXmlSerializerVariable = New XmlSerializer(GetType(EditSettings))
        mFileInfo = New FileInfo(settingsFile)
        Try
        If mFileInfo.Exists Then
            mFileStream = mFileInfo.OpenRead
            ' XmlSerializer fills the public read/write properties of a new instance. A value
            ' missing from the file keeps its type default: Nothing, 0 or False.
            mEditSettingsVariable = CType(mXmlSerializerVariable.Deserialize(mFileStream), EditSettings)

            Me.mFontName = mEditSettingsVariable.FontName
            Me.mFontSize = mEditSettingsVariable.FontSize
            Me.mFontBold = mEditSettingsVariable.FontBold
            Me.mFontItalic = mEditSettingsVariable.FontItalic
            Me.mFontUnderline = mEditSettingsVariable.FontUnderline
            Me.mFontStrikeout = mEditSettingsVariable.FontStrikeout
            ' A file with no FontColor element gives 0 here, which as an ARGB value is fully
            ' transparent black.
            Me.mFontColor = mEditSettingsVariable.FontColor

            mBooleanResult = True
        End If

        Finally
        If Not mFileStream Is Nothing Then
            ' The Finally block closes the file even when Deserialize throws, and the exception
            ' still reaches the caller.
            mFileStream.Close()
        End If
        End Try

        ' False comes back only when the file does not exist; every other outcome is True or an
        ' exception.
        Return mBooleanResult
    End Function
#End Region

End Class
