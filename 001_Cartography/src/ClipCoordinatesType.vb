''' <summary>
''' Clipboard content of the Coordinate control (format App.cClipCoordinatesFormat): a position in
''' radians together with the datum it refers to, so that a paste into a control on another datum
''' can convert it.
''' </summary>
<Serializable()> Public Class ClipCoordinatesType
    Public ClipDatum As XsdDatums.datumType
    Public ClipCoordinates As Coordinates.GeoCoordRad

    Public Sub New(ByVal lDatum As XsdDatums.datumType, ByVal lCoordinates As Coordinates.GeoCoordRad)
        ClipDatum = lDatum
        ClipCoordinates = lCoordinates
    End Sub
End Class
