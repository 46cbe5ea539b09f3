Imports DataGridColumnsExample
Imports DrareRen.DataGridColumns
Imports Xunit

''' <summary>
''' xUnit makes a new instance for each test, so each test gets its own ExampleForm, shown and
''' activated so that focus moves and key messages reach real window handles; Dispose closes it
''' again.
''' </summary>
Public Class ControlTests
    Implements IDisposable

    Private ReadOnly frm As New ExampleForm

    Public Sub New()
        frm.Show()
        frm.Activate()
        ' Lets the form finish showing before a test sends its first message.
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Close()
    End Sub

    ''' <summary>
    ''' Control.WndProc is protected, so it is reached by reflection; a call handles the message at
    ''' once on the test's thread, with no message queue in between.
    ''' </summary>
    Private Shared ReadOnly WndProc As Reflection.MethodInfo = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

    ' Hands the control the window message that a key gives, as the message loop would.
    Private Shared Sub Send(ByVal target As Control, ByVal msg As Integer, ByVal key As Integer)
        ' Reading Handle creates the window if it has none yet; LParam stays zero, so the message
        ' carries no repeat count or scan code.
        WndProc.Invoke(target, {Message.Create(target.Handle, msg, New IntPtr(key), IntPtr.Zero)})
    End Sub

    ' Types text into the control, one WM_CHAR a character.
    Private Shared Sub Type(ByVal target As Control, ByVal text As String)
        ' Focus comes first, so the control's focus handlers run before the first character, as
        ' they would for a user.
        target.Focus()
        For Each c As Char In text
            ' &H102 is WM_CHAR, whose WParam is the character code; typed text sends no WM_KEYDOWN
            ' or WM_KEYUP.
            Send(target, &H102, AscW(c))
        Next
    End Sub

    ' Presses and releases a key.
    Private Shared Sub Press(ByVal target As Control, ByVal key As Keys)
        ' &H100 is WM_KEYDOWN and &H101 WM_KEYUP, both carrying the Keys value as the virtual-key
        ' code; Control offers them to the parent's ProcessKeyPreview first, which is how
        ' NumericBox sees keys sent to its box, and it acts on the WM_KEYUP.
        Send(target, &H100, key)
        Send(target, &H101, key)
    End Sub

    ' Clicks a control that has no PerformClick, such as frmDG's picture buttons.
    Private Shared Sub Click(ByVal target As Control)
        ' OnClick is protected on Control, so reflection raises Click without any mouse message.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {EventArgs.Empty})
    End Sub

    ' Runs open while a timer hands the modal frmDG it shows to answer.
    Private Shared Sub WithLookup(ByVal open As Action, ByVal answer As Action(Of frmDG))
        ' The timer still ticks while the modal frmDG runs its own message loop, so answer runs
        ' inside the call to open, every 100 ms until a dialog is seen.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim dlg As frmDG = Application.OpenForms.OfType(Of frmDG).FirstOrDefault()
                               ' Ticks before the dialog is shown do nothing and wait for the next
                               ' one.
                               If dlg Is Nothing OrElse Not dlg.Visible Then Return
                               ' Stopped before answer, so a tick during answer's own clicks
                               ' cannot answer a second time.
                               t.Stop()
                               answer(dlg)
                           End Sub
        t.Start()
        open()
        ' Stopped again in case no dialog was ever seen, so the timer does not outlive the test.
        t.Stop()
    End Sub

    ''' <summary>
    ''' ExampleForm sets DecimalLength to 2, so 12.345 must become 12.34 when focus moves to frac:
    ''' the third decimal is cut, not rounded to 12.35.
    ''' </summary>
    <Fact>
    Public Sub NumericTextBoxCutsDecimalsOnLeaving()
        Type(frm.num, "12.345")
        frm.frac.Focus()
        Assert.Equal("12.34", frm.num.Text)
    End Sub

    ''' <summary>
    ''' From -1a2.3.-4 only -, 1, 2, the first ., 3 and 4 may stay: the letter, the second separator
    ''' and the minus that is not first are dropped, which gives -12.34.
    ''' </summary>
    <Fact>
    Public Sub NumericTextBoxTakesDigitsOneSeparatorAndALeadingMinusOnly()
        Type(frm.num, "-1a2.3.-4")
        Assert.Equal("-12.34", frm.num.Text)
        ' Control keys such as Ctrl+C and Enter pass with no error, so the pointer stays.
        Cursor.Position = Point.Empty
        Type(frm.num, ChrW(3) & ChrW(13))
        Assert.Equal(("-12.34", Point.Empty), (frm.num.Text, Cursor.Position))
    End Sub

    ''' <summary>
    ''' With both flags set, the - and the . are refused, so -1.5 leaves 15.
    ''' </summary>
    <Fact>
    Public Sub NumericTextBoxIntegerAndPositiveOnlyRejectTheirKeys()
        frm.num.IntegerOnly = True
        frm.num.PositiveOnly = True
        Type(frm.num, "-1.5")
        Assert.Equal("15", frm.num.Text)
    End Sub

    ''' <summary>
    ''' Typing 1, 5 and then 0 gives 150 on the last key, over MaxValue 100, so only that key is
    ''' undone and 15 stays.
    ''' </summary>
    <Fact>
    Public Sub NumericTextBoxUndoesTheKeyOverMaxValue()
        frm.num.MaxValue = 100
        Type(frm.num, "150")
        Assert.Equal("15", frm.num.Text)
    End Sub

    <Fact>
    Public Sub NumericTextBoxRestoresOnLeavingBelowMinValueOrEmpty()
        frm.num.Text = "20"
        frm.num.MinValue = 10
        ' Focus leaves and comes back so that 20 is the value held when the box is entered; each
        ' failing leave below expects 20 back.
        frm.frac.Focus()
        frm.num.Focus()
        frm.num.SelectAll()
        Type(frm.num, "5")
        frm.frac.Focus()
        Assert.Equal("20", frm.num.Text)
        frm.num.MinValue = 0
        frm.num.notEmptyOnly = True
        frm.num.Focus()
        ' 0 is not below MinValue 0, so here the expected 20 comes only from notEmptyOnly, which
        ' must refuse zero as well as an empty box.
        frm.num.Text = "0"
        frm.frac.Focus()
        Assert.Equal("20", frm.num.Text)
        frm.num.Focus()
        frm.num.Text = ""
        frm.frac.Focus()
        Assert.Equal("20", frm.num.Text)
    End Sub

    <Fact>
    Public Sub FractionTextBoxPutsInDelimitersAndChecksEachPart()
        ' ExampleForm's FractionsCode gives the parts lengths 2, 3 and 4, so 12abcX1y2 is split as
        ' 12/abc/X1y2; in a1b only 1 is taken for the first part.
        Type(frm.frac, "12abcX1y2")
        Assert.Equal("12/abc/X1y2", frm.frac.Text)
        frm.frac.Text = ""
        Type(frm.frac, "a1b")
        Assert.Equal("1", frm.frac.Text)
        ' A full-length value gets the delimiter at each delimiter's place.
        frm.frac.Text = "12/abcd/1y2"
        Assert.Equal("12/abc//1y2", frm.frac.Text)
    End Sub

    <Fact>
    Public Sub FractionTextBoxRestoresAnIncompleteValueOnLeaving()
        frm.frac.Text = "10/abc/X1y2"
        frm.frac.Focus()
        frm.frac.SelectAll()
        ' 12ab fills only part of the value and the trailing / goes past its end; each leave must
        ' bring back 10/abc/X1y2.
        Type(frm.frac, "12ab")
        frm.num.Focus()
        Assert.Equal("10/abc/X1y2", frm.frac.Text)
        frm.frac.Focus()
        frm.frac.SelectionStart = frm.frac.TextLength
        Type(frm.frac, "/")
        frm.num.Focus()
        Assert.Equal("10/abc/X1y2", frm.frac.Text)
    End Sub

    <Fact>
    Public Sub DateTimeTextBoxPutsInDelimitersAndRestoresABadDate()
        ' Under MMDDYYYY, 12252024 gets its delimiters after the month and the day; 02292023 is
        ' February 29 in a year that is not a leap year, so leaving brings back 12/25/2024, and
        ' ValidMonthDay shows the same rule for 2024 and 2023.
        Type(frm.dat, "12252024")
        Assert.Equal("12/25/2024", frm.dat.Text)
        frm.num.Focus()
        frm.dat.Focus()
        frm.dat.SelectAll()
        Type(frm.dat, "02292023")
        frm.num.Focus()
        Assert.Equal("12/25/2024", frm.dat.Text)
        Assert.True(frm.dat.ValidMonthDay(2, 29, 2024))
        Assert.False(frm.dat.ValidMonthDay(2, 29, 2023))
    End Sub

    <Fact>
    Public Sub DateTimeTextBoxTimeStencilUsesColons()
        frm.dat.Stencil = DateTimeTextBox.Stencils.HHMMSS24
        frm.dat.DelimiterChar = ""
        ' DelimiterChar is emptied, so the expected colons come from the HHMMSS24 stencil itself.
        Type(frm.dat, "235959")
        Assert.Equal("23:59:59", frm.dat.Text)
    End Sub

    ' Opens the box of a grid cell, as a click on the cell does.
    Private Function EditCell(ByVal row As Integer, ByVal col As Integer) As TextBox
        frm.grid.Focus()
        frm.grid.CurrentCell = New DataGridCell(row, col)
        ' BeginEdit runs BoxColumn.Edit, which puts the column's host into the grid over the cell;
        ' the array then maps columns 0, 1 and 2 to the boxes in the order of ExampleForm's style.
        frm.grid.BeginEdit(frm.grid.TableStyles(0).GridColumnStyles(col), row)
        Return {frm.numBox.box, frm.fracBox.box, frm.dateBox.box}(col)
    End Function

    <Fact>
    Public Sub BoxesInTheGridEndTheEditAndMoveTheCurrentCellByKey()
        For col As Integer = 0 To 2
            Dim box As TextBox = EditCell(0, col)
            ' The box sits in its host control, which BoxColumn.Edit adds to the grid's Controls,
            ' hence Parent.Parent.
            Assert.Same(frm.grid, box.Parent.Parent)
            Press(box, Keys.Down)
            ' Runs the Parent.Focus that the preview queued with BeginInvoke; the focus change
            ' raises Leave, which moves the cell, as NumericBox's DOWN adds 1 to the row.
            Application.DoEvents()
            Assert.Equal((1, col), (frm.grid.CurrentCell.RowNumber, frm.grid.CurrentCell.ColumnNumber))
            ' A typed "(" shares Down's code but is no key: leaving then moves nothing.
            box = EditCell(1, col)
            ' Keys.Down is 40, and so is the character code of (; the key up sent here is D9's,
            ' 57, which matches no navigation case.
            Send(box, &H100, Keys.D9)
            Type(box, "(")
            Send(box, &H101, Keys.D9)
            ' Leaving with no recorded move must keep row 1.
            frm.num.Focus()
            Assert.Equal(1, frm.grid.CurrentCell.RowNumber)
        Next
        ' End twice at the end of the text goes to the last column.
        Press(EditCell(0, 0), Keys.End)
        Press(frm.numBox.box, Keys.End)
        Application.DoEvents()
        Assert.Equal(2, frm.grid.CurrentCell.ColumnNumber)
    End Sub

    <Fact>
    Public Sub DateTimeBoxKeepsTheDayItOpensAndItsAmPmLabelSwaps()
        frm.grid.Focus()
        ' Opening the date cell and leaving it without typing must write back the same 01/02/2024,
        ' unchanged; then typing 05062024 and pressing Down must commit 05/06/2024 to row 0 and
        ' move to row 1.
        frm.grid.CurrentCell = New DataGridCell(0, 2)
        Assert.Equal("01/02/2024", frm.dateBox.box.Text)
        frm.num.Focus()
        Assert.Equal("01/02/2024", frm.grid(0, 2))
        frm.grid.Focus()
        frm.grid.CurrentCell = New DataGridCell(0, 2)
        frm.dateBox.box.Text = ""
        Type(frm.dateBox.box, "05062024")
        Press(frm.dateBox.box, Keys.Down)
        Application.DoEvents()
        Assert.Equal(("05/06/2024", 1), (CStr(frm.grid(0, 2)), frm.grid.CurrentCell.RowNumber))
        Click(frm.dateBox.AMPM)
        Assert.Equal("PM", frm.dateBox.AMPM.Text)
        Click(frm.dateBox.AMPM)
        Assert.Equal("AM", frm.dateBox.AMPM.Text)
    End Sub

    <Fact>
    Public Sub TextBoxesRaiseTheirKeyAndFocusEvents()
        Dim seen As New List(Of String)
        frm.edit.Focus()
        ' Each box gets focus from edit, one typed 1, its key's WM_KEYUP and a move away, and must
        ' raise GotFocus, KeyPress, KeyUp and LostFocus once each, in that order; seen holds one
        ' line per box, so a missing or doubled event shows which box.
        For Each box As TextBox In {frm.num, frm.frac, frm.dat}
            Dim events As New List(Of String)
            AddHandler box.GotFocus, Sub() events.Add("GotFocus")
            AddHandler box.KeyPress, Sub() events.Add("KeyPress")
            AddHandler box.KeyUp, Sub() events.Add("KeyUp")
            AddHandler box.LostFocus, Sub() events.Add("LostFocus")
            Type(box, "1")
            Send(box, &H101, Keys.D1)
            frm.edit.Focus()
            seen.Add(String.Join(" ", events))
        Next
        Assert.Equal(Enumerable.Repeat("GotFocus KeyPress KeyUp LostFocus", 3), seen)
    End Sub

    <Fact>
    Public Sub ComboBoxCompletesTypedTextToAListEntry()
        ' Of Amber, Blue, Cyan and Green, only Blue starts with b; late is focused while it has no
        ' DataSource and must still complete g to Green once the list is set.
        Type(frm.combo, "b")
        Assert.Equal("Blue", frm.combo.Text)
        ' A box entered before it has a list takes the list it gets later.
        Dim late As New DataGridComboBox With {.DisplayMember = "Name"}
        frm.Controls.Add(late)
        late.Focus()
        late.DataSource = frm.combo.DataSource
        frm.num.Focus()
        Type(late, "g")
        Assert.Equal("Green", late.Text)
    End Sub

    <Fact>
    Public Sub InsertOpensTheLookupAndOkBringsTheRowBack()
        frm.combo.Focus()
        Dim images As Boolean, label As String = "", columns As Integer
        ' The dialog must have both button images and 2 columns, and row index 2 must show 3 of 4;
        ' Ok sets that row's Name, Cyan, and the second lookup, closed with Escape at row 0, must
        ' leave Cyan in place.
        WithLookup(Sub() Press(frm.combo, Keys.Insert), Sub(dlg)
                                                            images = dlg.btnOk.Image IsNot Nothing AndAlso dlg.btnCancel.Image IsNot Nothing
                                                            columns = dlg.DataGrid1.TableStyles(0).GridColumnStyles.Count
                                                            dlg.DataGrid1.CurrentRowIndex = 2
                                                            label = dlg.lbl.Text
                                                            Click(dlg.btnOk)
                                                        End Sub)
        Assert.True(images)
        Assert.Equal(2, columns)
        Assert.Equal("3 of 4", label)
        Assert.Equal("Cyan", frm.combo.Text)
        WithLookup(Sub() Press(frm.combo, Keys.Insert), Sub(dlg)
                                                            dlg.DataGrid1.CurrentRowIndex = 0
                                                            Press(dlg.DataGrid1, Keys.Escape)
                                                        End Sub)
        Assert.Equal("Cyan", frm.combo.Text)
    End Sub

    <Fact>
    Public Sub LookupEditGivesOnlyTheEditedRowTheMasterValues()
        Dim master As New DataSet
        master.Tables.Add("Master").Columns.Add("Id")
        master.Tables(0).Rows.Add("M1")
        Dim lookup As DataTable = CType(frm.combo.DataSource, DataTable)
        ' Accepted first, so that only the lookup's own changes show afterwards.
        lookup.AcceptChanges()
        ' host is added to frm, so its current Master row, with Id M1, is the one whose values the
        ' lookup uses.
        Dim host As New DataGrid With {.DataSource = master, .DataMember = "Master"}
        Dim combo As New DataGridComboBox With {.DisplayMember = "Name", .ValueMember = "Code", .DataSource = lookup}
        combo.ChildFields(0) = "Letters"
        combo.MasterFields(0) = "Id"
        host.Controls.Add(combo)
        frm.Controls.Add(host)
        combo.Focus()
        WithLookup(Sub() Press(combo, Keys.Insert), Sub(dlg)
                                                        dlg.Tbl.Rows(1)("Name") = "Blau"
                                                        Click(dlg.btnCancel)
                                                    End Sub)
        ' Only the renamed row, index 1, gets M1 in Letters through ChildFields(0) and
        ' MasterFields(0), even though the dialog is closed with Cancel; Amber, Cyan and Green
        ' keep 5, 4 and 5.
        Assert.Equal({"5", "M1", "4", "5"}, lookup.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Letters"))))
    End Sub

    <Fact>
    Public Sub LookupShowsTwoColumnsAllColumnsOrTheCallersStyles()
        Dim caller As New DataGridTableStyle
        caller.GridColumnStyles.Add(New DataGridTextBoxColumn With {.MappingName = "Letters"})
        Dim shown As New List(Of String)
        frm.combo.Focus()
        ' allDictionaryColumns = 1 must show all of Code, Name and Letters; the second setup keeps
        ' that flag at 1 and adds the caller's styles, which must win and show only Letters.
        For Each setup As Action In {Sub() frm.combo.allDictionaryColumns = 1, Sub() frm.combo.DictionaryGridColumns = caller.GridColumnStyles}
            setup()
            WithLookup(Sub() Press(frm.combo, Keys.Insert), Sub(dlg)
                                                                shown.Add(String.Join(",", dlg.DataGrid1.TableStyles(0).GridColumnStyles.Cast(Of DataGridColumnStyle).Select(Function(c) c.MappingName)))
                                                                Click(dlg.btnCancel)
                                                            End Sub)
        Next
        Assert.Equal({"Code,Name,Letters", "Letters"}, shown)
    End Sub

    <Fact>
    Public Sub KeyControlsKeepTheLastKey()
        For Each c As Control In {frm.button, frm.picture, frm.edit}
            Press(c, Keys.F5)
        Next
        ' F5 is Keys value 116, which each of RSButton, RSPicture and TextEdit must keep in
        ' PreProcessKey.
        Assert.Equal({CInt(Keys.F5), CInt(Keys.F5), CInt(Keys.F5)}, {frm.button.PreProcessKey, frm.picture.PreProcessKey, frm.edit.PreProcessKey})
    End Sub

    <Fact>
    Public Sub UpDownsKeepKeyPreviewsFromTheirParent()
        Dim previews As Integer
        ' With KeyPreview on, F5 in each up-down's inner TextBox would reach frm.KeyDown unless
        ' the control keeps it, so previews must stay 0.
        frm.KeyPreview = True
        AddHandler frm.KeyDown, Sub() previews += 1
        For Each c As Control In {frm.upDown, frm.domain}
            Press(c.Controls.OfType(Of TextBox).Single(), Keys.F5)
        Next
        Assert.Equal(0, previews)
    End Sub

End Class
