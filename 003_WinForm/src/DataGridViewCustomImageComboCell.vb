''' <summary>
''' Provides an image column whose cells draw a combo arrow at their right edge on top of the usual
''' image cell painting. The column installs a DataGridViewCustomImageComboCell as its template. The
''' cell paints in two passes around the arrow, so the error icon lands to the arrow's left.
''' </summary>
Public Class DataGridViewCustomImageComboColumn
    Inherits DataGridViewImageColumn

    Sub New()

        ' Replacing the default image cell template gives every new row the arrow-drawing cell.
        Me.CellTemplate = New DataGridViewCustomImageComboCell

    End Sub

End Class

Public Class DataGridViewCustomImageComboCell
    Inherits DataGridViewImageCell

    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer,
                                        ByVal cellState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String,
                                        ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)

        ' Everything but the error icon is painted first, regardless of the paintParts requested.
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, DataGridViewPaintParts.ContentBackground Or DataGridViewPaintParts.ContentForeground Or DataGridViewPaintParts.Background Or DataGridViewPaintParts.Focus Or DataGridViewPaintParts.Border Or DataGridViewPaintParts.SelectionBackground)

        'é‚£å€‹å€’ä¸‰è§’å½¢è¦åœ¨é€™ç•«ï¼Œä¸ç„¶æœƒè¢«è“‹æŽ‰
        Using arrow As System.Drawing.Image = My.Resources.combo
        graphics.DrawImage(arrow, New Point(cellBounds.X + cellBounds.Width - arrow.Width - 3, cellBounds.Y + 2))
        ' The error icon from the next pass moves left by the arrow width plus 3 pixels, for
        ' example 19 pixels for a 16-pixel arrow.
        graphics.TranslateTransform(0 - arrow.Width - 3, 0)
        End Using
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, DataGridViewPaintParts.ErrorIcon)
        graphics.ResetTransform()

    End Sub


    Protected Overrides Function GetErrorIconBounds(ByVal graphics As System.Drawing.Graphics, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal rowIndex As Integer) As System.Drawing.Rectangle
        Return MyBase.GetErrorIconBounds(graphics, cellStyle, rowIndex)
    End Function

End Class
