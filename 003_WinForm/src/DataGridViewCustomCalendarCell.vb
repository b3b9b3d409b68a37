''' <summary>
''' Lets a grid cell hold a DateTime and be edited through a
''' DataGridViewCustomCalendarEditingControl, while a combo arrow is painted at its right edge. When
''' editing starts, InitializeEditingControl copies the cell value into the editor's text box as
''' text. When editing ends, DetachEditingControl writes the text back only if it differs from the
''' current value. The field keeps the editor between those two calls, so DetachEditingControl
''' depends on InitializeEditingControl having run first for the same edit.
''' </summary>
Public Class DataGridViewCustomCalendarCell
    Inherits DataGridViewTextBoxCell

    ''' <summary>
    ''' Set by InitializeEditingControl and read by DetachEditingControl; it stays Nothing until the
    ''' first edit of this cell.
    ''' </summary>
    Dim ctlDataGridViewCustomCalendarEditingControl As DataGridViewCustomCalendarEditingControl

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        ' Mono's text box cell puts its own editing control in the grid in place of the one built from
        ' EditType (and joins the grid only after this call), so there the base call is skipped.
        If Type.GetType("Mono.Runtime") Is Nothing Then MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle) Else CType(DataGridView.EditingControl, IDataGridViewEditingControl).EditingControlDataGridView = DataGridView
        ' EditType below names this editor type, which is what makes the cast hold; an editor of
        ' any other type makes DirectCast throw.
        ctlDataGridViewCustomCalendarEditingControl = DirectCast(DataGridView.EditingControl, DataGridViewCustomCalendarEditingControl)


        'åŽŸæœ¬æ˜¯å¡ç©ºç™½çš„å•¦...
        If IsDBNull(Me.Value) Then
            ctlDataGridViewCustomCalendarEditingControl.txtCell.Text = String.Empty
        Else
            ' The value is converted to a date and shown in the default ToString format of the
            ' current culture, time part included.
            ctlDataGridViewCustomCalendarEditingControl.txtCell.Text = CDate(Me.Value).ToString()
        End If

        ctlDataGridViewCustomCalendarEditingControl.txtCell.ReadOnly = False
        ctlDataGridViewCustomCalendarEditingControl.Size = Me.Size
        ctlDataGridViewCustomCalendarEditingControl.txtCell.Focus()
        ' Puts the caret after the last character instead of selecting the text.
        ctlDataGridViewCustomCalendarEditingControl.txtCell.SelectionStart = ctlDataGridViewCustomCalendarEditingControl.txtCell.Text.Length

    End Sub

    Public Overrides Sub DetachEditingControl()
        MyBase.DetachEditingControl()

        Try
            ' An unedited date produces the same ToString text on both sides, so nothing is
            ' written; any exception in this block, for example from a Nothing Value, is caught
            ' and ignored.
            If Me.Value.ToString() <> ctlDataGridViewCustomCalendarEditingControl.txtCell.Text Then
                If String.IsNullOrEmpty(ctlDataGridViewCustomCalendarEditingControl.txtCell.Text) Then
                    Me.Value = DBNull.Value
                Else
                    ' The raw text is stored as it is; it is not parsed into a DateTime here.
                    Me.Value = ctlDataGridViewCustomCalendarEditingControl.txtCell.Text
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Overrides ReadOnly Property EditType As Type
        Get
            ' IMPORTANT: Return the type of the editing contol that your cell accepts.
            Return GetType(DataGridViewCustomCalendarEditingControl)
        End Get
    End Property


    Public Overrides ReadOnly Property ValueType As Type
        Get
            ' IMPORTANT: Replace the type of value that your cell data type.
            Return GetType(DateTime)
        End Get
    End Property

    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer,
                                        ByVal cellState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String,
                                        ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)

        ' The first pass draws everything except the error icon, whatever paintParts the grid
        ' asked for.
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, DataGridViewPaintParts.ContentBackground Or DataGridViewPaintParts.ContentForeground Or DataGridViewPaintParts.Background Or DataGridViewPaintParts.Focus Or DataGridViewPaintParts.Border Or DataGridViewPaintParts.SelectionBackground)

        'é‚£å€‹å€’ä¸‰è§’å½¢è¦åœ¨é€™ç•«ï¼Œä¸ç„¶æœƒè¢«è“‹æŽ‰
        Using imgCombo As System.Drawing.Image = My.Resources.combo
            ' The arrow sits 3 pixels in from the right edge and 2 down from the top: with X=100,
            ' Width=80 and a 16-pixel image it is drawn at x=161.
            graphics.DrawImage(imgCombo, New Point(cellBounds.X + cellBounds.Width - imgCombo.Width - 3, cellBounds.Y + 2))
            ' Shifting the origin left by image width plus 3 (19 in that example) makes the next
            ' pass place the error icon beside the arrow instead of on it.
            graphics.TranslateTransform(0 - imgCombo.Width - 3, 0)
        End Using
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, DataGridViewPaintParts.ErrorIcon)
        ' This returns to the identity transform, not to whatever transform the Graphics held
        ' before Paint.
        graphics.ResetTransform()

    End Sub

    Protected Overrides Function GetErrorIconBounds(ByVal graphics As System.Drawing.Graphics, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal rowIndex As Integer) As System.Drawing.Rectangle
        Return MyBase.GetErrorIconBounds(graphics, cellStyle, rowIndex)
    End Function
End Class
