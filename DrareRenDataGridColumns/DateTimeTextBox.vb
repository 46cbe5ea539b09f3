''' <summary>
''' Guides keyboard entry into the date or time layout chosen by Stencil. It zero-pads groups,
''' inserts delimiters and flags impossible values in a tooltip. OnKeyPress routes each key to
''' CheckDateYYYYMMDD, CheckDateMMDDYYYY (month-first and day-first) or CheckDate (times); each
''' recomputes PositionInGroup and GroupIndex from the caret, and sets e.Handled when it has written
''' the text itself so the key is not inserted twice. The Enter handler sets MaxLen, which every
''' length check relies on. OnGotFocus stores OldValue for OnLostFocus to restore on incomplete or
''' invalid text, while the TextChanged handler, also run from OnKeyUp, repairs delimiters and
''' reports errors once the text is full.
''' </summary>
Public Class DateTimeTextBox

#Region "Public Properties"
    Public forNavigation As Boolean = False
    ''' <summary>
    ''' The first five members are date layouts and the last four are time layouts. The Enter
    ''' handler gives them lengths of 10 (four-digit years), 8 (two-digit years and HH MM SS) or 5
    ''' (HH MM), and the two 12 variants also drive the parent's AMPM text.
    ''' </summary>
    Public Enum Stencils As Integer
        MMDDYYYY = 0
        MMDDYY = 1
        DDMMYYYY = 2
        DDMMYY = 3
        YYYYMMDD = 4
        HHMMSS24 = 5
        HHMMSS12 = 6
        HHMM24 = 7
        HHMM12 = 8
    End Enum

    ''' <summary>
    ''' Defaults to month, day, four-digit year. OnKeyPress reads the value on every key, so a
    ''' change takes effect at the next keypress, while MaxLen follows only at the next Enter.
    ''' </summary>
    Private mvarStencil As Stencils = Stencils.MMDDYYYY

    Property Stencil() As Stencils
        Get
            Return mvarStencil
        End Get
        Set(ByVal Value As Stencils)
            mvarStencil = Value
        End Set
    End Property
    ''' <summary>
    ''' Keypress code compares it with one typed character and TextChanged writes it at fixed
    ''' offsets, so only a one-character value can match a keypress. The setter stores any string
    ''' unchanged, and OnKeyPress turns an empty value into "/" for dates or ":" for times.
    ''' </summary>
    Private mvarDelimiterChar As String = "/"
    Property DelimiterChar() As String
        Get
            Return mvarDelimiterChar
        End Get
        Set(ByVal Value As String)
            mvarDelimiterChar = Value
        End Set
    End Property
    Private mvarDefaultValue As Object = Nothing
    Property DefaultValue() As Object
        Get
            Return mvarDefaultValue
        End Get
        Set(ByVal Value As Object)
            mvarDefaultValue = Value
        End Set
    End Property
    ''' <summary>
    ''' When False, ShowErrMessage empties the tooltip instead of showing the message and leaves the
    ''' mouse pointer where it is.
    ''' </summary>
    Private mvarErrMessageVisible As Boolean = True
    Property ErrMessageVisible() As Boolean
        Get
            Return mvarErrMessageVisible

        End Get
        Set(ByVal Value As Boolean)
            mvarErrMessageVisible = Value

        End Set
    End Property
    ''' <summary>
    ''' Each ErrMessage field replaces one built-in English message; leaving it empty keeps the
    ''' built-in text.
    ''' </summary>
    Public ErrMessageNumericOnly As String = ""
    Public ErrMessageMaxMonths As String = ""
    Public ErrMessageMaxMinutes As String = ""
    Public ErrMessageMaxSeconds As String = ""
    Public ErrMessageMaxHours As String = ""
    Public ErrMessageRightDay As String = ""
    Public ErrMessageYearsStart As String = ""
    ''' <summary>
    ''' When True, OnLostFocus also rolls an emptied field back to OldValue; when False, an empty
    ''' field is accepted on leaving.
    ''' </summary>
    Private blnnotEmpty As Boolean = False
    Property notEmptyOnly() As Boolean
        Get
            Return blnnotEmpty
        End Get
        Set(ByVal Value As Boolean)
            blnnotEmpty = Value
        End Set
    End Property
    Private BckgrndColors As Color = Color.Empty
    Property ProblemColor As Color
        Get
            Return BckgrndColors
        End Get
        Set(ByVal Value As Color)
            BckgrndColors = Value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Value holds the group counters.
    ''' </summary>
    Private Structure CheckDateStructure
        Public Value As Integer
        Public BackColor As System.Drawing.Color
        Public ForeColor As System.Drawing.Color
        Public Enabled As Boolean
        Public Width As Integer
        Public Height As Integer
        Public Visible As Boolean
        Public Sub New(ByVal String1 As Integer)
            Value = String1
        End Sub
    End Structure
    ''' <summary>
    ''' CreateDateStructure fills one of these around a candidate string. The check routines only
    ''' read its Text back, extending it with Insert before assigning it to the control's Text.
    ''' </summary>
    Private Structure validateDateStructure
        Public Text As String
        Public BackColor As System.Drawing.Color
        Public ForeColor As System.Drawing.Color
        Public Enabled As Boolean
        Public Width As Integer
        Public Height As Integer
        Public Visible As Boolean
        Public Sub New(ByVal String1 As String)
            Text = String1
        End Sub
    End Structure

    ''' <summary>
    ''' PositionInGroup.Value holds the number of digits already typed in the group under the caret,
    ''' plus one. A value of 1 means the group is empty, and 3 means it holds two digits. For
    ''' example, "12/3" with the caret at the end gives 4 - 2 = 2.
    ''' </summary>
    Private PositionInGroup As New DateTimeTextBox.CheckDateStructure(0)
    ''' <summary>
    ''' GroupIndex.Value holds how many delimiters come before the caret. That is the zero-based
    ''' index of the group being typed: 0 for the first group, 1 for the second, 2 for the third.
    ''' </summary>
    Private GroupIndex As New DateTimeTextBox.CheckDateStructure(0)
    ''' <summary>
    ''' Full text length for the current Stencil, set by the Enter handler: 10 for dates like
    ''' 12/31/2024, 8 for two-digit-year dates and HH:MM:SS, and 5 for HH:MM. It stays 0 until the
    ''' control has been entered.
    ''' </summary>
    Private MaxLen As Integer = 0
    Private NavigationChar As String = ""
    ''' <summary>
    ''' Text captured when focus arrives; OnLostFocus puts it back when the new text fails a check.
    ''' </summary>
    Private OldValue As String = ""

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        ' Only the field default is present at this point, so this trims that default; values set
        ' later through DelimiterChar are not trimmed.
        If mvarDelimiterChar.Length > 1 Then
            mvarDelimiterChar = Mid(mvarDelimiterChar, 1, 1)
        End If
    End Sub

    ''' <summary>
    ''' Callers pass the current text with a zero already inserted, then insert delimiters into the
    ''' returned Text and assign the result to the control, replacing its whole content.
    ''' </summary>
    Private Function CreateDateStructure(ByVal String1 As String) As validateDateStructure
        Dim dateStructure As New DateTimeTextBox.validateDateStructure(String1)
        With dateStructure
            .Text = String1
            .BackColor = MyBase.BackColor
            .ForeColor = MyBase.ForeColor
            .Enabled = True
            .Width = Me.Width
            .Height = Me.Height
            .Visible = True
        End With
        Return dateStructure
    End Function

    ''' <summary>
    ''' Filters one keypress for the time layouts. A digit typed at the end may be zero-padded, or
    ''' split into the next group when it cannot belong to the current one, for example an hour
    ''' above the 12- or 24-hour limit. A delimiter typed into an empty group pads that group, and
    ''' backspace passes through. Any other key either flips AM/PM or is rejected with a message.
    ''' </summary>
    Private Sub CheckDate(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim lenTextBox As Integer = Text.Length()

        ' Index of the last delimiter before the caret, or -1 when there is none; for "10:3" with
        ' the caret at the end it is 2.
        Dim lenTextBoeForLastDelim As Integer = Text.Substring(0, SelectionStart).LastIndexOf(mvarDelimiterChar)

        ' With no delimiter the index is -1, so the value becomes caret + 1. For example, "7" with
        ' the caret at 1 gives 1 - (-1) = 2, one digit in the first group.
        PositionInGroup.Value = SelectionStart - Text.Substring(0, SelectionStart).LastIndexOf(mvarDelimiterChar)

        GroupIndex.Value = 0

        GroupIndex.BackColor = MyBase.BackColor
        GroupIndex.ForeColor = MyBase.ForeColor
        GroupIndex.Enabled = True
        GroupIndex.Width = lenTextBox
        GroupIndex.Height = lenTextBoeForLastDelim
        GroupIndex.Visible = True

        ' Mid is 1-based, so this is the text left of the caret.
        Dim TextBoxLen As String = Mid(Text, 1, SelectionStart)

        Dim i As Integer = 1
        Dim NextNextString As Integer = 0

        ' Counts the delimiters left of the caret. InStr returns a 1-based offset within the
        ' remaining text, so adding it to i moves i just past each match. For "10:30:" with the
        ' caret at 6, the first search returns 3 (i = 4), the second on "30:" returns 3 (i = 7),
        ' and the third on "" returns 0, giving GroupIndex 2.
        Do
            NextNextString = InStr(Mid(TextBoxLen, i), mvarDelimiterChar)
            If NextNextString > 0 Then
                GroupIndex.Value = GroupIndex.Value + 1
                i += NextNextString

            Else
                Exit Do
            End If

        Loop

        ' When the whole text is selected, the keypress starts over on an empty field; letters are
        ' excluded so they can flip AM/PM without losing the time. An empty field also passes this
        ' test, since "" equals "". That sets PositionInGroup to 0 rather than 1, so the zero
        ' padding for a first keypress comes from the hour check below.
        If MyBase.SelectedText = Text And Not Char.IsLetter(e.KeyChar) Then
            lenTextBoeForLastDelim = -1
            PositionInGroup.Value = 0
            GroupIndex.Value = 0
            Text = ""
            lenTextBox = 0
        End If
        ' Only digits, the delimiter and backspace are edited here; every other key goes to the
        ' AM/PM or error branch at the end.
        If Char.IsDigit(e.KeyChar) Or e.KeyChar = mvarDelimiterChar Or e.KeyChar = ChrW(Keys.Back) Then
            If e.KeyChar <> ChrW(Keys.Back) Then
                'if not backspace
                If e.KeyChar <> mvarDelimiterChar Then
                    ' A full field rejects each further digit unless the whole text is selected.
                    ' In a 12-hour layout, a digit typed with the caret one character into a group
                    ' after the first delimiter flips the parent's AMPM text instead; for example,
                    ' "10:30" with the caret at 4 gives 4 - 2 = 2.
                    If lenTextBox >= MaxLen And Not MyBase.SelectedText = Text Then 'textbox is full
                        If lenTextBoeForLastDelim > 1 And PositionInGroup.Value = 2 And (mvarStencil = Stencils.HHMM12 Or mvarStencil = Stencils.HHMMSS12) Then
                            'the following  changes the AM to PM or to another AM
                            DirectCast(Parent, DateTimeBox).AMPM.Text = IIf(DirectCast(Parent, DateTimeBox).AMPM.Text = "AM", "PM", "AM")
                        End If
                        e.Handled = True
                        Exit Sub
                    End If
                    'If last character, append the delimiter
                    If SelectionStart = lenTextBox Then 'last character
                        ' PositionInGroup 3 means the group already holds two digits, so a
                        ' delimiter is appended first and the new digit starts the next group;
                        ' GroupIndex < 2 stops this after the third group.
                        If PositionInGroup.Value = 3 And GroupIndex.Value < 2 AndAlso e.KeyChar <> mvarDelimiterChar Then
                            GroupIndex.Value += 1
                            MyBase.AppendText(mvarDelimiterChar)
                        End If

                        ' Clears an earlier message before the new digit is judged.
                        oToolTip.SetToolTip(Me, "")
                        ' And binds tighter than Or, so this reads: the second digit of any group,
                        ' or a first digit above 2 while still in the hours group.
                        If PositionInGroup.Value = 2 Or CInt(e.KeyChar.ToString) > 2 And GroupIndex.Value = 0 Then
                            ' The digits of the current group plus the typed key; for example,
                            ' "10:7" and key 5 give "75". With no delimiter it is just the key.
                            ' The value is taken before the key is appended below.
                            Dim NewTextInEditedMonth As String = IIf(lenTextBoeForLastDelim = -1, e.KeyChar.ToString, Text.Substring(lenTextBoeForLastDelim + 1) & e.KeyChar.ToString)
                            '-- Insert the 0
                            If GroupIndex.Value < 2 Then
                                If SelectionStart = lenTextBox Then
                                    If PositionInGroup.Value = 1 Then MyBase.AppendText("0")
                                    ' The key is written here, so each path below that sets
                                    ' e.Handled keeps it from being inserted a second time.
                                    MyBase.AppendText(e.KeyChar.ToString)
                                End If

                                ' Still in the hours group with at most two characters, so Text is
                                ' the whole hour.
                                If lenTextBoeForLastDelim < 0 And Text.Length < 3 Then
                                    'The hours can't be more than 2 and for HHMM24 and HHMM12 more than 24 and 12. Also first it should be not zero
                                    If (CInt(Text) > IIf((mvarStencil = Stencils.HHMMSS24 Or mvarStencil = Stencils.HHMM24), 24, 12) Or CInt(Text.Substring(0, 1)) > IIf((mvarStencil = Stencils.HHMMSS24 Or mvarStencil = Stencils.HHMM24), 2, 1)) And Text.Length < 3 Then
                                        Dim lblPontsCout As DateTimeTextBox.validateDateStructure = CreateDateStructure(Text.Insert(0, "0"))
                                        Dim dd As Boolean
                                        ' For a single-character Text, Substring(1, 1) throws and
                                        ' the Catch makes dd False. Otherwise dd says whether the
                                        ' second digit is above 5 and so cannot start a minute.
                                        Try
                                            dd = CInt(Text.Substring(1, 1)) > 5
                                        Catch ex As Exception
                                            dd = False
                                        End Try

                                        ' In a 12-hour layout, "19" gives 19 > 15 and 9 > 5, so
                                        ' the result is "01" + delimiter + "09". "15" gives 5 > 5
                                        ' as False, so it becomes "01" + delimiter + "5" and the 5
                                        ' starts the minutes. Seconds layouts then get the next
                                        ' delimiter appended.
                                        If CInt(Text) > IIf((mvarStencil = Stencils.HHMMSS24 Or mvarStencil = Stencils.HHMM24), 25, 15) And dd Then
                                            Text = lblPontsCout.Text.Insert(2, mvarDelimiterChar & "0")
                                            GroupIndex.Value += 1
                                            If mvarStencil = Stencils.HHMMSS24 Or mvarStencil = Stencils.HHMMSS12 Then MyBase.AppendText(mvarDelimiterChar)
                                        Else
                                            Text = lblPontsCout.Text.Insert(2, mvarDelimiterChar)
                                            MyBase.AppendText("")
                                        End If

                                        GroupIndex.Value += 1
                                    Else
                                        ' A valid hour is closed with a delimiter so the next
                                        ' digit starts the minutes.
                                        MyBase.AppendText(mvarDelimiterChar)
                                        GroupIndex.Value += 1
                                    End If
                                    e.Handled = True
                                ElseIf GroupIndex.Value = 1 Then
                                    If CInt(NewTextInEditedMonth) > 59 Then
                                        Dim textBoxTemp As DateTimeTextBox.validateDateStructure = CreateDateStructure(Text.Insert(3, "0"))
                                        If mvarStencil = Stencils.HHMMSS24 Or mvarStencil = Stencils.HHMMSS12 Then
                                            Text = textBoxTemp.Text.Insert(5, mvarDelimiterChar)
                                        ElseIf mvarStencil = Stencils.HHMM24 Or mvarStencil = Stencils.HHMM12 Then
                                            Text = textBoxTemp.Text.Insert(5, "")
                                        End If

                                        MyBase.AppendText("")
                                    ElseIf mvarStencil = Stencils.HHMMSS24 Or mvarStencil = Stencils.HHMMSS12 Then
                                        MyBase.AppendText(mvarDelimiterChar)
                                    End If

                                    GroupIndex.Value += 1
                                    e.Handled = True
                                End If
                            End If
                        Else
                            ' First digit of a group: a digit above 5 cannot start a minute or
                            ' second, so it is written as "0" plus the digit. For example, "10:"
                            ' and key 7 give "10:07".
                            If PositionInGroup.Value = 1 And CInt(e.KeyChar.ToString) > 5 And GroupIndex.Value < 3 Then
                                If PositionInGroup.Value = 1 Then MyBase.AppendText("0")
                                MyBase.AppendText(e.KeyChar.ToString)

                                ' A delimiter follows only when another group comes after this
                                ' one: after hours or minutes in HH:MM:SS, and after hours in
                                ' HH:MM.
                                If (GroupIndex.Value < 2 And (mvarStencil = Stencils.HHMMSS24 Or mvarStencil = Stencils.HHMMSS12)) Or _
                                    (GroupIndex.Value < 1 And (mvarStencil = Stencils.HHMM24 Or mvarStencil = Stencils.HHMM12)) Then
                                    MyBase.AppendText(mvarDelimiterChar)
                                End If

                                GroupIndex.Value += 1
                                e.Handled = True
                            ElseIf GroupIndex.Value = 2 And (mvarStencil = Stencils.HHMM24 Or mvarStencil = Stencils.HHMM12) Then
                                e.Handled = True
                            ElseIf PositionInGroup.Value > 2 Then
                                e.Handled = True

                            End If
                        End If
                    End If
                Else
                    ' The delimiter key itself; both IIf branches yield the full text. When the
                    ' group is empty (PositionInGroup 1), a 0 is inserted at the group start and a
                    ' delimiter is appended, so "10:" with the caret at 3 becomes "10:0" +
                    ' delimiter. Otherwise the typed delimiter is inserted as usual.
                    Dim lblPontsCout As DateTimeTextBox.validateDateStructure = CreateDateStructure(IIf(lenTextBoeForLastDelim = -1, Text.Substring(lenTextBoeForLastDelim + 1), Text))
                    If PositionInGroup.Value = 1 Then
                        Text = lblPontsCout.Text.Insert(lenTextBoeForLastDelim + 1, "0")
                        MyBase.AppendText(mvarDelimiterChar)
                        GroupIndex.Value += 1
                        e.Handled = True
                    End If

                End If
                'if the cursor has reached the form length then the input is not allowed
                If SelectionStart >= MaxLen Then
                    e.Handled = True
                End If
            Else ' If backspace
                ' Backspace is left to the control. lenTextBox - lenTextBoeForLastDelim = 1 means
                ' the delimiter is the last character ("10:" gives 3 - 2 = 1), so the erase steps
                ' back into the previous group. Otherwise PositionInGroup is recalculated from the
                ' text length. The next keypress recomputes both counters from the caret.
                e.Handled = False
                If lenTextBox - lenTextBoeForLastDelim = 1 Then
                    GroupIndex.Value = GroupIndex.Value - 1
                    If lenTextBoeForLastDelim > -1 Then PositionInGroup.Value = 2
                    If lenTextBoeForLastDelim <= -1 Then PositionInGroup.Value = PositionInGroup.Value - 1
                Else
                    If lenTextBoeForLastDelim > -1 Then
                        PositionInGroup.Value = lenTextBox - lenTextBoeForLastDelim - 1
                    Else
                        PositionInGroup.Value = lenTextBox - 1
                    End If
                End If
            End If

        Else
            'Code for when entry is NOT digit, delimiter or backspace
            If Not Char.IsDigit(e.KeyChar) And (mvarStencil = Stencils.HHMM12 Or mvarStencil = Stencils.HHMMSS12) Then
                'processing AM PM
                DirectCast(Parent, DateTimeBox).AMPM.Text = IIf(DirectCast(Parent, DateTimeBox).AMPM.Text = "AM", "PM", "AM")
                e.Handled = True
            Else
                'processing another entry
                e.Handled = True
                ' Every other key is dropped with a hint listing the allowed characters, unless
                ' ErrMessageNumericOnly supplies its own text.
                ShowErrMessage(IIf(ErrMessageNumericOnly = "", "Please enter numbers and '" & mvarDelimiterChar & "' only", ErrMessageNumericOnly))

            End If
        End If
    End Sub

    ''' <summary>
    ''' Filters one keypress for year-month-day dates. A digit typed at the end is zero-padded when
    ''' it cannot start a two-digit month or day. A month above 12 is split into a padded month and
    ''' the start of the day, and a day is checked against its month. A delimiter typed in the year
    ''' group completes a short year. Backspace and edits away from the end are left to the control,
    ''' apart from the MaxLen check.
    ''' </summary>
    Private Sub CheckDateYYYYMMDD(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim lenTextBox As Integer = Text.Length()

        ' Unlike CheckDate, this is the last delimiter anywhere in the text, not just left of the
        ' caret; the two agree when the caret is at the end, the only case that is reshaped.
        Dim lenTextBoeForLastDelim As Integer = Text.LastIndexOf(mvarDelimiterChar)

        PositionInGroup.Value = SelectionStart - Mid(Text, 1, SelectionStart).LastIndexOf(mvarDelimiterChar)

        GroupIndex.Value = 0

        GroupIndex.BackColor = MyBase.BackColor
        GroupIndex.ForeColor = MyBase.ForeColor
        GroupIndex.Enabled = True
        GroupIndex.Width = lenTextBox
        GroupIndex.Height = lenTextBoeForLastDelim
        GroupIndex.Visible = True

        Dim TextBoxLen As String = Mid(Text, 1, SelectionStart)

        Dim i As Integer = 1
        Dim NextNextString As Integer = 0

        Do
            NextNextString = InStr(Mid(TextBoxLen, i), mvarDelimiterChar)
            If NextNextString > 0 Then
                GroupIndex.Value += 1
                i += NextNextString

            Else
                Exit Do
            End If

        Loop

        ' A full selection, or an empty field, clears the text and counters. Unlike CheckDate,
        ' letters are not exempt, so a rejected letter still empties a fully selected field.
        If MyBase.SelectedText = Text Then
            lenTextBoeForLastDelim = -1
            PositionInGroup.Value = 0
            GroupIndex.Value = 0
            Text = ""
            lenTextBox = 0
        End If

        If Char.IsDigit(e.KeyChar) Or e.KeyChar = mvarDelimiterChar Or e.KeyChar = ChrW(Keys.Back) Then
            If e.KeyChar <> ChrW(Keys.Back) Then
                If lenTextBox >= MaxLen And Not MyBase.SelectedText = Text Then
                    e.Handled = True
                Else
                    If SelectionStart = lenTextBox Then
                        If e.KeyChar <> mvarDelimiterChar Then
                            ' Five in the first group means four year digits, and three in the
                            ' second means two month digits. Either way a delimiter is appended so
                            ' the new digit starts the next group.
                            If ((PositionInGroup.Value = 5 And GroupIndex.Value < 1) Or (PositionInGroup.Value = 3 And GroupIndex.Value = 1)) AndAlso e.KeyChar <> mvarDelimiterChar Then
                                GroupIndex.Value += 1
                                MyBase.AppendText(mvarDelimiterChar)
                            End If
                            oToolTip.SetToolTip(Me, "")

                            ' Reshapes the second digit of the month or day, and any first digit
                            ' above 1 in those groups.
                            If (PositionInGroup.Value = 2 Or CInt(e.KeyChar.ToString) > 1) And (GroupIndex.Value = 1 Or GroupIndex.Value = 2) Then
                                Dim NewTextInEditedMonth As String = IIf(lenTextBoeForLastDelim = -1, e.KeyChar.ToString, Text.Substring(lenTextBoeForLastDelim + 1) & e.KeyChar.ToString)
                                '-- Insert the 0 If

                                If (PositionInGroup.Value = 1 Or PositionInGroup.Value = 5) And GroupIndex.Value < 2 Then
                                    MyBase.AppendText("0")
                                    MyBase.AppendText(e.KeyChar.ToString)
                                ElseIf PositionInGroup.Value < 3 Then
                                    MyBase.AppendText(e.KeyChar.ToString)
                                End If

                                ' No delimiter seen yet, or only the one at index 4 after the
                                ' year, means the month was just edited.
                                If lenTextBoeForLastDelim < 0 Or lenTextBoeForLastDelim = 4 Then
                                    ' A month above 12 keeps its first digit as a zero-padded
                                    ' month and moves the second into the day, padded when above
                                    ' 3. "2023/1" and key 5 give "2023/15", then "2023/015", then
                                    ' "2023/01/05"; key 3 instead gives "2023/01/3".
                                    If CInt(NewTextInEditedMonth) > 12 Then
                                        Dim strtext As DateTimeTextBox.validateDateStructure = CreateDateStructure(Text.Insert(5, "0"))
                                        If CInt(NewTextInEditedMonth.Substring(1, 1)) > 3 Then
                                            Text = strtext.Text.Insert(7, mvarDelimiterChar & "0")
                                            GroupIndex.Value += 1
                                            MyBase.AppendText("")
                                        Else
                                            Text = strtext.Text.Insert(7, mvarDelimiterChar)
                                            GroupIndex.Value += 1
                                            MyBase.AppendText("")
                                        End If
                                    Else
                                        ' A month of 12 or less gets its closing delimiter.
                                        MyBase.AppendText(mvarDelimiterChar)
                                        GroupIndex.Value += 1
                                    End If
                                    e.Handled = True
                                Else
                                    ' Day group: a first day digit above 3 is zero-padded, so
                                    ' "2023/05/" and key 7 become "2023/05/07".
                                    If GroupIndex.Value = 2 Then
                                        If CInt(Mid(NewTextInEditedMonth, 1, 1)) > 3 Then
                                            Dim strtext As DateTimeTextBox.validateDateStructure = CreateDateStructure(Text.Insert(8, "0"))
                                            Text = strtext.Text.Insert(8, "")
                                            GroupIndex.Value += 1
                                        End If
                                        ' Replace strips a delimiter when the month was typed as
                                        ' one digit, so "5/" gives 5. No year is passed, so
                                        ' February is judged by the current year. An invalid day
                                        ' only shows the message; the digit stays.
                                        If Not ValidMonthDay(CInt(Replace(Text.Substring(5, 2), mvarDelimiterChar, "")), CInt(NewTextInEditedMonth)) Then
                                            ShowErrMessage(IIf(ErrMessageRightDay = "", "Make sure this month has that day", ErrMessageRightDay))
                                        ElseIf PositionInGroup.Value = 2 Then
                                            GroupIndex.Value += 1
                                        End If
                                        e.Handled = True
                                    Else
                                        MyBase.AppendText(mvarDelimiterChar)
                                        GroupIndex.Value += 1
                                        e.Handled = True
                                    End If
                                End If
                            Else
                                If PositionInGroup.Value = 1 And CInt(e.KeyChar.ToString) > 1 And (GroupIndex.Value = 1 Or GroupIndex.Value = 2) Then
                                    If PositionInGroup.Value = 1 Then MyBase.AppendText("0")
                                    MyBase.AppendText(e.KeyChar.ToString)
                                    If GroupIndex.Value < 2 Then
                                        MyBase.AppendText(mvarDelimiterChar)
                                        GroupIndex.Value += 1
                                    End If
                                    e.Handled = True
                                ElseIf PositionInGroup.Value > 2 And GroupIndex.Value = 3 Then
                                    e.Handled = True
                                ElseIf PositionInGroup.Value = 1 And GroupIndex.Value = 3 Then
                                    If CInt(e.KeyChar.ToString) > 3 Then
                                        MyBase.AppendText("0")
                                        MyBase.AppendText(e.KeyChar.ToString)
                                        e.Handled = True

                                    End If
                                End If
                            End If
                        Else
                            ' Typing the delimiter in the year group completes a short year at the
                            ' front. One digit gets "200" ("5" becomes "2005"). Two digits get
                            ' "19" above 29 and "20" otherwise ("87" becomes "1987", "15" becomes
                            ' "2015"). Three digits get "1" above 300 and "2" otherwise ("987"
                            ' becomes "1987"). The typed delimiter is replaced by an appended one.
                            If GroupIndex.Value = 0 And (PositionInGroup.Value > 1) And (PositionInGroup.Value < 5) Then
                                'Code for when days count = 0 and month count > 1 and < 5
                                Dim strtext As DateTimeTextBox.validateDateStructure = CreateDateStructure(IIf(lenTextBoeForLastDelim = -1, Text.Substring(lenTextBoeForLastDelim + 1), Text))
                                If PositionInGroup.Value = 2 Then
                                    Text = strtext.Text.Insert(lenTextBoeForLastDelim + 1, "200")
                                ElseIf PositionInGroup.Value = 3 Then
                                    Text = strtext.Text.Insert(lenTextBoeForLastDelim + 1, IIf(CInt(strtext.Text) > 29, "19", "20"))
                                ElseIf PositionInGroup.Value = 4 Then
                                    Text = strtext.Text.Insert(lenTextBoeForLastDelim + 1, IIf(CInt(strtext.Text) > 300, "1", "2"))
                                End If
                                MyBase.AppendText(mvarDelimiterChar)
                                GroupIndex.Value += 1
                                e.Handled = True
                            End If
                        End If
                    End If
                    ' Applies after any appends, as in CheckDate.
                    If SelectionStart >= MaxLen Then
                        e.Handled = True
                    End If
                End If
            End If
        Else
            ' Letters and other keys are dropped with the numeric-only hint; dates have no AM/PM
            ' handling.
            e.Handled = True
            ShowErrMessage(IIf(ErrMessageNumericOnly = "", "Please enter numbers and '" & mvarDelimiterChar & "' only", ErrMessageNumericOnly))
        End If
    End Sub


    ''' <summary>
    ''' Filters one keypress for the month-first and day-first layouts, with two- or four-digit
    ''' years. At the end of the text, digits that cannot start or complete a month or day are
    ''' zero-padded or carried into the next group. Days are checked against the month, extra year
    ''' digits are dropped, and a delimiter typed into an empty group pads it. Backspace only
    ''' updates the counters.
    ''' </summary>
    Private Sub CheckDateMMDDYYYY(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim lenTextBox As Integer = Text.Length()

        Dim lenTextBoeForLastDelim As Integer = Text.LastIndexOf(mvarDelimiterChar)

        PositionInGroup.Value = SelectionStart - Mid(Text, 1, SelectionStart).LastIndexOf(mvarDelimiterChar)

        GroupIndex.Value = 0

        GroupIndex.BackColor = MyBase.BackColor
        GroupIndex.ForeColor = MyBase.ForeColor
        GroupIndex.Enabled = True
        GroupIndex.Width = lenTextBox
        GroupIndex.Height = lenTextBoeForLastDelim
        GroupIndex.Visible = True

        Dim TextBoxLen As String = Mid(Text, 1, SelectionStart)

        Dim i As Integer = 1
        Dim NextNextString As Integer = 0

        Do
            NextNextString = InStr(Mid(TextBoxLen, i), mvarDelimiterChar)
            If NextNextString > 0 Then
                GroupIndex.Value += 1
                i += NextNextString

            Else
                Exit Do
            End If

        Loop

        ' Same reset as in CheckDateYYYYMMDD: a full selection or an empty field clears text and
        ' counters, which leaves PositionInGroup at 0.
        If MyBase.SelectedText = Text Then
            lenTextBoeForLastDelim = -1
            PositionInGroup.Value = 0
            GroupIndex.Value = 0
            Text = ""
            lenTextBox = 0
        End If

        If Char.IsDigit(e.KeyChar) Or e.KeyChar = mvarDelimiterChar Or e.KeyChar = ChrW(Keys.Back) Then
            If e.KeyChar <> ChrW(Keys.Back) Then
                If lenTextBox >= MaxLen And Not MyBase.SelectedText = Text Then
                    e.Handled = True
                Else
                    If SelectionStart = lenTextBox Then
                        If e.KeyChar <> mvarDelimiterChar Then
                            If PositionInGroup.Value = 3 And GroupIndex.Value < 2 AndAlso e.KeyChar <> mvarDelimiterChar Then
                                GroupIndex.Value += 1
                                MyBase.AppendText(mvarDelimiterChar)
                            End If
                            oToolTip.SetToolTip(Me, "")

                            ' Reads as: the second digit of any group, or, in month-first layouts
                            ' only, a first month digit above 1. Day-first layouts therefore send
                            ' their first digits to the branches below.
                            If PositionInGroup.Value = 2 Or CInt(e.KeyChar.ToString) > 1 And GroupIndex.Value = 0 And (mvarStencil = Stencils.MMDDYY Or mvarStencil = Stencils.MMDDYYYY) Then
                                Dim NewTextInEditedMonth As String = IIf(lenTextBoeForLastDelim = -1, e.KeyChar.ToString, Text.Substring(lenTextBoeForLastDelim + 1) & e.KeyChar.ToString)
                                'Insert a zero and append the delimiter
                                If GroupIndex.Value < 2 Then
                                    If PositionInGroup.Value = 1 Then MyBase.AppendText("0")
                                    MyBase.AppendText(e.KeyChar.ToString)

                                    ' First group, holding at most two characters after the
                                    ' append, so Text is the whole group.
                                    If lenTextBoeForLastDelim < 0 And Text.Length < 3 Then
                                        If mvarStencil = Stencils.MMDDYY Or mvarStencil = Stencils.MMDDYYYY Then
                                            ' Month-first: a month above 12 or a first digit above
                                            ' 1 is zero-padded. Typing 4 into an empty field gives
                                            ' "04" + delimiter, since Substring(1, 1) throws on
                                            ' "4" and dd is False. "15" becomes "01/05/" because
                                            ' 15 > 13 and 5 > 3, while "13" becomes "01/3".
                                            If CInt(Text) > 12 Or CInt(Text.Substring(0, 1)) > 1 Then
                                                Dim lblPontsCout As DateTimeTextBox.validateDateStructure = CreateDateStructure(Text.Insert(0, "0"))
                                                Dim dd As Boolean
                                                Try
                                                    dd = CInt(Text.Substring(1, 1)) > 3
                                                Catch ex As Exception
                                                    dd = False
                                                End Try

                                                If CInt(Text) > 13 And dd Then
                                                    Text = lblPontsCout.Text.Insert(2, mvarDelimiterChar & "0")
                                                    GroupIndex.Value += 1
                                                    MyBase.AppendText(mvarDelimiterChar)
                                                Else
                                                    Text = lblPontsCout.Text.Insert(2, mvarDelimiterChar)
                                                    MyBase.AppendText("")
                                                End If

                                                GroupIndex.Value += 1
                                            Else
                                                MyBase.AppendText(mvarDelimiterChar)
                                                GroupIndex.Value += 1
                                            End If
                                        ElseIf mvarStencil = Stencils.DDMMYY Or mvarStencil = Stencils.DDMMYYYY Then
                                            ' Day-first: a day above 31 or a first digit above 3
                                            ' is zero-padded and the second digit starts the
                                            ' month, so "45" becomes "04/5".
                                            If CInt(Text) > 31 Or CInt(Text.Substring(0, 1)) > 3 Then

                                                Dim lblPontsCout As DateTimeTextBox.validateDateStructure = CreateDateStructure(Text.Insert(0, "0"))
                                                Text = lblPontsCout.Text.Insert(2, mvarDelimiterChar)
                                                MyBase.AppendText("")
                                                GroupIndex.Value += 1
                                            Else
                                                MyBase.AppendText(mvarDelimiterChar)
                                                GroupIndex.Value += 1
                                            End If
                                        End If
                                        e.Handled = True
                                    ElseIf GroupIndex.Value = 1 Then
                                        If mvarStencil = Stencils.MMDDYY Or mvarStencil = Stencils.MMDDYYYY Then
                                            If Not ValidMonthDay(CInt(Text.Substring(0, lenTextBoeForLastDelim)), CInt(NewTextInEditedMonth)) Then
                                                ShowErrMessage(IIf(ErrMessageRightDay = "", "Make sure this month has that day", ErrMessageRightDay))
                                            Else
                                                MyBase.AppendText(mvarDelimiterChar)
                                                GroupIndex.Value += 1
                                            End If
                                        ElseIf mvarStencil = Stencils.DDMMYY Or mvarStencil = Stencils.DDMMYYYY Then
                                            ' Day-first: a month above 12 keeps its first digit as
                                            ' a padded month and moves the second into the year.
                                            ' "15/1" and key 3 give "15/13", then "15/013", then
                                            ' "15/01/3". Otherwise the day from the first group is
                                            ' checked against the new month.
                                            If CInt(NewTextInEditedMonth) > 12 Then
                                                Dim lblPontsCout As DateTimeTextBox.validateDateStructure = CreateDateStructure(Text.Insert(3, "0"))
                                                Text = lblPontsCout.Text.Insert(5, mvarDelimiterChar)
                                                MyBase.AppendText("")
                                                GroupIndex.Value += 1
                                            ElseIf Not ValidMonthDay(CInt(NewTextInEditedMonth), CInt(Text.Substring(0, lenTextBoeForLastDelim))) Then
                                                ShowErrMessage(IIf(ErrMessageRightDay = "", "Make sure this month has that day", ErrMessageRightDay))
                                            Else
                                                MyBase.AppendText(mvarDelimiterChar)
                                                GroupIndex.Value += 1
                                            End If
                                        End If
                                        e.Handled = True
                                    End If
                                End If
                            Else
                                ' Leading digits that cannot start a two-digit value are padded
                                ' and closed with a delimiter. In month-first layouts this applies
                                ' to a day digit above 3 ("12/" and key 5 give "12/05/"). In
                                ' day-first layouts it applies to a day digit above 3 or a month
                                ' digit above 1 ("15/" and key 4 give "15/04/").
                                If PositionInGroup.Value = 1 And CInt(e.KeyChar.ToString) > 3 And GroupIndex.Value < 2 And (mvarStencil = Stencils.MMDDYY Or mvarStencil = Stencils.MMDDYYYY) Then
                                    If PositionInGroup.Value = 1 Then MyBase.AppendText("0")
                                    MyBase.AppendText(e.KeyChar.ToString)
                                    MyBase.AppendText(mvarDelimiterChar)
                                    GroupIndex.Value += 1
                                    e.Handled = True
                                ElseIf PositionInGroup.Value = 1 And CInt(e.KeyChar.ToString) > 3 And GroupIndex.Value < 1 And (mvarStencil = Stencils.DDMMYY Or mvarStencil = Stencils.DDMMYYYY) Then
                                    If PositionInGroup.Value = 1 Then MyBase.AppendText("0")
                                    MyBase.AppendText(e.KeyChar.ToString)
                                    MyBase.AppendText(mvarDelimiterChar)
                                    GroupIndex.Value += 1
                                    e.Handled = True
                                ElseIf PositionInGroup.Value = 1 And CInt(e.KeyChar.ToString) > 1 And GroupIndex.Value = 1 And (mvarStencil = Stencils.DDMMYY Or mvarStencil = Stencils.DDMMYYYY) Then
                                    If PositionInGroup.Value = 1 Then MyBase.AppendText("0")
                                    MyBase.AppendText(e.KeyChar.ToString)
                                    MyBase.AppendText(mvarDelimiterChar)
                                    GroupIndex.Value += 1
                                    e.Handled = True
                                ElseIf mvarStencil = Stencils.DDMMYYYY Or mvarStencil = Stencils.MMDDYYYY Then

                                    If PositionInGroup.Value = 1 And GroupIndex.Value = 2 And CInt(e.KeyChar.ToString) > 2 Then
                                        ShowErrMessage(IIf(ErrMessageYearsStart = "", "Years start with 1 or 2", ErrMessageYearsStart))
                                    End If

                                    If PositionInGroup.Value > 4 Then
                                        e.Handled = True
                                    End If
                                ElseIf (mvarStencil = Stencils.DDMMYY Or mvarStencil = Stencils.MMDDYY) AndAlso PositionInGroup.Value > 2 Then
                                    e.Handled = True
                                End If
                            End If
                        Else
                            ' Delimiter typed at the end; both IIf branches yield the full text.
                            ' With the group empty (PositionInGroup 1), a 0 is inserted at its
                            ' start and a delimiter appended, so "12/" becomes "12/0/". In other
                            ' cases the delimiter is inserted as typed.
                            Dim lblPontsCout As DateTimeTextBox.validateDateStructure = CreateDateStructure(IIf(lenTextBoeForLastDelim = -1, Text.Substring(lenTextBoeForLastDelim + 1), Text))

                            If PositionInGroup.Value = 1 Then
                                Text = lblPontsCout.Text.Insert(lenTextBoeForLastDelim + 1, "0")
                                MyBase.AppendText(mvarDelimiterChar)
                                GroupIndex.Value += 1
                                e.Handled = True
                            End If
                        End If
                    End If

                    If SelectionStart >= MaxLen Then
                        e.Handled = True
                    End If

                End If
            Else
                ' Backspace is left to the control; the counters are adjusted as in CheckDate.
                e.Handled = False
                If lenTextBox - lenTextBoeForLastDelim = 1 Then
                    GroupIndex.Value -= 1
                    If lenTextBoeForLastDelim > -1 Then PositionInGroup.Value = 2
                    If lenTextBoeForLastDelim <= -1 Then PositionInGroup.Value -= 1
                Else
                    If lenTextBoeForLastDelim > -1 Then
                        PositionInGroup.Value = lenTextBox - lenTextBoeForLastDelim - 1
                    Else
                        PositionInGroup.Value = lenTextBox - 1
                    End If
                End If
            End If
        Else
            e.Handled = True
            ShowErrMessage(IIf(ErrMessageNumericOnly = "", "Please enter numbers and '" & mvarDelimiterChar & "' only", ErrMessageNumericOnly))
        End If
    End Sub

    ''' <summary>
    ''' Returns False for day 0, a month outside 1 to 12, or a day beyond that month's length.
    ''' February uses the given year, or the current year when yr is left at -1.
    ''' </summary>
    Public Function ValidMonthDay(ByVal mon As Integer, ByVal day As Integer, Optional ByVal yr As Integer = -1) As Boolean
        Try
            If day = 0 Then Return False
            Select Case mon
                Case 1, 3, 5, 7, 8, 10, 12
                    If day > 31 Then Return False
                Case 2
                    ' all years that are multiples of 4
                    If yr < 100 Then
                        If yr = -1 Then
                            yr = DateTime.Now.Year
                        Else
                            yr = IIf(yr > 29, "19", "20") + Format(yr, "00")
                        End If
                    End If
                    ' CInt rounds, so CInt(yr / n) - yr / n is 0 only when n divides yr. A year
                    ' divisible by 4 and not by 100, or divisible by 400, allows 29: 2024 and 2000
                    ' give 29, while 1900 gives 28.
                    Dim daysMax As Integer = IIf(((CInt(yr / 4) - (yr / 4)) = 0) And (((CInt(yr / 100) - (yr / 100)) <> 0) Or ((CInt(yr / 400) - (yr / 400)) = 0)), 29, 28)
                    If day > daysMax Then Return False
                Case 4, 6, 9, 11
                    If day > 30 Then Return False
                Case Else
                    Return False

            End Select

            Return True
        Catch ex As Exception
            Return True
        End Try


    End Function

    ''' <summary>
    ''' Shows the message as the control's tooltip and moves the mouse pointer to point (1, half the
    ''' height) inside the control, converted to screen coordinates. A control 20 pixels high puts
    ''' it at client point (1, 10).
    ''' </summary>
    Private Sub ShowErrMessage(ByVal ErrMessage As String)
        If mvarErrMessageVisible Then
            oToolTip.SetToolTip(Me, ErrMessage)
            Cursor.Position = Me.PointToScreen(New Point(1, CInt(Me.Height / 2)))
        Else
            oToolTip.SetToolTip(Me, "")
        End If

    End Sub

    ''' <summary>
    ''' Fixes MaxLen for the current Stencil each time the control is entered, so a Stencil change
    ''' only affects lengths after the next Enter.
    ''' </summary>
    Private Sub DateTimeTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter

        Try
            If mvarStencil = Stencils.DDMMYYYY Or mvarStencil = Stencils.MMDDYYYY Or mvarStencil = Stencils.YYYYMMDD Then

                ' Four-digit-year dates take 10 characters, as in "12/31/2024", and other dates
                ' take 8, as in "12/31/24". Times are overridden below.
                MaxLen = 10
            Else

                MaxLen = 8
            End If

            ' The parent must be a DateTimeBox. If the cast throws, the empty Catch skips the time
            ' lengths below and an HH:MM layout keeps 8.
            If mvarStencil = Stencils.HHMM12 Or mvarStencil = Stencils.HHMMSS12 Then
                DirectCast(Parent, DateTimeBox).AMPM.Visible = True

            End If

            ' HH:MM:SS needs 8 characters and HH:MM needs 5.
            If mvarStencil = Stencils.HHMMSS24 Or mvarStencil = Stencils.HHMMSS12 Then
                MaxLen = 8
            ElseIf mvarStencil = Stencils.HHMM24 Or mvarStencil = Stencils.HHMM12 Then
                MaxLen = 5
            End If
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Records the text on arrival so OnLostFocus can roll back to it.
    ''' </summary>
    Protected Overloads Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        OldValue = Text

    End Sub

    ''' <summary>
    ''' Rolls Text back to OldValue when the control is left with text that is incomplete or out of
    ''' range; the checks run in order and the first failure returns. Complete, valid text is kept,
    ''' and so is an empty field unless notEmptyOnly is set.
    ''' </summary>
    Protected Overloads Overrides Sub OnLostFocus(ByVal e As EventArgs)
        MyBase.OnLostFocus(e)

        Dim intMonth As Integer
        Dim intDay As Integer
        Dim intYear As Integer

        ' Any conversion failure, such as non-digit text, ends in the Catch, which rolls non-empty
        ' text back.
        Try


            ' And binds tighter than Or, so this is: shorter than MaxLen and either non-empty, or
            ' empty with notEmptyOnly set. With MaxLen 10, "12/3" is rolled back, and "" is kept
            ' unless notEmptyOnly is True.
            If Text.Length < MaxLen And (Text.Length > 0 Or (blnnotEmpty) And (Text.Length = 0)) Then
                Text = OldValue
                Return
            End If

            ' Time layouts: hours above 12 or 24 and minutes above 59 are rolled back; an hour of
            ' exactly 12 or 24 passes.
            If mvarStencil = Stencils.HHMM12 Or mvarStencil = Stencils.HHMM24 Or mvarStencil = Stencils.HHMMSS12 Or mvarStencil = Stencils.HHMMSS24 Then
                If CInt(Text.Substring(0, 2)) > IIf((mvarStencil = Stencils.HHMM12 Or mvarStencil = Stencils.HHMMSS12), 12, 24) Then
                    Text = OldValue
                    Return
                End If


                If CInt(Text.Substring(3, 2)) > 59 Then
                    Text = OldValue
                    Return
                End If

            End If

            ' Seconds sit at index 6 in HH:MM:SS.
            If (mvarStencil = Stencils.HHMMSS24 Or mvarStencil = Stencils.HHMMSS12) Then
                If CInt(Text.Substring(6, 2)) > 59 Then
                    Text = OldValue
                    Return
                End If
            End If

            ' Dates: the month is read from index 0, 3 or 5 depending on the layout and rolled
            ' back when above 12.
            If mvarStencil = Stencils.DDMMYY Or mvarStencil = Stencils.DDMMYYYY Or mvarStencil = Stencils.MMDDYY Or mvarStencil = Stencils.MMDDYYYY Or mvarStencil = Stencils.YYYYMMDD Then
                If mvarStencil = Stencils.MMDDYY Or mvarStencil = Stencils.MMDDYYYY Then
                    If CInt(Text.Substring(0, 2)) > 12 Then
                        Text = OldValue
                        Return
                    End If
                ElseIf mvarStencil = Stencils.DDMMYY Or mvarStencil = Stencils.DDMMYYYY Then
                    If CInt(Text.Substring(3, 2)) > 12 Then
                        Text = OldValue
                        Return
                    End If
                ElseIf mvarStencil = Stencils.YYYYMMDD Then
                    If CInt(Text.Substring(5, 2)) > 12 Then
                        Text = OldValue

                        Return
                    End If
                End If


                ' Splits month, day and year by fixed offsets; the year is whatever follows index
                ' 6, two or four digits. ValidMonthDay expands two-digit years, so "02/29/23" is
                ' judged against 2023 and rolled back, while "02/29/24" stays.
                If mvarStencil = Stencils.MMDDYY Or mvarStencil = Stencils.MMDDYYYY Then
                    intMonth = CInt(Text.Substring(0, 2))
                    intDay = CInt(Text.Substring(3, 2))
                    intYear = CInt(Text.Substring(6))

                ElseIf mvarStencil = Stencils.DDMMYY Or mvarStencil = Stencils.DDMMYYYY Then
                    intMonth = CInt(Text.Substring(3, 2))
                    intDay = CInt(Text.Substring(0, 2))
                    intYear = CInt(Text.Substring(6))

                ElseIf mvarStencil = Stencils.YYYYMMDD Then
                    intMonth = CInt(Text.Substring(5, 2))
                    intDay = CInt(Text.Substring(8, 2))
                    intYear = CInt(Text.Substring(0, 4))
                End If

                If Not ValidMonthDay(intMonth, intDay, intYear) Then
                    Text = OldValue
                    Return
                End If

            End If

        Catch
            If Text.Length > 0 Then Text = OldValue
        End Try
    End Sub

    ''' <summary>
    ''' Runs the TextChanged handler again on every key release, including keys that changed
    ''' nothing, so its repair and messages follow each keystroke.
    ''' </summary>
    Protected Overloads Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyUp(e)
        Me.DateTimeTextBox_TextChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Acts only once the text reaches MaxLen. It first writes the delimiter into any fixed
    ''' delimiter position that holds something else. It then reports an out-of-range hour, minute,
    ''' second, month or day through ShowErrMessage without changing the value. Any conversion error
    ''' ends it silently.
    ''' </summary>
    Private Sub DateTimeTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.TextChanged
        forNavigation = False
        Dim half As Integer
        Dim lastpos As Integer
        Dim Pos As Integer
        Try

            If Text.Length = MaxLen Then
                oToolTip.SetToolTip(Me, "")
                ' The character at index 2 is replaced, not shifted, so "10530" becomes "10:30"
                ' with ":" as delimiter. Assigning Text raises TextChanged again; the nested run
                ' finds the delimiter in place and repeats the checks.
                If (mvarStencil = Stencils.HHMM12 Or mvarStencil = Stencils.HHMM24 Or mvarStencil = Stencils.HHMMSS12 Or mvarStencil = Stencils.HHMMSS24) AndAlso Text.Substring(2, 1) <> mvarDelimiterChar Then
                    Text = Text.Substring(0, 2) & mvarDelimiterChar & Text.Substring(3)
                End If
                If (mvarStencil = Stencils.HHMMSS12 Or mvarStencil = Stencils.HHMMSS24) AndAlso Text.Substring(5, 1) <> mvarDelimiterChar Then
                    Text = Text.Substring(0, 5) & mvarDelimiterChar & Text.Substring(6)
                End If

                If mvarStencil = Stencils.HHMM12 Or mvarStencil = Stencils.HHMM24 Or mvarStencil = Stencils.HHMMSS12 Or mvarStencil = Stencils.HHMMSS24 Then
                    ' An hour of exactly 12 or 24 passes; 13 in a 12-hour layout shows "Not more
                    ' than 12!" unless ErrMessageMaxHours is set.
                    If CInt(Text.Substring(0, 2)) > IIf((mvarStencil = Stencils.HHMM12 Or mvarStencil = Stencils.HHMMSS12), 12, 24) Then
                        ShowErrMessage(IIf(ErrMessageMaxHours = "", "Not more than " & IIf((mvarStencil = Stencils.HHMM12 Or mvarStencil = Stencils.HHMMSS12), "12", "24") & "!", ErrMessageMaxHours))
                    End If


                    If CInt(Text.Substring(3, 2)) > 59 Then
                        ShowErrMessage(IIf(ErrMessageMaxMinutes = "", "Not more than 59 minutes!", ErrMessageMaxMinutes))
                    End If

                End If

                If (mvarStencil = Stencils.HHMMSS24 Or mvarStencil = Stencils.HHMMSS12) Then
                    If CInt(Text.Substring(6, 2)) > 59 Then
                        ShowErrMessage(IIf(ErrMessageMaxSeconds = "", "Not more than 59 seconds!", ErrMessageMaxSeconds))
                    End If
                End If
                If mvarStencil = Stencils.DDMMYY Or mvarStencil = Stencils.DDMMYYYY Or mvarStencil = Stencils.MMDDYY Or mvarStencil = Stencils.MMDDYYYY Or mvarStencil = Stencils.YYYYMMDD Then
                    If mvarStencil = Stencils.DDMMYY Or mvarStencil = Stencils.DDMMYYYY Or mvarStencil = Stencils.MMDDYY Or mvarStencil = Stencils.MMDDYYYY Then
                        ' Month-first and day-first dates keep delimiters at indexes 2 and 5;
                        ' year-month-day keeps them at 4 and 7.
                        If Text.Substring(2, 1) <> mvarDelimiterChar Then
                            Text = Text.Substring(0, 2) & mvarDelimiterChar & Text.Substring(3)
                        End If
                    ElseIf mvarStencil = Stencils.YYYYMMDD Then
                        If Text.Substring(4, 1) <> mvarDelimiterChar Then
                            Text = Text.Substring(0, 4) & mvarDelimiterChar & Text.Substring(5)
                        End If
                    End If


                    If mvarStencil = Stencils.DDMMYY Or mvarStencil = Stencils.DDMMYYYY Or mvarStencil = Stencils.MMDDYY Or mvarStencil = Stencils.MMDDYYYY Then
                        If Text.Substring(5, 1) <> mvarDelimiterChar Then
                            Text = Text.Substring(0, 5) & mvarDelimiterChar & Text.Substring(6)
                        End If
                    ElseIf mvarStencil = Stencils.YYYYMMDD Then
                        If Text.Substring(7, 1) <> mvarDelimiterChar Then
                            Text = Text.Substring(0, 7) & mvarDelimiterChar & Text.Substring(8)
                        End If

                    End If

                    ' A bad month returns at once, so the day check below only runs for a month of
                    ' 12 or less.
                    If mvarStencil = Stencils.MMDDYY Or mvarStencil = Stencils.MMDDYYYY Then
                        If CInt(Text.Substring(0, 2)) > 12 Then
                            ShowErrMessage(IIf(ErrMessageMaxMonths = "", "Not more than 12!", ErrMessageMaxMonths))
                            Return
                        End If
                    ElseIf mvarStencil = Stencils.DDMMYY Or mvarStencil = Stencils.DDMMYYYY Then
                        If CInt(Text.Substring(3, 2)) > 12 Then
                            ShowErrMessage(IIf(ErrMessageMaxMonths = "", "Not more than 12!", ErrMessageMaxMonths))
                            Return
                        End If
                    ElseIf mvarStencil = Stencils.YYYYMMDD Then
                        If CInt(Text.Substring(5, 2)) > 12 Then
                            ShowErrMessage(IIf(ErrMessageMaxMonths = "", "Not more than 12!", ErrMessageMaxMonths))
                            Return
                        End If
                    End If


                    ' Pos is the month, half the day and lastpos the year, read from the same
                    ' offsets as in OnLostFocus.
                    If mvarStencil = Stencils.MMDDYY Or mvarStencil = Stencils.MMDDYYYY Then
                        Pos = CInt(Text.Substring(0, 2))
                        half = CInt(Text.Substring(3, 2))
                        lastpos = CInt(Text.Substring(6))

                    ElseIf mvarStencil = Stencils.DDMMYY Or mvarStencil = Stencils.DDMMYYYY Then
                        Pos = CInt(Text.Substring(3, 2))
                        half = CInt(Text.Substring(0, 2))
                        lastpos = CInt(Text.Substring(6))
                    ElseIf mvarStencil = Stencils.YYYYMMDD Then

                        Pos = CInt(Text.Substring(5, 2))
                        half = CInt(Text.Substring(8, 2))
                        lastpos = CInt(Text.Substring(0, 4))
                    End If

                    ' Unlike OnLostFocus, this only warns; the built-in message ends with the day
                    ' number.
                    If Not ValidMonthDay(Pos, half, lastpos) Then
                        ShowErrMessage(IIf(ErrMessageRightDay = "", "Make sure this month has that day: " & half & "!", ErrMessageRightDay))

                    End If

                End If
            End If
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Runs the base handler first, then dispatches by Stencil. Because the delimiter field starts
    ''' as "/", time layouts use "/" unless DelimiterChar was changed; ":" only replaces an empty
    ''' value. The empty Catch swallows any exception from the check routines, leaving e.Handled as
    ''' it was at that point.
    ''' </summary>
    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        Try
            If mvarStencil = Stencils.DDMMYY Or mvarStencil = Stencils.DDMMYYYY Or mvarStencil = Stencils.MMDDYY Or mvarStencil = Stencils.MMDDYYYY Or mvarStencil = Stencils.YYYYMMDD Then
                If mvarDelimiterChar = "" Then mvarDelimiterChar = "/"
                If mvarStencil = Stencils.YYYYMMDD Then
                    CheckDateYYYYMMDD(e)
                Else
                    CheckDateMMDDYYYY(e)
                End If

            End If


            If mvarStencil = Stencils.HHMM12 Or mvarStencil = Stencils.HHMM24 Or mvarStencil = Stencils.HHMMSS12 Or mvarStencil = Stencils.HHMMSS24 Then
                If mvarDelimiterChar = "" Then mvarDelimiterChar = ":"
                CheckDate(e)
            End If
        Catch
        End Try

    End Sub
End Class
