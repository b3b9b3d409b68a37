Namespace XsdGpxStyle

    ''' <summary>
    ''' Font weight, written as the member name.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="weightType", [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2")> _
    Public Enum weightType
        normal
        bold
    End Enum

    ''' <summary>
    ''' Font style, written as the member name.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="styleType", [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2")> _
    Public Enum styleType
        normal
        italic
    End Enum

    ''' <summary>
    ''' Generic font family. The hyphenated XML value sans-serif cannot be a VB identifier, so its
    ''' member is sans_serif with the XML name given by XmlEnum.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="genericFontFamilyType", [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2")> _
    Public Enum genericFontFamilyType
        serif
        <System.Xml.Serialization.XmlEnumAttribute("sans-serif")> _
        sans_serif
        monospace
    End Enum

    ''' <summary>
    ''' Horizontal text alignment.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="alignType", [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2")> _
    Public Enum alignType
        left
        center
        right
    End Enum

    ''' <summary>
    ''' Vertical text alignment.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="vertical_alignType", [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2")> _
    Public Enum vertical_alignType
        top
        middle
        bottom
    End Enum

    ''' <summary>
    ''' Shape drawn at the open ends of a line.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="linecapType", [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2")> _
    Public Enum linecapType
        butt
        round
        square
    End Enum

    ''' <summary>
    ''' Letter case applied to label text.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="textTransformType", [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2")> _
    Public Enum textTransformType
        none
        capitalize
        uppercase
        lowercase
    End Enum

End Namespace
