' Stand-in for the ECW ActiveX renderer (AxNCSECWLib / NCSECWLib). The renderer is a host
' that cannot be had here: there is no ECW decoder on these machines and Mono has no ActiveX.
' It holds only the members that PictureBoxPlus calls; Open always fails with a clear
' exception, so that the callers' own error path runs.

Namespace NCSECWLib
    Public Enum NCSCellSizeUnits
        ECW_CELL_UNITS_INVALID = 0
        ECW_CELL_UNITS_METERS = 1
        ECW_CELL_UNITS_DEGREES = 2
        ECW_CELL_UNITS_FEET = 3
    End Enum
End Namespace

Namespace AxNCSECWLib
    Public Class AxNCSRenderer
        Inherits System.Windows.Forms.Control
        Implements System.ComponentModel.ISupportInitialize

        Public Property OcxState As System.Windows.Forms.AxHost.State

        ' Nothing is rendered, so the control is not shown over its parent.
        Public Sub New()
            Me.Visible = False
        End Sub

        Public ReadOnly Property NumberOfBands As Integer = 0
        Public ReadOnly Property ImageWidth As Integer = 0
        Public ReadOnly Property ImageHeight As Integer = 0
        Public ReadOnly Property OriginX As Double = 0
        Public ReadOnly Property OriginY As Double = 0
        Public ReadOnly Property CellIncrementX As Double = 0
        Public ReadOnly Property CellIncrementY As Double = 0
        Public ReadOnly Property Projection As String = ""
        Public ReadOnly Property Datum As String = ""
        Public ReadOnly Property GetCellUnits As NCSECWLib.NCSCellSizeUnits = NCSECWLib.NCSCellSizeUnits.ECW_CELL_UNITS_INVALID

        Public Sub Open(ByVal fileName As String, ByVal progressive As Boolean)
            Throw New NotSupportedException("The ECW renderer is not available on this system: cannot open " & fileName)
        End Sub

        Public Sub Close(ByVal freeCache As Boolean)
        End Sub

        Public Sub SetView(ByVal bands As Integer, ByVal bandList As Object, ByVal width As Integer, ByVal height As Integer, ByVal tlx As Double, ByVal tly As Double, ByVal brx As Double, ByVal bry As Double)
            Throw New NotSupportedException("The ECW renderer is not available on this system.")
        End Sub

        Public Sub ReadImage(ByVal tlx As Double, ByVal tly As Double, ByVal brx As Double, ByVal bry As Double, ByVal width As Integer, ByVal height As Integer)
            Throw New NotSupportedException("The ECW renderer is not available on this system.")
        End Sub

        Public Sub DrawImage(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal tlx As Double, ByVal tly As Double, ByVal brx As Double, ByVal bry As Double)
            Throw New NotSupportedException("The ECW renderer is not available on this system.")
        End Sub

        Public Sub WriteJPG(ByVal fileName As String, ByVal quality As Integer, ByVal progressive As Boolean)
            Throw New NotSupportedException("The ECW renderer is not available on this system.")
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
