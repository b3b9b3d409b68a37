''' <summary>
''' Supplies a grid column whose cells hold strings and are edited through a
''' DataGridViewCustomComboEditingControl, with a combo arrow painted at each cell's right edge. The
''' column starts with a DataGridViewCustomComboCell as its template and rejects templates of other
''' types. The cell fills the editor's text box from its value when editing begins. Once the editor
''' is detached, the cell writes the text back if it differs. The editor reference is kept in a
''' field between those two calls, so for each edit they must run in that order.
''' </summary>
Public Class DataGridViewCustomComboColumn
    Inherits DataGridViewColumn

    Public Sub New()
        ' The base constructor takes the template cell that the grid clones for each new cell of
        ' this column.
        MyBase.new(New DataGridViewCustomComboCell())
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            ' Accepts Nothing, or a cell whose type can be assigned to DataGridViewCustomComboCell,
            ' that is, the class itself or one of its subclasses. Any other type throws.
            If value IsNot Nothing AndAlso Not GetType(DataGridViewCustomComboCell).IsAssignableFrom(value.GetType()) Then
                Throw (New InvalidCastException("Must be a DataGridViewCustomComboCell"))
            End If
            MyBase.CellTemplate = value

        End Set
    End Property

End Class
Public Class DataGridViewCustomComboCell
    Inherits DataGridViewTextBoxCell


    ''' <summary>
    ''' Holds the editor from InitializeEditingControl until DetachEditingControl reads its text
    ''' back.
    ''' </summary>
    Dim ctlDataGridViewCustomComboEditingControl As DataGridViewCustomComboEditingControl

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        ' Mono's text box cell puts its own editing control in the grid in place of the one built from
        ' EditType (and joins the grid only after this call), so there the base call is skipped.
        If Type.GetType("Mono.Runtime") Is Nothing Then MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle) Else CType(DataGridView.EditingControl, IDataGridViewEditingControl).EditingControlDataGridView = DataGridView
        ' The grid creates its editor from EditType, so this cast holds; an editor of another type
        ' makes DirectCast throw.
        ctlDataGridViewCustomComboEditingControl = DirectCast(DataGridView.EditingControl, DataGridViewCustomComboEditingControl)

        'åˆå§‹å€¼å°±å¡«Valueè£¡çš„å€¼
        If IsDBNull(Me.Value) Then
            ctlDataGridViewCustomComboEditingControl.txtCell.Text = String.Empty
        Else
            ' A non-DBNull value of any type appears as its ToString text.
            ctlDataGridViewCustomComboEditingControl.txtCell.Text = Me.Value.ToString
        End If

        ' Unlike in the calendar cell, the text box's ReadOnly flag is left as the editor already
        ' has it.
        ctlDataGridViewCustomComboEditingControl.Size = Me.Size
        ctlDataGridViewCustomComboEditingControl.txtCell.Focus()
        ctlDataGridViewCustomComboEditingControl.txtCell.SelectionStart = ctlDataGridViewCustomComboEditingControl.txtCell.Text.Length

    End Sub

    Public Overrides Sub DetachEditingControl()
        MyBase.DetachEditingControl()

        Try
            ' Nothing is written when the text still equals the value's text, so entering and
            ' leaving a cell without typing keeps the value and its type; errors in the comparison
            ' or the assignment are dropped silently.
            If Me.Value.ToString() <> ctlDataGridViewCustomComboEditingControl.txtCell.Text Then
                If String.IsNullOrEmpty(ctlDataGridViewCustomComboEditingControl.txtCell.Text) Then
                    ' Cleared text becomes DBNull, the reverse of InitializeEditingControl turning
                    ' DBNull into an empty box.
                    Me.Value = DBNull.Value
                Else
                    Me.Value = ctlDataGridViewCustomComboEditingControl.txtCell.Text
                End If
            End If


        Catch ex As Exception

        End Try
    End Sub

    Public Overrides ReadOnly Property EditType As Type
        Get
            ' IMPORTANT: Return the type of the editing contol that your cell accepts.
            Return GetType(DataGridViewCustomComboEditingControl)
        End Get
    End Property


    Public Overrides ReadOnly Property ValueType As Type
        Get
            ' IMPORTANT: Replace the type of value that your cell data type.
            Return GetType(String)
        End Get
    End Property


    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer,
                                        ByVal cellState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String,
                                        ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)

        ' The error icon is left out of this pass so that it can be drawn once the arrow has been
        ' placed.
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, DataGridViewPaintParts.ContentBackground Or DataGridViewPaintParts.ContentForeground Or DataGridViewPaintParts.Background Or DataGridViewPaintParts.Focus Or DataGridViewPaintParts.Border Or DataGridViewPaintParts.SelectionBackground)

        'é‚£å€‹å€’ä¸‰è§’å½¢è¦åœ¨é€™ç•«ï¼Œä¸ç„¶æœƒè¢«è“‹æŽ‰
        Using arrow As System.Drawing.Image = My.Resources.combo
        graphics.DrawImage(arrow, New Point(cellBounds.X + cellBounds.Width - arrow.Width - 3, cellBounds.Y + 2))
        ' Moving the origin left by the arrow's width plus its 3-pixel margin offsets the error
        ' icon drawn next and keeps it clear of the arrow.
        graphics.TranslateTransform(0 - arrow.Width - 3, 0)
        End Using
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, DataGridViewPaintParts.ErrorIcon)
        ' Going back to the identity transform keeps later drawing on this Graphics unshifted.
        graphics.ResetTransform()

    End Sub

    Protected Overrides Function GetErrorIconBounds(ByVal graphics As System.Drawing.Graphics, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal rowIndex As Integer) As System.Drawing.Rectangle
        Return MyBase.GetErrorIconBounds(graphics, cellStyle, rowIndex)
    End Function

End Class
