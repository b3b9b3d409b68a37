''' <summary>
''' Editing control the grid hosts for DataGridViewCustomCalendarCell. The date is edited as text
''' in txtCell, and the cell reads txtCell directly when editing ends. The button over the cell's
''' arrow drops a MonthCalendar whose chosen day is written into txtCell.
''' </summary>
Public Class DataGridViewCustomCalendarEditingControl
    Implements IDataGridViewEditingControl

    Dim dataGridViewControl As DataGridView
    Dim valueIsChanged As Boolean = False
    Dim rowIndexNum As Integer

    ''' <summary>
    ''' Built on the first click of btnCalendar and kept for the life of the control.
    ''' </summary>
    Dim ddCalendar As ToolStripDropDown
    Private WithEvents calCell As MonthCalendar

    Public Property EditingControlFormattedValue As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        ' Implements the IDataGridViewEditingControl.EditingControlFormattedValue property.
        Get
            Return Me.txtCell.Text
        End Get
        Set(ByVal value As Object)
            ' Nothing is not accepted here, because calling ToString on it throws.
            Me.txtCell.Text = value.ToString()
        End Set
    End Property

    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        ' Implements the IDataGridViewEditingControl.GetEditingControlFormattedValue method.
        Return Me.txtCell.Text
    End Function

    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        ' Implements the IDataGridViewEditingControl.ApplyCellStyleToEditingControl method.
        Me.txtCell.Font = dataGridViewCellStyle.Font
        ' Only the font and colours are applied; alignment and padding from the style are ignored.
        Me.txtCell.BackColor = dataGridViewCellStyle.BackColor
        Me.txtCell.ForeColor = dataGridViewCellStyle.ForeColor
        Me.BackColor = dataGridViewCellStyle.BackColor
    End Sub

    Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(ByVal value As Integer)
            rowIndexNum = value
        End Set
    End Property


    Public Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Implements the IDataGridViewEditingControl.EditingControlWantsInputKey method.
        ' Let the text box handle the keys listed.
        Select Case key And Keys.KeyCode
            ' As in the combo editing control, caret keys stay in the text box and every other
            ' key, such as Up, Down, Tab or Enter, is left to the grid.
            Case Keys.Left, Keys.Right,
                Keys.Home, Keys.End

                Return True

            Case Else
                Return False


        End Select
    End Function

    ''' <summary>
    ''' selectAll is ignored; the cell places the caret at the end of the text itself.
    ''' </summary>
    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        ' Implements the IDataGridViewEditingControl.PrepareEditingControlForEdit method.
        ' No preparation needs to be done.
    End Sub

    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        ' Implements the IDataGridViewEditingControl.RepositionEditingControlOnValueChange property.
        Get
            ' Text changes never move or resize the control.
            Return False
        End Get
    End Property

    Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        ' Implements the IDataGridViewEditingControl.EditingControlDataGridView property.
        Get
            Return dataGridViewControl
        End Get
        Set(ByVal value As DataGridView)
            dataGridViewControl = value
        End Set
    End Property


    Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        ' Implements the IDataGridViewEditingControl.EditingControlValueChanged property.
        Get
            Return valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            valueIsChanged = value
        End Set
    End Property


    Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property


    Private Sub txtCell_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCell.TextChanged
        ' Every text change, including one from the calendar, marks the cell dirty so the grid
        ' commits the edit.
        valueIsChanged = True
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
    End Sub

    Private Sub btnCalendar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalendar.Click
        If IsNothing(ddCalendar) Then
            calCell = New MonthCalendar
            calCell.MaxSelectionCount = 1
            ddCalendar = New ToolStripDropDown
            ddCalendar.Padding = Padding.Empty
            ddCalendar.Items.Add(New ToolStripControlHost(calCell))
        End If

        ' The calendar opens on the date being edited, or on today when the text is not a date.
        If IsDate(Me.txtCell.Text) Then
            calCell.SetDate(CDate(Me.txtCell.Text))
        Else
            calCell.SetDate(Date.Today)
        End If
        ddCalendar.Show(Me, New Point(0, Me.Height))
    End Sub

    Private Sub calCell_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles calCell.DateSelected
        ' Written the way the cell shows its value (CDate(Value).ToString()), so the day comes with
        ' a midnight time.
        Me.txtCell.Text = e.Start.ToString()
        ddCalendar.Close()
        Me.txtCell.Focus()
        Me.txtCell.SelectionStart = Me.txtCell.Text.Length
    End Sub
End Class
