<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectProjectionParam
    Inherits WinForm.FormPlus

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectProjectionParam))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblCategory = New System.Windows.Forms.Label
        Me.lblSecondStdLat = New System.Windows.Forms.Label
        Me.lblFirstStdLat = New System.Windows.Forms.Label
        Me.lblCenterLineAzimuth = New System.Windows.Forms.Label
        Me.lblCenterLineBearing = New System.Windows.Forms.Label
        Me.txtScaleY = New System.Windows.Forms.TextBox
        Me.lblScaleY = New System.Windows.Forms.Label
        Me.txtScaleX = New System.Windows.Forms.TextBox
        Me.lblScaleX = New System.Windows.Forms.Label
        Me.txtFalseNorthing = New System.Windows.Forms.TextBox
        Me.txtFalseEasting = New System.Windows.Forms.TextBox
        Me.lblFalseNorthing = New System.Windows.Forms.Label
        Me.lblFalseEasting = New System.Windows.Forms.Label
        Me.lblCenterLon = New System.Windows.Forms.Label
        Me.lblCenterLat = New System.Windows.Forms.Label
        Me.lblProjection = New System.Windows.Forms.Label
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.pnlLogo = New System.Windows.Forms.Panel
        Me.lblTitle = New System.Windows.Forms.Label
        Me.grpBottom = New System.Windows.Forms.GroupBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdAccept = New System.Windows.Forms.Button
        Me.cooCenterLon = New Cartography.CoordinateLon
        Me.cooCenterLat = New Cartography.CoordinateLat
        Me.cooCenterLineAzimuth = New Cartography.CoordinateLat
        Me.cooCenterLineBearing = New Cartography.CoordinateLat
        Me.cooFirstStdLat = New Cartography.CoordinateLat
        Me.cooSecondStdLat = New Cartography.CoordinateLat
        Me.pnlTop.SuspendLayout()
        Me.grpBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'lblCategory
        '
        resources.ApplyResources(Me.lblCategory, "lblCategory")
        Me.lblCategory.Name = "lblCategory"
        '
        'lblSecondStdLat
        '
        resources.ApplyResources(Me.lblSecondStdLat, "lblSecondStdLat")
        Me.lblSecondStdLat.Name = "lblSecondStdLat"
        '
        'lblFirstStdLat
        '
        resources.ApplyResources(Me.lblFirstStdLat, "lblFirstStdLat")
        Me.lblFirstStdLat.Name = "lblFirstStdLat"
        '
        'lblCenterLineAzimuth
        '
        resources.ApplyResources(Me.lblCenterLineAzimuth, "lblCenterLineAzimuth")
        Me.lblCenterLineAzimuth.Name = "lblCenterLineAzimuth"
        '
        'lblCenterLineBearing
        '
        resources.ApplyResources(Me.lblCenterLineBearing, "lblCenterLineBearing")
        Me.lblCenterLineBearing.Name = "lblCenterLineBearing"
        '
        'txtScaleY
        '
        resources.ApplyResources(Me.txtScaleY, "txtScaleY")
        Me.txtScaleY.Name = "txtScaleY"
        '
        'lblScaleY
        '
        resources.ApplyResources(Me.lblScaleY, "lblScaleY")
        Me.lblScaleY.Name = "lblScaleY"
        '
        'txtScaleX
        '
        resources.ApplyResources(Me.txtScaleX, "txtScaleX")
        Me.txtScaleX.Name = "txtScaleX"
        '
        'lblScaleX
        '
        resources.ApplyResources(Me.lblScaleX, "lblScaleX")
        Me.lblScaleX.Name = "lblScaleX"
        '
        'txtFalseNorthing
        '
        resources.ApplyResources(Me.txtFalseNorthing, "txtFalseNorthing")
        Me.txtFalseNorthing.Name = "txtFalseNorthing"
        '
        'txtFalseEasting
        '
        resources.ApplyResources(Me.txtFalseEasting, "txtFalseEasting")
        Me.txtFalseEasting.Name = "txtFalseEasting"
        '
        'lblFalseNorthing
        '
        resources.ApplyResources(Me.lblFalseNorthing, "lblFalseNorthing")
        Me.lblFalseNorthing.Name = "lblFalseNorthing"
        '
        'lblFalseEasting
        '
        resources.ApplyResources(Me.lblFalseEasting, "lblFalseEasting")
        Me.lblFalseEasting.Name = "lblFalseEasting"
        '
        'lblCenterLon
        '
        resources.ApplyResources(Me.lblCenterLon, "lblCenterLon")
        Me.lblCenterLon.Name = "lblCenterLon"
        '
        'lblCenterLat
        '
        resources.ApplyResources(Me.lblCenterLat, "lblCenterLat")
        Me.lblCenterLat.Name = "lblCenterLat"
        '
        'lblProjection
        '
        resources.ApplyResources(Me.lblProjection, "lblProjection")
        Me.lblProjection.Name = "lblProjection"
        '
        'pnlTop
        '
        resources.ApplyResources(Me.pnlTop, "pnlTop")
        Me.pnlTop.BackColor = System.Drawing.SystemColors.Window
        Me.pnlTop.BackgroundImage = My.Resources.Immagini.sfondo
        Me.pnlTop.Controls.Add(Me.pnlLogo)
        Me.pnlTop.Controls.Add(Me.lblTitle)
        Me.pnlTop.Name = "pnlTop"
        '
        'pnlLogo
        '
        resources.ApplyResources(Me.pnlLogo, "pnlLogo")
        Me.pnlLogo.BackgroundImage = My.Resources.Immagini.logo
        Me.pnlLogo.Name = "pnlLogo"
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.ForeColor = System.Drawing.Color.Blue
        Me.lblTitle.Name = "lblTitle"
        '
        'grpBottom
        '
        resources.ApplyResources(Me.grpBottom, "grpBottom")
        Me.grpBottom.Controls.Add(Me.cmdCancel)
        Me.grpBottom.Controls.Add(Me.cmdAccept)
        Me.grpBottom.Name = "grpBottom"
        Me.grpBottom.TabStop = False
        '
        'cmdCancel
        '
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdAccept
        '
        resources.ApplyResources(Me.cmdAccept, "cmdAccept")
        Me.cmdAccept.Name = "cmdAccept"
        '
        'cooCenterLon
        '
        Me.cooCenterLon.DecimalAlt = 1
        Me.cooCenterLon.DecimalDeg = 6
        Me.cooCenterLon.DecimalMin = 3
        Me.cooCenterLon.DecimalRad = 15
        Me.cooCenterLon.DecimalSec = 1
        resources.ApplyResources(Me.cooCenterLon, "cooCenterLon")
        Me.cooCenterLon.LongitudeDeg = Double.MinValue
        Me.cooCenterLon.LongitudeDMMDeg = Integer.MinValue
        Me.cooCenterLon.LongitudeDMMMin = Double.MinValue
        Me.cooCenterLon.LongitudeDMSDeg = Integer.MinValue
        Me.cooCenterLon.LongitudeDMSMin = Integer.MinValue
        Me.cooCenterLon.LongitudeDMSSec = Double.MinValue
        Me.cooCenterLon.LongitudeRad = Double.MinValue
        Me.cooCenterLon.Name = "cooCenterLon"
        Me.cooCenterLon.OnlyRead = False
        Me.cooCenterLon.TabSelected = 0
        '
        'cooCenterLat
        '
        Me.cooCenterLat.DecimalAlt = 1
        Me.cooCenterLat.DecimalDeg = 6
        Me.cooCenterLat.DecimalMin = 3
        Me.cooCenterLat.DecimalRad = 15
        Me.cooCenterLat.DecimalSec = 1
        Me.cooCenterLat.LatitudeDeg = Double.MinValue
        Me.cooCenterLat.LatitudeDMMDeg = Integer.MinValue
        Me.cooCenterLat.LatitudeDMMMin = Double.MinValue
        Me.cooCenterLat.LatitudeDMSDeg = Integer.MinValue
        Me.cooCenterLat.LatitudeDMSMin = Integer.MinValue
        Me.cooCenterLat.LatitudeDMSSec = Double.MinValue
        Me.cooCenterLat.LatitudeRad = Double.MinValue
        resources.ApplyResources(Me.cooCenterLat, "cooCenterLat")
        Me.cooCenterLat.Name = "cooCenterLat"
        Me.cooCenterLat.OnlyRead = False
        Me.cooCenterLat.TabSelected = 0
        '
        'cooCenterLineAzimuth
        '
        Me.cooCenterLineAzimuth.DecimalAlt = 1
        Me.cooCenterLineAzimuth.DecimalDeg = 6
        Me.cooCenterLineAzimuth.DecimalMin = 3
        Me.cooCenterLineAzimuth.DecimalRad = 15
        Me.cooCenterLineAzimuth.DecimalSec = 1
        Me.cooCenterLineAzimuth.LatitudeDeg = Double.MinValue
        Me.cooCenterLineAzimuth.LatitudeDMMDeg = Integer.MinValue
        Me.cooCenterLineAzimuth.LatitudeDMMMin = Double.MinValue
        Me.cooCenterLineAzimuth.LatitudeDMSDeg = Integer.MinValue
        Me.cooCenterLineAzimuth.LatitudeDMSMin = Integer.MinValue
        Me.cooCenterLineAzimuth.LatitudeDMSSec = Double.MinValue
        Me.cooCenterLineAzimuth.LatitudeRad = Double.MinValue
        resources.ApplyResources(Me.cooCenterLineAzimuth, "cooCenterLineAzimuth")
        Me.cooCenterLineAzimuth.Name = "cooCenterLineAzimuth"
        Me.cooCenterLineAzimuth.OnlyRead = False
        Me.cooCenterLineAzimuth.TabSelected = 0
        '
        'cooCenterLineBearing
        '
        Me.cooCenterLineBearing.DecimalAlt = 1
        Me.cooCenterLineBearing.DecimalDeg = 6
        Me.cooCenterLineBearing.DecimalMin = 3
        Me.cooCenterLineBearing.DecimalRad = 15
        Me.cooCenterLineBearing.DecimalSec = 1
        Me.cooCenterLineBearing.LatitudeDeg = Double.MinValue
        Me.cooCenterLineBearing.LatitudeDMMDeg = Integer.MinValue
        Me.cooCenterLineBearing.LatitudeDMMMin = Double.MinValue
        Me.cooCenterLineBearing.LatitudeDMSDeg = Integer.MinValue
        Me.cooCenterLineBearing.LatitudeDMSMin = Integer.MinValue
        Me.cooCenterLineBearing.LatitudeDMSSec = Double.MinValue
        Me.cooCenterLineBearing.LatitudeRad = Double.MinValue
        resources.ApplyResources(Me.cooCenterLineBearing, "cooCenterLineBearing")
        Me.cooCenterLineBearing.Name = "cooCenterLineBearing"
        Me.cooCenterLineBearing.OnlyRead = False
        Me.cooCenterLineBearing.TabSelected = 0
        '
        'cooFirstStdLat
        '
        Me.cooFirstStdLat.DecimalAlt = 1
        Me.cooFirstStdLat.DecimalDeg = 6
        Me.cooFirstStdLat.DecimalMin = 3
        Me.cooFirstStdLat.DecimalRad = 15
        Me.cooFirstStdLat.DecimalSec = 1
        Me.cooFirstStdLat.LatitudeDeg = Double.MinValue
        Me.cooFirstStdLat.LatitudeDMMDeg = Integer.MinValue
        Me.cooFirstStdLat.LatitudeDMMMin = Double.MinValue
        Me.cooFirstStdLat.LatitudeDMSDeg = Integer.MinValue
        Me.cooFirstStdLat.LatitudeDMSMin = Integer.MinValue
        Me.cooFirstStdLat.LatitudeDMSSec = Double.MinValue
        Me.cooFirstStdLat.LatitudeRad = Double.MinValue
        resources.ApplyResources(Me.cooFirstStdLat, "cooFirstStdLat")
        Me.cooFirstStdLat.Name = "cooFirstStdLat"
        Me.cooFirstStdLat.OnlyRead = False
        Me.cooFirstStdLat.TabSelected = 0
        '
        'cooSecondStdLat
        '
        Me.cooSecondStdLat.DecimalAlt = 1
        Me.cooSecondStdLat.DecimalDeg = 6
        Me.cooSecondStdLat.DecimalMin = 3
        Me.cooSecondStdLat.DecimalRad = 15
        Me.cooSecondStdLat.DecimalSec = 1
        Me.cooSecondStdLat.LatitudeDeg = Double.MinValue
        Me.cooSecondStdLat.LatitudeDMMDeg = Integer.MinValue
        Me.cooSecondStdLat.LatitudeDMMMin = Double.MinValue
        Me.cooSecondStdLat.LatitudeDMSDeg = Integer.MinValue
        Me.cooSecondStdLat.LatitudeDMSMin = Integer.MinValue
        Me.cooSecondStdLat.LatitudeDMSSec = Double.MinValue
        Me.cooSecondStdLat.LatitudeRad = Double.MinValue
        resources.ApplyResources(Me.cooSecondStdLat, "cooSecondStdLat")
        Me.cooSecondStdLat.Name = "cooSecondStdLat"
        Me.cooSecondStdLat.OnlyRead = False
        Me.cooSecondStdLat.TabSelected = 0
        '
        'frmSelectProjectionParam
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.cooSecondStdLat)
        Me.Controls.Add(Me.cooFirstStdLat)
        Me.Controls.Add(Me.cooCenterLineBearing)
        Me.Controls.Add(Me.cooCenterLineAzimuth)
        Me.Controls.Add(Me.cooCenterLat)
        Me.Controls.Add(Me.cooCenterLon)
        Me.Controls.Add(Me.grpBottom)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.lblProjection)
        Me.Controls.Add(Me.txtScaleY)
        Me.Controls.Add(Me.txtScaleX)
        Me.Controls.Add(Me.txtFalseNorthing)
        Me.Controls.Add(Me.txtFalseEasting)
        Me.Controls.Add(Me.lblSecondStdLat)
        Me.Controls.Add(Me.lblFirstStdLat)
        Me.Controls.Add(Me.lblCenterLineAzimuth)
        Me.Controls.Add(Me.lblCenterLineBearing)
        Me.Controls.Add(Me.lblScaleY)
        Me.Controls.Add(Me.lblScaleX)
        Me.Controls.Add(Me.lblFalseNorthing)
        Me.Controls.Add(Me.lblFalseEasting)
        Me.Controls.Add(Me.lblCenterLon)
        Me.Controls.Add(Me.lblCenterLat)
        Me.Controls.Add(Me.lblCategory)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmSelectProjectionParam"
        Me.ShowInTaskbar = False
        Me.pnlTop.ResumeLayout(False)
        Me.grpBottom.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblCategory As System.Windows.Forms.Label
    Friend WithEvents txtScaleY As System.Windows.Forms.TextBox
    Friend WithEvents txtScaleX As System.Windows.Forms.TextBox
    Friend WithEvents txtFalseNorthing As System.Windows.Forms.TextBox
    Friend WithEvents txtFalseEasting As System.Windows.Forms.TextBox
    Friend WithEvents lblProjection As System.Windows.Forms.Label
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pnlLogo As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents grpBottom As System.Windows.Forms.GroupBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblSecondStdLat As System.Windows.Forms.Label
    Friend WithEvents lblFirstStdLat As System.Windows.Forms.Label
    Friend WithEvents lblCenterLineAzimuth As System.Windows.Forms.Label
    Friend WithEvents lblCenterLineBearing As System.Windows.Forms.Label
    Friend WithEvents lblScaleY As System.Windows.Forms.Label
    Friend WithEvents lblScaleX As System.Windows.Forms.Label
    Friend WithEvents lblFalseNorthing As System.Windows.Forms.Label
    Friend WithEvents lblFalseEasting As System.Windows.Forms.Label
    Friend WithEvents lblCenterLon As System.Windows.Forms.Label
    Friend WithEvents lblCenterLat As System.Windows.Forms.Label
    Friend WithEvents cooCenterLon As Cartography.CoordinateLon
    Friend WithEvents cooCenterLat As Cartography.CoordinateLat
    Friend WithEvents cooCenterLineAzimuth As Cartography.CoordinateLat
    Friend WithEvents cooCenterLineBearing As Cartography.CoordinateLat
    Friend WithEvents cooFirstStdLat As Cartography.CoordinateLat
    Friend WithEvents cooSecondStdLat As Cartography.CoordinateLat
    Friend WithEvents cmdAccept As System.Windows.Forms.Button
End Class
