Imports System.Reflection
Imports WinForm

''' <summary>
''' The controls and dialogs of the library that the program does not use, driven as a caller does:
''' modal dialogs are answered by a timer that finds them among the open forms.
''' </summary>
Public Class WinFormControlsTests

    ''' <summary>Gives the grid's protected key and mouse handlers to the tests.</summary>
    Public Class GridProbe
        Inherits DataGridViewPlus
        ''' <summary>
        ''' The protected handler is called directly, so the key reaches the grid with no focus and
        ''' no message loop; the Delete and Shift+F2 tests go through here.
        ''' </summary>
        Public Sub Key(ByVal k As Keys)
            OnKeyDown(New KeyEventArgs(k))
        End Sub
        ''' <summary>
        ''' x and y are offsets inside the cell; row −1 is the column header row and goes to the
        ''' header click handler, as a real header click would.
        ''' </summary>
        Public Sub ClickCell(ByVal col As Integer, ByVal row As Integer, ByVal x As Integer, ByVal y As Integer)
            Dim e As New DataGridViewCellMouseEventArgs(col, row, x, y, New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
            If row = -1 Then OnColumnHeaderMouseClick(e) Else OnCellMouseClick(e)
        End Sub
        Public Sub MoveTo(ByVal x As Integer, ByVal y As Integer)
            ' No button is pressed, so this is a plain hover, which is what the corner tooltip and
            ' the lens react to.
            OnMouseMove(New MouseEventArgs(MouseButtons.None, 0, x, y, 0))
        End Sub
    End Class

    Public Class PictureProbe
        Inherits PictureBoxPlus
        Public Sub MoveTo(ByVal x As Integer, ByVal y As Integer)
            OnMouseMove(New MouseEventArgs(MouseButtons.None, 0, x, y, 0))
        End Sub
    End Class

    ''' <summary>Deletes the layout file that SaveLayout wrote into the user data folder, by the same path.</summary>
    Friend Shared Sub DeleteLayout(ByVal name As String)
        ' LocalUserAppDataPath is per user and per application, so the file is found only when
        ' SaveLayout used the same folder and the same name.
        File.Delete(Application.LocalUserAppDataPath & "\" & name & ".xml")
    End Sub

    ''' <summary>Runs act on the first visible open form that matches, once the code under test shows it.</summary>
    Private Shared Sub WhenShown(ByVal match As Func(Of Form, Boolean), ByVal act As Action(Of Form))
        ' WhenShown is called before the call that opens a modal dialog; the test thread then
        ' blocks inside that call, and this WinForms timer ticks every 100 ms from the dialog's
        ' message loop.
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 Dim f As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso match(x))
                                 ' No match yet, so it polls again on the next tick.
                                 If f Is Nothing Then Exit Sub
                                 ' The timer stops before act, so act runs only once, and act may
                                 ' itself call WhenShown to wait for the next dialog that one of
                                 ' its buttons opens.
                                 tmr.Stop()
                                 act(f)
                             End Sub
        tmr.Start()
    End Sub

    Private Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        ' Controls.Find searches all descendants; the (0) index throws when no control has that
        ' name.
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Sub ClickButton(ByVal f As Form, ByVal text As String)
        ' This is a breadth-first walk: the list grows while i moves along it, so nested controls,
        ' such as a button in a panel in the form, end up in it too.
        Dim all As New List(Of Control) From {f}
        Dim i As Integer = 0
        While i < all.Count
            all.AddRange(all(i).Controls.Cast(Of Control))
            i += 1
        End While
        ' Ampersands are stripped so "&Yes" matches "Yes"; First throws when no button has the
        ' text.
        all.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Sub

    ''' <summary>Answers Mono's save dialog with the given path.</summary>
    Private Shared Sub SaveAs(ByVal f As Form, ByVal path As String)
        ' The path goes into the ComboBox that shows "People", and the file is saved under the
        ' full path typed there.
        f.Controls.OfType(Of ComboBox).First(Function(c) c.Text = "People").Text = path
        ClickButton(f, "Save")
    End Sub

    Private Shared Function MakeTable() As DataTable
        ' Three rows that let sorts be told apart: two in Roma, two aged 25, and names in the
        ' order Anna, Bruno, Carla.
        Dim t As New DataTable("People")
        t.Columns.Add("Name", GetType(String))
        t.Columns.Add("City", GetType(String))
        t.Columns.Add("Age", GetType(Integer))
        t.Rows.Add("Anna", "Roma", 31)
        t.Rows.Add("Bruno", "Milano", 25)
        t.Rows.Add("Carla", "Roma", 25)
        Return t
    End Function

    Private Shared Function ShowGrid(ByVal grid As DataGridViewPlus, Optional ByVal source As Object = Nothing) As Form
        ' The form and grid names make up the layout file name "frmGridTest_dgv_" plus the key,
        ' which the layout test deletes afterwards.
        Dim f As New Form With {.Name = "frmGridTest", .Text = "Grid test", .Size = New Size(500, 300)}
        grid.Name = "dgv"
        grid.Dock = DockStyle.Fill
        ' The caption is the first line of the corner tooltip.
        grid.Caption = "People"
        ' The default source is a BindingSource over a new table, so the tests can read and set
        ' its Sort and Count.
        grid.DataSource = If(source, New BindingSource(MakeTable(), ""))
        f.Controls.Add(grid)
        f.Show()
        ' DoEvents lets the form create its handles and bind the rows before the test reads any
        ' cell.
        Application.DoEvents()
        Return f
    End Function

    <Fact>
    Public Sub Grid_paints_row_numbers_colours_read_only_cells_and_gives_the_info_tip()
        Dim grid As New GridProbe
        Using f As Form = ShowGrid(grid)
            grid.Columns("City").ReadOnly = True
            ' The row header is made too narrow on purpose; after the refresh it must be at least
            ' 20 px wide again.
            grid.RowHeadersWidth = 4
            ' The current cell sits in row index 1, which the tooltip reports as "Row 2 of 3".
            grid.CurrentCell = grid(0, 1)
            grid.Refresh()
            Application.DoEvents()
            Assert.True(grid.RowHeadersWidth >= 20)
            ' City is column 1 and read-only, so its cell is LightGray while Name keeps the
            ' default back colour.
            Assert.Equal(Color.LightGray, grid(1, 0).Style.BackColor)
            Assert.Equal(grid.DefaultCellStyle.BackColor, grid(0, 0).Style.BackColor)

            ' The corner shows the grid's information when the mouse is over it.
            grid.MoveTo(2, 2)
            ' The tooltip is a private field read by reflection under the name mInfoToolTip;
            ' renaming the field breaks this line.
            Dim tip As ToolTip = CType(GetType(DataGridViewPlus).GetField("mInfoToolTip", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(grid), ToolTip)
            Assert.Equal("People" & vbCrLf & "Row 2 of 3" & vbCrLf & "Click here to select all rows", tip.GetToolTip(grid))
            ' Away from the corner the tip text is empty.
            grid.MoveTo(200, 50)
            Assert.Equal("", tip.GetToolTip(grid))
        End Using

        ' A grid without a data source, its rows added directly, colours its read-only cells too.
        Dim unbound As New DataGridViewPlus
        ' The column and row are added straight to the grid, with no DataSource set.
        unbound.Columns.Add("Name", "Name")
        unbound.Rows.Add("Anna")
        unbound.Columns(0).ReadOnly = True
        Using f As New Form
            f.Controls.Add(unbound)
            f.Show()
            unbound.Refresh()
            Application.DoEvents()
            Assert.Equal(Color.LightGray, unbound(0, 0).Style.BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub Grid_asks_before_deleting_rows()
        ' Full-row selection makes Delete act on the selected row 0.
        Dim grid As New GridProbe With {.SelectionMode = DataGridViewSelectionMode.FullRowSelect}
        Using f As Form = ShowGrid(grid)
            grid.Rows(0).Selected = True
            Dim asked As String = ""
            ' The confirmation box has the same title "Grid test" as the form, so the form itself
            ' is excluded with IsNot f.
            WhenShown(Function(x) x.Text = "Grid test" AndAlso x IsNot f, Sub(x)
                                                                              ' The texts of the box's direct controls are joined
                                                                              ' by "|"; "Yes|No" means those two buttons come one
                                                                              ' after the other, in that order.
                                                                              asked = String.Join("|", x.Controls.Cast(Of Control).Select(Function(c) c.Text))
                                                                              ClickButton(x, "No")
                                                                          End Sub)
            grid.Key(Keys.Delete)
            Assert.Contains("Yes|No", asked)
            ' Answering No leaves all three rows; the next round answers Yes, and one row goes.
            Assert.Equal(3, CType(grid.DataSource, BindingSource).Count)

            WhenShown(Function(x) x.Text = "Grid test" AndAlso x IsNot f, Sub(x) ClickButton(x, "Yes"))
            grid.Key(Keys.Delete)
            Assert.Equal(2, CType(grid.DataSource, BindingSource).Count)
        End Using
    End Sub

    <Fact>
    Public Sub Grid_Shift_F2_edits_the_cell_in_frmEdit_and_keeps_its_font()
        Dim grid As New GridProbe
        Using f As Form = ShowGrid(grid)
            grid.CurrentCell = grid(0, 0)
            ' Random.Next(1, 8) gives 1 to 7, so the size is 11 to 17 points; a random size shows
            ' that the font read back later is not a default.
            Dim size As Single = 10 + New Random().Next(1, 8)
            WhenShown(Function(x) TypeOf x Is frmEdit, Sub(x)
                                                            Dim txt As TextBox = Find(Of TextBox)(x, "txtTesto")
                                                            Assert.Equal("Anna", txt.Text)
                                                            Assert.False(txt.ReadOnly)
                                                            txt.Text = "Anna Maria"
                                                            txt.Font = New Font(txt.Font.FontFamily, size, FontStyle.Bold)
                                                            ' Save is reached through the menu path mnuFunzioni
                                                            ' > mnuSalva rather than a button.
                                                            CType(x.Controls.OfType(Of MenuStrip).First().Items("mnuFunzioni"), ToolStripMenuItem).DropDownItems("mnuSalva").PerformClick()
                                                        End Sub)
            ' Shift+F2 opens frmEdit for the current cell, which the handler above answers.
            grid.Key(Keys.Shift Or Keys.F2)
            ' EndEdit commits the text frmEdit returned, so the cell now holds "Anna Maria".
            grid.EndEdit()
            Assert.Equal("Anna Maria", grid(0, 0).Value)

            ' A read-only cell opens read-only, keeps the font chosen before, and a close without
            ' Save leaves the value.
            grid.Columns(1).ReadOnly = True
            ' Column 1 is City, which holds "Roma" in row 0 and is now read-only.
            grid.CurrentCell = grid(1, 0)
            Dim keptFont As Font = Nothing
            Dim ro As Boolean
            WhenShown(Function(x) TypeOf x Is frmEdit, Sub(x)
                                                            keptFont = Find(Of TextBox)(x, "txtTesto").Font
                                                            ro = Find(Of TextBox)(x, "txtTesto").ReadOnly
                                                            ' The form is closed without Save.
                                                            x.Close()
                                                        End Sub)
            grid.Key(Keys.Shift Or Keys.F2)
            Assert.True(ro)
            Assert.True(keptFont.Bold)
            ' The font chosen in the first edit, bold and of the random size, is the one the
            ' second opening shows.
            Assert.Equal(size, keptFont.Size)
            Assert.Equal("Roma", grid(1, 0).Value)
        End Using
    End Sub

    <Fact>
    Public Sub Grid_header_clicks_build_a_multi_column_sort()
        ' With SortMaxFields = 2, only two sort keys are kept.
        Dim grid As New GridProbe With {.SortMaxFields = 2}
        Using f As Form = ShowGrid(grid)
            Dim source As BindingSource = CType(grid.DataSource, BindingSource)
            ' Age gives "Age", Name gives "Name, Age", and Name again flips to "Name desc, Age";
            ' names in descending order put Carla first.
            grid.ClickCell(2, -1, 5, 5)
            grid.ClickCell(0, -1, 5, 5)
            grid.ClickCell(0, -1, 5, 5)
            Assert.Equal("Name desc, Age", source.Sort)
            ' GetSortDescription marks a descending key with " (-)".
            Assert.Equal("Name (-), Age", grid.GetSortDescription())
            Assert.Equal("Carla", grid(0, 0).Value)
            ' At most SortMaxFields keys are kept: the oldest one drops out.
            grid.ClickCell(1, -1, 5, 5)
            ' City goes in front, so "City, Name desc, Age" is cut to two keys; Milano sorts
            ' before Roma, so Bruno comes first.
            Assert.Equal("City, Name desc", source.Sort)
            Assert.Equal("Bruno", grid(0, 0).Value)
            Assert.Equal(SortOrder.Ascending, grid.Columns(1).HeaderCell.SortGlyphDirection)
            ' A later key that is clicked moves to the front and is not kept a second time.
            grid.SortMaxFields = 3
            grid.ClickCell(0, -1, 5, 5)
            ' Name was descending; clicking it flips it to ascending and moves it before City,
            ' without keeping a second Name entry.
            Assert.Equal("Name, City", source.Sort)
        End Using
    End Sub

    <Fact>
    Public Sub Grid_layout_is_saved_and_restored()
        ' A random key keeps this test's layout file apart from other tests and from earlier runs.
        Dim key As String = Guid.NewGuid.ToString("N")
        Try
            Using f As Form = ShowGrid(New DataGridViewPlus)
                Dim grid As DataGridViewPlus = CType(f.Controls(0), DataGridViewPlus)
                grid.Columns(0).Width = 140
                CType(grid.DataSource, BindingSource).Sort = "Age desc, Name"
                ' The layout is saved after the first column's width and the sort were changed.
                Assert.True(grid.SaveLayout(key))
            End Using
            Using f As Form = ShowGrid(New DataGridViewPlus)
                Dim grid As DataGridViewPlus = CType(f.Controls(0), DataGridViewPlus)
                ' A key with no file gives False.
                Assert.False(grid.LoadLayout(key & "_none"))
                Assert.True(grid.LoadLayout(key))
                Assert.Equal(140, grid.Columns(0).Width)
                Assert.Equal("Age desc, Name", CType(grid.DataSource, BindingSource).Sort)
                ' "Age desc" puts Anna, who is 31, first.
                Assert.Equal("Anna", grid(0, 0).Value)
            End Using
            ' A saved layout with more columns than the grid has is refused.
            Dim t As DataTable = MakeTable()
            ' The table now has two columns against the three that were saved.
            t.Columns.Remove("Age")
            Using f As Form = ShowGrid(New DataGridViewPlus, New BindingSource(t, ""))
                Assert.False(CType(f.Controls(0), DataGridViewPlus).LoadLayout(key))
            End Using
        Finally
            ' The name is built from the form name, the grid name and the key, as ShowGrid sets
            ' them.
            DeleteLayout("frmGridTest_dgv_" & key)
        End Try
    End Sub

    <Fact>
    Public Sub Grid_exports_csv_and_html_through_the_options_dialog()
        Dim grid As New DataGridViewPlus
        Dim table As DataTable = MakeTable()
        ' A name with quotes in it, to check how the CSV escapes them.
        table.Rows(2)("Name") = "Carla ""C"""
        Using f As Form = ShowGrid(grid, New BindingSource(table, ""))
            grid.Columns("City").ReadOnly = True
            grid.Refresh()
            Dim csv As String = Path.Combine(Path.GetTempPath(), "winform_export_" & Guid.NewGuid.ToString("N") & ".csv")
            WhenShown(Function(x) TypeOf x Is frmGridExportOptions, Sub(x)
                                                                         ' Item 2 is Age; unchecking it leaves Name and City
                                                                         ' in the CSV.
                                                                         Find(Of CheckedListBox)(x, "lstFields").SetItemChecked(2, False)
                                                                         Find(Of TextBox)(x, "txtTitle").Text = "People ""A-Z"""
                                                                         Find(Of Button)(x, "btnOk").PerformClick()
                                                                         ' The save dialog appears only after OK, so the wait
                                                                         ' for it is set up inside this handler.
                                                                         WhenShown(Function(d) d.Text = "People", Sub(d) SaveAs(d, csv))
                                                                     End Sub)
            Assert.Equal(csv, grid.Export())
            ' The title comes on its own line, then each field quoted and followed by ";", with
            ' inner quotes doubled: Carla "C" becomes "Carla ""C""".
            Assert.Equal({"""People """"A-Z""""""", """Name"";""City"";", """Anna"";""Roma"";", """Bruno"";""Milano"";", """Carla """"C"""""";""Roma"";"}, File.ReadAllLines(csv))

            Dim html As String = Path.ChangeExtension(csv, ".html")
            WhenShown(Function(x) TypeOf x Is frmGridExportOptions, Sub(x)
                                                                         Find(Of RadioButton)(x, "rdoHtml").Checked = True
                                                                         Find(Of TextBox)(x, "txtTitle").Text = "People & cities"
                                                                         Find(Of Button)(x, "btnOk").PerformClick()
                                                                         WhenShown(Function(d) d.Text = "People", Sub(d) SaveAs(d, html))
                                                                     End Sub)
            Assert.Equal(html, grid.Export())
            Dim text As String = File.ReadAllText(html)
            ' The ampersand in the title is escaped for HTML.
            Assert.Contains("<h1>People &amp; cities</h1>", text)
            ' This run unchecks no field, and the Age header is asserted.
            Assert.Contains("<th>Age</th>", text)
            ' The read-only City cells carry their LightGray back colour, rgb(211,211,211), into
            ' the HTML.
            Assert.Contains("<td style='background-color:rgb(211,211,211)'>Milano</td>", text)
            Assert.Contains("<td>Bruno</td>", text)
            Assert.Contains("<td>25</td>", text)

            ' Cancel in the options dialog exports nothing.
            WhenShown(Function(x) TypeOf x Is frmGridExportOptions, Sub(x) Find(Of Button)(x, "btnCancel").PerformClick())
            ' Cancel makes Export return an empty string.
            Assert.Equal("", grid.Export())
        End Using
    End Sub

    <Fact>
    Public Sub Grid_prints_through_the_options_and_the_preview()
        Dim grid As New DataGridViewPlus
        Using f As Form = ShowGrid(grid)
            Dim printers As Integer = Drawing.Printing.PrinterSettings.InstalledPrinters.Count
            Dim pdfDir As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
            ' The PDFs already there are recorded, so the new one can be found by difference.
            Dim before As New List(Of String)(If(Directory.Exists(pdfDir), Directory.GetFiles(pdfDir, "*.pdf"), {}))
            Dim pages As Integer = 0
            ' Without a printer (no CUPS running) Mono's preview cannot run: the options dialog is
            ' cancelled instead, and nothing is printed.
            If printers = 0 Then
                WhenShown(Function(x) TypeOf x Is frmGridPrintOptions, Sub(x) Find(Of Button)(x, "btnCancel").PerformClick())
                Assert.False(grid.Print())
                Exit Sub
            End If
            WhenShown(Function(x) TypeOf x Is frmGridPrintOptions, Sub(x)
                                                                        ' The handler counts each page the document draws,
                                                                        ' both in the preview and in the print.
                                                                        AddHandler CType(x, frmGridPrintOptions).PrintDoc.PrintPage, Sub(s, e) pages += 1
                                                                        Find(Of TextBox)(x, "txtTitle").Text = "People printed"
                                                                        Find(Of Button)(x, "btnOk").PerformClick()
                                                                        WhenShown(Function(d) TypeOf d Is PrintPreviewDialog, Sub(d)
                                                                                                                                  Dim bar As ToolBar = d.Controls.OfType(Of ToolBar).FirstOrDefault()
                                                                                                                                  ' The preview's ToolBar is driven by invoking its
                                                                                                                                  ' protected OnButtonClick with the first button,
                                                                                                                                  ' which starts the print.
                                                                                                                                  GetType(ToolBar).GetMethod("OnButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(bar, {New ToolBarButtonClickEventArgs(bar.Buttons(0))})
                                                                                                                              End Sub)
                                                                    End Sub)
            Assert.True(grid.Print())
            ' The preview draws the page, and the print draws it again.
            Assert.True(pages >= 2)
            ' The PDF printer writes the file a moment later.
            Dim pdf As String = Nothing
            ' Up to 60 tries of 500 ms each, so at most 30 s, looking for a new PDF that is not
            ' empty.
            For i As Integer = 1 To 60
                pdf = If(Directory.Exists(pdfDir), Directory.GetFiles(pdfDir, "*.pdf").Except(before).FirstOrDefault(), Nothing)
                If pdf IsNot Nothing AndAlso New FileInfo(pdf).Length > 0 Then Exit For
                Threading.Thread.Sleep(500)
            Next
            Assert.NotNull(pdf)
            Threading.Thread.Sleep(500)
            ' The first four characters of a PDF file are "%PDF".
            Assert.StartsWith("%PDF", File.ReadAllText(pdf).Substring(0, 4))
            ' Ghostscript (which the PDF printer uses) reads the text back: the printed page holds the grid.
            Dim gs As Process = Process.Start(New ProcessStartInfo("gs", "-q -dNOPAUSE -dBATCH -sDEVICE=txtwrite -sOutputFile=- """ & pdf & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim text As String = gs.StandardOutput.ReadToEnd()
            gs.WaitForExit()
            Assert.Contains("People printed", text)
            Assert.Contains("Bruno", text)
            Assert.Contains("Milano", text)
        End Using

        ' A grid without rows, that adds none, still previews its header page.
        Dim empty As DataTable = MakeTable()
        empty.Rows.Clear()
        ' Without the new-row line, the grid shows no rows at all.
        Dim emptyGrid As New DataGridViewPlus With {.AllowUserToAddRows = False}
        Using f As Form = ShowGrid(emptyGrid, New BindingSource(empty, ""))
            Dim emptyPages As Integer = 0
            WhenShown(Function(x) TypeOf x Is frmGridPrintOptions, Sub(x)
                                                                        AddHandler CType(x, frmGridPrintOptions).PrintDoc.PrintPage, Sub(s, e) emptyPages += 1
                                                                        Find(Of Button)(x, "btnOk").PerformClick()
                                                                        WhenShown(Function(d) TypeOf d Is PrintPreviewDialog, Sub(d) d.Close())
                                                                    End Sub)
            ' Closing the preview without printing makes Print return False, yet the header page
            ' was still drawn at least once.
            Assert.False(emptyGrid.Print())
            Assert.True(emptyPages >= 1)
        End Using

    End Sub

    <Fact>
    Public Sub Custom_combo_calendar_and_image_combo_cells_edit_their_values()
        Dim t As DataTable = MakeTable()
        ' A Date column and a Bitmap column are added for the calendar cell and the image cell.
        t.Columns.Add("Born", GetType(Date))
        t.Columns.Add("Flag", GetType(Bitmap))
        Dim red As New Bitmap(16, 16)
        Dim green As New Bitmap(16, 16)
        Graphics.FromImage(red).Clear(Color.Red)
        Graphics.FromImage(green).Clear(Color.Green)
        For Each r As DataRow In t.Rows
            r("Born") = New Date(1990, 5, 17)
            ' Every row starts with the same red bitmap; the click handler swaps row 0's for
            ' green.
            r("Flag") = red
        Next
        ' With AutoGenerateColumns off, the grid has only these three columns: 0 City combo, 1
        ' Born calendar, 2 Flag image.
        Dim grid As New GridProbe With {.AutoGenerateColumns = False}
        grid.Columns.Add(New DataGridViewCustomComboColumn With {.Name = "City", .DataPropertyName = "City", .Width = 120})
        grid.Columns.Add(New DataGridViewColumn(New DataGridViewCustomCalendarCell) With {.Name = "Born", .DataPropertyName = "Born", .Width = 150})
        grid.Columns.Add(New DataGridViewCustomImageComboColumn With {.Name = "Flag", .DataPropertyName = "Flag", .Width = 60})
        Dim clicked As New List(Of Integer)
        ' The handler records the row and writes the new image itself; the test supplies no
        ' chooser.
        AddHandler grid.CustomComboClick, Sub(s, e)
                                              clicked.Add(e.RowIndex)
                                              grid(e.ColumnIndex, e.RowIndex).Value = green
                                          End Sub
        Using f As Form = ShowGrid(grid, New BindingSource(t, ""))
            grid.CurrentCell = grid(0, 1)
            ' BeginEdit(True) must give an editing control of the custom type, and the TextBox
            ' inside it holds the cell text.
            Assert.True(grid.BeginEdit(True))
            Assert.IsType(Of DataGridViewCustomComboEditingControl)(grid.EditingControl)
            Dim txt As TextBox = grid.EditingControl.Controls.OfType(Of TextBox).First()
            Assert.Equal("Milano", txt.Text)
            txt.Text = "Napoli"
            ' EndEdit pushes "Napoli" through the binding into the DataTable row.
            Assert.True(grid.EndEdit())
            Assert.Equal("Napoli", t.Rows(1)("City"))

            grid.CurrentCell = grid(1, 2)
            Assert.True(grid.BeginEdit(True))
            Assert.IsType(Of DataGridViewCustomCalendarEditingControl)(grid.EditingControl)
            txt = grid.EditingControl.Controls.OfType(Of TextBox).First()
            ' CDate parses the text in the current culture, the same culture ToString uses below,
            ' so the round trip does not depend on the date format.
            Assert.Equal(New Date(1990, 5, 17), CDate(txt.Text))
            txt.Text = New Date(2001, 2, 3).ToString()
            Assert.True(grid.EndEdit())
            Assert.Equal(New Date(2001, 2, 3), t.Rows(2)("Born"))

            ' The image cell raises CustomComboClick only on its arrow, at the right of the cell.
            grid.ClickCell(2, 0, 5, 5)
            Assert.Empty(clicked)
            ' 60 − 3 − 8 = 49 px into the 60 px wide cell lies near its right edge, where the
            ' arrow is; x = 5 does not.
            grid.ClickCell(2, 0, 60 - 3 - 8, 6)
            Assert.Equal({0}, clicked)
            ' The row holds the same bitmap instance the handler assigned.
            Assert.Same(green, t.Rows(0)("Flag"))
        End Using
        ' The combo column takes only its own cell (or one it derives from) as template.
        Dim column As New DataGridViewCustomComboColumn
        ' The setter refuses a cell of another type with InvalidCastException.
        Assert.Throws(Of InvalidCastException)(Sub() column.CellTemplate = New DataGridViewCheckBoxCell)
    End Sub

    Private Shared Function MakeStrip() As ToolStripPlus
        Dim ts As New ToolStripPlus With {.Name = "tsTest"}
        ' "&Alpha" carries a mnemonic marker, while btnC has no text, only a tag and a tooltip,
        ' for the lookup by tag and the label check.
        ts.Items.Add(New ToolStripButton("&Alpha") With {.Name = "btnA"})
        ts.Items.Add(New ToolStripButton("Beta") With {.Name = "btnB"})
        ts.Items.Add(New ToolStripSeparator With {.Name = "sep1"})
        ts.Items.Add(New ToolStripButton("") With {.Name = "btnC", .Tag = "c", .ToolTipText = "Gamma"})
        Return ts
    End Function

    Private Shared Function Shown(ByVal ts As ToolStrip) As String
        ' This lists the Available items by name, with separators as "|", so both order and
        ' removal show up.
        Return String.Join(",", ts.Items.Cast(Of ToolStripItem).Where(Function(i) i.Available).Select(Function(i) If(TypeOf i Is ToolStripSeparator, "|", i.Name)))
    End Function

    <Fact>
    Public Sub ToolStripPlus_customize_dialog_moves_items_and_the_order_is_saved()
        Dim key As String = Guid.NewGuid.ToString("N")
        Try
            Using f As New Form With {.Name = "frmStripTest"}
                Dim ts As ToolStripPlus = MakeStrip()
                f.Controls.Add(ts)
                f.Show()
                ' Lookup works by Tag "c" and by name, and an unknown name gives Nothing.
                Assert.Same(ts.Items("btnC"), ts.GetToolStripItemByTag("c"))
                Assert.Same(ts.Items("btnB"), ts.GetToolStripItemByName("btnB"))
                Assert.Null(ts.GetToolStripItemByName("btnZ"))
                Dim labels As String = ""
                WhenShown(Function(x) x.Name = "frmToolStripCustomize", Sub(x)
                                                                              Dim cur As ListView = Find(Of ListView)(x, "lstCurrentItems")
                                                                              ' The dialog labels drop the &, leave the separator
                                                                              ' blank, and show btnC by its tooltip "Gamma".
                                                                              labels = String.Join(",", cur.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                                                                              ' Gamma is moved above the separator, then Alpha is
                                                                              ' removed, leaving Beta, Gamma, separator.
                                                                              cur.Items(3).Selected = True
                                                                              Find(Of Button)(x, "cmdMoveUp").PerformClick()
                                                                              cur.Items(0).Selected = True
                                                                              Find(Of Button)(x, "cmdRemove").PerformClick()
                                                                              Find(Of Button)(x, "cmdOk").PerformClick()
                                                                          End Sub)
                Assert.Equal(DialogResult.OK, ts.UserCustomize())
                Assert.Equal("Alpha,Beta,,Gamma", labels)
                Assert.Equal("btnB,btnC,|", Shown(ts))
                ts.SaveLayout(key)
            End Using
            Using f As New Form With {.Name = "frmStripTest"}
                Dim ts As ToolStripPlus = MakeStrip()
                f.Controls.Add(ts)
                f.Show()
                Assert.False(ts.LoadLayout(key & "_none"))
                ' Before the load the strip keeps its built order.
                Assert.Equal("btnA,btnB,|,btnC", Shown(ts))
                Assert.True(ts.LoadLayout(key))
                Assert.Equal("btnB,btnC,|", Shown(ts))
                ' The removed item is hidden after the load too.
                Assert.False(ts.Items("btnA").Visible)
            End Using
        Finally
            ' The strip's layout file is named "tsTest_" plus the key, without the form name,
            ' unlike the grid and the split container.
            DeleteLayout("tsTest_" & key)
        End Try
    End Sub

    <Fact>
    Public Sub SplitContainerPlus_layout_is_saved_and_restored()
        Dim key As String = Guid.NewGuid.ToString("N")
        Try
            Using f As New Form With {.Name = "frmSplitTest", .Size = New Size(400, 300)}
                Dim sc As New SplitContainerPlus With {.Name = "scTest", .Size = New Size(300, 200)}
                f.Controls.Add(sc)
                f.Show()
                ' A distance of 120 and a size of 300 x 200 are saved, and both are changed before
                ' the load so the restore can be seen.
                sc.SplitterDistance = 120
                sc.SaveLayout(key)
                sc.SplitterDistance = 60
                sc.Size = New Size(250, 150)
                Assert.False(sc.LoadLayout(key & "_none"))
                Assert.True(sc.LoadLayout(key))
                Assert.Equal(120, sc.SplitterDistance)
                Assert.Equal(New Size(300, 200), sc.Size)
            End Using
        Finally
            DeleteLayout("frmSplitTest_scTest_" & key)
        End Try
    End Sub

    <Fact>
    Public Sub MenuStripPlus_finds_items_by_name_text_and_index()
        Dim ms As New MenuStripPlus
        Dim mnuFile As New ToolStripMenuItem("&File") With {.Name = "mnuFile"}
        Dim mnuRecent As New ToolStripMenuItem("Recent") With {.Name = "mnuRecent"}
        Dim mnuLast As New ToolStripMenuItem("Last map") With {.Name = "mnuLast"}
        mnuRecent.DropDownItems.Add(mnuLast)
        mnuFile.DropDownItems.AddRange({New ToolStripMenuItem("Open") With {.Name = "mnuOpen"}, New ToolStripSeparator, mnuRecent})
        ms.Items.AddRange({mnuFile, New ToolStripMenuItem("Edit") With {.Name = "mnuEdit"}})
        ' The name search ignores case and goes down into the drop-downs: mnuLast sits two levels
        ' below the strip.
        Assert.Same(mnuLast, ms.GetToolStripItemByName("MNULAST"))
        ' The text match ignores case but keeps the &: "&file" matches, "File" does not.
        Assert.Same(mnuFile, ms.GetToolStripItemByText("&file"))
        Assert.Null(ms.GetToolStripItemByText("File"))
        ' The dotted index path counts separators: 0 is File, 2 is Recent (the separator is 1),
        ' and 0 is Last map.
        Assert.Same(mnuLast, ms.GetToolStripItemByIndex("0.2.0"))
        Assert.Equal("mnuEdit", ms.GetToolStripItemByIndex("1").Name)
        ' An index past the end gives Nothing.
        Assert.Null(ms.GetToolStripItemByIndex("0.5"))
    End Sub

    <Fact>
    Public Sub LineGraph_draws_points_and_saves_the_image()
        Using f As New Form With {.Size = New Size(400, 300)}
            Dim lg As New LineGraph With {.Size = New Size(200, 160), .XScaleMax = 4, .YScaleMax = 4, .BackColor = Color.White}
            f.Controls.Add(lg)
            f.Show()
            Dim pts() As LineGraph.PointType = {New LineGraph.PointType With {.point = New PointF(1, 1), .description = "a"}, New LineGraph.PointType With {.point = New PointF(3, 3), .description = "b"}}
            ' Nothing is drawn or saved before the sheet is initialised.
            Assert.False(lg.DrawGraph(pts, LineGraph.PlotType.LineGraph, Color.Red))
            ' SaveImage throws before the sheet is initialised.
            Assert.ThrowsAny(Of Exception)(Sub() lg.SaveImage(Path.Combine(Path.GetTempPath(), "winform_graph.png")))
            ' An XScaleUnits of 0 makes InitializeGraphSheet fail; it is set back to 1 before the
            ' real run.
            lg.XScaleUnits = 0
            Assert.False(lg.InitializeGraphSheet(Color.LightGray, lg.Font, New SolidBrush(Color.Black)))
            lg.XScaleUnits = 1

            Assert.True(lg.InitializeGraphSheet(Color.LightGray, lg.Font, New SolidBrush(Color.Black)))
            Assert.True(lg.DrawGraph(pts, LineGraph.PlotType.LineGraph, Color.Red))
            Dim file As String = Path.Combine(Path.GetTempPath(), "winform_graph_" & Guid.NewGuid.ToString("N") & ".png")
            lg.SaveImage(file)
            Using bmp As New Bitmap(file)
                ' The saved image is the size of the control.
                Assert.Equal(New Size(200, 160), bmp.Size)
                ' (1,1) is at x = 1 * 200/4 = 50, y = (4 - 1) * 160/4 = 120; (2,2) on the line at (100, 80).
                Assert.Equal(Color.Red.ToArgb, bmp.GetPixel(50, 120).ToArgb)
                Assert.Equal(Color.Red.ToArgb, bmp.GetPixel(100, 80).ToArgb)
                ' (20, 20) lies away from the points and the line, so it keeps the white
                ' background.
                Assert.Equal(Color.White.ToArgb, bmp.GetPixel(20, 20).ToArgb)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub PictureBoxPlus_lens_and_thumbnail_show_the_image()
        Dim png As String = Path.Combine(Path.GetTempPath(), "winform_lens_" & Guid.NewGuid.ToString("N") & ".png")
        Using bmp As New Bitmap(64, 48)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.Red)
                ' The top-left quarter, 32 x 24, is blue and the rest is red.
                g.FillRectangle(Brushes.Blue, 0, 0, 32, 24)
            End Using
            bmp.Save(png, Imaging.ImageFormat.Png)
        End Using
        Using f As New Form With {.Name = "frmLensTest", .Size = New Size(300, 250)}
            Dim pic As New PictureProbe With {.Size = New Size(100, 80)}
            f.Controls.Add(pic)
            f.Show()
            pic.LoadImage(png)
            Dim closed As Boolean = False
            AddHandler pic.LensHasBeenClosed, Sub(s, e) closed = True

            pic.OpenLens()
            Assert.True(pic.IsOpenLens())
            ' The lens window is a form owned by the test form, so it is found among OwnedForms.
            Dim lens As PictureBox = f.OwnedForms.OfType(Of frmPictureBoxPlusLens).First().Controls.OfType(Of PictureBox).First()
            pic.MoveTo(10, 10)
            ' This takes a snapshot of the lens picture box and samples it at a quarter of its
            ' width and height.
            Dim centre As Func(Of Color) = Function()
                                               Using shot As New Bitmap(lens.Width, lens.Height)
                                                   lens.DrawToBitmap(shot, New Rectangle(0, 0, lens.Width, lens.Height))
                                                   Return shot.GetPixel(lens.Width \ 4, lens.Height \ 4)
                                               End Using
                                           End Function
            ' With the mouse at (10, 10) the lens shows blue, and at (50, 40) it shows red.
            Assert.Equal(Color.Blue.ToArgb, centre().ToArgb)
            pic.MoveTo(50, 40)
            Assert.Equal(Color.Red.ToArgb, centre().ToArgb)
            pic.CloseLens()
            Assert.False(pic.IsOpenLens())
            ' CloseLens raised LensHasBeenClosed.
            Assert.True(closed)

            pic.OpenThumbnail()
            Assert.True(pic.IsOpenThumbnail())
            Dim thumb As PictureBox = f.OwnedForms.OfType(Of frmPictureBoxPlusThumbnail).First().Controls.OfType(Of PictureBox).First()
            Using shot As New Bitmap(thumb.Width, thumb.Height)
                thumb.DrawToBitmap(shot, New Rectangle(0, 0, thumb.Width, thumb.Height))
                ' The thumbnail shows the whole image: the point at 1/8 falls in the blue quarter
                ' and the point at 7/8 in the red part.
                Assert.Equal(Color.Blue.ToArgb, shot.GetPixel(thumb.Width \ 8, thumb.Height \ 8).ToArgb)
                Assert.Equal(Color.Red.ToArgb, shot.GetPixel(thumb.Width * 7 \ 8, thumb.Height * 7 \ 8).ToArgb)
            End Using
            pic.CloseThumbnail()
            Assert.False(pic.IsOpenThumbnail())
        End Using
    End Sub

    <Fact>
    Public Sub Functions_Evaluate_string_date_and_math_functions_with_qualifiers()
        ' String results keep their single quotes, and iif picks the branch by its condition.
        Assert.Equal("'yes'", Functions.Evaluate("iif(length('abc') = 3, 'yes', 'no')"))
        Assert.Equal("'007'", Functions.Evaluate("padleft('7', 3, '0')"))
        ' A doubled quote inside a string comes back as written.
        Assert.Equal("'it''s'", Functions.Evaluate("'it''s'"))
        ' + joins strings, and the "+1" inside the quotes is not evaluated.
        Assert.Equal("'a+1b'", Functions.Evaluate("'a+1' + 'b'"))
        ' The third and fourth arguments are the texts returned for true and for false.
        Assert.Equal("F", Functions.Evaluate("3 > 2 and 1 = 2", "T", "F"))
        Assert.Equal("T", Functions.Evaluate("not 1 = 2 or 0 = 1", "T", "F"))
        Assert.Equal("4", Functions.Evaluate("sqrt(16)"))
        ' 2024 is a leap year, so February has 29 days.
        Assert.Equal("29", Functions.Evaluate("daysinmonth(2024, 2)"))
        ' The start is 0-based, so position 1 with length 2 of 'abcdef' is 'bc'.
        Assert.Equal("'bc'", Functions.Evaluate("substring('abcdef', 1, 2)"))
        ' ^ is applied before the minus: 1 − 4 = −3.
        Assert.Equal("-3", Functions.Evaluate("1-2^2"))
        Assert.Equal("1", Functions.Evaluate("min(1,2,3)"))

        ' qualificatore makes " the string delimiter, for the input and the result alike.
        Assert.Equal("""bc""", Functions.Evaluate("substring(""abcdef"", 1, 2)", qualificatore:=""""))
        ' A name it does not know is an invalid expression.
        Assert.Equal("Espressione non valida.", Assert.ThrowsAny(Of Exception)(Function() Functions.Evaluate("foo(3)")).Message)
    End Sub

End Class
