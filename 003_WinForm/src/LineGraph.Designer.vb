<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LineGraph
    Inherits System.Windows.Forms.Panel

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTip = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblTip
        '
        Me.lblTip.AutoSize = True
        Me.lblTip.BackColor = System.Drawing.Color.Yellow
        Me.lblTip.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTip.Location = New System.Drawing.Point(52, 65)
        Me.lblTip.Name = "lblTip"
        Me.lblTip.Size = New System.Drawing.Size(72, 15)
        Me.lblTip.TabIndex = 3
        Me.lblTip.Text = "                     "
        Me.lblTip.Visible = False
        '
        'LineGraph
        '
        Me.Size = New System.Drawing.Size(176, 144)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTip As System.Windows.Forms.Label

End Class
