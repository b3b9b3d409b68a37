' Declares the fields and setup for a map-tiling MDI form built on WinForm.FormPlus: its designer
' controls, fixed limits for zoom, movement, tile counts and status-bar heights, and the map,
' zoom, mouse and drawing state. The constructor builds the controls first, then creates the pen,
' font and brushes, a frmMdiNewVersion instance, and the starting status and zoom. ClearImage
' empties the picture box and resets the map reference and both file names together, so the three
' stay consistent.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Cartography
Imports WinForm
Imports System.Drawing
Imports System.Drawing.Drawing2D

Partial Friend Class frmMdiMapTiling
    Inherits WinForm.FormPlus

#Region " Windows Form Designer generated code "

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only when disposing is True, meaning Dispose was called from
        ' code; from the finalizer, managed objects may already be gone.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs whatever the disposing flag, so the FormPlus base always releases its own
        ' resources.
        MyBase.Dispose(disposing)
    End Sub


    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these controls' events through Handles clauses.
    ''' </summary>
    Friend WithEvents picImage As WinForm.PictureBoxPlus
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents trkWidth As System.Windows.Forms.TrackBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblTilesNumWidth As System.Windows.Forms.Label
    Friend WithEvents txtWidth As System.Windows.Forms.TextBox
    Friend WithEvents txtHeight As System.Windows.Forms.TextBox
    Friend WithEvents trkHeight As System.Windows.Forms.TrackBar
    Friend WithEvents lblTilesNumHeight As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlControls As System.Windows.Forms.Panel
    Friend WithEvents lisTiles As System.Windows.Forms.ListView
    Friend WithEvents proGenerate As System.Windows.Forms.ProgressBar
    Friend WithEvents colTiles As System.Windows.Forms.ColumnHeader
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents numKmlDrawOrder As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents numKmlTransparency As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents numJpegQuality As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label

#End Region

    ''' <summary>
    ''' Constants are fixed at compile time; the zoom bounds 0.0001 and 1000.0 enclose the 1.0 that
    ''' the constructor gives mZoomFact.
    ''' </summary>
    Private Const cMapZoomFactorStep As Double = 1.2
    Private Const cZoomFactorMin As Double = 0.0001
    Private Const cZoomFactorMax As Double = 1000.0
    Private Const cZoomMaxWidthHeight As Integer = 100000
    Private Const cStepMapMove As Integer = 50
    Private Const cMarginMove As Integer = 20
    Private Const cWaitDrawNum As Integer = 100
    Private Const cWaitDrawTime As Integer = 100
    Private Const cMaxTiles As Integer = 4096
    Private Const cMaxTilesGarmin As Integer = 100
    Private Const cMaxSizeGarmin As Integer = 1024
    Private Const cStatusBarOpenedHeight As Integer = 46
    Private Const cStatusBarClosedHeight As Integer = 20

    ''' <summary>
    ''' Starts as Nothing, and ClearImage sets it back to Nothing.
    ''' </summary>
    Private mMap As XsdMap.map
    Private mMapDatum As XsdDatums.datumType
    Private mMapAltDatum As XsdDatums.datumType
    Private mMapSize As Size
    Private mFileNameMap As String
    Private mFileNameImg As String
    Private mZoomFact As Double
    Private mDrawActive As Boolean
    Private mDrawEnabled As Boolean
    Private mRastMapSizePix As Size
    Private mButton As MouseButtons
    Private mCurrentMouse As Point
    Private mCurrentCursor As Point
    Private mOldMouseMoveMap As Point
    Private mImgMove As Bitmap
    Private mAlt As Boolean
    Private mZoomArea As Rectangle
    Private mNoFireEvents As Boolean
    Private mGridPen As Pen
    Private mFontText As Font
    Private mForeTextBrush As SolidBrush
    Private mBackTextBrush As SolidBrush
    Private mBackDisableBrush As HatchBrush
    Private mStatus As StatusType
    Private mLanguageOld As String
    Private mRestart As Boolean
    Private mStatubarTabRemoving As Boolean
    Private mStatusbarTabCount As Integer
    Private mFrmMdiNewVersion As frmMdiNewVersion

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Drawing objects are created once here and kept in fields, so painting code reuses them.
        mGridPen = New Pen(Color.Red, 1)
        mFontText = New Font("Arial", 10)
        mForeTextBrush = New SolidBrush(Color.Black)
        ' An alpha of 200 out of 255 gives a partly see-through white background for text.
        mBackTextBrush = New SolidBrush(Color.FromArgb(200, Color.White))
        ' With a transparent background colour, only the gray diagonal lines are painted, and
        ' whatever is beneath shows between them.
        mBackDisableBrush = New HatchBrush(HatchStyle.BackwardDiagonal, Color.Gray, Color.Transparent)
        ' A single frmMdiNewVersion instance is created up front and held for the form's lifetime.
        mFrmMdiNewVersion = New frmMdiNewVersion
        ' Drawing starts enabled, the status starts Inactive, and the zoom factor starts at the
        ' neutral 1.0.
        mDrawEnabled = True
        mStatus = StatusType.Inactive
        mZoomFact = 1.0
    End Sub

    ''' <summary>
    ''' Empties the picture box and forgets the loaded map, so DrawGrid shows the "load a map" text.
    ''' </summary>
    Private Sub ClearImage(ByVal lPicImage As PictureBoxPlus)
        ' The control is cleared before the map is dropped, so the picture box does not keep
        ' showing a map the form has forgotten.
        lPicImage.ClearImage()
        mMap = Nothing
        ' The file names are reset to empty strings, not Nothing, so they remain valid String
        ' values.
        mFileNameMap = ""
        mFileNameImg = ""
    End Sub

End Class
