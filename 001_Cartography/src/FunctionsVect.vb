' Imports shapefiles and a line-based text vector file into the map and toponym models, writes map
' themes back out as shapefiles with dBase attribute tables, and keeps bounding boxes,
' reprojection and selection lookups over the map vector. The readers open a .shp as a Latin-1
' character stream, so each byte becomes one char at the same offset, decode the 100-byte header,
' then walk the records, pairing record i with dBase row i when attribute columns are named. Every
' imported coordinate passes through ConvertCoordinatesToMetric or ConvertCoordinatesToRad, which
' scale metric input by the configured unit and move it between datums and projections.
' SaveMapToShp first builds a converted copy of the vector with VectConvertCoord, then writes
' .shp, .shx and table rows for each theme and shape kind. Unit scale factors are cached in Static
' locals inside the three conversion helpers and are kept between calls.
Imports System.IO

''' <summary>
''' Besides the Static caches in the conversion helpers, the only module-level state is the private
''' SQL templates, connection string and file extensions below, which are read as templates and
''' never modified.
''' </summary>
Public Module FunctionsVect

#Region "Public structures"
  ''' <summary>
  ''' Tipo definito per i campi dei toponimi
  ''' </summary>
  Public Structure FieldAttribTopType
    ''' <summary>
    ''' Name of the dBase column copied into each toponym's name. An empty string means the column
    ''' is not read; if all five column names are empty, AddShpToToponyms opens no dBase table at
    ''' all.
    ''' </summary>
    Public nameField As String
    ''' <summary>
    ''' These three columns are copied as text into type1, type2 and type3 of each toponym when
    ''' named and when the row value is not DBNull.
    ''' </summary>
    Public type1Field As String
    Public type2Field As String
    Public type3Field As String
    ''' <summary>
    ''' The value in this column goes through CDec into the toponym elevation, so a non-numeric
    ''' value in a named column makes the whole import throw.
    ''' </summary>
    Public eleField As String
  End Structure
  ''' <summary>
  ''' Tipo definito per i campi degli oggetti sulle mappe
  ''' </summary>
  Public Structure FieldAttribMapType
    ''' <summary>
    ''' Column whose text becomes the label of each imported point, multipoint, polyline or polygon.
    ''' When empty, AddShpToMap opens no dBase table and labels stay unset.
    ''' </summary>
    Public labelField As String
  End Structure
  ''' <summary>
  ''' Tipo definito per gli attributi dei temi
  ''' </summary>
  Public Structure ThemeAttribType
    ''' <summary>
    ''' Both importers copy desc, shapevis and labelvis onto the new theme.
    ''' </summary>
    Public desc As String
    Public shapevis As Boolean
    Public labelvis As Boolean
    ''' <summary>
    ''' AddShpToMap copies line.color when it is set, and line.width when it is not -1; AddDcwToMap
    ''' ignores the style fields.
    ''' </summary>
    Public line As XsdGpxStyle.line
    ''' <summary>
    ''' Only fill.color is used, and only by AddShpToMap, which creates the theme's fill object if
    ''' it is missing.
    ''' </summary>
    Public fill As XsdGpxStyle.fill
    Public text As XsdGpxStyle.text
  End Structure
  ''' <summary>
  ''' Shape codes stored at byte 32 of the shapefile header and in the first four bytes of each
  ''' record's content. The readers treat the Z and M variants like the plain ones and skip their
  ''' extra values; MultiPatch is rejected, and the writer only emits the four plain codes.
  ''' </summary>
  Public Enum ShapeTypes As Integer
    NullShape = 0
    Point = 1
    PolyLine = 3
    Polygon = 5
    MultiPoint = 8
    PointZ = 11
    PolyLineZ = 13
    PolygonZ = 15
    MultiPointZ = 18
    PointM = 21
    PolyLineM = 23
    PolygonM = 25
    MultiPointM = 28
    MultiPatch = 31
  End Enum
  ''' <summary>
  ''' Header decoded from the first 100 bytes of a .shp file and returned by all three readers.
  ''' fileLength counts 16-bit words and includes the header, so a 1000-byte file stores 500.
  ''' </summary>
  Public Structure ShpHeaderType
    ''' <summary>
    ''' fileCode and fileLength are read big-endian, and the remaining fields little-endian, as the
    ''' shapefile header lays them out.
    ''' </summary>
    Public fileCode As Integer
    Public fileLength As Integer
    Public version As Integer
    Public shapeType As ShapeTypes
    Public xMin As Double
    Public yMin As Double
    Public xMax As Double
    Public yMax As Double
    Public zMin As Double
    Public zMax As Double
    Public mMin As Double
    Public mMax As Double
  End Structure
#End Region

#Region "Private structures"
  ''' <summary>
  ''' Value returned by ConvertCoordinatesFromMetric. In lat-lon mode it holds longitude and
  ''' latitude in degrees and the height; otherwise it holds X, Y and Z divided by the unit scale.
  ''' </summary>
  Private Structure CoordGen
    Public X As Double
    Public Y As Double
    Public Z As Double
    Public Sub New(ByVal xCoord As Double, ByVal yCoord As Double, ByVal zCoord As Double)
      Me.X = xCoord
      Me.Y = yCoord
      Me.Z = zCoord
    End Sub
  End Structure
#End Region

#Region "Classe SelectedIcon"
  ''' <summary>
  ''' Result of GetSelectedIconNum; iIco keeps -1 when no icon has selected set.
  ''' </summary>
  Public Class SelectedIcon
    Public iIco As Integer
    Public Sub New()
      iIco = -1
    End Sub
  End Class
#End Region

#Region "Classe SelectedComment"
  ''' <summary>
  ''' Result of GetSelectedCommentNum; iCom keeps -1 when no comment is selected.
  ''' </summary>
  Public Class SelectedComment
    Public iCom As Integer
    Public Sub New()
      iCom = -1
    End Sub
  End Class
#End Region

#Region "Classe SelectedTheme"
  ''' <summary>
  ''' Result of GetSelectedThemeNum; iThm keeps -1 when no theme is selected.
  ''' </summary>
  Public Class SelectedTheme
    Public iThm As Integer
    Public Sub New()
      iThm = -1
    End Sub
  End Class
#End Region

#Region "Classe SelectedPoint"
  ''' <summary>
  ''' Result of GetSelectedPointNum; both indexes keep -1 when nothing is found, and when set, iPnt
  ''' indexes pointsCollection of theme iThm.
  ''' </summary>
  Public Class SelectedPoint
    Public iThm As Integer
    Public iPnt As Integer
    Public Sub New()
      iThm = -1
      iPnt = -1
    End Sub
  End Class
#End Region

#Region "Classe SelectedMultipoint"
  ''' <summary>
  ''' Result of GetSelectedMultipointNum; -1 in both fields means no selected multipoint was found.
  ''' </summary>
  Public Class SelectedMultipoint
    Public iThm As Integer
    Public iMpnt As Integer
    Public Sub New()
      iThm = -1
      iMpnt = -1
    End Sub
  End Class
#End Region

#Region "Classe SelectedPolyline"
  ''' <summary>
  ''' Result of GetSelectedPolylineNum; iPol indexes polyLinesCollection of theme iThm, and -1 in
  ''' both fields means none was found.
  ''' </summary>
  Public Class SelectedPolyline
    Public iThm As Integer
    Public iPol As Integer
    Public Sub New()
      iThm = -1
      iPol = -1
    End Sub
  End Class
#End Region

#Region "Classe SelectedPolygon"
  ''' <summary>
  ''' Result of GetSelectedPolygonNum; iPol indexes polygonsCollection of theme iThm, and -1 in both
  ''' fields means none was found.
  ''' </summary>
  Public Class SelectedPolygon
    Public iThm As Integer
    Public iPol As Integer
    Public Sub New()
      iThm = -1
      iPol = -1
    End Sub
  End Class
#End Region

#Region "Public enumerators"
  ''' <summary>
  ''' LatLong and Meter are aliases with the same values as LatLon and Metric, so code comparing
  ''' against either name behaves the same.
  ''' </summary>
  Public Enum coordUnitType
    LatLon = 0
    Metric = 1
    LatLong = LatLon
    Meter = Metric
  End Enum
  ''' <summary>
  ''' Tells the converters how external coordinates are expressed. With LatLon, x is treated as
  ''' longitude and y as latitude, in degrees. With any other unit, metricUnit names the entry in
  ''' App.gConversionUnits whose scale converts one file unit to meters.
  ''' </summary>
  Public Structure CoordSystemType
    Public coordUnit As coordUnitType
    Public metricUnit As String
  End Structure
#End Region

#Region "Private constants"
  'Stringa di connessione per la libreria dBase
  Private cConnStr As String = "Provider=MSDASQL.1;Persist Security Info=False;Extended Properties=CollatingSequence=ASCII;DBQ=<dir>;Deleted=1;Driver={Microsoft dBase Driver (*.dbf)};DriverId=533;FIL=dBase 5.0;MaxBufferSize=2048;MaxScanRows=8;PageTimeout=600;SafeTransactions=0;Statistics=0;Threads=3;UID=admin;UserCommitSync=Yes;"
  'Stringa di creazione della tabella dBase
  Private cCreateTableDbf As String = "create table <table> (ID int, NAME text(100))"
  'Stringa di inserimento dati nel dBase
  Private cInsertTableDbf As String = "insert into <table> (ID, NAME) values (<id>, '<name>')"
  ''' <summary>
  ''' Extensions appended to dirShp and the theme file name when SaveMapToShp creates the shape and
  ''' index files. The matching .dbf is created through ODBC by the create-table statement.
  ''' </summary>
  Private cExtShp As String = ".shp"
  Private cExtShx As String = ".shx"
#End Region

#Region "Public functions"
  ''' <summary>
  ''' Returns all column names empty, which makes AddShpToToponyms skip the dBase table and import
  ''' only coordinates, each named ??? .
  ''' </summary>
  Public Function SetShapeFieldTopDefault() As FieldAttribTopType
    Dim fieldAttrib As FieldAttribTopType
    fieldAttrib.nameField = ""
    fieldAttrib.type1Field = ""
    fieldAttrib.type2Field = ""
    fieldAttrib.type3Field = ""
    fieldAttrib.eleField = ""
    Return fieldAttrib
  End Function

  ''' <summary>
  ''' Returns an empty label column, so AddShpToMap opens no dBase table and imported shapes get no
  ''' labels.
  ''' </summary>
  Public Function SetShapeFieldMapDefault() As FieldAttribMapType
    Dim fieldAttrib As FieldAttribMapType
    fieldAttrib.labelField = ""
    Return fieldAttrib
  End Function

  ''' <summary>
  ''' Reads a line-oriented text file into one new theme whose blocks each become a single-part
  ''' polygon. The first line is the file header. Each block then opens with one line whose first
  ''' token is not END, and its coordinate lines follow, up to a line starting with END. A line
  ''' starting with END where a block would open ends the file. Every point is converted into the
  ''' map's datum and projection, and it widens the map, theme and polygon bounds as it is added.
  ''' </summary>
  Public Sub AddDcwToMap(ByRef map As XsdMap.map, ByVal coordSystem As CoordSystemType, ByVal datum As XsdDatums.datumType, ByVal projection As XsdMap.projType, ByVal themeAttrib As ThemeAttribType, ByVal fileDcw As String)
    Dim fileInpStr As FileStream = Nothing
    Dim streamInp As StreamReader = Nothing
    Dim datumType As XsdDatums.datumType
    Dim lineStr As String
    Dim toke As String
    Dim isHeader As Boolean
    Dim iLine, iPoin As Integer
    Dim sepLay As Boolean '"separa layer"
    Dim token As Tokenizer
    Dim theme As XsdMap.themeType
    Dim coordMetric As Coordinates.CartMeters
    Dim pnt As XsdMap.pntType
    Dim part As XsdMap.partType
    Dim polyg As XsdMap.polygonType
    Try
      ' iLine indexes the polygon now being filled, iPoin counts lines read inside the current
      ' block starting from -1, and sepLay asks for a new polygon at the next point that converts.
      iLine = -1
      iPoin = -1
      sepLay = True
      'Datum della mappa
      datumType = GetDatum(App.gDatums, map.datum)
      'Inizializza la struttura di lettura dati
      fileInpStr = New FileStream(fileDcw, FileMode.Open, FileAccess.Read)
      ' The inner StreamReader only supplies its BaseStream, which is fileInpStr itself; the outer
      ' reader decodes with code page 28591, ISO-8859-1, so each byte maps to the char with the
      ' same value.
      streamInp = New StreamReader(New StreamReader(fileInpStr).BaseStream, System.Text.Encoding.GetEncoding(28591))
      'Legge le informazioni sull'header
      lineStr = streamInp.ReadLine
      ' The first line is consumed here as the file header, before the block loop starts; its
      ' token is not checked.
      token = New Tokenizer(lineStr)
      toke = token.NextToken
      ' All blocks of the file go into this single theme, which carries only the description and
      ' visibility flags from themeAttrib.
      theme = New XsdMap.themeType
      theme.desc = themeAttrib.desc
      theme.shapevis = themeAttrib.shapevis
      theme.labelvis = themeAttrib.labelvis
      isHeader = False
      ' Each outer pass reads the line that opens a block. An opening line starting with END ends
      ' the file; any other line starts the inner loop, which reads the block's lines up to its
      ' own END.
      Do While Not isHeader
        lineStr = streamInp.ReadLine
        token = New Tokenizer(lineStr)
        toke = token.NextToken
        ' Each block starts a new polygon. The polygon is created lazily at the block's first
        ' converted point, so a block whose points all fail to convert adds nothing.
        sepLay = True
        If toke <> "END" Then
          Do While Not isHeader
            lineStr = streamInp.ReadLine
            ' A line of zero or one characters is treated as a separator, and the following line
            ' is read in its place.
            If lineStr.Length <= 1 Then
              lineStr = streamInp.ReadLine
            End If
            token = New Tokenizer(lineStr)
            toke = token.NextToken
            ' A line whose first token is END closes the current block.
            If toke <> "END" Then
              iPoin = iPoin + 1
              ' iPoin is 0 on the first line inside the block, which is not parsed; coordinates
              ' come from the second inner line on. Example: an opening line, then lines A, B and
              ' C, then END gives a polygon with the points from B and C.
              If iPoin > 0 Then
                'Converte nelle coordinate metriche della mappa
                coordMetric = ConvertCoordinatesToMetric(Double.Parse(toke, App.AppCultureInfo), Double.Parse(token.NextToken, App.AppCultureInfo), coordSystem, datumType, map.proj, datum, projection)
                ' Points whose conversion returns Nothing are skipped. Double.Parse with
                ' App.AppCultureInfo throws on a malformed number, which ends the import before
                ' the theme is added to the map.
                If Not IsNothing(coordMetric) Then
                  'Aggiunge i punti alla struttura
                  If sepLay = True Then
                    ' iLine advances only when a polygon is actually created, so it stays equal to
                    ' that polygon's index in theme.polygonsCollection.
                    iLine = iLine + 1
                    sepLay = False
                    polyg = New XsdMap.polygonType
                    part = New XsdMap.partType
                    ' Each polygon gets exactly one part, and all the block's points go into
                    ' partsCollection(0).
                    polyg.partsCollection.Add(part)
                    theme.polygonsCollection.Add(polyg)
                  End If
                  pnt = New XsdMap.pntType
                  pnt.x = coordMetric.X
                  pnt.y = coordMetric.Y
                  theme.polygonsCollection(iLine).partsCollection(0).Add(pnt)
                  ' The Specified flag is taken here as the sign that a bound has no value yet; in
                  ' that case the bound is seeded with this point, so the box starts from the
                  ' first point instead of from zero.
                  If map.vect.bounds.pminxSpecified = False Then
                    map.vect.bounds.minx = coordMetric.X
                  End If
                  If map.vect.bounds.pminySpecified = False Then
                    map.vect.bounds.miny = coordMetric.Y
                  End If
                  If map.vect.bounds.pmaxxSpecified = False Then
                    map.vect.bounds.maxx = coordMetric.X
                  End If
                  If map.vect.bounds.pmaxySpecified = False Then
                    map.vect.bounds.maxy = coordMetric.Y
                  End If
                  If theme.bounds.pminxSpecified = False Then
                    theme.bounds.minx = coordMetric.X
                  End If
                  If theme.bounds.pminySpecified = False Then
                    theme.bounds.miny = coordMetric.Y
                  End If
                  If theme.bounds.pmaxxSpecified = False Then
                    theme.bounds.maxx = coordMetric.X
                  End If
                  If theme.bounds.pmaxySpecified = False Then
                    theme.bounds.maxy = coordMetric.Y
                  End If
                  If theme.polygonsCollection(iLine).bounds.pminxSpecified = False Then
                    theme.polygonsCollection(iLine).bounds.minx = coordMetric.X
                  End If
                  If theme.polygonsCollection(iLine).bounds.pminySpecified = False Then
                    theme.polygonsCollection(iLine).bounds.miny = coordMetric.Y
                  End If
                  If theme.polygonsCollection(iLine).bounds.pmaxxSpecified = False Then
                    theme.polygonsCollection(iLine).bounds.maxx = coordMetric.X
                  End If
                  If theme.polygonsCollection(iLine).bounds.pmaxySpecified = False Then
                    theme.polygonsCollection(iLine).bounds.maxy = coordMetric.Y
                  End If
                  ' The bounds hold Decimal values, so each coordinate is converted with CDec
                  ' before it is compared; a coordinate outside the Decimal range throws
                  ' OverflowException. These twelve checks widen the map, theme and polygon boxes
                  ' in one pass.
                  If CDec(coordMetric.X) < map.vect.bounds.minx Then map.vect.bounds.minx = coordMetric.X
                  If CDec(coordMetric.Y) < map.vect.bounds.miny Then map.vect.bounds.miny = coordMetric.Y
                  If CDec(coordMetric.X) > map.vect.bounds.maxx Then map.vect.bounds.maxx = coordMetric.X
                  If CDec(coordMetric.Y) > map.vect.bounds.maxy Then map.vect.bounds.maxy = coordMetric.Y
                  If CDec(coordMetric.X) < theme.bounds.minx Then theme.bounds.minx = coordMetric.X
                  If CDec(coordMetric.Y) < theme.bounds.miny Then theme.bounds.miny = coordMetric.Y
                  If CDec(coordMetric.X) > theme.bounds.maxx Then theme.bounds.maxx = coordMetric.X
                  If CDec(coordMetric.Y) > theme.bounds.maxy Then theme.bounds.maxy = coordMetric.Y
                  If CDec(coordMetric.X) < theme.polygonsCollection(iLine).bounds.minx Then theme.polygonsCollection(iLine).bounds.minx = coordMetric.X
                  If CDec(coordMetric.Y) < theme.polygonsCollection(iLine).bounds.miny Then theme.polygonsCollection(iLine).bounds.miny = coordMetric.Y
                  If CDec(coordMetric.X) > theme.polygonsCollection(iLine).bounds.maxx Then theme.polygonsCollection(iLine).bounds.maxx = coordMetric.X
                  If CDec(coordMetric.Y) > theme.polygonsCollection(iLine).bounds.maxy Then theme.polygonsCollection(iLine).bounds.maxy = coordMetric.Y
                End If
              End If
            Else
              ' Only the inner loop ends here; the flag is cleared again right after, so the outer
              ' loop goes on to the next block.
              isHeader = True
            End If
          Loop
          ' iPoin goes back to -1 so that the next block again skips its first inner line.
          isHeader = False
          iPoin = -1
        Else
          ' An END at block level stops the outer loop; nothing after that line is read.
          isHeader = True
        End If
      Loop
      ' theme is created once and never cleared, so it is added even when no block produced a
      ' polygon.
      If Not IsNothing(theme) Then map.vect.themeCollection.Add(theme)
    Finally
      ' Closing errors are swallowed so that they do not hide an exception raised inside the Try.
      Try
        streamInp.Close()
        fileInpStr.Close()
      Catch ex As Exception
      End Try
    End Try
  End Sub

  ''' <summary>
  ''' Imports the point records of a shapefile as toponyms in datumTop and returns the file header.
  ''' When any column name is set, the matching .dbf in the same folder is opened through ODBC, and
  ''' one row is read for each point record, in file order. Multipoint, polyline and polygon records
  ''' are read only to keep the stream aligned and add nothing. A MultiPatch or unknown shape type,
  ''' including a null record, throws and stops the import, but toponyms already added stay in the
  ''' collection.
  ''' </summary>
  Public Function AddShpToToponyms(ByRef toponyms As XsdToponyms.toponyms, ByVal datumTop As XsdDatums.datumType, ByVal coordSystem As CoordSystemType, ByVal datum As XsdDatums.datumType, ByVal projection As XsdMap.projType, ByVal fieldAttrib As FieldAttribTopType, ByVal fileShp As String) As ShpHeaderType
    Dim conn As New Odbc.OdbcConnection
    Dim comm As Odbc.OdbcCommand
    Dim sqlStr As String
    Dim dtrd As Odbc.OdbcDataReader = Nothing
    Dim fileInpStr As FileStream = Nothing
    Dim streamInp As StreamReader = Nothing
    Dim fileHeader As ShpHeaderType
    Dim buff() As Char
    Dim coordDatum As Coordinates.GeoCoordRad
    Dim fileInfoShp As IO.FileInfo
    Dim recNumber As Integer
    Dim curPos As Integer
    Dim shpType As Integer
    Dim cntCoord As Integer
    Dim toponym As XsdToponyms.toponymType
    Dim nPntMp As Integer
    Dim indPrt As Integer
    Dim nPrt As Integer
    Dim indPnt As Integer
    Dim nPnt As Integer
    Dim lPrt() As Integer
    Dim indAllPnt As Integer
    Dim np As Integer
    Dim ini As Integer
    Dim fin As Integer
    Dim idx As Integer
    Dim indAllPrt As Integer
    Dim lPnt() As Integer
    Dim nx As Integer
    Dim ix As Integer
    Dim ixp As Integer
    Dim idxnp As Integer
    Dim idxnx As Integer
    Try
      ' The FileInfo supplies both the folder used as the ODBC data source and the base name used
      ' as the table name.
      fileInfoShp = New IO.FileInfo(fileShp)
      'Setta l'accesso al file dbf
      If fieldAttrib.nameField <> "" Or fieldAttrib.type1Field <> "" Or fieldAttrib.type2Field <> "" Or fieldAttrib.type3Field <> "" Or fieldAttrib.eleField <> "" Then
        ' The folder goes in place of the <dir> placeholder; the dBase driver then exposes each
        ' .dbf file in that folder as a table.
        conn.ConnectionString = cConnStr.Replace("<dir>", fileInfoShp.DirectoryName)
        conn.Open()
        ' The table name is the file name without its extension. Example: C:\data\towns.shp
        ' becomes select * from towns.
        sqlStr = "select * from " + fileInfoShp.Name.Substring(0, fileInfoShp.Name.LastIndexOf(fileInfoShp.Extension))
        comm = New Odbc.OdbcCommand(sqlStr, conn)
        ' The reader starts before the first row; each point record advances it once, so row i
        ' supplies the attributes of point record i.
        dtrd = comm.ExecuteReader()
      End If
      'Inizializza la struttura di lettura dati
      fileInpStr = New FileStream(fileShp, FileMode.Open, FileAccess.Read)
      ' Same Latin-1 wrapping as in the other readers: each file byte becomes one char, so the
      ' buffer offsets below are byte offsets.
      streamInp = New StreamReader(New StreamReader(fileInpStr).BaseStream, System.Text.Encoding.GetEncoding(28591))
      'Legge le informazioni sull'header
      ReDim buff(99)
      ' The fixed 100-byte header is read in one call, and every field is decoded from its offset
      ' inside this buffer.
      streamInp.Read(buff, 0, 100)
      ' The third argument is True exactly for the fields the shapefile format stores big-endian:
      ' the file code, the file length and, later, the record header.
      fileHeader.fileCode = GetInteger(buff, 0, True)
      fileHeader.fileLength = GetInteger(buff, 24, True)
      fileHeader.version = GetInteger(buff, 28, False)
      fileHeader.shapeType = CType(GetInteger(buff, 32, False), ShapeTypes)
      fileHeader.xMin = GetDouble(buff, 36, False)
      fileHeader.yMin = GetDouble(buff, 44, False)
      fileHeader.xMax = GetDouble(buff, 52, False)
      fileHeader.yMax = GetDouble(buff, 60, False)
      fileHeader.zMin = GetDouble(buff, 68, False)
      fileHeader.zMax = GetDouble(buff, 76, False)
      fileHeader.mMin = GetDouble(buff, 84, False)
      fileHeader.mMax = GetDouble(buff, 92, False)
      'Legge gli altri dati
      Do While streamInp.Peek >= 0
        ReDim buff(7)
        streamInp.Read(buff, 0, 8)
        ' recNumber receives the record number. cntCoord receives the record
        ' content length in 16-bit words. Both are big-endian in the 8-byte record header. curPos
        ' counts the content words already consumed, so it starts at 0 and the shape type just
        ' read adds 2.
        recNumber = GetInteger(buff, 0, True)
        cntCoord = GetInteger(buff, 4, True)
        curPos = 0
        ReDim buff(3)
        streamInp.Read(buff, 0, 4)
        curPos = curPos + 2
        shpType = GetInteger(buff, 0, False)
        ' Content length in bytes minus the 4-byte shape type must be from zero up to the file
        ' length. Example: cntCoord 10 gives 20 - 4 = 16, which passes for any file of 16 bytes or
        ' more.
        CheckShpSize(CLng(cntCoord) * 2 - 4, fileInpStr.Length)
        ' Every branch must consume exactly the content words that remain, otherwise the next
        ' record header is read from the wrong place.
        Select Case shpType
          ' The Z and M point variants share this branch because X and Y come first in each of
          ' them.
          Case ShapeTypes.Point, ShapeTypes.PointZ, ShapeTypes.PointM
            'Point
            CheckShpSize(CLng(cntCoord - curPos) * 2 - 16, fileInpStr.Length)
            ' The check before this requires at least 16 bytes after the type and no more than the
            ' file length. The rest of the content is read in one block: 16 bytes for Point, 24
            ' for PointM and 32 for PointZ, of which only X and Y at offsets 0 and 8 are used.
            ReDim buff((cntCoord - curPos) * 2 - 1)
            streamInp.Read(buff, 0, (cntCoord - curPos) * 2)
            ' A fresh toponym is created for every point record, even when its coordinates later
            ' fail to convert.
            toponym = New XsdToponyms.toponymType
            'Registra gli attributi
            If Not fieldAttrib.nameField = "" Or Not fieldAttrib.type1Field = "" Or Not fieldAttrib.type2Field = "" Or Not fieldAttrib.type3Field = "" Or Not fieldAttrib.eleField = "" Then
              ' The row is read before conversion, so a point that is later skipped still consumes
              ' its row and the rows stay aligned with the records.
              dtrd.Read()
              ' Each attribute is copied only when its column is named and the row value is not
              ' DBNull; other fields keep the toponym's defaults.
              If Not fieldAttrib.nameField = "" AndAlso Not IsDBNull(dtrd.Item(fieldAttrib.nameField)) Then toponym.name = dtrd.Item(fieldAttrib.nameField).ToString
              If Not fieldAttrib.type1Field = "" AndAlso Not IsDBNull(dtrd.Item(fieldAttrib.type1Field)) Then toponym.type1 = dtrd.Item(fieldAttrib.type1Field).ToString
              If Not fieldAttrib.type2Field = "" AndAlso Not IsDBNull(dtrd.Item(fieldAttrib.type2Field)) Then toponym.type2 = dtrd.Item(fieldAttrib.type2Field).ToString
              If Not fieldAttrib.type3Field = "" AndAlso Not IsDBNull(dtrd.Item(fieldAttrib.type3Field)) Then toponym.type3 = dtrd.Item(fieldAttrib.type3Field).ToString
              ' CDec converts the elevation to Decimal and throws when the value cannot be
              ' converted.
              If Not fieldAttrib.eleField = "" AndAlso Not IsDBNull(dtrd.Item(fieldAttrib.eleField)) Then toponym.ele = CDec(dtrd.Item(fieldAttrib.eleField))
            End If
            'Aggiunge i punti alla struttura
            coordDatum = ConvertCoordinatesToRad(GetDouble(buff, 0, False), GetDouble(buff, 8, False), coordSystem, datumTop, datum, projection)
            ' X and Y are converted into datumTop, with datum and projection describing the file,
            ' and stored as longitude and latitude in degrees. A point that fails to convert is
            ' left out.
            If Not IsNothing(coordDatum) Then
              toponym.lon = RadToDeg(coordDatum.Longitude)
              toponym.lat = RadToDeg(coordDatum.Latitude)
              ' In Visual Basic Nothing compares equal to an empty string, so both a missing and
              ' an empty name become ???.
              If toponym.name = "" Then toponym.name = "???"
              toponyms.toponymCollection.Add(toponym)
            End If
          ' Multipoint records are read only to skip them, so no toponym is added and no dBase row
          ' is consumed.
          Case ShapeTypes.MultiPoint, ShapeTypes.MultiPointZ, ShapeTypes.MultiPointM
            'MultiPoint (non trattato)
            'Legge i bounds
            ReDim buff(35)
            streamInp.Read(buff, 0, 36)
            ' The 36 bytes just read are the 32-byte bounding box and the 4-byte point count, that
            ' is 18 words.
            curPos = curPos + 18
            'Legge il numero totale di punti
            nPntMp = GetInteger(buff, 32, False)
            ' Each point takes 16 bytes, or 8 words, so nPntMp * 8 must fit in the words that
            ' remain. Example: 3 points need 24 words.
            CheckShpSize(CLng(nPntMp) * 8, cntCoord - curPos)
            ' The points are read and dropped one by one so that curPos keeps counting the words
            ' consumed.
            For indAllPnt = 0 To nPntMp - 1
              ReDim buff(15)
              streamInp.Read(buff, 0, 16)
              curPos = curPos + 8
            Next
            'Legge eventuali informazioni aggiuntive
            If curPos < cntCoord Then
              ' Whatever remains of the content, such as the Z or M ranges and arrays of the Z and
              ' M variants, is read in one block so that the next record header starts in the
              ' right place.
              ReDim buff((cntCoord - curPos) * 2 - 1)
              streamInp.Read(buff, 0, (cntCoord - curPos) * 2)
            End If
          ' Polyline records are parsed to keep the stream aligned but produce no toponyms.
          Case ShapeTypes.PolyLine, ShapeTypes.PolyLineZ, ShapeTypes.PolyLineM
            'Polyline
            'Legge i bounds
            ReDim buff(39)
            streamInp.Read(buff, 0, 40)
            ' The 40 bytes are the bounding box, then the part count at offset 32 and the point
            ' count at offset 36, which is 20 words.
            curPos = curPos + 20
            'Legge il numero totale di parti e di punti
            nPrt = GetInteger(buff, 32, False)
            nPnt = GetInteger(buff, 36, False)
            ' Both counts are checked on their own first, then together: each part index uses 2
            ' words and each point 8. Example: 2 parts and 5 points need 4 + 40 = 44 words.
            CheckShpSize(nPrt, cntCoord - curPos)
            CheckShpSize(nPnt, cntCoord - curPos)
            CheckShpSize(CLng(nPrt) * 2 + CLng(nPnt) * 8, cntCoord - curPos)
            'Legge gli indirizzi delle parti
            ReDim lPrt(nPrt - 1)
            ' The part start indexes are stored in lPrt, but this branch does nothing more with
            ' them.
            For indAllPrt = 0 To nPrt - 1
              ReDim buff(3)
              streamInp.Read(buff, 0, 4)
              curPos = curPos + 2
              lPrt(indAllPrt) = GetInteger(buff, 0, False)
            Next
            'Legge i punti
            For indAllPnt = 0 To nPnt - 1
              ' Each point is 16 bytes, X then Y, and is read only to advance the stream.
              ReDim buff(15)
              streamInp.Read(buff, 0, 16)
              curPos = curPos + 8
            Next
            'Legge eventuali informazioni aggiuntive
            If curPos < cntCoord Then
              ReDim buff((cntCoord - curPos) * 2 - 1)
              streamInp.Read(buff, 0, (cntCoord - curPos) * 2)
            End If
          ' Polygon records are skipped the same way as polylines: counts checked, part indexes
          ' and points read, any trailing Z or M data consumed.
          Case ShapeTypes.Polygon, ShapeTypes.PolygonZ, ShapeTypes.PolygonM
            'Polygon
            'Legge i bounds
            ReDim buff(39)
            streamInp.Read(buff, 0, 40)
            ' Bounding box plus the two counts is 40 bytes, which advances curPos by 20 words.
            curPos = curPos + 20
            'Legge il numero totale di parti e di punti
            nPrt = GetInteger(buff, 32, False)
            nPnt = GetInteger(buff, 36, False)
            CheckShpSize(nPrt, cntCoord - curPos)
            CheckShpSize(nPnt, cntCoord - curPos)
            ' Parts cost 2 words each and points 8 each, and together they must fit in the content
            ' that remains.
            CheckShpSize(CLng(nPrt) * 2 + CLng(nPnt) * 8, cntCoord - curPos)
            'Legge gli indirizzi delle parti
            ReDim lPrt(nPrt - 1)
            For indAllPrt = 0 To nPrt - 1
              ReDim buff(3)
              streamInp.Read(buff, 0, 4)
              curPos = curPos + 2
              lPrt(indAllPrt) = GetInteger(buff, 0, False)
            Next
            'Legge i punti
            For indAllPnt = 0 To nPnt - 1
              ReDim buff(15)
              streamInp.Read(buff, 0, 16)
              curPos = curPos + 8
            Next
            'Legge eventuali informazioni aggiuntive
            If curPos < cntCoord Then
              ReDim buff((cntCoord - curPos) * 2 - 1)
              streamInp.Read(buff, 0, (cntCoord - curPos) * 2)
            End If
          ' MultiPatch records stop the import with a not-supported message; the Finally block
          ' still closes the streams.
          Case ShapeTypes.MultiPatch
            'MultiPatch
            Throw New Exception(My.Resources.Messages.NotSuppShpType)
          Case Else
            ' Any other code, including a null record with code 0, stops the import with an
            ' invalid-type message.
            Throw New Exception(My.Resources.Messages.InvalidShpType)
        End Select
      Loop
      ' Only the header is returned; the toponyms were added to the toponyms argument while the
      ' records were read.
      Return fileHeader
    Finally
      ' The dBase reader is closed only when it was opened, which is the same column test as at
      ' the start. Any closing error is swallowed.
      Try
        If fieldAttrib.nameField <> "" Or fieldAttrib.type1Field <> "" Or fieldAttrib.type2Field <> "" Or fieldAttrib.type3Field <> "" Or fieldAttrib.eleField <> "" Then
          dtrd.Close()
          conn.Close()
        End If
        streamInp.Close()
        fileInpStr.Close()
      Catch ex As Exception
      End Try
    End Try
  End Function

  ''' <summary>
  ''' Imports every record of a shapefile into one new theme of the map and returns the file header.
  ''' Points, multipoints, polylines and polygons are converted into the map's datum and projection
  ''' and stored in the matching collection. Each one widens the map bounds, the theme bounds and
  ''' its own bounds, where it has them. When labelField is set, one dBase row is read per non-null
  ''' record to supply the label. The theme is added to the map only after the whole file has been
  ''' read.
  ''' </summary>
  Public Function AddShpToMap(ByRef map As XsdMap.map, ByVal coordSystem As CoordSystemType, ByVal datum As XsdDatums.datumType, ByVal projection As XsdMap.projType, ByVal themeAttrib As ThemeAttribType, ByVal fieldAttrib As FieldAttribMapType, ByVal fileShp As String) As ShpHeaderType
    Dim conn As New Odbc.OdbcConnection
    Dim comm As Odbc.OdbcCommand
    Dim sqlStr As String
    Dim dtrd As Odbc.OdbcDataReader = Nothing
    Dim fileInpStr As FileStream = Nothing
    Dim streamInp As StreamReader = Nothing
    Dim fileHeader As ShpHeaderType
    Dim buff() As Char
    Dim coordMetric As Coordinates.CartMeters
    Dim datumType As XsdDatums.datumType
    Dim fileInfoShp As IO.FileInfo
    Dim theme As XsdMap.themeType
    Dim recNumber As Integer
    Dim curPos As Integer
    Dim shpType As Integer
    Dim cntCoord As Integer
    Dim pnt As XsdMap.pointType
    Dim multiPoint As XsdMap.multiPointType
    Dim boolOk As Boolean
    Dim nPntMp As Integer
    Dim indPnt As Integer
    Dim newpoint As XsdMap.pntType
    Dim indPrt As Integer
    Dim nPrt As Integer
    Dim indPnt1 As Integer
    Dim nPnt1 As Integer
    Dim polyl As XsdMap.polyLineType
    Dim ptidxend As Boolean
    Dim ip As Integer
    Dim partNext As XsdMap.partType
    Dim lPrt() As Integer
    Dim idxp As Integer
    Dim indAllPrt As Integer
    Dim indAllPnt As Integer
    Dim np As Integer
    Dim ini As Integer
    Dim fin As Integer
    Dim idx As Integer
    Dim newpolyg As XsdMap.polygonType
    Dim indp As Integer
    Try
      ' The datum record for the map's datum name is looked up once and used as the output datum
      ' for every conversion.
      datumType = GetDatum(App.gDatums, map.datum)
      'Setta l'accesso al file dbf
      fileInfoShp = New IO.FileInfo(fileShp)
      ' The dBase table is opened only when a label column is named; otherwise dtrd stays Nothing,
      ' and no branch below touches it.
      If fieldAttrib.labelField <> "" Then
        conn.ConnectionString = cConnStr.Replace("<dir>", fileInfoShp.DirectoryName)
        conn.Open()
        sqlStr = "select * from " + fileInfoShp.Name.Substring(0, fileInfoShp.Name.LastIndexOf(fileInfoShp.Extension))
        comm = New Odbc.OdbcCommand(sqlStr, conn)
        dtrd = comm.ExecuteReader()
      End If
      'Inizializza la struttura di lettura dati
      fileInpStr = New FileStream(fileShp, FileMode.Open, FileAccess.Read)
      ' Latin-1 decoding turns every byte into one char with the same value, so GetInteger and
      ' GetDouble can read the fields by byte offset.
      streamInp = New StreamReader(New StreamReader(fileInpStr).BaseStream, System.Text.Encoding.GetEncoding(28591))
      'Legge le informazioni sull'header
      ReDim buff(99)
      ' The 100-byte header is decoded exactly as in LoadHeaderShp.
      streamInp.Read(buff, 0, 100)
      fileHeader.fileCode = GetInteger(buff, 0, True)
      fileHeader.fileLength = GetInteger(buff, 24, True)
      fileHeader.version = GetInteger(buff, 28, False)
      fileHeader.shapeType = CType(GetInteger(buff, 32, False), ShapeTypes)
      fileHeader.xMin = GetDouble(buff, 36, False)
      fileHeader.yMin = GetDouble(buff, 44, False)
      fileHeader.xMax = GetDouble(buff, 52, False)
      fileHeader.yMax = GetDouble(buff, 60, False)
      fileHeader.zMin = GetDouble(buff, 68, False)
      fileHeader.zMax = GetDouble(buff, 76, False)
      fileHeader.mMin = GetDouble(buff, 84, False)
      fileHeader.mMax = GetDouble(buff, 92, False)
      'Inizializza la struttura
      theme = New XsdMap.themeType
      ' The new theme takes its description and visibility flags from themeAttrib; the style
      ' fields are copied only when set.
      theme.desc = themeAttrib.desc
      theme.shapevis = themeAttrib.shapevis
      theme.labelvis = themeAttrib.labelvis
      ' The line object is created only when there is a color to store, so an unset color leaves
      ' theme.line as it is.
      If Not IsNothing(themeAttrib.line) AndAlso Not IsNothing(themeAttrib.line.color) Then
        If IsNothing(theme.line) Then theme.line = New XsdGpxStyle.line()
        theme.line.color = themeAttrib.line.color
      End If
      ' The fill color is copied the same way, creating the fill object on demand.
      If Not IsNothing(themeAttrib.fill) AndAlso Not IsNothing(themeAttrib.fill.color) Then
        If IsNothing(theme.fill) Then theme.fill = New XsdGpxStyle.fill()
        theme.fill.color = themeAttrib.fill.color
      End If
      ' A width of -1 is treated as unset; any other value is copied, creating the line object if
      ' the color step did not.
      If Not IsNothing(themeAttrib.line) AndAlso themeAttrib.line.width <> -1 Then
        If IsNothing(theme.line) Then theme.line = New XsdGpxStyle.line()
        theme.line.width = themeAttrib.line.width
      End If
      'Legge gli altri dati
      Do While streamInp.Peek >= 0
        ' Each record begins with an 8-byte big-endian header holding the record number and the
        ' content length in 16-bit words.
        ReDim buff(7)
        streamInp.Read(buff, 0, 8)
        recNumber = GetInteger(buff, 0, True)
        cntCoord = GetInteger(buff, 4, True)
        curPos = 0
        ReDim buff(3)
        streamInp.Read(buff, 0, 4)
        curPos = curPos + 2
        shpType = GetInteger(buff, 0, False)
        ' The content must hold more than the shape type and must not be longer than the whole
        ' file, before any branch reads from it.
        CheckShpSize(CLng(cntCoord) * 2 - 4, fileInpStr.Length)
        Select Case shpType
          ' A null record's content is only its 4-byte type, which has already been read, so
          ' nothing else is consumed for it.
          Case ShapeTypes.NullShape
          ' All three point variants keep only X and Y, the first 16 bytes after the type.
          Case ShapeTypes.Point, ShapeTypes.PointZ, ShapeTypes.PointM
            'Point
            CheckShpSize(CLng(cntCoord - curPos) * 2 - 16, fileInpStr.Length)
            ' The rest of the content is read in one block: 16 bytes for Point, 24 for PointM, 32
            ' for PointZ.
            ReDim buff((cntCoord - curPos) * 2 - 1)
            streamInp.Read(buff, 0, (cntCoord - curPos) * 2)
            pnt = New XsdMap.pointType
            'Registra gli attributi
            If fieldAttrib.labelField <> "" Then
              ' One row is read per point record, before conversion, so a point that fails to
              ' convert still uses up its row.
              dtrd.Read()
              If fieldAttrib.labelField <> "" AndAlso Not IsDBNull(dtrd.Item(fieldAttrib.labelField)) Then pnt.label = dtrd.Item(fieldAttrib.labelField).ToString
            End If
            'Aggiunge i punti alla struttura
            coordMetric = ConvertCoordinatesToMetric(GetDouble(buff, 0, False), GetDouble(buff, 8, False), coordSystem, datumType, map.proj, datum, projection)
            ' A point that fails to convert is dropped without error, and nothing else in the
            ' theme changes.
            If Not IsNothing(coordMetric) Then
              pnt.x = coordMetric.X
              pnt.y = coordMetric.Y
              theme.pointsCollection.Add(pnt)
              ' While a bound's Specified flag is false, the bound takes this point's value, so
              ' each box starts from its first point.
              If map.vect.bounds.pminxSpecified = False Then
                map.vect.bounds.minx = coordMetric.X
              End If
              If map.vect.bounds.pminySpecified = False Then
                map.vect.bounds.miny = coordMetric.Y
              End If
              If map.vect.bounds.pmaxxSpecified = False Then
                map.vect.bounds.maxx = coordMetric.X
              End If
              If map.vect.bounds.pmaxySpecified = False Then
                map.vect.bounds.maxy = coordMetric.Y
              End If
              If theme.bounds.pminxSpecified = False Then
                theme.bounds.minx = coordMetric.X
              End If
              If theme.bounds.pminySpecified = False Then
                theme.bounds.miny = coordMetric.Y
              End If
              If theme.bounds.pmaxxSpecified = False Then
                theme.bounds.maxx = coordMetric.X
              End If
              If theme.bounds.pmaxySpecified = False Then
                theme.bounds.maxy = coordMetric.Y
              End If
              ' CDec brings each coordinate into Decimal for the comparison with the bounds,
              ' widening the map box and then the theme box.
              If CDec(coordMetric.X) < map.vect.bounds.minx Then map.vect.bounds.minx = coordMetric.X
              If CDec(coordMetric.Y) < map.vect.bounds.miny Then map.vect.bounds.miny = coordMetric.Y
              If CDec(coordMetric.X) > map.vect.bounds.maxx Then map.vect.bounds.maxx = coordMetric.X
              If CDec(coordMetric.Y) > map.vect.bounds.maxy Then map.vect.bounds.maxy = coordMetric.Y
              If CDec(coordMetric.X) < theme.bounds.minx Then theme.bounds.minx = coordMetric.X
              If CDec(coordMetric.Y) < theme.bounds.miny Then theme.bounds.miny = coordMetric.Y
              If CDec(coordMetric.X) > theme.bounds.maxx Then theme.bounds.maxx = coordMetric.X
              If CDec(coordMetric.Y) > theme.bounds.maxy Then theme.bounds.maxy = coordMetric.Y
            End If
          ' A multipoint record holds a bounding box, a point count and the points; the file's own
          ' box is read but not used, and the box is rebuilt from the converted points.
          Case ShapeTypes.MultiPoint, ShapeTypes.MultiPointZ, ShapeTypes.MultiPointM
            'MultiPoint
            'Legge i bounds
            ReDim buff(35)
            streamInp.Read(buff, 0, 36)
            ' The 36 bytes were the box and the count at offset 32, that is 18 words.
            curPos = curPos + 18
            multiPoint = New XsdMap.multiPointType
            'Registra gli attributi
            boolOk = True
            ' The label row is read before any point is converted, so the rows stay in step even
            ' when the multipoint is later dropped.
            If fieldAttrib.labelField <> "" Then
              dtrd.Read()
              If fieldAttrib.labelField <> "" AndAlso Not IsDBNull(dtrd.Item(fieldAttrib.labelField)) Then multiPoint.label = dtrd.Item(fieldAttrib.labelField).ToString
            End If
            'Legge il numero totale di punti
            nPntMp = GetInteger(buff, 32, False)
            ' Each point is 8 words, so nPntMp * 8 must fit in what remains. Example: a 40-word
            ' content leaves 20 words after the type and box, enough for 2 points.
            CheckShpSize(CLng(nPntMp) * 8, cntCoord - curPos)
            For indAllPnt = 0 To nPntMp - 1
              ReDim buff(15)
              streamInp.Read(buff, 0, 16)
              curPos = curPos + 8
              'Converte nelle coordinate metriche della mappa
              coordMetric = ConvertCoordinatesToMetric(GetDouble(buff, 0, False), GetDouble(buff, 8, False), coordSystem, datumType, map.proj, datum, projection)
              ' Once one point fails to convert, boolOk stays False for the rest of this record,
              ' so no later point is added.
              If IsNothing(coordMetric) Then
                boolOk = False
              End If
              ' Points are added, and the map, theme and multipoint bounds widened, only while
              ' every point so far has converted.
              If boolOk = True Then
                newpoint = New XsdMap.pntType
                newpoint.x = coordMetric.X
                newpoint.y = coordMetric.Y
                multiPoint.pointsCollection.Add(newpoint)
                If map.vect.bounds.pminxSpecified = False Then
                  map.vect.bounds.minx = coordMetric.X
                End If
                If map.vect.bounds.pminySpecified = False Then
                  map.vect.bounds.miny = coordMetric.Y
                End If
                If map.vect.bounds.pmaxxSpecified = False Then
                  map.vect.bounds.maxx = coordMetric.X
                End If
                If map.vect.bounds.pmaxySpecified = False Then
                  map.vect.bounds.maxy = coordMetric.Y
                End If
                If theme.bounds.pminxSpecified = False Then
                  theme.bounds.minx = coordMetric.X
                End If
                If theme.bounds.pminySpecified = False Then
                  theme.bounds.miny = coordMetric.Y
                End If
                If theme.bounds.pmaxxSpecified = False Then
                  theme.bounds.maxx = coordMetric.X
                End If
                If theme.bounds.pmaxySpecified = False Then
                  theme.bounds.maxy = coordMetric.Y
                End If
                If multiPoint.bounds.pminxSpecified = False Then
                  multiPoint.bounds.minx = coordMetric.X
                End If
                If multiPoint.bounds.pminySpecified = False Then
                  multiPoint.bounds.miny = coordMetric.Y
                End If
                If multiPoint.bounds.pmaxxSpecified = False Then
                  multiPoint.bounds.maxx = coordMetric.X
                End If
                If multiPoint.bounds.pmaxySpecified = False Then
                  multiPoint.bounds.maxy = coordMetric.Y
                End If
                If CDec(coordMetric.X) < map.vect.bounds.minx Then map.vect.bounds.minx = coordMetric.X
                If CDec(coordMetric.Y) < map.vect.bounds.miny Then map.vect.bounds.miny = coordMetric.Y
                If CDec(coordMetric.X) > map.vect.bounds.maxx Then map.vect.bounds.maxx = coordMetric.X
                If CDec(coordMetric.Y) > map.vect.bounds.maxy Then map.vect.bounds.maxy = coordMetric.Y
                If CDec(coordMetric.X) < theme.bounds.minx Then theme.bounds.minx = coordMetric.X
                If CDec(coordMetric.Y) < theme.bounds.miny Then theme.bounds.miny = coordMetric.Y
                If CDec(coordMetric.X) > theme.bounds.maxx Then theme.bounds.maxx = coordMetric.X
                If CDec(coordMetric.Y) > theme.bounds.maxy Then theme.bounds.maxy = coordMetric.Y
                If CDec(coordMetric.X) < multiPoint.bounds.minx Then multiPoint.bounds.minx = coordMetric.X
                If CDec(coordMetric.Y) < multiPoint.bounds.miny Then multiPoint.bounds.miny = coordMetric.Y
                If CDec(coordMetric.X) > multiPoint.bounds.maxx Then multiPoint.bounds.maxx = coordMetric.X
                If CDec(coordMetric.Y) > multiPoint.bounds.maxy Then multiPoint.bounds.maxy = coordMetric.Y
              End If
            Next
            'Aggiunge i punti alla struttura
            If multiPoint.pointsCollection.Count > 0 And boolOk Then
              ' The multipoint is added only when it has points and every one of its points
              ' converted; a single failure drops the whole record.
              theme.multiPointsCollection.Add(multiPoint)
            End If
            'Legge eventuali informazioni aggiuntive
            If curPos < cntCoord Then
              ' Remaining bytes, such as the Z and M data of the Z and M variants, are consumed so
              ' that the next record header is read in the right place.
              ReDim buff((cntCoord - curPos) * 2 - 1)
              streamInp.Read(buff, 0, (cntCoord - curPos) * 2)
            End If
          ' Polyline records are split into parts using their part start indexes, and each part
          ' keeps its converted points in file order.
          Case ShapeTypes.PolyLine, ShapeTypes.PolyLineZ, ShapeTypes.PolyLineM
            'Polyline
            'Legge i bounds
            ReDim buff(39)
            streamInp.Read(buff, 0, 40)
            curPos = curPos + 20
            ' The polyline's box is rebuilt from the converted points; the box stored in the file
            ' is not used.
            polyl = New XsdMap.polyLineType
            'Registra gli attributi
            boolOk = True
            If fieldAttrib.labelField <> "" Then
              dtrd.Read()
              If fieldAttrib.labelField <> "" AndAlso Not IsDBNull(dtrd.Item(fieldAttrib.labelField)) Then polyl.label = dtrd.Item(fieldAttrib.labelField).ToString
            End If
            'Legge il numero totale di parti e di punti
            nPrt = GetInteger(buff, 32, False)
            nPnt1 = GetInteger(buff, 36, False)
            ' The counts must be non-negative and fit in the remaining content: 2 words per part
            ' index and 8 per point.
            CheckShpSize(nPrt, cntCoord - curPos)
            CheckShpSize(nPnt1, cntCoord - curPos)
            CheckShpSize(CLng(nPrt) * 2 + CLng(nPnt1) * 8, cntCoord - curPos)
            'Legge gli indirizzi delle parti
            ReDim lPrt(nPrt - 1)
            ' lPrt(i) is the index, within the record's point array, of the first point of part i.
            For indAllPrt = 0 To nPrt - 1
              ReDim buff(3)
              streamInp.Read(buff, 0, 4)
              curPos = curPos + 2
              lPrt(indAllPrt) = GetInteger(buff, 0, False)
            Next
            'Legge i punti
            idxp = 0
            ' idx holds the point index where the next part starts, or Int32.MaxValue when the
            ' current part is the last. Example: nPrt 2, lPrt {0, 3} and 5 points give idx 3, so
            ' points 0 to 2 form the first part and points 3 and 4 the second.
            idx = Int32.MaxValue
            ' With one part, or none, no boundary is ever reached, so every point goes into a
            ' single part.
            If idxp >= nPrt - 1 Then
              idx = (Int32.MaxValue)
            Else
              idx = lPrt(idxp + 1)
            End If
            ' partNext collects the points of the part being built; it is stored only when it is
            ' finished and not empty.
            partNext = New XsdMap.partType
            For indAllPnt = 0 To nPnt1 - 1
              ' Reaching the next start index closes the current part and moves idx to the start
              ' of the part after it.
              If indAllPnt >= idx Then
                ' A part whose points all failed to convert is empty and is not stored.
                If partNext.pointsCollection.Count > 0 Then
                  polyl.partsCollection.Add(partNext)
                End If
                partNext = New XsdMap.partType
                idxp = idxp + 1
                ' After the last boundary idx becomes Int32.MaxValue, so the remaining points stay
                ' in the last part.
                If idxp >= nPrt - 1 Then
                  idx = (Int32.MaxValue)
                Else
                  idx = lPrt(idxp + 1)
                End If
              End If
              ReDim buff(15)
              ' Each point is read even after a failed conversion, so curPos and the stream stay
              ' aligned with the record.
              streamInp.Read(buff, 0, 16)
              curPos = curPos + 8
              coordMetric = ConvertCoordinatesToMetric(GetDouble(buff, 0, False), GetDouble(buff, 8, False), coordSystem, datumType, map.proj, datum, projection)
              ' A failure sets boolOk to False for the rest of the record, and the polyline is
              ' then not added.
              If IsNothing(coordMetric) Then
                boolOk = False
              End If
              If boolOk = True Then
                newpoint = New XsdMap.pntType
                newpoint.x = coordMetric.X
                newpoint.y = coordMetric.Y
                ' Points go into the part now being built, then widen the map, theme and polyline
                ' boxes.
                partNext.Add(newpoint)
                If map.vect.bounds.pminxSpecified = False Then
                  map.vect.bounds.minx = coordMetric.X
                End If
                If map.vect.bounds.pminySpecified = False Then
                  map.vect.bounds.miny = coordMetric.Y
                End If
                If map.vect.bounds.pmaxxSpecified = False Then
                  map.vect.bounds.maxx = coordMetric.X
                End If
                If map.vect.bounds.pmaxySpecified = False Then
                  map.vect.bounds.maxy = coordMetric.Y
                End If
                If theme.bounds.pminxSpecified = False Then
                  theme.bounds.minx = coordMetric.X
                End If
                If theme.bounds.pminySpecified = False Then
                  theme.bounds.miny = coordMetric.Y
                End If
                If theme.bounds.pmaxxSpecified = False Then
                  theme.bounds.maxx = coordMetric.X
                End If
                If theme.bounds.pmaxySpecified = False Then
                  theme.bounds.maxy = coordMetric.Y
                End If
                If polyl.bounds.pminxSpecified = False Then
                  polyl.bounds.minx = coordMetric.X
                End If
                If polyl.bounds.pminySpecified = False Then
                  polyl.bounds.miny = coordMetric.Y
                End If
                If polyl.bounds.pmaxxSpecified = False Then
                  polyl.bounds.maxx = coordMetric.X
                End If
                If polyl.bounds.pmaxySpecified = False Then
                  polyl.bounds.maxy = coordMetric.Y
                End If
                If CDec(coordMetric.X) < map.vect.bounds.minx Then map.vect.bounds.minx = coordMetric.X
                If CDec(coordMetric.Y) < map.vect.bounds.miny Then map.vect.bounds.miny = coordMetric.Y
                If CDec(coordMetric.X) > map.vect.bounds.maxx Then map.vect.bounds.maxx = coordMetric.X
                If CDec(coordMetric.Y) > map.vect.bounds.maxy Then map.vect.bounds.maxy = coordMetric.Y
                If CDec(coordMetric.X) < theme.bounds.minx Then theme.bounds.minx = coordMetric.X
                If CDec(coordMetric.Y) < theme.bounds.miny Then theme.bounds.miny = coordMetric.Y
                If CDec(coordMetric.X) > theme.bounds.maxx Then theme.bounds.maxx = coordMetric.X
                If CDec(coordMetric.Y) > theme.bounds.maxy Then theme.bounds.maxy = coordMetric.Y
                If CDec(coordMetric.X) < polyl.bounds.minx Then polyl.bounds.minx = coordMetric.X
                If CDec(coordMetric.Y) < polyl.bounds.miny Then polyl.bounds.miny = coordMetric.Y
                If CDec(coordMetric.X) > polyl.bounds.maxx Then polyl.bounds.maxx = coordMetric.X
                If CDec(coordMetric.Y) > polyl.bounds.maxy Then polyl.bounds.maxy = coordMetric.Y
              End If
            Next
            ' The last part has no boundary after it, so it is stored here once the loop ends.
            If partNext.pointsCollection.Count > 0 Then
              polyl.partsCollection.Add(partNext)
            End If
            'Aggiunge i punti alla struttura
            If polyl.partsCollection.Count > 0 And boolOk Then
              ' The polyline is added only when at least one part survived and every point
              ' converted.
              theme.polyLinesCollection.Add(polyl)
            End If
            'Legge eventuali informazioni aggiuntive
            If curPos < cntCoord Then
              ' Any data after the points, such as the Z or M arrays, is read in one block and
              ' dropped.
              ReDim buff((cntCoord - curPos) * 2 - 1)
              streamInp.Read(buff, 0, (cntCoord - curPos) * 2)
            End If
          ' Polygon records are read like polylines: the parts are split at their start indexes
          ' and the rings are kept as stored, with no check of closure or orientation.
          Case ShapeTypes.Polygon, ShapeTypes.PolygonZ, ShapeTypes.PolygonM
            'Polygon
            'Legge i bounds
            ReDim buff(39)
            streamInp.Read(buff, 0, 40)
            curPos = curPos + 20
            ' The polygon's box is built from its converted points, not from the box stored in the
            ' record.
            newpolyg = New XsdMap.polygonType
            'Registra gli attributi
            boolOk = True
            If fieldAttrib.labelField <> "" Then
              dtrd.Read()
              ' The label comes from the row read for this record, whether or not the polygon is
              ' later kept.
              If fieldAttrib.labelField <> "" AndAlso Not IsDBNull(dtrd.Item(fieldAttrib.labelField)) Then newpolyg.label = dtrd.Item(fieldAttrib.labelField).ToString
            End If
            'Legge il numero totale di parti e di punti
            nPrt = GetInteger(buff, 32, False)
            nPnt1 = GetInteger(buff, 36, False)
            CheckShpSize(nPrt, cntCoord - curPos)
            CheckShpSize(nPnt1, cntCoord - curPos)
            ' Parts cost 2 words and points 8 words each; together they must fit in the content
            ' that remains after the box and counts.
            CheckShpSize(CLng(nPrt) * 2 + CLng(nPnt1) * 8, cntCoord - curPos)
            'Legge gli indirizzi delle parti
            ReDim lPrt(nPrt - 1)
            For indAllPrt = 0 To nPrt - 1
              ReDim buff(3)
              streamInp.Read(buff, 0, 4)
              curPos = curPos + 2
              lPrt(indAllPrt) = GetInteger(buff, 0, False)
            Next
            'Legge i punti
            idxp = 0
            ' As for polylines, idx is the start of the next part, or Int32.MaxValue when the last
            ' part is being filled.
            idx = Int32.MaxValue
            If idxp >= nPrt - 1 Then
              idx = (Int32.MaxValue)
            Else
              idx = lPrt(idxp + 1)
            End If
            partNext = New XsdMap.partType
            For indAllPnt = 0 To nPnt1 - 1
              ' At each part boundary the finished ring is stored if it is not empty, and a new
              ' one is started.
              If indAllPnt >= idx Then
                If partNext.pointsCollection.Count > 0 Then
                  newpolyg.partsCollection.Add(partNext)
                End If
                partNext = New XsdMap.partType
                idxp = idxp + 1
                If idxp >= nPrt - 1 Then
                  idx = (Int32.MaxValue)
                Else
                  idx = lPrt(idxp + 1)
                End If
              End If
              ReDim buff(15)
              streamInp.Read(buff, 0, 16)
              curPos = curPos + 8
              'Converte nelle coordinate metriche della mappa
              coordMetric = ConvertCoordinatesToMetric(GetDouble(buff, 0, False), GetDouble(buff, 8, False), coordSystem, datumType, map.proj, datum, projection)
              If IsNothing(coordMetric) Then
                boolOk = False
              End If
              ' Points are added only while every conversion in this record has succeeded.
              If boolOk = True Then
                newpoint = New XsdMap.pntType
                newpoint.x = coordMetric.X
                newpoint.y = coordMetric.Y
                partNext.Add(newpoint)
                If map.vect.bounds.pminxSpecified = False Then
                  map.vect.bounds.minx = coordMetric.X
                End If
                If map.vect.bounds.pminySpecified = False Then
                  map.vect.bounds.miny = coordMetric.Y
                End If
                If map.vect.bounds.pmaxxSpecified = False Then
                  map.vect.bounds.maxx = coordMetric.X
                End If
                If map.vect.bounds.pmaxySpecified = False Then
                  map.vect.bounds.maxy = coordMetric.Y
                End If
                If theme.bounds.pminxSpecified = False Then
                  theme.bounds.minx = coordMetric.X
                End If
                If theme.bounds.pminySpecified = False Then
                  theme.bounds.miny = coordMetric.Y
                End If
                If theme.bounds.pmaxxSpecified = False Then
                  theme.bounds.maxx = coordMetric.X
                End If
                If theme.bounds.pmaxySpecified = False Then
                  theme.bounds.maxy = coordMetric.Y
                End If
                If newpolyg.bounds.pminxSpecified = False Then
                  newpolyg.bounds.minx = coordMetric.X
                End If
                If newpolyg.bounds.pminySpecified = False Then
                  newpolyg.bounds.miny = coordMetric.Y
                End If
                If newpolyg.bounds.pmaxxSpecified = False Then
                  newpolyg.bounds.maxx = coordMetric.X
                End If
                If newpolyg.bounds.pmaxySpecified = False Then
                  newpolyg.bounds.maxy = coordMetric.Y
                End If
                If CDec(coordMetric.X) < map.vect.bounds.minx Then map.vect.bounds.minx = coordMetric.X
                If CDec(coordMetric.Y) < map.vect.bounds.miny Then map.vect.bounds.miny = coordMetric.Y
                If CDec(coordMetric.X) > map.vect.bounds.maxx Then map.vect.bounds.maxx = coordMetric.X
                If CDec(coordMetric.Y) > map.vect.bounds.maxy Then map.vect.bounds.maxy = coordMetric.Y
                If CDec(coordMetric.X) < theme.bounds.minx Then theme.bounds.minx = coordMetric.X
                If CDec(coordMetric.Y) < theme.bounds.miny Then theme.bounds.miny = coordMetric.Y
                If CDec(coordMetric.X) > theme.bounds.maxx Then theme.bounds.maxx = coordMetric.X
                If CDec(coordMetric.Y) > theme.bounds.maxy Then theme.bounds.maxy = coordMetric.Y
                If CDec(coordMetric.X) < newpolyg.bounds.minx Then newpolyg.bounds.minx = coordMetric.X
                If CDec(coordMetric.Y) < newpolyg.bounds.miny Then newpolyg.bounds.miny = coordMetric.Y
                If CDec(coordMetric.X) > newpolyg.bounds.maxx Then newpolyg.bounds.maxx = coordMetric.X
                If CDec(coordMetric.Y) > newpolyg.bounds.maxy Then newpolyg.bounds.maxy = coordMetric.Y
              End If
            Next
            ' The last ring is stored after the loop because no boundary follows it.
            If partNext.pointsCollection.Count > 0 Then
              newpolyg.partsCollection.Add(partNext)
            End If
            'Aggiunge i punti alla struttura
            If newpolyg.partsCollection.Count > 0 And boolOk Then
              ' The polygon joins the theme only when it has a ring and none of its points failed.
              theme.polygonsCollection.Add(newpolyg)
            End If
            'Legge eventuali informazioni aggiuntive
            If curPos < cntCoord Then
              ' Trailing Z or M data is consumed so that the next record starts in the right
              ' place.
              ReDim buff((cntCoord - curPos) * 2 - 1)
              streamInp.Read(buff, 0, (cntCoord - curPos) * 2)
            End If
          ' MultiPatch records stop the import; the theme built so far is not added to the map.
          Case ShapeTypes.MultiPatch
            'MultiPatch
            Throw New Exception(My.Resources.Messages.NotSuppShpType)
          Case Else
            ' Any unknown shape code stops the import with an invalid-type message.
            Throw New Exception(My.Resources.Messages.InvalidShpType)
        End Select
      Loop
      ' The theme is added only when the whole file has been read; an exception above leaves the
      ' map without it.
      If Not IsNothing(theme) Then map.vect.themeCollection.Add(theme)
      ' The returned header tells the caller the file's declared shape type and box, which may
      ' differ from what was imported.
      Return fileHeader
    Finally
      ' dtrd is checked for Nothing because the connection may be open even when the reader was
      ' never created.
      Try
        If fieldAttrib.labelField <> "" Then
          If Not IsNothing(dtrd) Then dtrd.Close()
          conn.Close()
        End If
        streamInp.Close()
        fileInpStr.Close()
      Catch ex As Exception
      End Try
    End Try
  End Function

  ''' <summary>
  ''' Reads only the 100-byte header of a shapefile, without its records or its dBase table, and
  ''' returns the decoded fields.
  ''' </summary>
  Public Function LoadHeaderShp(ByVal fileShp As String) As ShpHeaderType
    Dim fileInpStr As FileStream = Nothing
    Dim streamInp As StreamReader = Nothing
    Dim fileHeader As ShpHeaderType
    Dim buff() As Char
    Try
      'Inizializza la struttura di lettura dati
      fileInpStr = New FileStream(fileShp, FileMode.Open, FileAccess.Read)
      ' Latin-1 decoding keeps each byte as one char, so the header offsets below are byte
      ' offsets.
      streamInp = New StreamReader(New StreamReader(fileInpStr).BaseStream, System.Text.Encoding.GetEncoding(28591))
      'Legge le informazioni sull'header
      ReDim buff(99)
      ' The whole header is read in one call into a 100-char buffer.
      streamInp.Read(buff, 0, 100)
      ' The file code and file length are big-endian, so True is passed; every later field is
      ' little-endian.
      fileHeader.fileCode = GetInteger(buff, 0, True)
      fileHeader.fileLength = GetInteger(buff, 24, True)
      fileHeader.version = GetInteger(buff, 28, False)
      fileHeader.shapeType = CType(GetInteger(buff, 32, False), ShapeTypes)
      fileHeader.xMin = GetDouble(buff, 36, False)
      fileHeader.yMin = GetDouble(buff, 44, False)
      fileHeader.xMax = GetDouble(buff, 52, False)
      fileHeader.yMax = GetDouble(buff, 60, False)
      fileHeader.zMin = GetDouble(buff, 68, False)
      fileHeader.zMax = GetDouble(buff, 76, False)
      fileHeader.mMin = GetDouble(buff, 84, False)
      fileHeader.mMax = GetDouble(buff, 92, False)
      ' Z and M ranges are returned as stored, even for files of a plain 2D shape type.
      Return fileHeader
    Finally
      Try
        streamInp.Close()
        fileInpStr.Close()
      Catch ex As Exception
      End Try
    End Try
  End Function

  ''' <summary>
  ''' Writes each theme of the map as shapefiles in dirShp, in the coordinate system requested by
  ''' coordSystem. For each kind a theme holds, points, multipoints, polylines or polygons, it
  ''' writes a .shp, a .shx and a dBase table with ID and NAME columns. Record numbers and table IDs
  ''' both start at 1, so row i describes record i. The coordinates come from a converted copy of
  ''' the vector, and the map itself is not changed.
  ''' </summary>
  Public Sub SaveMapToShp(ByRef map As XsdMap.map, ByVal coordSystem As CoordSystemType, ByVal dirShp As String)
    Dim conn As New Odbc.OdbcConnection
    Dim fileOutpShpStr As FileStream
    Dim fileOutpShxStr As FileStream
    Dim streamOutpShp As StreamWriter
    Dim streamOutpShx As StreamWriter
    Dim comm As Odbc.OdbcCommand
    Dim newInsertTableDbf As String
    Dim newCreateTableDbf As String
    Dim datumMap As XsdDatums.datumType
    ' This empty vector is replaced right away by the converted copy that VectConvertCoord
    ' returns.
    Dim newVect As New XsdMap.vectType
    Dim indTheme As Integer
    Dim themeFile As String
    Dim iPnt As Integer
    Dim nPnt As Integer
    Dim buff() As Char
    Dim recLen As Integer
    Dim recLen3 As Integer
    Dim curPos As Integer
    Dim curPosBuff As Integer
    Dim idPnt As Integer
    Dim recLenPnt As Integer
    Dim recLenMpnt As Integer
    Dim iMpnt As Integer
    Dim nMpnt As Integer
    Dim nPntMp As Integer
    Dim recLen9 As Integer
    Dim recLen5 As Integer
    Dim cont9 As Integer
    Dim iPol As Integer
    Dim nPol As Integer
    Dim iPrt As Integer
    Dim nPrt As Integer
    Dim indPrt As Integer
    Dim idPrtCnt As Integer
    Dim idPntCnt As Integer
    Dim nPntCnt As Integer
    Dim nPntTot As Integer
    Dim recPolLen5 As Integer
    Dim recPntPolLen As Integer
    Dim recLenPrt As Integer
    Dim recId As Integer
    Dim idMpnt As Integer
    Dim iPolg As Integer
    Dim nPolg As Integer
    Dim nPrtTot As Integer
    Dim indPnt As Integer

    Dim coordX As Double
    Dim coordY As Double
    'Converte il vettore dal datum e dalla proiezione della mappa nel sistema di coordinate richiesto
    datumMap = GetDatum(App.gDatums, map.datum)
    ' The conversion runs before the Try, so an exception here leaves no connection or file open.
    newVect = VectConvertCoord(map.vect, datumMap, map.proj, coordSystem)
    ' From here on, any exception leads to the Finally block, which closes the last files opened
    ' and the connection.
    Try
    'Apre la connessione al file dbf
    conn.ConnectionString = cConnStr.Replace("<dir>", dirShp)
    ' One connection serves every theme; each table is created and filled through it.
    conn.Open()
    'Scrive il contenuto per ogni layer
    For indTheme = 0 To newVect.themeCollection.Count - 1
      ' A shapefile holds one shape type, so a theme with more than one kind writes each kind
      ' to its own .shp, .shx and table, named with the kind after the theme's name.
      Dim kindsTheme As Integer = {newVect.themeCollection(indTheme).pointsCollection.Count, newVect.themeCollection(indTheme).multiPointsCollection.Count, newVect.themeCollection(indTheme).polyLinesCollection.Count, newVect.themeCollection(indTheme).polygonsCollection.Count}.Count(Function(n) n > 0)
      'Scrive eventuali punti
      If newVect.themeCollection(indTheme).pointsCollection.Count > 0 Then
        ' The base name comes from GetThemeFilename, with a kind suffix only when the theme holds
        ' more than one kind. Example: a theme Rivers holding only points gives Rivers; if it also
        ' has polylines, the files become Rivers_point and Rivers_polyline.
        themeFile = GetThemeFilename(newVect.themeCollection(indTheme).desc, indTheme) & If(kindsTheme > 1, "_point", "")
        'Apre lo stream in scrittura su file
        fileOutpShpStr = New FileStream(dirShp + "\" + themeFile + cExtShp, FileMode.Create, FileAccess.Write)
        ' FileMode.Create replaces any existing file with the same name.
        fileOutpShxStr = New FileStream(dirShp + "\" + themeFile + cExtShx, FileMode.Create, FileAccess.Write)
        ' Each writer encodes with code page 28591, so every char in the buffers becomes one byte
        ' with the same value, which keeps the binary fields intact.
        streamOutpShp = New StreamWriter(New StreamWriter(fileOutpShpStr).BaseStream, System.Text.Encoding.GetEncoding(28591))
        streamOutpShx = New StreamWriter(New StreamWriter(fileOutpShxStr).BaseStream, System.Text.Encoding.GetEncoding(28591))
        'Crea la tabella dBase
        newCreateTableDbf = cCreateTableDbf.Replace("<table>", themeFile)
        ' The table gets the same base name as the shape files, so the dBase driver creates it
        ' beside them in dirShp.
        comm = New Odbc.OdbcCommand(newCreateTableDbf, conn)
        comm.ExecuteNonQuery()
        comm.Dispose()
        'Scrive l'header
        recLen = 50
        ' The file length in words is the 50-word header plus 4 words of record header and 10
        ' words of content for each point. Example: 3 points give 50 + 12 + 30 = 92 words, that is
        ' 184 bytes.
        recLen = recLen + (2 * 2) * newVect.themeCollection(indTheme).pointsCollection.Count
        recLen = recLen + (2 * 4 + 2) * newVect.themeCollection(indTheme).pointsCollection.Count
        ReDim buff(99)
        ' File code 9994 and the file length are written big-endian, as the shapefile header
        ' needs.
        buff = PutInteger(9994, buff, 0, True)
        ' Bytes 4 to 23 of the header are written as zeros.
        buff = PutInteger(0, buff, 4, True)
        buff = PutInteger(0, buff, 8, True)
        buff = PutInteger(0, buff, 12, True)
        buff = PutInteger(0, buff, 16, True)
        buff = PutInteger(0, buff, 20, True)
        buff = PutInteger(recLen, buff, 24, True)
        ' Version 1000 and the shape type are written little-endian.
        buff = PutInteger(1000, buff, 28, False)
        buff = PutInteger(ShapeTypes.Point, buff, 32, False)
        ' The header box is the theme's box after conversion, so it covers every kind in the
        ' theme, not only the points.
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.minx, buff, 36, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.miny, buff, 44, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.maxx, buff, 52, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.maxy, buff, 60, False)
        ' Z and M ranges are written as zero because only 2D shapes are written.
        buff = PutDouble(0, buff, 68, False)
        buff = PutDouble(0, buff, 76, False)
        buff = PutDouble(0, buff, 84, False)
        buff = PutDouble(0, buff, 92, False)
        ' The 100 chars of the header become exactly 100 bytes through the Latin-1 writer.
        streamOutpShp.Write(buff)
        recLen3 = 50
        ' The index holds the header plus one 4-word entry per record. Example: 3 points give 50 +
        ' 12 = 62 words, that is 124 bytes.
        recLen3 = recLen3 + (2 * 2) * newVect.themeCollection(indTheme).pointsCollection.Count
        ReDim buff(99)
        buff = PutInteger(9994, buff, 0, True)
        buff = PutInteger(0, buff, 4, True)
        buff = PutInteger(0, buff, 8, True)
        buff = PutInteger(0, buff, 12, True)
        buff = PutInteger(0, buff, 16, True)
        buff = PutInteger(0, buff, 20, True)
        buff = PutInteger(recLen3, buff, 24, True)
        buff = PutInteger(1000, buff, 28, False)
        buff = PutInteger(ShapeTypes.Point, buff, 32, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.minx, buff, 36, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.miny, buff, 44, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.maxx, buff, 52, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.maxy, buff, 60, False)
        buff = PutDouble(0, buff, 68, False)
        buff = PutDouble(0, buff, 76, False)
        buff = PutDouble(0, buff, 84, False)
        buff = PutDouble(0, buff, 92, False)
        streamOutpShx.Write(buff)
        'Scrive i record del file shp e shx
        curPos = 50
        ' Each pass writes one table row, one index entry and one shape record, in this order, for
        ' the same point.
        For iPnt = 0 To newVect.themeCollection(indTheme).pointsCollection.Count - 1
          'Scrive l'i-esimo record nella tabella dbf
          newInsertTableDbf = cInsertTableDbf
          ' Each statement starts again from the template, so the placeholders of the previous row
          ' are not carried over.
          newInsertTableDbf = newInsertTableDbf.Replace("<table>", themeFile)
          ' IDs start at 1 so that the table row and the shape record number match.
          newInsertTableDbf = newInsertTableDbf.Replace("<id>", CType(iPnt + 1, String).Trim)
          ' A label is inserted as text with each single quote doubled. Example: O'Hara becomes
          ' 'O''Hara'.
          If Not IsNothing(newVect.themeCollection(indTheme).pointsCollection(iPnt).label) AndAlso newVect.themeCollection(indTheme).pointsCollection(iPnt).label <> "" Then
            newInsertTableDbf = newInsertTableDbf.Replace("<name>", CType(IIf(newVect.themeCollection(indTheme).pointsCollection(iPnt).label <> "", newVect.themeCollection(indTheme).pointsCollection(iPnt).label.Replace("'", "''"), "null"), String))
          Else
            ' Replacing the quoted placeholder, quotes included, turns the value into an SQL null
            ' rather than the text null.
            newInsertTableDbf = newInsertTableDbf.Replace("'<name>'", "null")
          End If
          comm = New Odbc.OdbcCommand(newInsertTableDbf, conn)
          ' Rows are inserted one statement at a time, each with its own command object.
          comm.ExecuteNonQuery()
          comm.Dispose()
          'Scrive il record nel file shx
          recLenPnt = 10
          ' A point's content is 10 words, or 20 bytes: the 4-byte type, then X and Y as 8-byte
          ' doubles.
          ReDim buff(7)
          ' The index entry stores the record's offset in words from the start of the .shp, then
          ' its content length, both big-endian.
          buff = PutInteger(curPos, buff, 0, True)
          buff = PutInteger(recLenPnt, buff, 4, True)
          streamOutpShx.Write(buff)
          ' Each record adds its content plus a 4-word header. Example: offsets 50, 64 and 78 for
          ' the first three points.
          curPos = curPos + recLenPnt + 4
          'Scrive il record nel file shp
          ReDim buff(7)
          ' The record header repeats the 1-based record number and the content length, both
          ' big-endian.
          buff = PutInteger(iPnt + 1, buff, 0, True)
          buff = PutInteger(recLenPnt, buff, 4, True)
          streamOutpShp.Write(buff)
          ' The 20-byte buffer holds the type at 0, X at 4 and Y at 12, all little-endian.
          ReDim buff(recLenPnt * 2 - 1)
          buff = PutInteger(ShapeTypes.Point, buff, 0, False)
          buff = PutDouble(CType(newVect.themeCollection(indTheme).pointsCollection(iPnt).x, Double), buff, 4, False)
          buff = PutDouble(CType(newVect.themeCollection(indTheme).pointsCollection(iPnt).y, Double), buff, 12, False)
          streamOutpShp.Write(buff)
        Next
        'Chiude gli stream in scrittura su file
        streamOutpShp.Close()
        ' Both files of this kind are closed before the next kind is opened, because the same
        ' variables are reused.
        streamOutpShx.Close()
        fileOutpShpStr.Close()
        fileOutpShxStr.Close()
      End If
      'Scrive eventuali multipunti
      If newVect.themeCollection(indTheme).multiPointsCollection.Count > 0 Then
        ' Multipoints use the suffix _multipoint only when the theme holds another kind too.
        themeFile = GetThemeFilename(newVect.themeCollection(indTheme).desc, indTheme) & If(kindsTheme > 1, "_multipoint", "")
        'Apre lo stream in scrittura su file
        fileOutpShpStr = New FileStream(dirShp + "\" + themeFile + cExtShp, FileMode.Create, FileAccess.Write)
        fileOutpShxStr = New FileStream(dirShp + "\" + themeFile + cExtShx, FileMode.Create, FileAccess.Write)
        streamOutpShp = New StreamWriter(New StreamWriter(fileOutpShpStr).BaseStream, System.Text.Encoding.GetEncoding(28591))
        streamOutpShx = New StreamWriter(New StreamWriter(fileOutpShxStr).BaseStream, System.Text.Encoding.GetEncoding(28591))
        'Crea la tabella dBase
        newCreateTableDbf = cCreateTableDbf.Replace("<table>", themeFile)
        comm = New Odbc.OdbcCommand(newCreateTableDbf, conn)
        comm.ExecuteNonQuery()
        comm.Dispose()
        'Scrive l'header
        nPntMp = 0
        ' The total point count is needed to compute the file length for the header.
        For iMpnt = 0 To newVect.themeCollection(indTheme).multiPointsCollection.Count - 1
          nPntMp = nPntMp + newVect.themeCollection(indTheme).multiPointsCollection(iMpnt).pointsCollection.Count
        Next
        recLen9 = 50
        ' Each multipoint costs 4 words of record header plus 20 words of fixed content; every
        ' point then adds 8 words. Example: two multipoints with 3 and 1 points give 50 + 8 + 40 +
        ' 32 = 130 words, that is 260 bytes.
        recLen9 = recLen9 + (2 * 2) * newVect.themeCollection(indTheme).multiPointsCollection.Count
        recLen9 = recLen9 + (2 * 10) * newVect.themeCollection(indTheme).multiPointsCollection.Count
        recLen9 = recLen9 + (2 * 4) * nPntMp
        ReDim buff(99)
        buff = PutInteger(9994, buff, 0, True)
        buff = PutInteger(0, buff, 4, True)
        buff = PutInteger(0, buff, 8, True)
        buff = PutInteger(0, buff, 12, True)
        buff = PutInteger(0, buff, 16, True)
        buff = PutInteger(0, buff, 20, True)
        buff = PutInteger(recLen9, buff, 24, True)
        buff = PutInteger(1000, buff, 28, False)
        buff = PutInteger(ShapeTypes.MultiPoint, buff, 32, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.minx, buff, 36, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.miny, buff, 44, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.maxx, buff, 52, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.maxy, buff, 60, False)
        buff = PutDouble(0, buff, 68, False)
        buff = PutDouble(0, buff, 76, False)
        buff = PutDouble(0, buff, 84, False)
        buff = PutDouble(0, buff, 92, False)
        streamOutpShp.Write(buff)
        recLen3 = 50
        ' The index length is the header plus 4 words per multipoint, whatever the number of
        ' points.
        recLen3 = recLen3 + (2 * 2) * newVect.themeCollection(indTheme).multiPointsCollection.Count
        ReDim buff(99)
        buff = PutInteger(9994, buff, 0, True)
        buff = PutInteger(0, buff, 4, True)
        buff = PutInteger(0, buff, 8, True)
        buff = PutInteger(0, buff, 12, True)
        buff = PutInteger(0, buff, 16, True)
        buff = PutInteger(0, buff, 20, True)
        buff = PutInteger(recLen3, buff, 24, True)
        buff = PutInteger(1000, buff, 28, False)
        buff = PutInteger(ShapeTypes.MultiPoint, buff, 32, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.minx, buff, 36, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.miny, buff, 44, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.maxx, buff, 52, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.maxy, buff, 60, False)
        buff = PutDouble(0, buff, 68, False)
        buff = PutDouble(0, buff, 76, False)
        buff = PutDouble(0, buff, 84, False)
        buff = PutDouble(0, buff, 92, False)
        streamOutpShx.Write(buff)
        'Scrive i record del file shp e shx
        curPos = 50
        ' Table row, index entry and shape record are written for each multipoint in turn,
        ' numbered from 1.
        For iMpnt = 0 To newVect.themeCollection(indTheme).multiPointsCollection.Count - 1
          'Scrive l'i-esimo record nella tabella dbf
          newInsertTableDbf = cInsertTableDbf
          newInsertTableDbf = newInsertTableDbf.Replace("<table>", themeFile)
          newInsertTableDbf = newInsertTableDbf.Replace("<id>", CType(iMpnt + 1, String).Trim)
          If Not IsNothing(newVect.themeCollection(indTheme).multiPointsCollection(iMpnt).label) AndAlso newVect.themeCollection(indTheme).multiPointsCollection(iMpnt).label <> "" Then
            newInsertTableDbf = newInsertTableDbf.Replace("<name>", CType(IIf(newVect.themeCollection(indTheme).multiPointsCollection(iMpnt).label <> "", newVect.themeCollection(indTheme).multiPointsCollection(iMpnt).label.Replace("'", "''"), "null"), String))
          Else
            newInsertTableDbf = newInsertTableDbf.Replace("'<name>'", "null")
          End If
          comm = New Odbc.OdbcCommand(newInsertTableDbf, conn)
          comm.ExecuteNonQuery()
          comm.Dispose()
          'Scrive il record nel file shx
          recLenMpnt = 20 + (2 * 4) * newVect.themeCollection(indTheme).multiPointsCollection(iMpnt).pointsCollection.Count
          ' Content is 20 words for the type, box and count, plus 8 per point. Example: 3 points
          ' give 44 words, 88 bytes.
          ReDim buff(7)
          buff = PutInteger(curPos, buff, 0, True)
          buff = PutInteger(recLenMpnt, buff, 4, True)
          streamOutpShx.Write(buff)
          curPos = curPos + recLenMpnt + 4
          'Scrive il record nel file shp
          ReDim buff(7)
          buff = PutInteger(iMpnt + 1, buff, 0, True)
          buff = PutInteger(recLenMpnt, buff, 4, True)
          streamOutpShp.Write(buff)
          ' The buffer holds the type at 0, the box from 4 to 35, the count at 36, and point i at
          ' 40 + 16 * i.
          ReDim buff(recLenMpnt * 2 - 1)
          buff = PutInteger(ShapeTypes.MultiPoint, buff, 0, False)
          ' The box written is the one VectConvertCoord computed for this multipoint in the output
          ' coordinate system.
          buff = PutDouble(CType(newVect.themeCollection(indTheme).multiPointsCollection(iMpnt).bounds.minx, Double), buff, 4, False)
          buff = PutDouble(CType(newVect.themeCollection(indTheme).multiPointsCollection(iMpnt).bounds.miny, Double), buff, 12, False)
          buff = PutDouble(CType(newVect.themeCollection(indTheme).multiPointsCollection(iMpnt).bounds.maxx, Double), buff, 20, False)
          buff = PutDouble(CType(newVect.themeCollection(indTheme).multiPointsCollection(iMpnt).bounds.maxy, Double), buff, 28, False)
          buff = PutInteger(newVect.themeCollection(indTheme).multiPointsCollection(iMpnt).pointsCollection.Count, buff, 36, False)
          For indPnt = 0 To newVect.themeCollection(indTheme).multiPointsCollection(iMpnt).pointsCollection.Count - 1
            ' Point i's X goes at 40 + 16 * i and its Y 8 bytes later. Example: with 3 points, the
            ' last Y ends at byte 88, the end of the buffer.
            buff = PutDouble(CType(newVect.themeCollection(indTheme).multiPointsCollection(iMpnt).pointsCollection(indPnt).x, Double), buff, indPnt * 16 + 40, False)
            buff = PutDouble(CType(newVect.themeCollection(indTheme).multiPointsCollection(iMpnt).pointsCollection(indPnt).y, Double), buff, indPnt * 16 + 48, False)
          Next
          streamOutpShp.Write(buff)
        Next
        'Chiude gli stream in scrittura su file
        streamOutpShp.Close()
        streamOutpShx.Close()
        fileOutpShpStr.Close()
        fileOutpShxStr.Close()
      End If
      'Scrive eventuali linee
      If newVect.themeCollection(indTheme).polyLinesCollection.Count > 0 Then
        ' Polylines use the suffix _polyline only when the theme holds another kind too.
        themeFile = GetThemeFilename(newVect.themeCollection(indTheme).desc, indTheme) & If(kindsTheme > 1, "_polyline", "")
        'Apre lo stream in scrittura su file
        fileOutpShpStr = New FileStream(dirShp + "\" + themeFile + cExtShp, FileMode.Create, FileAccess.Write)
        fileOutpShxStr = New FileStream(dirShp + "\" + themeFile + cExtShx, FileMode.Create, FileAccess.Write)
        streamOutpShp = New StreamWriter(New StreamWriter(fileOutpShpStr).BaseStream, System.Text.Encoding.GetEncoding(28591))
        streamOutpShx = New StreamWriter(New StreamWriter(fileOutpShxStr).BaseStream, System.Text.Encoding.GetEncoding(28591))
        'Crea la tabella dBase
        newCreateTableDbf = cCreateTableDbf.Replace("<table>", themeFile)
        comm = New Odbc.OdbcCommand(newCreateTableDbf, conn)
        comm.ExecuteNonQuery()
        comm.Dispose()
        'Scrive l'header
        nPrtTot = 0
        nPntTot = 0
        ' Total parts and points over all polylines of the theme give the file length for the
        ' header.
        For iPol = 0 To newVect.themeCollection(indTheme).polyLinesCollection.Count - 1
          'Serve per scrivere l'header ed i Records
          nPrtTot = nPrtTot + newVect.themeCollection(indTheme).polyLinesCollection(iPol).partsCollection.Count
          For indPrt = 0 To newVect.themeCollection(indTheme).polyLinesCollection(iPol).partsCollection.Count - 1
            nPntTot = nPntTot + newVect.themeCollection(indTheme).polyLinesCollection(iPol).partsCollection(indPrt).pointsCollection.Count
          Next
        Next
        ' Each polyline costs 4 words of header and 22 of fixed content, then 2 words per part and
        ' 8 per point. Example: one polyline with parts of 3 and 2 points gives 50 + 4 + 22 + 4 +
        ' 40 = 120 words, that is 240 bytes.
        recLen5 = 50
        recLen5 = recLen5 + (2 * 2) * newVect.themeCollection(indTheme).polyLinesCollection.Count
        recLen5 = recLen5 + (2 * 11) * newVect.themeCollection(indTheme).polyLinesCollection.Count
        recLen5 = recLen5 + 2 * nPrtTot
        recLen5 = recLen5 + (2 * 4) * nPntTot
        ReDim buff(99)
        buff = PutInteger(9994, buff, 0, True)
        buff = PutInteger(0, buff, 4, True)
        buff = PutInteger(0, buff, 8, True)
        buff = PutInteger(0, buff, 12, True)
        buff = PutInteger(0, buff, 16, True)
        buff = PutInteger(0, buff, 20, True)
        buff = PutInteger(recLen5, buff, 24, True)
        buff = PutInteger(1000, buff, 28, False)
        buff = PutInteger(ShapeTypes.PolyLine, buff, 32, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.minx, buff, 36, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.miny, buff, 44, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.maxx, buff, 52, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.maxy, buff, 60, False)
        buff = PutDouble(0, buff, 68, False)
        buff = PutDouble(0, buff, 76, False)
        buff = PutDouble(0, buff, 84, False)
        buff = PutDouble(0, buff, 92, False)
        streamOutpShp.Write(buff)
        ' The index length needs only the number of polylines: 50 words plus 4 for each.
        recLen9 = 50
        recLen9 = recLen9 + (2 * 2) * newVect.themeCollection(indTheme).polyLinesCollection.Count
        ReDim buff(99)
        buff = PutInteger(9994, buff, 0, True)
        buff = PutInteger(0, buff, 4, True)
        buff = PutInteger(0, buff, 8, True)
        buff = PutInteger(0, buff, 12, True)
        buff = PutInteger(0, buff, 16, True)
        buff = PutInteger(0, buff, 20, True)
        buff = PutInteger(recLen9, buff, 24, True)
        buff = PutInteger(1000, buff, 28, False)
        buff = PutInteger(ShapeTypes.PolyLine, buff, 32, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.minx, buff, 36, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.miny, buff, 44, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.maxx, buff, 52, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.maxy, buff, 60, False)
        buff = PutDouble(0, buff, 68, False)
        buff = PutDouble(0, buff, 76, False)
        buff = PutDouble(0, buff, 84, False)
        buff = PutDouble(0, buff, 92, False)
        streamOutpShx.Write(buff)
        'Scrive i record del file shp e shx
        curPos = 50
        ' For each polyline the table row, the index entry and the shape record are written in
        ' turn.
        For iPol = 0 To newVect.themeCollection(indTheme).polyLinesCollection.Count - 1
          'Scrive l'i-esimo record nella tabella dbf
          newInsertTableDbf = cInsertTableDbf
          newInsertTableDbf = newInsertTableDbf.Replace("<table>", themeFile)
          newInsertTableDbf = newInsertTableDbf.Replace("<id>", CType(iPol + 1, String).Trim)
          If Not IsNothing(newVect.themeCollection(indTheme).polyLinesCollection(iPol).label) AndAlso newVect.themeCollection(indTheme).polyLinesCollection(iPol).label <> "" Then
            newInsertTableDbf = newInsertTableDbf.Replace("<name>", CType(IIf(newVect.themeCollection(indTheme).polyLinesCollection(iPol).label <> "", newVect.themeCollection(indTheme).polyLinesCollection(iPol).label.Replace("'", "''"), "null"), String))
          Else
            newInsertTableDbf = newInsertTableDbf.Replace("'<name>'", "null")
          End If
          comm = New Odbc.OdbcCommand(newInsertTableDbf, conn)
          comm.ExecuteNonQuery()
          comm.Dispose()
          'Scrive il record nel file shx
          nPntCnt = 0
          ' The polyline's point count over all its parts sets both the record length and the
          ' count field written into it.
          For indPrt = 0 To newVect.themeCollection(indTheme).polyLinesCollection(iPol).partsCollection.Count - 1
            nPntCnt = nPntCnt + newVect.themeCollection(indTheme).polyLinesCollection(iPol).partsCollection(indPrt).pointsCollection.Count
          Next
          ' The record's content length reuses recLen5: 22 fixed words, 2 per part and 8 per
          ' point. Example: parts of 3 and 2 points give 22 + 4 + 40 = 66 words, 132 bytes.
          recLen5 = 2 * 11
          recLen5 = recLen5 + 2 * newVect.themeCollection(indTheme).polyLinesCollection(iPol).partsCollection.Count
          recLen5 = recLen5 + (2 * 4) * nPntCnt
          ReDim buff(7)
          buff = PutInteger(curPos, buff, 0, True)
          buff = PutInteger(recLen5, buff, 4, True)
          streamOutpShx.Write(buff)
          ' The next record's offset moves past this content and its 4-word header.
          curPos = curPos + recLen5 + 4
          'Scrive il record nel file shp
          ReDim buff(7)
          buff = PutInteger(iPol + 1, buff, 0, True)
          buff = PutInteger(recLen5, buff, 4, True)
          streamOutpShp.Write(buff)
          ' The buffer is sized from the content length, and every field below is placed by byte
          ' offset inside it.
          ReDim buff(recLen5 * 2 - 1)
          buff = PutInteger(ShapeTypes.PolyLine, buff, 0, False)
          buff = PutDouble(CType(newVect.themeCollection(indTheme).polyLinesCollection(iPol).bounds.minx, Double), buff, 4, False)
          buff = PutDouble(CType(newVect.themeCollection(indTheme).polyLinesCollection(iPol).bounds.miny, Double), buff, 12, False)
          buff = PutDouble(CType(newVect.themeCollection(indTheme).polyLinesCollection(iPol).bounds.maxx, Double), buff, 20, False)
          buff = PutDouble(CType(newVect.themeCollection(indTheme).polyLinesCollection(iPol).bounds.maxy, Double), buff, 28, False)
          ' The part count goes at byte 36 and the point count at byte 40, after the type and the
          ' box.
          buff = PutInteger(newVect.themeCollection(indTheme).polyLinesCollection(iPol).partsCollection.Count, buff, 36, False)
          buff = PutInteger(nPntCnt, buff, 40, False)
          'Scrive il valore di offset
          idPntCnt = 0
          ' The part starts are running point totals. Example: parts of 3 and 2 points write 0 at
          ' byte 44 and 3 at byte 48.
          For indPrt = 0 To newVect.themeCollection(indTheme).polyLinesCollection(iPol).partsCollection.Count - 1
            buff = PutInteger(idPntCnt, buff, 44 + 2 * 2 * indPrt, False)
            idPntCnt = idPntCnt + newVect.themeCollection(indTheme).polyLinesCollection(iPol).partsCollection(indPrt).pointsCollection.Count
          Next
          'Scrive i valori di x e y
          curPosBuff = 44 + 2 * 2 * newVect.themeCollection(indTheme).polyLinesCollection(iPol).partsCollection.Count
          ' Points start right after the part table, at byte 52 in the two-part example, and the
          ' parts are written one after another in order.
          For indPrt = 0 To newVect.themeCollection(indTheme).polyLinesCollection(iPol).partsCollection.Count - 1
            For indPnt = 0 To newVect.themeCollection(indTheme).polyLinesCollection(iPol).partsCollection(indPrt).pointsCollection.Count - 1
              buff = PutDouble(CType(newVect.themeCollection(indTheme).polyLinesCollection(iPol).partsCollection(indPrt).pointsCollection(indPnt).x, Double), buff, curPosBuff, False)
              buff = PutDouble(CType(newVect.themeCollection(indTheme).polyLinesCollection(iPol).partsCollection(indPrt).pointsCollection(indPnt).y, Double), buff, curPosBuff + 2 * 4, False)
              ' Each point takes 16 bytes; in the example the fifth point ends at byte 132, the
              ' end of the buffer.
              curPosBuff = curPosBuff + 4 * 4
            Next
          Next
          streamOutpShp.Write(buff)
        Next
        'Chiude gli stream in scrittura su file
        streamOutpShp.Close()
        streamOutpShx.Close()
        fileOutpShpStr.Close()
        fileOutpShxStr.Close()
      End If
      'Scrive eventuali poligoni
      If newVect.themeCollection(indTheme).polygonsCollection.Count > 0 Then
        ' Polygons use the suffix _polygon only when the theme holds another kind too.
        themeFile = GetThemeFilename(newVect.themeCollection(indTheme).desc, indTheme) & If(kindsTheme > 1, "_polygon", "")
        'Apre lo stream in scrittura su file
        fileOutpShpStr = New FileStream(dirShp + "\" + themeFile + cExtShp, FileMode.Create, FileAccess.Write)
        fileOutpShxStr = New FileStream(dirShp + "\" + themeFile + cExtShx, FileMode.Create, FileAccess.Write)
        streamOutpShp = New StreamWriter(New StreamWriter(fileOutpShpStr).BaseStream, System.Text.Encoding.GetEncoding(28591))
        streamOutpShx = New StreamWriter(New StreamWriter(fileOutpShxStr).BaseStream, System.Text.Encoding.GetEncoding(28591))
        'Crea la tabella dBase
        newCreateTableDbf = cCreateTableDbf.Replace("<table>", themeFile)
        comm = New Odbc.OdbcCommand(newCreateTableDbf, conn)
        comm.ExecuteNonQuery()
        comm.Dispose()
        'Scrive l'header
        nPrtTot = 0
        nPntTot = 0
        For iPolg = 0 To newVect.themeCollection(indTheme).polygonsCollection.Count - 1
          'Serve per scrivere l'header ed i Records
          nPrtTot = nPrtTot + newVect.themeCollection(indTheme).polygonsCollection(iPolg).partsCollection.Count
          For indPrt = 0 To newVect.themeCollection(indTheme).polygonsCollection(iPolg).partsCollection.Count - 1
            nPntTot = nPntTot + newVect.themeCollection(indTheme).polygonsCollection(iPolg).partsCollection(indPrt).pointsCollection.Count
          Next
        Next
        ' The polygon file length is computed like the polyline one: 50 header words, 26 words per
        ' polygon, plus 2 per part and 8 per point.
        recLen5 = 50
        recLen5 = recLen5 + (2 * 2) * newVect.themeCollection(indTheme).polygonsCollection.Count
        recLen5 = recLen5 + (2 * 11) * newVect.themeCollection(indTheme).polygonsCollection.Count
        recLen5 = recLen5 + 2 * nPrtTot
        recLen5 = recLen5 + (2 * 4) * nPntTot
        ReDim buff(99)
        buff = PutInteger(9994, buff, 0, True)
        buff = PutInteger(0, buff, 4, True)
        buff = PutInteger(0, buff, 8, True)
        buff = PutInteger(0, buff, 12, True)
        buff = PutInteger(0, buff, 16, True)
        buff = PutInteger(0, buff, 20, True)
        buff = PutInteger(recLen5, buff, 24, True)
        buff = PutInteger(1000, buff, 28, False)
        buff = PutInteger(ShapeTypes.Polygon, buff, 32, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.minx, buff, 36, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.miny, buff, 44, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.maxx, buff, 52, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.maxy, buff, 60, False)
        buff = PutDouble(0, buff, 68, False)
        buff = PutDouble(0, buff, 76, False)
        buff = PutDouble(0, buff, 84, False)
        buff = PutDouble(0, buff, 92, False)
        streamOutpShp.Write(buff)
        recLen9 = 50
        recLen9 = recLen9 + (2 * 2) * newVect.themeCollection(indTheme).polygonsCollection.Count
        ReDim buff(99)
        buff = PutInteger(9994, buff, 0, True)
        buff = PutInteger(0, buff, 4, True)
        buff = PutInteger(0, buff, 8, True)
        buff = PutInteger(0, buff, 12, True)
        buff = PutInteger(0, buff, 16, True)
        buff = PutInteger(0, buff, 20, True)
        buff = PutInteger(recLen9, buff, 24, True)
        buff = PutInteger(1000, buff, 28, False)
        buff = PutInteger(ShapeTypes.Polygon, buff, 32, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.minx, buff, 36, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.miny, buff, 44, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.maxx, buff, 52, False)
        buff = PutDouble(newVect.themeCollection(indTheme).bounds.maxy, buff, 60, False)
        buff = PutDouble(0, buff, 68, False)
        buff = PutDouble(0, buff, 76, False)
        buff = PutDouble(0, buff, 84, False)
        buff = PutDouble(0, buff, 92, False)
        streamOutpShx.Write(buff)
        'Scrive i record del file shp e shx
        curPos = 50
        ' Rings are written exactly as stored in each part; nothing here closes or reorients them.
        For iPolg = 0 To newVect.themeCollection(indTheme).polygonsCollection.Count - 1
          'Scrive l'i-esimo record nella tabella dbf
          newInsertTableDbf = cInsertTableDbf
          newInsertTableDbf = newInsertTableDbf.Replace("<table>", themeFile)
          newInsertTableDbf = newInsertTableDbf.Replace("<id>", CType(iPolg + 1, String).Trim)
          If Not IsNothing(newVect.themeCollection(indTheme).polygonsCollection(iPolg).label) AndAlso newVect.themeCollection(indTheme).polygonsCollection(iPolg).label <> "" Then
            newInsertTableDbf = newInsertTableDbf.Replace("<name>", CType(IIf(newVect.themeCollection(indTheme).polygonsCollection(iPolg).label <> "", newVect.themeCollection(indTheme).polygonsCollection(iPolg).label.Replace("'", "''"), "null"), String))
          Else
            newInsertTableDbf = newInsertTableDbf.Replace("'<name>'", "null")
          End If
          comm = New Odbc.OdbcCommand(newInsertTableDbf, conn)
          comm.ExecuteNonQuery()
          comm.Dispose()
          'Scrive il record nel file shx
          nPntCnt = 0
          For indPrt = 0 To newVect.themeCollection(indTheme).polygonsCollection(iPolg).partsCollection.Count - 1
            nPntCnt = nPntCnt + newVect.themeCollection(indTheme).polygonsCollection(iPolg).partsCollection(indPrt).pointsCollection.Count
          Next
          ' Polygon content has the same layout and size as a polyline: 22 fixed words, 2 per ring
          ' and 8 per point.
          recLen5 = 2 * 11
          recLen5 = recLen5 + 2 * newVect.themeCollection(indTheme).polygonsCollection(iPolg).partsCollection.Count
          recLen5 = recLen5 + (2 * 4) * nPntCnt
          ReDim buff(7)
          buff = PutInteger(curPos, buff, 0, True)
          buff = PutInteger(recLen5, buff, 4, True)
          streamOutpShx.Write(buff)
          curPos = curPos + recLen5 + 4
          'Scrive il record nel file shp
          ReDim buff(7)
          buff = PutInteger(iPolg + 1, buff, 0, True)
          buff = PutInteger(recLen5, buff, 4, True)
          streamOutpShp.Write(buff)
          ReDim buff(recLen5 * 2 - 1)
          ' Only the shape type differs from the polyline record; box, counts, ring starts and
          ' points take the same offsets.
          buff = PutInteger(ShapeTypes.Polygon, buff, 0, False)
          buff = PutDouble(CType(newVect.themeCollection(indTheme).polygonsCollection(iPolg).bounds.minx, Double), buff, 4, False)
          buff = PutDouble(CType(newVect.themeCollection(indTheme).polygonsCollection(iPolg).bounds.miny, Double), buff, 12, False)
          buff = PutDouble(CType(newVect.themeCollection(indTheme).polygonsCollection(iPolg).bounds.maxx, Double), buff, 20, False)
          buff = PutDouble(CType(newVect.themeCollection(indTheme).polygonsCollection(iPolg).bounds.maxy, Double), buff, 28, False)
          buff = PutInteger(newVect.themeCollection(indTheme).polygonsCollection(iPolg).partsCollection.Count, buff, 36, False)
          buff = PutInteger(nPntCnt, buff, 40, False)
          'Scrive il valore di offset
          idPntCnt = 0
          ' Ring start indexes are running totals of the points in the earlier rings.
          For indPrt = 0 To newVect.themeCollection(indTheme).polygonsCollection(iPolg).partsCollection.Count - 1
            buff = PutInteger(idPntCnt, buff, 44 + 2 * 2 * indPrt, False)
            idPntCnt = idPntCnt + newVect.themeCollection(indTheme).polygonsCollection(iPolg).partsCollection(indPrt).pointsCollection.Count
          Next
          'Scrive i valori di x e y
          curPosBuff = 44 + 2 * 2 * newVect.themeCollection(indTheme).polygonsCollection(iPolg).partsCollection.Count
          ' Ring points follow the ring table, 16 bytes each, ring after ring.
          For indPrt = 0 To newVect.themeCollection(indTheme).polygonsCollection(iPolg).partsCollection.Count - 1
            For indPnt = 0 To newVect.themeCollection(indTheme).polygonsCollection(iPolg).partsCollection(indPrt).pointsCollection.Count - 1
              buff = PutDouble(CType(newVect.themeCollection(indTheme).polygonsCollection(iPolg).partsCollection(indPrt).pointsCollection(indPnt).x, Double), buff, curPosBuff, False)
              buff = PutDouble(CType(newVect.themeCollection(indTheme).polygonsCollection(iPolg).partsCollection(indPrt).pointsCollection(indPnt).y, Double), buff, curPosBuff + 2 * 4, False)
              curPosBuff = curPosBuff + 4 * 4
            Next
          Next
          streamOutpShp.Write(buff)
        Next
        'Chiude gli stream in scrittura su file
        streamOutpShp.Close()
        streamOutpShx.Close()
        fileOutpShpStr.Close()
        fileOutpShxStr.Close()
      End If
    Next
    Finally
      ' The stream variables still hold the last files opened, so only those are closed here.
      ' Errors while closing are swallowed so that the first exception still reaches the caller.
      Try
        If Not IsNothing(streamOutpShp) Then streamOutpShp.Close()
        If Not IsNothing(fileOutpShpStr) Then fileOutpShpStr.Close()
      Catch ex As Exception
      End Try
      Try
        If Not IsNothing(streamOutpShx) Then streamOutpShx.Close()
        If Not IsNothing(fileOutpShxStr) Then fileOutpShxStr.Close()
      Catch ex As Exception
      End Try
      'Chiude la connessione al file dbf
      conn.Close()
    End Try
  End Sub

  ''' <summary>
  ''' Calcola il bounds del vettore di una mappa
  ''' </summary>
  ''' <param name="map">Mappa</param>
  Public Sub SetVectBounds(ByRef map As XsdMap.map)
    ' Recomputes every bounding box of the vector from scratch: each multipoint, polyline and
    ' polygon, each theme, and the whole vector. Icons and comments count only toward the vector
    ' box. Each box starts from Decimal extremes, so that the first coordinate sets both its
    ' minimum and maximum, and a box that nothing touched is set to Nothing.
    Dim iIco As Integer
    Dim iCom As Integer
    Dim iThm As Integer
    Dim iPnt As Integer
    Dim iMpnt As Integer
    Dim iPol As Integer
    Dim iPrt As Integer
    Dim iPolg As Integer
    Dim indPnt As Integer
    Dim iPrt1 As Integer
    Dim indp1 As Integer
    'Calcola il bounds totale del vettore
    map.vect.bounds.maxx = Decimal.MinValue
    ' Min starts at Decimal.MaxValue and max at Decimal.MinValue, so the first value compared
    ' replaces both.
    map.vect.bounds.minx = Decimal.MaxValue
    map.vect.bounds.maxy = Decimal.MinValue
    map.vect.bounds.miny = Decimal.MaxValue
    ' Icons and comments widen only the vector's box; they belong to no theme.
    For iIco = 0 To map.vect.iconCollection.Count - 1
      If map.vect.iconCollection(iIco).x > map.vect.bounds.maxx Then map.vect.bounds.maxx = map.vect.iconCollection(iIco).x
      If map.vect.iconCollection(iIco).x < map.vect.bounds.minx Then map.vect.bounds.minx = map.vect.iconCollection(iIco).x
      If map.vect.iconCollection(iIco).y > map.vect.bounds.maxy Then map.vect.bounds.maxy = map.vect.iconCollection(iIco).y
      If map.vect.iconCollection(iIco).y < map.vect.bounds.miny Then map.vect.bounds.miny = map.vect.iconCollection(iIco).y
    Next
    For iCom = 0 To map.vect.commentCollection.Count - 1
      If map.vect.commentCollection(iCom).x > map.vect.bounds.maxx Then map.vect.bounds.maxx = map.vect.commentCollection(iCom).x
      If map.vect.commentCollection(iCom).x < map.vect.bounds.minx Then map.vect.bounds.minx = map.vect.commentCollection(iCom).x
      If map.vect.commentCollection(iCom).y > map.vect.bounds.maxy Then map.vect.bounds.maxy = map.vect.commentCollection(iCom).y
      If map.vect.commentCollection(iCom).y < map.vect.bounds.miny Then map.vect.bounds.miny = map.vect.commentCollection(iCom).y
    Next
    ' Each theme's box is rebuilt from all four kinds it holds, and each coordinate also widens
    ' the vector box.
    For iThm = 0 To map.vect.themeCollection.Count - 1
      'Calcola il bounds per ogni punto del vettore
      map.vect.themeCollection(iThm).bounds.maxx = Decimal.MinValue
      ' The theme box starts from the same extremes, so a theme with no geometry keeps them and is
      ' cleared further down.
      map.vect.themeCollection(iThm).bounds.minx = Decimal.MaxValue
      map.vect.themeCollection(iThm).bounds.maxy = Decimal.MinValue
      map.vect.themeCollection(iThm).bounds.miny = Decimal.MaxValue
      ' Single points have no box of their own; they widen only the theme and vector boxes.
      For iPnt = 0 To map.vect.themeCollection(iThm).pointsCollection.Count - 1
        If map.vect.themeCollection(iThm).pointsCollection(iPnt).x > map.vect.themeCollection(iThm).bounds.maxx Then map.vect.themeCollection(iThm).bounds.maxx = map.vect.themeCollection(iThm).pointsCollection(iPnt).x
        If map.vect.themeCollection(iThm).pointsCollection(iPnt).x < map.vect.themeCollection(iThm).bounds.minx Then map.vect.themeCollection(iThm).bounds.minx = map.vect.themeCollection(iThm).pointsCollection(iPnt).x
        If map.vect.themeCollection(iThm).pointsCollection(iPnt).y > map.vect.themeCollection(iThm).bounds.maxy Then map.vect.themeCollection(iThm).bounds.maxy = map.vect.themeCollection(iThm).pointsCollection(iPnt).y
        If map.vect.themeCollection(iThm).pointsCollection(iPnt).y < map.vect.themeCollection(iThm).bounds.miny Then map.vect.themeCollection(iThm).bounds.miny = map.vect.themeCollection(iThm).pointsCollection(iPnt).y
        'Calcola il bounds del vettore
        If map.vect.themeCollection(iThm).pointsCollection(iPnt).x > map.vect.bounds.maxx Then map.vect.bounds.maxx = map.vect.themeCollection(iThm).pointsCollection(iPnt).x
        If map.vect.themeCollection(iThm).pointsCollection(iPnt).x < map.vect.bounds.minx Then map.vect.bounds.minx = map.vect.themeCollection(iThm).pointsCollection(iPnt).x
        If map.vect.themeCollection(iThm).pointsCollection(iPnt).y > map.vect.bounds.maxy Then map.vect.bounds.maxy = map.vect.themeCollection(iThm).pointsCollection(iPnt).y
        If map.vect.themeCollection(iThm).pointsCollection(iPnt).y < map.vect.bounds.miny Then map.vect.bounds.miny = map.vect.themeCollection(iThm).pointsCollection(iPnt).y
      Next
      ' Each multipoint's box is rebuilt from its points, which also widen the theme and vector
      ' boxes.
      For iMpnt = 0 To map.vect.themeCollection(iThm).multiPointsCollection.Count - 1
        'Calcola il bounds per ogni punto del vettore
        map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).bounds.maxx = Decimal.MinValue
        ' The multipoint box starts from the extremes so that its first point sets it.
        map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).bounds.minx = Decimal.MaxValue
        map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).bounds.maxy = Decimal.MinValue
        map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).bounds.miny = Decimal.MaxValue
        For iPnt = 0 To map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).pointsCollection.Count - 1
          If map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).pointsCollection(iPnt).x > map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).bounds.maxx Then map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).bounds.maxx = map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).pointsCollection(iPnt).x
          If map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).pointsCollection(iPnt).x < map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).bounds.minx Then map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).bounds.minx = map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).pointsCollection(iPnt).x
          If map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).pointsCollection(iPnt).y > map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).bounds.maxy Then map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).bounds.maxy = map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).pointsCollection(iPnt).y
          If map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).pointsCollection(iPnt).y < map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).bounds.miny Then map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).bounds.miny = map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).pointsCollection(iPnt).y
          If map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).pointsCollection(iPnt).x > map.vect.themeCollection(iThm).bounds.maxx Then map.vect.themeCollection(iThm).bounds.maxx = map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).pointsCollection(iPnt).x
          If map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).pointsCollection(iPnt).x < map.vect.themeCollection(iThm).bounds.minx Then map.vect.themeCollection(iThm).bounds.minx = map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).pointsCollection(iPnt).x
          If map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).pointsCollection(iPnt).y > map.vect.themeCollection(iThm).bounds.maxy Then map.vect.themeCollection(iThm).bounds.maxy = map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).pointsCollection(iPnt).y
          If map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).pointsCollection(iPnt).y < map.vect.themeCollection(iThm).bounds.miny Then map.vect.themeCollection(iThm).bounds.miny = map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).pointsCollection(iPnt).y
          'Calcola il bounds del vettore
          If map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).pointsCollection(iPnt).x > map.vect.bounds.maxx Then map.vect.bounds.maxx = map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).pointsCollection(iPnt).x
          If map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).pointsCollection(iPnt).x < map.vect.bounds.minx Then map.vect.bounds.minx = map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).pointsCollection(iPnt).x
          If map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).pointsCollection(iPnt).y > map.vect.bounds.maxy Then map.vect.bounds.maxy = map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).pointsCollection(iPnt).y
          If map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).pointsCollection(iPnt).y < map.vect.bounds.miny Then map.vect.bounds.miny = map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).pointsCollection(iPnt).y
        Next
        ' A multipoint with no points leaves its box at the extremes, and the box is then set to
        ' Nothing instead of an inverted range.
        If map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).bounds.maxx = Decimal.MinValue Or map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).bounds.minx = Decimal.MaxValue Or map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).bounds.maxy = Decimal.MinValue Or map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).bounds.miny = Decimal.MaxValue Then map.vect.themeCollection(iThm).multiPointsCollection(iMpnt).bounds = Nothing
      Next
      ' Polylines are scanned over every point of every part, widening the line, theme and vector
      ' boxes together.
      For iPol = 0 To map.vect.themeCollection(iThm).polyLinesCollection.Count - 1
        'Calcola il bounds per ogni linea del vettore
        map.vect.themeCollection(iThm).polyLinesCollection(iPol).bounds.maxx = Decimal.MinValue
        map.vect.themeCollection(iThm).polyLinesCollection(iPol).bounds.minx = Decimal.MaxValue
        map.vect.themeCollection(iThm).polyLinesCollection(iPol).bounds.maxy = Decimal.MinValue
        map.vect.themeCollection(iThm).polyLinesCollection(iPol).bounds.miny = Decimal.MaxValue
        For iPrt = 0 To map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection.Count - 1
          For iPnt = 0 To map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection(iPrt).pointsCollection.Count - 1
            If map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection(iPrt).pointsCollection(iPnt).x > map.vect.themeCollection(iThm).polyLinesCollection(iPol).bounds.maxx Then map.vect.themeCollection(iThm).polyLinesCollection(iPol).bounds.maxx = map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection(iPrt).pointsCollection(iPnt).x
            If map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection(iPrt).pointsCollection(iPnt).x < map.vect.themeCollection(iThm).polyLinesCollection(iPol).bounds.minx Then map.vect.themeCollection(iThm).polyLinesCollection(iPol).bounds.minx = map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection(iPrt).pointsCollection(iPnt).x
            If map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection(iPrt).pointsCollection(iPnt).y > map.vect.themeCollection(iThm).polyLinesCollection(iPol).bounds.maxy Then map.vect.themeCollection(iThm).polyLinesCollection(iPol).bounds.maxy = map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection(iPrt).pointsCollection(iPnt).y
            If map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection(iPrt).pointsCollection(iPnt).y < map.vect.themeCollection(iThm).polyLinesCollection(iPol).bounds.miny Then map.vect.themeCollection(iThm).polyLinesCollection(iPol).bounds.miny = map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection(iPrt).pointsCollection(iPnt).y
            'Calcola il bounds per ogni punto del vettore
            If map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection(iPrt).pointsCollection(iPnt).x > map.vect.themeCollection(iThm).bounds.maxx Then map.vect.themeCollection(iThm).bounds.maxx = map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection(iPrt).pointsCollection(iPnt).x
            If map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection(iPrt).pointsCollection(iPnt).x < map.vect.themeCollection(iThm).bounds.minx Then map.vect.themeCollection(iThm).bounds.minx = map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection(iPrt).pointsCollection(iPnt).x
            If map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection(iPrt).pointsCollection(iPnt).y > map.vect.themeCollection(iThm).bounds.maxy Then map.vect.themeCollection(iThm).bounds.maxy = map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection(iPrt).pointsCollection(iPnt).y
            If map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection(iPrt).pointsCollection(iPnt).y < map.vect.themeCollection(iThm).bounds.miny Then map.vect.themeCollection(iThm).bounds.miny = map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection(iPrt).pointsCollection(iPnt).y
            'Calcola il bounds del vettore
            If map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection(iPrt).pointsCollection(iPnt).x > map.vect.bounds.maxx Then map.vect.bounds.maxx = map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection(iPrt).pointsCollection(iPnt).x
            If map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection(iPrt).pointsCollection(iPnt).x < map.vect.bounds.minx Then map.vect.bounds.minx = map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection(iPrt).pointsCollection(iPnt).x
            If map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection(iPrt).pointsCollection(iPnt).y > map.vect.bounds.maxy Then map.vect.bounds.maxy = map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection(iPrt).pointsCollection(iPnt).y
            If map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection(iPrt).pointsCollection(iPnt).y < map.vect.bounds.miny Then map.vect.bounds.miny = map.vect.themeCollection(iThm).polyLinesCollection(iPol).partsCollection(iPrt).pointsCollection(iPnt).y
          Next
        Next
        ' A polyline without points gets a Nothing box rather than the extreme values.
        If map.vect.themeCollection(iThm).polyLinesCollection(iPol).bounds.maxx = Decimal.MinValue Or map.vect.themeCollection(iThm).polyLinesCollection(iPol).bounds.minx = Decimal.MaxValue Or map.vect.themeCollection(iThm).polyLinesCollection(iPol).bounds.maxy = Decimal.MinValue Or map.vect.themeCollection(iThm).polyLinesCollection(iPol).bounds.miny = Decimal.MaxValue Then map.vect.themeCollection(iThm).polyLinesCollection(iPol).bounds = Nothing
      Next
      ' Polygons are handled the same way, over every point of every ring.
      For iPolg = 0 To map.vect.themeCollection(iThm).polygonsCollection.Count - 1
        'Calcola il bounds per ogni poligono del vettore
        map.vect.themeCollection(iThm).polygonsCollection(iPolg).bounds.maxx = Decimal.MinValue
        map.vect.themeCollection(iThm).polygonsCollection(iPolg).bounds.minx = Decimal.MaxValue
        map.vect.themeCollection(iThm).polygonsCollection(iPolg).bounds.maxy = Decimal.MinValue
        map.vect.themeCollection(iThm).polygonsCollection(iPolg).bounds.miny = Decimal.MaxValue
        For indp1 = 0 To map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection.Count - 1
          For indPnt = 0 To map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection(indp1).pointsCollection.Count - 1
            If map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection(indp1).pointsCollection(indPnt).x > map.vect.themeCollection(iThm).polygonsCollection(iPolg).bounds.maxx Then map.vect.themeCollection(iThm).polygonsCollection(iPolg).bounds.maxx = map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection(indp1).pointsCollection(indPnt).x
            If map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection(indp1).pointsCollection(indPnt).x < map.vect.themeCollection(iThm).polygonsCollection(iPolg).bounds.minx Then map.vect.themeCollection(iThm).polygonsCollection(iPolg).bounds.minx = map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection(indp1).pointsCollection(indPnt).x
            If map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection(indp1).pointsCollection(indPnt).y > map.vect.themeCollection(iThm).polygonsCollection(iPolg).bounds.maxy Then map.vect.themeCollection(iThm).polygonsCollection(iPolg).bounds.maxy = map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection(indp1).pointsCollection(indPnt).y
            If map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection(indp1).pointsCollection(indPnt).y < map.vect.themeCollection(iThm).polygonsCollection(iPolg).bounds.miny Then map.vect.themeCollection(iThm).polygonsCollection(iPolg).bounds.miny = map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection(indp1).pointsCollection(indPnt).y
            'Calcola il bounds per ogni punto del vettore
            If map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection(indp1).pointsCollection(indPnt).x > map.vect.themeCollection(iThm).bounds.maxx Then map.vect.themeCollection(iThm).bounds.maxx = map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection(indp1).pointsCollection(indPnt).x
            If map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection(indp1).pointsCollection(indPnt).x < map.vect.themeCollection(iThm).bounds.minx Then map.vect.themeCollection(iThm).bounds.minx = map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection(indp1).pointsCollection(indPnt).x
            If map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection(indp1).pointsCollection(indPnt).y > map.vect.themeCollection(iThm).bounds.maxy Then map.vect.themeCollection(iThm).bounds.maxy = map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection(indp1).pointsCollection(indPnt).y
            If map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection(indp1).pointsCollection(indPnt).y < map.vect.themeCollection(iThm).bounds.miny Then map.vect.themeCollection(iThm).bounds.miny = map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection(indp1).pointsCollection(indPnt).y
            'Calcola il bounds del vettore
            If map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection(indp1).pointsCollection(indPnt).x > map.vect.bounds.maxx Then map.vect.bounds.maxx = map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection(indp1).pointsCollection(indPnt).x
            If map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection(indp1).pointsCollection(indPnt).x < map.vect.bounds.minx Then map.vect.bounds.minx = map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection(indp1).pointsCollection(indPnt).x
            If map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection(indp1).pointsCollection(indPnt).y > map.vect.bounds.maxy Then map.vect.bounds.maxy = map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection(indp1).pointsCollection(indPnt).y
            If map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection(indp1).pointsCollection(indPnt).y < map.vect.bounds.miny Then map.vect.bounds.miny = map.vect.themeCollection(iThm).polygonsCollection(iPolg).partsCollection(indp1).pointsCollection(indPnt).y
          Next
        Next
        ' A polygon without points gets a Nothing box.
        If map.vect.themeCollection(iThm).polygonsCollection(iPolg).bounds.maxx = Decimal.MinValue Or map.vect.themeCollection(iThm).polygonsCollection(iPolg).bounds.minx = Decimal.MaxValue Or map.vect.themeCollection(iThm).polygonsCollection(iPolg).bounds.maxy = Decimal.MinValue Or map.vect.themeCollection(iThm).polygonsCollection(iPolg).bounds.miny = Decimal.MaxValue Then map.vect.themeCollection(iThm).polygonsCollection(iPolg).bounds = Nothing
      Next
      ' A theme that holds no coordinates at all gets a Nothing box.
      If map.vect.themeCollection(iThm).bounds.maxx = Decimal.MinValue Or map.vect.themeCollection(iThm).bounds.minx = Decimal.MaxValue Or map.vect.themeCollection(iThm).bounds.maxy = Decimal.MinValue Or map.vect.themeCollection(iThm).bounds.miny = Decimal.MaxValue Then map.vect.themeCollection(iThm).bounds = Nothing
    Next
    ' The vector box is cleared when nothing in the map had coordinates. Example: a map with only
    ' empty themes and no icons ends with a Nothing box.
    If map.vect.bounds.maxx = Decimal.MinValue Or map.vect.bounds.minx = Decimal.MaxValue Or map.vect.bounds.maxy = Decimal.MinValue Or map.vect.bounds.miny = Decimal.MaxValue Then map.vect.bounds = Nothing
  End Sub

  ''' <summary>
  ''' Moves every coordinate of the vector from the old datum and projection to the new ones, in
  ''' place, then recomputes all boxes with SetVectBounds. Each coordinate is inverse-projected with
  ''' the old pair into geographic coordinates, then forward-projected with the new pair. A
  ''' coordinate that fails either step keeps its old value, so the vector may then mix both
  ''' systems.
  ''' </summary>
  Public Sub VectConvertDatumProj(ByRef map As XsdMap.map, ByVal datumOld As XsdDatums.datumType, ByVal projectionOld As XsdMap.projType, ByVal datumNew As XsdDatums.datumType, ByVal projectionNew As XsdMap.projType)
    Dim indItem As Integer
    Dim indPoint As Integer
    Dim geoCoord As Coordinates.GeoCoordRad
    Dim cartMeters As Coordinates.CartMeters
    Dim cartOut As Coordinates.CartMeters
    Dim indTheme As Integer
    Dim indMpnt As Integer
    Dim indPunt As Integer
    Dim indPoly As Integer
    Dim indPpol As Integer
    Dim indPrt1 As Integer
    Dim indp1 As Integer
    Dim iniPar As Integer
    Dim indPpnt As Integer
    Dim rIndMpnt As Integer
    ' A map without a vector has nothing to convert, and its bounds are not recomputed.
    If IsNothing(map.vect) Then Exit Sub
    ' The datums are compared by name and the projections by name and every parameter; when all
    ' match, the coordinates and bounds are left as they are.
    If datumOld.name = datumNew.name And projectionOld.name = projectionNew.name And projectionOld.falseEasting = projectionNew.falseEasting And projectionOld.falseNorthing = projectionNew.falseNorthing And projectionOld.centerLon = projectionNew.centerLon And projectionOld.centerLat = projectionNew.centerLat And projectionOld.scaleX = projectionNew.scaleX And projectionOld.scaleY = projectionNew.scaleY And projectionOld.centerLineAzimuth = projectionNew.centerLineAzimuth And projectionOld.centerLineBearing = projectionNew.centerLineBearing And projectionOld.firstStdLat = projectionNew.firstStdLat And projectionOld.secondStdLat = projectionNew.secondStdLat Then Exit Sub
    ' Icons are converted one by one, with height 0.
    For indItem = 0 To map.vect.iconCollection.Count - 1
      cartMeters = New Coordinates.CartMeters(map.vect.iconCollection(indItem).x, map.vect.iconCollection(indItem).y, 0.0)
      geoCoord = cartMeters.ProjectionInverse(datumOld, projectionOld)
      ' A failed inverse projection leaves this icon unchanged.
      If Not IsNothing(geoCoord) Then
        cartOut = geoCoord.ProjectionForward(datumNew, projectionNew)
        If Not IsNothing(cartOut) Then
          map.vect.iconCollection(indItem).x = cartOut.X
          map.vect.iconCollection(indItem).y = cartOut.Y
        End If
      End If
    Next
    ' Comments are converted the same way as icons.
    For indItem = 0 To map.vect.commentCollection.Count - 1
      cartMeters = New Coordinates.CartMeters(map.vect.commentCollection(indItem).x, map.vect.commentCollection(indItem).y, 0.0)
      geoCoord = cartMeters.ProjectionInverse(datumOld, projectionOld)
      If Not IsNothing(geoCoord) Then
        cartOut = geoCoord.ProjectionForward(datumNew, projectionNew)
        If Not IsNothing(cartOut) Then
          map.vect.commentCollection(indItem).x = cartOut.X
          map.vect.commentCollection(indItem).y = cartOut.Y
        End If
      End If
    Next
    ' Each theme's points, multipoints, polylines and polygons are converted in turn; their boxes
    ' are rebuilt afterwards, not here.
    For indTheme = 0 To map.vect.themeCollection.Count - 1
      'Riproietta i punti
      For indPoint = 0 To map.vect.themeCollection(indTheme).pointsCollection.Count - 1
        cartMeters = New Coordinates.CartMeters(map.vect.themeCollection(indTheme).pointsCollection(indPoint).x, map.vect.themeCollection(indTheme).pointsCollection(indPoint).y, 0.0)
        geoCoord = cartMeters.ProjectionInverse(datumOld, projectionOld)
        If Not IsNothing(geoCoord) Then
          cartOut = geoCoord.ProjectionForward(datumNew, projectionNew)
          If Not IsNothing(cartOut) Then
            map.vect.themeCollection(indTheme).pointsCollection(indPoint).x = cartOut.X
            map.vect.themeCollection(indTheme).pointsCollection(indPoint).y = cartOut.Y
          End If
        End If
      Next
      'Riproietta i multipunti
      For indMpnt = 0 To map.vect.themeCollection(indTheme).multiPointsCollection.Count - 1
        ' Every point of every multipoint is converted on its own.
        For indPpnt = 0 To map.vect.themeCollection(indTheme).multiPointsCollection(indMpnt).pointsCollection.Count - 1
          cartMeters = New Coordinates.CartMeters(map.vect.themeCollection(indTheme).multiPointsCollection(indMpnt).pointsCollection(indPpnt).x, map.vect.themeCollection(indTheme).multiPointsCollection(indMpnt).pointsCollection(indPpnt).y, 0.0)
          geoCoord = cartMeters.ProjectionInverse(datumOld, projectionOld)
          If Not IsNothing(geoCoord) Then
            cartOut = geoCoord.ProjectionForward(datumNew, projectionNew)
            If Not IsNothing(cartOut) Then
              map.vect.themeCollection(indTheme).multiPointsCollection(indMpnt).pointsCollection(indPpnt).x = cartOut.X
              map.vect.themeCollection(indTheme).multiPointsCollection(indMpnt).pointsCollection(indPpnt).y = cartOut.Y
            End If
          End If
        Next
      Next
      'Riproietta le linee
      For indPoly = 0 To map.vect.themeCollection(indTheme).polyLinesCollection.Count - 1
        ' Polyline points are converted part by part, keeping their order.
        For indPrt1 = 0 To map.vect.themeCollection(indTheme).polyLinesCollection(indPoly).partsCollection.Count - 1
          For indp1 = 0 To map.vect.themeCollection(indTheme).polyLinesCollection(indPoly).partsCollection(indPrt1).pointsCollection.Count - 1
            cartMeters = New Coordinates.CartMeters(map.vect.themeCollection(indTheme).polyLinesCollection(indPoly).partsCollection(indPrt1).pointsCollection(indp1).x, map.vect.themeCollection(indTheme).polyLinesCollection(indPoly).partsCollection(indPrt1).pointsCollection(indp1).y, 0.0)
            geoCoord = cartMeters.ProjectionInverse(datumOld, projectionOld)
            If Not IsNothing(geoCoord) Then
              cartOut = geoCoord.ProjectionForward(datumNew, projectionNew)
              If Not IsNothing(cartOut) Then
                map.vect.themeCollection(indTheme).polyLinesCollection(indPoly).partsCollection(indPrt1).pointsCollection(indp1).x = cartOut.X
                map.vect.themeCollection(indTheme).polyLinesCollection(indPoly).partsCollection(indPrt1).pointsCollection(indp1).y = cartOut.Y
              End If
            End If
          Next
        Next
      Next
      'Riproietta i poligoni
      For indPpol = 0 To map.vect.themeCollection(indTheme).polygonsCollection.Count - 1
        ' Polygon rings are converted point by point, in place.
        For indPrt1 = 0 To map.vect.themeCollection(indTheme).polygonsCollection(indPpol).partsCollection.Count - 1
          For indp1 = 0 To map.vect.themeCollection(indTheme).polygonsCollection(indPpol).partsCollection(indPrt1).pointsCollection.Count - 1
            cartMeters = New Coordinates.CartMeters(map.vect.themeCollection(indTheme).polygonsCollection(indPpol).partsCollection(indPrt1).pointsCollection(indp1).x, map.vect.themeCollection(indTheme).polygonsCollection(indPpol).partsCollection(indPrt1).pointsCollection(indp1).y, 0.0)
            geoCoord = cartMeters.ProjectionInverse(datumOld, projectionOld)
            If Not IsNothing(geoCoord) Then
              cartOut = geoCoord.ProjectionForward(datumNew, projectionNew)
              If Not IsNothing(cartOut) Then
                map.vect.themeCollection(indTheme).polygonsCollection(indPpol).partsCollection(indPrt1).pointsCollection(indp1).x = cartOut.X
                map.vect.themeCollection(indTheme).polygonsCollection(indPpol).partsCollection(indPrt1).pointsCollection(indp1).y = cartOut.Y
              End If
            End If
          Next
        Next
      Next
    Next
    'Calcola il bounds del vettore
    SetVectBounds(map)
  End Sub

  ''' <summary>
  ''' Returns the index of the first theme whose description matches, ignoring case, or -1. The
  ''' searched text is cut to thmDescMaxLen, then uppercased and trimmed; the stored descriptions
  ''' are only uppercased.
  ''' </summary>
  Public Function GetThemeNum(ByVal map As XsdMap.map, ByVal thmDesc As String, ByVal thmDescMaxLen As Integer) As Integer
    Dim curDesc As String
    Dim iThm As Integer
    ' Example: thmDesc Roads with max length 10 becomes ROADS and matches a theme named roads.
    curDesc = thmDesc.Substring(0, Math.Min(thmDesc.Length, thmDescMaxLen)).ToUpper.Trim
    For iThm = 0 To map.vect.themeCollection.Count - 1
      ' A stored description with trailing spaces never equals the trimmed text.
      If map.vect.themeCollection(iThm).desc.ToUpper = curDesc Then
        Return iThm
      End If
    Next
    Return -1
  End Function

  ''' <summary>
  ''' Returns thmDesc when it is not empty and not already used by a theme; otherwise it keeps
  ''' asking GetNewName for a new candidate until one passes that test.
  ''' </summary>
  Public Function GetNewThemeName(ByVal map As XsdMap.map, ByVal thmDesc As String, ByVal thmDescMaxLen As Integer) As String
    Dim curDesc As String
    curDesc = thmDesc
    Do
      ' An empty name is never accepted, so an empty input always goes through GetNewName.
      If curDesc <> "" AndAlso GetThemeNum(map, curDesc, thmDescMaxLen) = -1 Then Exit Do
      curDesc = GetNewName(curDesc, thmDescMaxLen)
    Loop
    Return curDesc
  End Function

  ''' <summary>
  ''' Builds the base file name for a theme. Descriptions of up to 8 characters are used as they
  ''' are; longer ones become their first 4 characters in upper case followed by the 1-based theme
  ''' number in four digits.
  ''' </summary>
  Public Function GetThemeFilename(ByVal themeDesc As String, ByVal indexTheme As Integer) As String
    Dim indexStr As String
    ' Short descriptions keep their original case and spelling.
    If themeDesc.Length <= 8 Then
      Return themeDesc
    Else
      ' Example: Hydrography at index 2 gives HYDR0003; indexes of 9999 and above give five or
      ' more digits.
      indexStr = Format(indexTheme + 1, "0000")
      Return themeDesc.Substring(0, 4).ToUpper & indexStr
    End If
  End Function

  ''' <summary>
  ''' Counts the single points in all themes; multipoints and other shapes are not included.
  ''' </summary>
  Public Function GetPointCount(ByVal map As XsdMap.map) As Integer
    Dim ind As Integer
    Dim cont As Integer
    cont = 0
    For ind = 0 To map.vect.themeCollection.Count - 1
      cont = cont + map.vect.themeCollection(ind).pointsCollection.Count
    Next
    Return cont
  End Function

  ''' <summary>
  ''' Counts the multipoint objects in all themes, not the points inside them.
  ''' </summary>
  Public Function GetMultipointCount(ByVal map As XsdMap.map) As Integer
    Dim ind As Integer
    Dim cont As Integer
    cont = 0
    For ind = 0 To map.vect.themeCollection.Count - 1
      cont = cont + map.vect.themeCollection(ind).multiPointsCollection.Count
    Next
    Return cont
  End Function

  ''' <summary>
  ''' Counts the polylines in all themes, whatever their number of parts.
  ''' </summary>
  Public Function GetPolylineCount(ByVal map As XsdMap.map) As Integer
    Dim ind As Integer
    Dim cont As Integer
    cont = 0
    For ind = 0 To map.vect.themeCollection.Count - 1
      cont = cont + map.vect.themeCollection(ind).polyLinesCollection.Count
    Next
    Return cont
  End Function

  ''' <summary>
  ''' Counts the polygons in all themes, whatever their number of rings.
  ''' </summary>
  Public Function GetPolygonCount(ByVal map As XsdMap.map) As Integer
    Dim ind As Integer
    Dim cont As Integer
    cont = 0
    For ind = 0 To map.vect.themeCollection.Count - 1
      cont = cont + map.vect.themeCollection(ind).polygonsCollection.Count
    Next
    Return cont
  End Function

  ''' <summary>
  ''' Returns the index of the first icon with selected set, or -1 when none is selected.
  ''' </summary>
  Public Function GetSelectedIconNum(ByVal map As XsdMap.map) As SelectedIcon
    Dim newSelectedIcon As New SelectedIcon
    Dim ind As Integer
    For ind = 0 To map.vect.iconCollection.Count - 1
      If map.vect.iconCollection(ind).selected = True Then
        newSelectedIcon.iIco = ind
        Exit For
      End If
    Next
    Return newSelectedIcon
  End Function

  ''' <summary>
  ''' Returns the index of the first comment with selected set, or -1 when none is selected.
  ''' </summary>
  Public Function GetSelectedCommentNum(ByVal map As XsdMap.map) As SelectedComment
    Dim newSelectedComment As New SelectedComment
    Dim ind As Integer
    For ind = 0 To map.vect.commentCollection.Count - 1
      If map.vect.commentCollection(ind).selected = True Then
        newSelectedComment.iCom = ind
        Exit For
      End If
    Next
    Return newSelectedComment
  End Function

  ''' <summary>
  ''' Returns the index of the first theme with selected set, or -1 when none is selected.
  ''' </summary>
  Public Function GetSelectedThemeNum(ByVal map As XsdMap.map) As SelectedTheme
    Dim newSelectedTheme As New SelectedTheme
    Dim ind As Integer
    For ind = 0 To map.vect.themeCollection.Count - 1
      If map.vect.themeCollection(ind).selected = True Then
        newSelectedTheme.iThm = ind
        Exit For
      End If
    Next
    Return newSelectedTheme
  End Function

  ''' <summary>
  ''' Scans the themes in order for a point with selected set and returns its theme and point index,
  ''' or -1 in both when none is found.
  ''' </summary>
  Public Function GetSelectedPointNum(ByVal map As XsdMap.map) As SelectedPoint
    Dim newSelectedPoint As New SelectedPoint
    Dim ind As Integer
    Dim indx As Integer
    For ind = 0 To map.vect.themeCollection.Count - 1
      For indx = 0 To map.vect.themeCollection(ind).pointsCollection.Count - 1
        If map.vect.themeCollection(ind).pointsCollection(indx).selected = True Then
          newSelectedPoint.iThm = ind
          newSelectedPoint.iPnt = indx
          Exit For
        End If
      Next
    Next
    Return newSelectedPoint
  End Function

  ''' <summary>
  ''' Scans every theme's multipoints for a selected one and reports its theme and index, or -1 in
  ''' both.
  ''' </summary>
  Public Function GetSelectedMultipointNum(ByVal map As XsdMap.map) As SelectedMultipoint
    Dim newSelectedMultipoint As New SelectedMultipoint
    Dim ind As Integer
    Dim indx As Integer
    For ind = 0 To map.vect.themeCollection.Count - 1
      For indx = 0 To map.vect.themeCollection(ind).multiPointsCollection.Count - 1
        If map.vect.themeCollection(ind).multiPointsCollection(indx).selected = True Then
          newSelectedMultipoint.iThm = ind
          newSelectedMultipoint.iMpnt = indx
          Exit For
        End If
      Next
    Next
    Return newSelectedMultipoint
  End Function

  ''' <summary>
  ''' Scans every theme's polylines for a selected one and reports its theme and index, or -1 in
  ''' both.
  ''' </summary>
  Public Function GetSelectedPolylineNum(ByVal map As XsdMap.map) As SelectedPolyline
    Dim newSelectedPolyline As New SelectedPolyline
    Dim ind As Integer
    Dim indx As Integer
    For ind = 0 To map.vect.themeCollection.Count - 1
      For indx = 0 To map.vect.themeCollection(ind).polyLinesCollection.Count - 1
        If map.vect.themeCollection(ind).polyLinesCollection(indx).selected = True Then
          newSelectedPolyline.iThm = ind
          newSelectedPolyline.iPol = indx
          Exit For
        End If
      Next
    Next
    Return newSelectedPolyline
  End Function

  ''' <summary>
  ''' Scans every theme's polygons for a selected one and reports its theme and index, or -1 in
  ''' both.
  ''' </summary>
  Public Function GetSelectedPolygonNum(ByVal map As XsdMap.map) As SelectedPolygon
    Dim newSelectedPolygon As New SelectedPolygon
    Dim ind As Integer
    Dim indx As Integer
    For ind = 0 To map.vect.themeCollection.Count - 1
      For indx = 0 To map.vect.themeCollection(ind).polygonsCollection.Count - 1
        If map.vect.themeCollection(ind).polygonsCollection(indx).selected = True Then
          newSelectedPolygon.iThm = ind
          newSelectedPolygon.iPol = indx
          Exit For
        End If
      Next
    Next
    Return newSelectedPolygon
  End Function
#End Region

#Region "Private functions"
  'Verifica che una dimensione letta dal file shp sia compresa tra zero e il massimo disponibile
  Private Sub CheckShpSize(ByVal size As Long, ByVal maxSize As Long)
    ' Sizes are compared in whatever unit the caller uses, bytes against the file length or 16-bit
    ' words against the record's remaining content. A negative value, or one above the limit,
    ' throws InvalidDataException before any array is sized from it.
    If size < 0 OrElse size > maxSize Then Throw New InvalidDataException()
  End Sub

  'Proietta gli oggetti del vettore su coordinate utm o latlon secondo il sistema di coordinate richiesto
  Private Function VectConvertCoord(ByVal vect As XsdMap.vectType, ByVal datumMap As XsdDatums.datumType, ByVal projMap As XsdMap.projType, ByVal coordSystem As CoordSystemType) As XsdMap.vectType
    ' Builds a new vector holding a converted copy of every theme, used only for writing. Each
    ' coordinate goes through ConvertCoordinatesFromMetric, into degrees or the requested metric
    ' unit, and every box is rebuilt in the output units as points are added. Parts and shapes
    ' left empty are dropped, empty themes are kept, and icons and comments are not copied.
    Dim indThm As Integer
    Dim theme As XsdMap.themeType
    Dim indPnt As Integer
    Dim pnt As XsdMap.pointType
    Dim mpnt As XsdMap.multiPointType
    Dim pnt1 As XsdMap.pntType
    Dim ind1 As Integer
    Dim polyl As XsdMap.polyLineType
    Dim part1 As XsdMap.partType
    Dim ind2 As Integer
    Dim polyg As XsdMap.polygonType
    Dim ind3 As Integer
    Dim part As XsdMap.partType
    Dim ind4 As Integer
    Dim coord As CoordGen
    Dim newVect As XsdMap.vectType
    ' The source vector is never changed; every object below is a new instance that copies values
    ' from it.
    newVect = New XsdMap.vectType
    For indThm = 0 To vect.themeCollection.Count - 1
      theme = New XsdMap.themeType
      theme.desc = vect.themeCollection(indThm).desc
      ' The visibility flags are copied only when they are marked as specified, so unset flags
      ' stay at the new theme's defaults.
      If vect.themeCollection(indThm).pshapevisSpecified Then theme.shapevis = vect.themeCollection(indThm).shapevis
      If vect.themeCollection(indThm).plabelvisSpecified Then theme.labelvis = vect.themeCollection(indThm).labelvis
      ' Style values are copied only when set: colors when not Nothing, widths when their
      ' Specified flag is true.
      If Not IsNothing(vect.themeCollection(indThm).line.color) Then theme.line.color = vect.themeCollection(indThm).line.color
      If Not IsNothing(vect.themeCollection(indThm).fill.color) Then theme.fill.color = vect.themeCollection(indThm).fill.color
      If vect.themeCollection(indThm).line.pwidthSpecified Then theme.line.width = vect.themeCollection(indThm).line.width
      ' Each point keeps its label and style, and its coordinates are converted into the output
      ' system.
      For indPnt = 0 To vect.themeCollection(indThm).pointsCollection.Count - 1
        pnt = New XsdMap.pointType
        pnt.label = vect.themeCollection(indThm).pointsCollection(indPnt).label
        If Not IsNothing(vect.themeCollection(indThm).pointsCollection(indPnt).line.color) Then pnt.line.color = vect.themeCollection(indThm).pointsCollection(indPnt).line.color
        If Not IsNothing(vect.themeCollection(indThm).pointsCollection(indPnt).fill.color) Then pnt.fill.color = vect.themeCollection(indThm).pointsCollection(indPnt).fill.color
        If vect.themeCollection(indThm).pointsCollection(indPnt).line.pwidthSpecified Then pnt.line.width = vect.themeCollection(indThm).pointsCollection(indPnt).line.width
        ' The metric coordinates become the input of the conversion with height 0; in lat-lon mode
        ' the result is in degrees.
        coord = ConvertCoordinatesFromMetric(New Coordinates.CartMeters(CType(vect.themeCollection(indThm).pointsCollection(indPnt).x, Double), CType(vect.themeCollection(indThm).pointsCollection(indPnt).y, Double), 0.0), coordSystem, datumMap, projMap)
        pnt.x = coord.X
        pnt.y = coord.Y
        theme.pointsCollection.Add(pnt)
        ' The boxes are seeded from the first converted point while their Specified flags are
        ' still false, then widened by the comparisons below.
        If newVect.bounds.pminxSpecified = False Then
          newVect.bounds.minx = pnt.x
        End If
        If newVect.bounds.pminySpecified = False Then
          newVect.bounds.miny = pnt.y
        End If
        If newVect.bounds.pmaxxSpecified = False Then
          newVect.bounds.maxx = pnt.x
        End If
        If newVect.bounds.pmaxySpecified = False Then
          newVect.bounds.maxy = pnt.y
        End If
        If theme.bounds.pminxSpecified = False Then
          theme.bounds.minx = pnt.x
        End If
        If theme.bounds.pminySpecified = False Then
          theme.bounds.miny = pnt.y
        End If
        If theme.bounds.pmaxxSpecified = False Then
          theme.bounds.maxx = pnt.x
        End If
        If theme.bounds.pmaxySpecified = False Then
          theme.bounds.maxy = pnt.y
        End If
        If pnt.x < newVect.bounds.minx Then newVect.bounds.minx = pnt.x
        If pnt.y < newVect.bounds.miny Then newVect.bounds.miny = pnt.y
        If pnt.x > newVect.bounds.maxx Then newVect.bounds.maxx = pnt.x
        If pnt.y > newVect.bounds.maxy Then newVect.bounds.maxy = pnt.y
        If pnt.x < theme.bounds.minx Then theme.bounds.minx = pnt.x
        If pnt.y < theme.bounds.miny Then theme.bounds.miny = pnt.y
        If pnt.x > theme.bounds.maxx Then theme.bounds.maxx = pnt.x
        If pnt.y > theme.bounds.maxy Then theme.bounds.maxy = pnt.y
      Next
      ' Multipoints are copied point by point; the new box comes from the converted points, not
      ' from the stored one.
      For ind1 = 0 To vect.themeCollection(indThm).multiPointsCollection.Count - 1
        mpnt = New XsdMap.multiPointType
        mpnt.label = vect.themeCollection(indThm).multiPointsCollection(ind1).label
        If Not IsNothing(vect.themeCollection(indThm).multiPointsCollection(ind1).line.color) Then mpnt.line.color = vect.themeCollection(indThm).multiPointsCollection(ind1).line.color
        If Not IsNothing(vect.themeCollection(indThm).multiPointsCollection(ind1).fill.color) Then mpnt.fill.color = vect.themeCollection(indThm).multiPointsCollection(ind1).fill.color
        If vect.themeCollection(indThm).multiPointsCollection(ind1).line.pwidthSpecified Then mpnt.line.width = vect.themeCollection(indThm).multiPointsCollection(ind1).line.width
        For indPnt = 0 To vect.themeCollection(indThm).multiPointsCollection(ind1).pointsCollection.Count - 1
          pnt1 = New XsdMap.pntType
          ' Each point is converted with the map's datum and projection as the source.
          coord = ConvertCoordinatesFromMetric(New Coordinates.CartMeters(CType(vect.themeCollection(indThm).multiPointsCollection(ind1).pointsCollection(indPnt).x, Double), CType(vect.themeCollection(indThm).multiPointsCollection(ind1).pointsCollection(indPnt).y, Double), 0.0), coordSystem, datumMap, projMap)
          pnt1.x = coord.X
          pnt1.y = coord.Y
          mpnt.pointsCollection.Add(pnt1)
          If newVect.bounds.pminxSpecified = False Then
            newVect.bounds.minx = pnt1.x
          End If
          If newVect.bounds.pminySpecified = False Then
            newVect.bounds.miny = pnt1.y
          End If
          If newVect.bounds.pmaxxSpecified = False Then
            newVect.bounds.maxx = pnt1.x
          End If
          If newVect.bounds.pmaxySpecified = False Then
            newVect.bounds.maxy = pnt1.y
          End If
          If theme.bounds.pminxSpecified = False Then
            theme.bounds.minx = pnt1.x
          End If
          If theme.bounds.pminySpecified = False Then
            theme.bounds.miny = pnt1.y
          End If
          If theme.bounds.pmaxxSpecified = False Then
            theme.bounds.maxx = pnt1.x
          End If
          If theme.bounds.pmaxySpecified = False Then
            theme.bounds.maxy = pnt1.y
          End If
          If mpnt.bounds.pminxSpecified = False Then
            mpnt.bounds.minx = pnt1.x
          End If
          If mpnt.bounds.pminySpecified = False Then
            mpnt.bounds.miny = pnt1.y
          End If
          If mpnt.bounds.pmaxxSpecified = False Then
            mpnt.bounds.maxx = pnt1.x
          End If
          If mpnt.bounds.pmaxySpecified = False Then
            mpnt.bounds.maxy = pnt1.y
          End If
          If pnt1.x < newVect.bounds.minx Then newVect.bounds.minx = pnt1.x
          If pnt1.y < newVect.bounds.miny Then newVect.bounds.miny = pnt1.y
          If pnt1.x > newVect.bounds.maxx Then newVect.bounds.maxx = pnt1.x
          If pnt1.y > newVect.bounds.maxy Then newVect.bounds.maxy = pnt1.y
          If pnt1.x < theme.bounds.minx Then theme.bounds.minx = pnt1.x
          If pnt1.y < theme.bounds.miny Then theme.bounds.miny = pnt1.y
          If pnt1.x > theme.bounds.maxx Then theme.bounds.maxx = pnt1.x
          If pnt1.y > theme.bounds.maxy Then theme.bounds.maxy = pnt1.y
          If pnt1.x < mpnt.bounds.minx Then mpnt.bounds.minx = pnt1.x
          If pnt1.y < mpnt.bounds.miny Then mpnt.bounds.miny = pnt1.y
          If pnt1.x > mpnt.bounds.maxx Then mpnt.bounds.maxx = pnt1.x
          If pnt1.y > mpnt.bounds.maxy Then mpnt.bounds.maxy = pnt1.y
        Next
        'Aggiunge i punti alla struttura
        If mpnt.pointsCollection.Count > 0 Then
          ' A multipoint with no points is not copied.
          theme.multiPointsCollection.Add(mpnt)
        End If
      Next
      ' Polylines copy label, line color and width; fill is not copied for lines.
      For ind2 = 0 To vect.themeCollection(indThm).polyLinesCollection.Count - 1
        polyl = New XsdMap.polyLineType
        polyl.label = vect.themeCollection(indThm).polyLinesCollection(ind2).label
        If Not IsNothing(vect.themeCollection(indThm).polyLinesCollection(ind2).line.color) Then polyl.line.color = vect.themeCollection(indThm).polyLinesCollection(ind2).line.color
        If vect.themeCollection(indThm).polyLinesCollection(ind2).line.pwidthSpecified Then polyl.line.width = vect.themeCollection(indThm).polyLinesCollection(ind2).line.width
        ' Parts are rebuilt one by one, so a part with no points disappears from the copy.
        For ind3 = 0 To vect.themeCollection(indThm).polyLinesCollection(ind2).partsCollection.Count - 1
          part1 = New XsdMap.partType
          For ind4 = 0 To vect.themeCollection(indThm).polyLinesCollection(ind2).partsCollection(ind3).pointsCollection.Count - 1
            pnt1 = New XsdMap.pntType
            coord = ConvertCoordinatesFromMetric(New Coordinates.CartMeters(CType(vect.themeCollection(indThm).polyLinesCollection(ind2).partsCollection(ind3).pointsCollection(ind4).x, Double), CType(vect.themeCollection(indThm).polyLinesCollection(ind2).partsCollection(ind3).pointsCollection(ind4).y, Double), 0.0), coordSystem, datumMap, projMap)
            pnt1.x = coord.X
            pnt1.y = coord.Y
            part1.pointsCollection.Add(pnt1)
            If newVect.bounds.pminxSpecified = False Then
              newVect.bounds.minx = pnt1.x
            End If
            If newVect.bounds.pminySpecified = False Then
              newVect.bounds.miny = pnt1.y
            End If
            If newVect.bounds.pmaxxSpecified = False Then
              newVect.bounds.maxx = pnt1.x
            End If
            If newVect.bounds.pmaxySpecified = False Then
              newVect.bounds.maxy = pnt1.y
            End If
            If theme.bounds.pminxSpecified = False Then
              theme.bounds.minx = pnt1.x
            End If
            If theme.bounds.pminySpecified = False Then
              theme.bounds.miny = pnt1.y
            End If
            If theme.bounds.pmaxxSpecified = False Then
              theme.bounds.maxx = pnt1.x
            End If
            If theme.bounds.pmaxySpecified = False Then
              theme.bounds.maxy = pnt1.y
            End If
            If polyl.bounds.pminxSpecified = False Then
              polyl.bounds.minx = pnt1.x
            End If
            If polyl.bounds.pminySpecified = False Then
              polyl.bounds.miny = pnt1.y
            End If
            If polyl.bounds.pmaxxSpecified = False Then
              polyl.bounds.maxx = pnt1.x
            End If
            If polyl.bounds.pmaxySpecified = False Then
              polyl.bounds.maxy = pnt1.y
            End If
            If pnt1.x < newVect.bounds.minx Then newVect.bounds.minx = pnt1.x
            If pnt1.y < newVect.bounds.miny Then newVect.bounds.miny = pnt1.y
            If pnt1.x > newVect.bounds.maxx Then newVect.bounds.maxx = pnt1.x
            If pnt1.y > newVect.bounds.maxy Then newVect.bounds.maxy = pnt1.y
            If pnt1.x < theme.bounds.minx Then theme.bounds.minx = pnt1.x
            If pnt1.y < theme.bounds.miny Then theme.bounds.miny = pnt1.y
            If pnt1.x > theme.bounds.maxx Then theme.bounds.maxx = pnt1.x
            If pnt1.y > theme.bounds.maxy Then theme.bounds.maxy = pnt1.y
            If pnt1.x < polyl.bounds.minx Then polyl.bounds.minx = pnt1.x
            If pnt1.y < polyl.bounds.miny Then polyl.bounds.miny = pnt1.y
            If pnt1.x > polyl.bounds.maxx Then polyl.bounds.maxx = pnt1.x
            If pnt1.y > polyl.bounds.maxy Then polyl.bounds.maxy = pnt1.y
          Next
          ' Only parts with at least one point are kept, so part indexes in the copy can differ
          ' from the source.
          If part1.pointsCollection.Count > 0 Then
            polyl.partsCollection.Add(part1)
          End If
        Next
        ' A polyline with no remaining parts is left out of the copy.
        If polyl.partsCollection.Count > 0 Then
          theme.polyLinesCollection.Add(polyl)
        End If
      Next
      ' Polygons copy label, line and fill color, and width, then their rings point by point.
      For ind2 = 0 To vect.themeCollection(indThm).polygonsCollection.Count - 1
        polyg = New XsdMap.polygonType
        polyg.label = vect.themeCollection(indThm).polygonsCollection(ind2).label
        If Not IsNothing(vect.themeCollection(indThm).polygonsCollection(ind2).line.color) Then polyg.line.color = vect.themeCollection(indThm).polygonsCollection(ind2).line.color
        If Not IsNothing(vect.themeCollection(indThm).polygonsCollection(ind2).fill.color) Then polyg.fill.color = vect.themeCollection(indThm).polygonsCollection(ind2).fill.color
        If vect.themeCollection(indThm).polygonsCollection(ind2).line.pwidthSpecified Then polyg.line.width = vect.themeCollection(indThm).polygonsCollection(ind2).line.width
        For ind3 = 0 To vect.themeCollection(indThm).polygonsCollection(ind2).partsCollection.Count - 1
          part = New XsdMap.partType
          For ind4 = 0 To vect.themeCollection(indThm).polygonsCollection(ind2).partsCollection(ind3).pointsCollection.Count - 1
            pnt1 = New XsdMap.pntType
            coord = ConvertCoordinatesFromMetric(New Coordinates.CartMeters(CType(vect.themeCollection(indThm).polygonsCollection(ind2).partsCollection(ind3).pointsCollection(ind4).x, Double), CType(vect.themeCollection(indThm).polygonsCollection(ind2).partsCollection(ind3).pointsCollection(ind4).y, Double), 0.0), coordSystem, datumMap, projMap)
            pnt1.x = coord.X
            pnt1.y = coord.Y
            part.pointsCollection.Add(pnt1)
            If newVect.bounds.pminxSpecified = False Then
              newVect.bounds.minx = pnt1.x
            End If
            If newVect.bounds.pminySpecified = False Then
              newVect.bounds.miny = pnt1.y
            End If
            If newVect.bounds.pmaxxSpecified = False Then
              newVect.bounds.maxx = pnt1.x
            End If
            If newVect.bounds.pmaxySpecified = False Then
              newVect.bounds.maxy = pnt1.y
            End If
            If theme.bounds.pminxSpecified = False Then
              theme.bounds.minx = pnt1.x
            End If
            If theme.bounds.pminySpecified = False Then
              theme.bounds.miny = pnt1.y
            End If
            If theme.bounds.pmaxxSpecified = False Then
              theme.bounds.maxx = pnt1.x
            End If
            If theme.bounds.pmaxySpecified = False Then
              theme.bounds.maxy = pnt1.y
            End If
            If polyg.bounds.pminxSpecified = False Then
              polyg.bounds.minx = pnt1.x
            End If
            If polyg.bounds.pminySpecified = False Then
              polyg.bounds.miny = pnt1.y
            End If
            If polyg.bounds.pmaxxSpecified = False Then
              polyg.bounds.maxx = pnt1.x
            End If
            If polyg.bounds.pmaxySpecified = False Then
              polyg.bounds.maxy = pnt1.y
            End If
            If pnt1.x < newVect.bounds.minx Then newVect.bounds.minx = pnt1.x
            If pnt1.y < newVect.bounds.miny Then newVect.bounds.miny = pnt1.y
            If pnt1.x > newVect.bounds.maxx Then newVect.bounds.maxx = pnt1.x
            If pnt1.y > newVect.bounds.maxy Then newVect.bounds.maxy = pnt1.y
            If pnt1.x < theme.bounds.minx Then theme.bounds.minx = pnt1.x
            If pnt1.y < theme.bounds.miny Then theme.bounds.miny = pnt1.y
            If pnt1.x > theme.bounds.maxx Then theme.bounds.maxx = pnt1.x
            If pnt1.y > theme.bounds.maxy Then theme.bounds.maxy = pnt1.y
            If pnt1.x < polyg.bounds.minx Then polyg.bounds.minx = pnt1.x
            If pnt1.y < polyg.bounds.miny Then polyg.bounds.miny = pnt1.y
            If pnt1.x > polyg.bounds.maxx Then polyg.bounds.maxx = pnt1.x
            If pnt1.y > polyg.bounds.maxy Then polyg.bounds.maxy = pnt1.y
          Next
          ' Empty rings are left out of the copied polygon.
          If part.pointsCollection.Count > 0 Then
            polyg.partsCollection.Add(part)
          End If
        Next
        ' A polygon with no ring left is not copied.
        If polyg.partsCollection.Count > 0 Then
          theme.polygonsCollection.Add(polyg)
        End If
      Next
      ' Every theme is added, even one left with no geometry, so theme order and indexes match the
      ' source vector.
      newVect.themeCollection.Add(theme)
    Next
    Return newVect
  End Function

  'Restituisce, se datum diversi, le coordinate radianti nel datum di uscita
  Private Function ConvertCoordinatesToRad(ByVal x As Double, ByVal y As Double, ByVal coordSystem As CoordSystemType, ByVal datumOut As XsdDatums.datumType, ByVal datumInp As XsdDatums.datumType, ByVal projectionInp As XsdMap.projType) As Coordinates.GeoCoordRad
    ' Turns one pair of file coordinates into geographic radians in datumOut. Lat-lon input is
    ' read as degrees; metric input is scaled to meters and inverse-projected with the input datum
    ' and projection. ConvDatum runs only when the two datum names differ, and a failed inverse
    ' projection gives Nothing when the datums match.
    Dim cartMeters As Coordinates.CartMeters = Nothing
    Dim geoCoord As Coordinates.GeoCoordRad = Nothing
    ' These Static locals keep the last unit name and its scale between calls, so the
    ' conversion-unit table is searched only when the unit changes.
    Static s_curMetricUnit As String = ""
    Static s_curDistScalingFactor As Double = 1.0
    Dim convUnit As XsdConversionUnits.conversionUnitType
    ' Lat-lon input is taken as x longitude and y latitude in degrees, with height 0.
    If coordSystem.coordUnit = coordUnitType.LatLon Then
      geoCoord = New Coordinates.GeoCoordRad(DegToRad(x), DegToRad(y), 0.0)
    End If
    If coordSystem.coordUnit = coordUnitType.Metric Then
      ' The scale is looked up again only when the unit name differs from the one used last time.
      If coordSystem.metricUnit <> s_curMetricUnit Then
        convUnit = GetConversionUnit(App.gConversionUnits, coordSystem.metricUnit)
        s_curDistScalingFactor = convUnit.scale
        s_curMetricUnit = coordSystem.metricUnit
      End If
      ' File values are multiplied by the unit scale (meters per unit) to give meters. With scale 1000,
      ' 12.5 becomes 12500.
      cartMeters = New Coordinates.CartMeters(x * s_curDistScalingFactor, y * s_curDistScalingFactor, 0.0)
      geoCoord = cartMeters.ProjectionInverse(datumInp, projectionInp)
    End If
    ' The datums are compared by name only; equal names return the geographic coordinates without
    ' any datum shift.
    If datumOut.name = datumInp.name Then
      Return geoCoord
    Else
      Return ConvDatum(geoCoord, datumInp, datumOut)
    End If
  End Function

  'Restituisce le coordinate metriche nel datum di uscita
  Private Function ConvertCoordinatesToMetric(ByVal x As Double, ByVal y As Double, ByVal coordSystem As CoordSystemType, ByVal datumOut As XsdDatums.datumType, ByVal projectionOut As XsdMap.projType, ByVal datumInp As XsdDatums.datumType, ByVal projectionInp As XsdMap.projType) As Coordinates.CartMeters
    ' Converts one pair of file coordinates into the output system's metric coordinates, or
    ' Nothing when a step fails. Lat-lon input starts as geographic radians. Metric input is
    ' scaled to meters; if the input and output systems are identical, it is returned as it is
    ' after a check that it inverse-projects. Otherwise the point is inverse-projected, shifted
    ' between datums when the names differ, and forward-projected with the output datum and
    ' projection.
    Dim cartMeters As Coordinates.CartMeters = Nothing
    Dim geoCoordOut As Coordinates.GeoCoordRad = Nothing
    Dim geoCoordInp As Coordinates.GeoCoordRad = Nothing
    ' This function keeps its own Static unit cache, separate from the ones in the other two
    ' converters.
    Static s_curMetricUnit As String = ""
    Static s_curDistScalingFactor As Double = 1.0
    Dim convUnit As XsdConversionUnits.conversionUnitType
    ' Degrees become radians, x as longitude and y as latitude, with height 0.
    If coordSystem.coordUnit = coordUnitType.LatLon Then
      geoCoordInp = New Coordinates.GeoCoordRad(DegToRad(x), DegToRad(y), 0.0)
    End If
    If coordSystem.coordUnit = coordUnitType.Metric Then
      ' The conversion unit is looked up only when the unit name changes between calls.
      If coordSystem.metricUnit <> s_curMetricUnit Then
        convUnit = GetConversionUnit(App.gConversionUnits, coordSystem.metricUnit)
        s_curDistScalingFactor = convUnit.scale
        s_curMetricUnit = coordSystem.metricUnit
      End If
      ' Scaling gives meters. Example: with a scale of 1000, the pair 12.5 and 3 becomes 12500 and
      ' 3000.
      cartMeters = New Coordinates.CartMeters(x * s_curDistScalingFactor, y * s_curDistScalingFactor, 0.0)
      'Se stessa proiezione e stesso datum, torna le coordinate metriche nel datum di input
      If datumOut.name = datumInp.name And projectionOut.name = projectionInp.name And projectionOut.centerLat = projectionInp.centerLat And projectionOut.centerLon = projectionInp.centerLon And projectionOut.falseEasting = projectionInp.falseEasting And projectionOut.falseNorthing = projectionInp.falseNorthing And projectionOut.scaleX = projectionInp.scaleX And projectionOut.scaleY = projectionInp.scaleY And projectionOut.centerLineAzimuth = projectionInp.centerLineAzimuth And projectionOut.centerLineBearing = projectionInp.centerLineBearing And projectionOut.firstStdLat = projectionInp.firstStdLat And projectionOut.secondStdLat = projectionInp.secondStdLat Then
        ' The inverse projection here only tests that the point is valid in the system; when it
        ' is, the scaled meters are returned without a round trip.
        geoCoordOut = cartMeters.ProjectionInverse(datumOut, projectionOut)
        If IsNothing(cartMeters) Or IsNothing(geoCoordOut) Then Return Nothing
        Return cartMeters
      End If
      'Trasforma in latitudine e longitudine le coordinate di input
      geoCoordInp = cartMeters.ProjectionInverse(datumInp, projectionInp)
    End If
    'Trasforma dal datum di input a quello di output
    If IsNothing(geoCoordInp) Then Return Nothing
    ' Equal datum names skip ConvDatum, and the geographic coordinates are used as they are.
    If datumOut.name = datumInp.name Then
      geoCoordOut = geoCoordInp
    Else
      geoCoordOut = ConvDatum(geoCoordInp, datumInp, datumOut)
    End If
    'Trasforma in coordinate metriche le coordinate di output
    cartMeters = geoCoordOut.ProjectionForward(datumOut, projectionOut)
    ' Nothing is returned when the forward projection fails, so callers drop the point.
    If IsNothing(cartMeters) Or IsNothing(geoCoordOut) Then Return Nothing
    Return cartMeters
  End Function

  'Restituisce le coordinate lat-lon o quelle metriche nell'unità del sistema di coordinate richiesto
  Private Function ConvertCoordinatesFromMetric(ByVal cartMeters As Coordinates.CartMeters, ByVal coordSystem As CoordSystemType, ByVal datumInp As XsdDatums.datumType, ByVal projectionInp As XsdMap.projType) As CoordGen
    ' Converts a metric map coordinate into the requested output system: degrees of longitude and
    ' latitude after inverse projection, or the metric values divided by the unit scale.
    Dim geoCoord As Coordinates.GeoCoordRad
    Dim coord As CoordGen
    ' The Static cache keeps the last unit name and scale between calls, and it is updated only
    ' when the unit changes.
    Static s_curMetricUnit As String = ""
    Static s_curDistScalingFactor As Double = 1.0
    Dim convUnit As XsdConversionUnits.conversionUnitType
    If coordSystem.coordUnit = coordUnitType.LatLon Then
      ' The inverse projection uses the map's own datum and projection; no datum shift is applied
      ' on this path.
      geoCoord = cartMeters.ProjectionInverse(datumInp, projectionInp)
      coord = New CoordGen(RadToDeg(geoCoord.Longitude), RadToDeg(geoCoord.Latitude), geoCoord.Height)
    Else
      ' Any unit other than LatLon is handled here as metric, whatever its name.
      If coordSystem.metricUnit <> s_curMetricUnit Then
        convUnit = GetConversionUnit(App.gConversionUnits, coordSystem.metricUnit)
        s_curDistScalingFactor = convUnit.scale
        s_curMetricUnit = coordSystem.metricUnit
      End If
      ' Z is scaled like X and Y. With scale 1000, 12500 meters become 12.5.
      coord = New CoordGen(cartMeters.X / s_curDistScalingFactor, cartMeters.Y / s_curDistScalingFactor, cartMeters.Z / s_curDistScalingFactor)
    End If
    ' A CoordGen is a value type, so the caller gets its own copy of the three values.
    Return coord
  End Function
#End Region

End Module
