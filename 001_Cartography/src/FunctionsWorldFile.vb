''' <summary>
''' The six parameters of a world file (.tfw, .jgw, ...), one number a line in the order A, D, B,
''' E, C, F. A pixel (x, y) maps to x * PixelSizeX + y * RotationX + CoordinateX and
''' y * PixelSizeY + x * RotationY + CoordinateY; CoordinateX and CoordinateY are the centre of the
''' upper-left pixel. Numbers are read with "." as the decimal separator.
''' </summary>
Public Class FunctionsWorldFile
    Public ReadOnly Property PixelSizeX As Double
    Public ReadOnly Property RotationY As Double
    Public ReadOnly Property RotationX As Double
    Public ReadOnly Property PixelSizeY As Double
    Public ReadOnly Property CoordinateX As Double
    Public ReadOnly Property CoordinateY As Double

    ''' <summary>
    ''' Throws when the file cannot be read, has fewer than six lines or a line is not a number.
    ''' </summary>
    Public Sub New(ByVal lFilename As String)
        Dim lLines() As String = System.IO.File.ReadAllLines(lFilename)
        PixelSizeX = Double.Parse(lLines(0), App.AppCultureInfo)
        RotationY = Double.Parse(lLines(1), App.AppCultureInfo)
        RotationX = Double.Parse(lLines(2), App.AppCultureInfo)
        PixelSizeY = Double.Parse(lLines(3), App.AppCultureInfo)
        CoordinateX = Double.Parse(lLines(4), App.AppCultureInfo)
        CoordinateY = Double.Parse(lLines(5), App.AppCultureInfo)
    End Sub
End Class
