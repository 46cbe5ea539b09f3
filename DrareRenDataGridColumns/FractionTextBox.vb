''' <summary>
''' A Windows Forms text box for masked input made of up to five segments, each a fixed number of
''' characters of one kind, with a single delimiter character between segments. FractionsCode holds
''' one row per segment: column 0 is a code whose first letter, in any case, picks the kind (N
''' digits, L letters, A letters or digits, P punctuation, S white space, anything else
''' unrestricted), and column 1 is the segment length; the first row whose length equals Nothing
''' ends the list. On Enter the expected total length is computed, and the text saved on focus is
''' restored on leaving if the length or any segment's characters are wrong. While typing, the
''' TextChanged handler (rerun on every key release) tracks which segment the caret is in and how
''' far into it, and OnKeyPress uses those two counters to reject characters, stop input past the
''' last segment and append delimiters automatically. Error messages appear as a tooltip owned by
''' the control's component container.
''' </summary>
Public Class FractionTextBox
    Inherits System.Windows.Forms.TextBox

    ''' <summary>
    ''' For internal uses
    ''' </summary>
    Public forNavigation As Boolean = False
    ''' <summary>
    ''' Text captured when focus arrives; OnLostFocus puts it back when the text fails validation.
    ''' </summary>
    Private TextLastGotFocus As String = ""
    ''' <summary>
    ''' The single character that separates segments; OnKeyPress replaces an empty value with "-".
    ''' </summary>
    Private miDelimiterChar As String = "/" ' property

    ''' <summary>
    ''' Only the constructor shortens this to one character, so a longer value assigned later is
    ''' kept as given.
    ''' </summary>
    Property DelimiterChar() As String
        Get
            Return miDelimiterChar
        End Get
        Set(ByVal Value As String)
            miDelimiterChar = Value
        End Set
    End Property

    Private miErrMessageVisible As Boolean = True ' property
    ''' <summary>
    ''' When False, Error_Length clears the tooltip instead of showing a message and moving the
    ''' cursor.
    ''' </summary>
    Public Property ErrMessageVisible() As Boolean
        Get
            Return miErrMessageVisible
        End Get
        Set(ByVal Value As Boolean)
            miErrMessageVisible = Value
        End Set
    End Property

    ''' <summary>
    ''' Construct ErrMessege ((Optional))
    ''' </summary>
    Public ErrMessage As String = ""
    ''' <summary>
    ''' Backs notEmptyOnly: when True, empty text on leaving counts as invalid and is reverted.
    ''' </summary>
    Private mbnotContainNull As Boolean = False 'private field

    ''' <summary>
    ''' Determines with text not only on null text??
    ''' </summary>
    Public Property notEmptyOnly() As Boolean
        Get
            Return mbnotContainNull
        End Get
        Set(ByVal Value As Boolean)
            mbnotContainNull = Value
        End Set
    End Property

    Private miProblemColor As System.Drawing.Color = Nothing ' property

    ''' <summary>
    ''' Symbol back color
    ''' </summary>
    Public Property ProblemColor() As System.Drawing.Color
        Get
            Return miProblemColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            miProblemColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Used only as a holder for an Integer counter in Value.
    ''' </summary>
    Private Structure Counter ' Structure

        ''' <summary>
        ''' The only member of Counter that any code here reads back.
        ''' </summary>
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
    ''' Fraction code array
    ''' </summary>
    Public FractionsCode(5, 2) ' array


    ''' <summary>
    ''' Characters in the current segment before the caret, e.g. text "123/4" with the caret at 5
    ''' gives 5 - 3 - 1 = 1.
    ''' </summary>
    Private ErrorSymbolPositionCount As New Counter(0) ' Structure initialization
    ''' <summary>
    ''' Number of delimiters before the caret, which is the zero-based index of the row in
    ''' FractionsCode for the segment being typed.
    ''' </summary>
    Private DelimiterSymbolCount As New Counter(0) ' Structure initialization

    ''' <summary>
    ''' Created inside components, so disposing the container also disposes the tooltip.
    ''' </summary>
    Private tooltip As ToolTip 'control declaration
    Private components As System.ComponentModel.Container = Nothing ' for designer generated code

    Public Sub New()

        ' Creates the container and tooltip before any handler can call SetToolTip.
        fractionunit_initialize() 'yarat tirma

        ' Check delimiter

        If Len(DelimiterChar) > 1 Then DelimiterChar = Mid(DelimiterChar, 1, 1)
    End Sub

    ''' <summary>
    ''' Expected full text length: all segment lengths plus one delimiter between each pair; both
    ''' focus-leave validation and the typing logic compare against it.
    ''' </summary>
    Dim DeleteCount As Integer
    ''' <summary>
    ''' Handles Enter, which is raised before GotFocus, so DeleteCount is already set for this visit
    ''' when editing starts.
    ''' </summary>
    Private Sub FractionTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter ' hadise unvan mubarizesi

        Try

            Dim Length1 As Integer = 0
            DeleteCount = 0

            ' Each pass adds a segment and a trailing delimiter; when the next row is empty the
            ' last delimiter is taken back. For lengths 3 and 2: 4, then 4 + 3 = 7, minus 1 = 6,
            ' matching "123/45".
            For Length1 = 1 To 5

                DeleteCount += FractionsCode(Length1 - 1, 1) + 1
                ' Row Length1 is read even on the fifth pass, so FractionsCode needs the extra
                ' sixth row for this test.
                If FractionsCode(Length1, 1) = Nothing Then DeleteCount -= 1 : Exit For

            Next

        Catch ex As Exception

        End Try

    End Sub

#Region "lostfocus"
    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        ' Saved after the base call so the restore value is the text as it was when the control
        ' received focus.
        TextLastGotFocus = MyBase.Text
    End Sub 'OnGotFocus

    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        MyBase.OnLostFocus(e)
        Try

            ' And binds tighter than Or. Non-empty text of the wrong length, short or long, is always
            ' reverted, while empty text is reverted only when notEmptyOnly is set.
            If MyBase.Text.Length <> DeleteCount And (MyBase.Text.Length > 0 Or mbnotContainNull And Text.Length = 0) Then

                ' Reverts the whole edit rather than trimming it; Exit Sub skips the per-segment
                ' checks.
                Me.Text = TextLastGotFocus
                Exit Sub 'talis toxunan cut
            End If

            ' s is the start offset of the current segment in the text; each step moves it past
            ' the segment and its delimiter.
            Dim Length As Integer = 0
            Dim s As Integer = 0
            Dim LenControl As Boolean = False
            Dim LengthCount As Integer = 1

            Do

                ' Delimiter positions themselves are not checked here, only the characters inside
                ' each segment.
                Dim sub_text As String = MyBase.Text.Substring(s, FractionsCode(LengthCount - 1, 1)) ' sub_text = subString

                ' Only the first letter of the code matters, uppercased, so "n" and "Number" both
                ' select digit checking.
                Select Case UCase(Mid(CStr(FractionsCode(LengthCount - 1, 0)), 1, 1)) 'Case FractionCode
                    Case "N"
                        For Length = 0 To FractionsCode(LengthCount - 1, 1) - 1
                            LenControl = Char.IsDigit(sub_text, Length) ' CharNew
                            If LenControl = False Then Exit For
                        Next
                    Case "L"
                        For Length = 0 To FractionsCode(LengthCount - 1, 1) - 1
                            LenControl = Char.IsLetter(sub_text, Length)
                            If LenControl = False Then Exit For
                        Next
                    Case "A"
                        For Length = 0 To FractionsCode(LengthCount - 1, 1) - 1
                            LenControl = Char.IsLetterOrDigit(sub_text, Length)
                            If LenControl = False Then Exit For
                        Next
                    Case "P"
                        For Length = 0 To FractionsCode(LengthCount - 1, 1) - 1
                            LenControl = Char.IsPunctuation(sub_text, Length)
                            If LenControl = False Then Exit For
                        Next
                    Case "S"
                        For Length = 0 To FractionsCode(LengthCount - 1, 1) - 1
                            LenControl = Char.IsWhiteSpace(sub_text, Length)
                            If LenControl = False Then Exit For
                        Next
                    ' Unrecognised codes accept any characters.
                    Case Else : LenControl = True
                End Select

                ' One bad character anywhere reverts the whole text to what it was on focus.
                If LenControl = False Then Me.Text = TextLastGotFocus : Exit Sub

                ' Stops after the last defined segment. For rows N3 and L2 and text "123/ab":
                ' "123" passes, s becomes 4, "ab" passes, row 2 is empty so the loop ends.
                If FractionsCode(LengthCount, 1) = Nothing Then Exit Do
                s += FractionsCode(LengthCount - 1, 1) + 1
                LengthCount += 1
            Loop While LengthCount <= 5

        Catch ex As Exception

        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Keys that only move the caret raise no TextChanged, so the handler is rerun here to keep
    ''' both counters matched to the caret.
    ''' </summary>
    Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyUp(e)
        FractionTextBox_TextChanged(Me, e)
    End Sub

    Private Sub FractionTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.TextChanged

        ' Cleared on every text change and on every key release, since OnKeyUp reruns this
        ' handler.
        forNavigation = False

        Dim Length1 As Integer
        Dim LDeleteCount1 As Integer

        Try

            ' LastIndexOf returns -1 when no delimiter precedes the caret, which makes the result
            ' equal the caret position.
            ErrorSymbolPositionCount.Value = MyBase.SelectionStart - Mid(MyBase.[Text], 1, MyBase.SelectionStart).LastIndexOf(DelimiterChar) - 1

            DelimiterSymbolCount.Value = 0
            DelimiterSymbolCount.BackColor = MyBase.BackColor
            DelimiterSymbolCount.ForeColor = MyBase.ForeColor
            DelimiterSymbolCount.Enabled = True
            DelimiterSymbolCount.Width = Me.Width
            DelimiterSymbolCount.Height = Me.Height
            DelimiterSymbolCount.Visible = True

            ' Delimiters are counted only up to the caret, so the count gives the segment the
            ' caret is in, not the total in the text.
            Dim TextBeforeCaret As String = Mid(MyBase.[Text], 1, MyBase.SelectionStart)
            Length1 = 1
            LDeleteCount1 = 0

            Do

                ' InStr is 1-based on the remaining text; adding its result to Length1 moves the
                ' search start just past the delimiter found. For "12/3/4" with the caret at the
                ' end: found at 3, then at 2 in "3/4", then none, giving 2.
                LDeleteCount1 = InStr(Mid(TextBeforeCaret, Length1), DelimiterChar)
                If LDeleteCount1 > 0 Then DelimiterSymbolCount.Value += 1 : Length1 += LDeleteCount1 Else Exit Do
            Loop

        Catch ex As Exception
        End Try

        Try

            ' Segment checks and delimiter repair run only once the text has reached its full
            ' expected length.
            If MyBase.Text.Length = DeleteCount Then
                ' Clears any earlier message; a failing segment below sets a new one, and with
                ' several failures the last one wins.
                tooltip.SetToolTip(Me, "")

                Dim Length2 As Integer = 0
                Dim NewPos As Integer = 0
                Dim LengthControl As Boolean = False
                Dim ForErrorMessage(2) As String
                Length1 = 1


                Do

                    ' Skipped for the last segment, whose end is the end of the text.
                    If NewPos + FractionsCode(Length1 - 1, 1) < DeleteCount Then

                        If MyBase.Text.Substring(NewPos + FractionsCode(Length1 - 1, 1), 1) <> DelimiterChar Then

                            ' Overwrites the character where a delimiter belongs instead of
                            ' inserting one, so the length stays at DeleteCount. Setting Text
                            ' raises TextChanged again, so this handler reruns on the corrected
                            ' text.
                            MyBase.Text = MyBase.Text.Substring(0, NewPos + FractionsCode(Length1 - 1, 1)) + _
                            DelimiterChar & MyBase.Text.Substring((NewPos + FractionsCode(Length1 - 1, 1)) + 1)
                            'Corrects hole after adventage(destruction)
                        End If

                    End If

                    Dim sub_text As String = MyBase.Text.Substring(NewPos, FractionsCode(Length1 - 1, 1))

                    ' Same character-class test as OnLostFocus, but here a failure only shows a
                    ' message and leaves the text unchanged.
                    Select Case UCase(Mid(CStr(FractionsCode(Length1 - 1, 0)), 1, 1))
                        Case "N"
                            For Length2 = 0 To FractionsCode(Length1 - 1, 1) - 1
                                LengthControl = Char.IsDigit(sub_text, Length2)
                                If LengthControl = False Then Exit For
                            Next
                            ForErrorMessage(0) = "numbers"
                        Case "L"
                            For Length2 = 0 To FractionsCode(Length1 - 1, 1) - 1
                                LengthControl = Char.IsLetter(sub_text, Length2)
                                If LengthControl = False Then Exit For
                            Next
                            ForErrorMessage(0) = "letters"
                        Case "A"
                            For Length2 = 0 To FractionsCode(Length1 - 1, 1) - 1
                                LengthControl = Char.IsLetterOrDigit(sub_text, Length2)
                                If LengthControl = False Then Exit For
                            Next
                            ForErrorMessage(0) = "letters, numbers"
                        Case "P"
                            For Length2 = 0 To FractionsCode(Length1 - 1, 1) - 1
                                LengthControl = Char.IsPunctuation(sub_text, Length2)
                                If LengthControl = False Then Exit For
                            Next
                            ForErrorMessage(0) = "punctuation signs"
                        Case "S"
                            For Length2 = 0 To FractionsCode(Length1 - 1, 1) - 1
                                LengthControl = Char.IsWhiteSpace(sub_text, Length2)
                                If LengthControl = False Then Exit For
                            Next
                            ForErrorMessage(0) = "spaces"
                        Case Else
                            LengthControl = True
                    End Select

                    ' Ordinal label for the message; with at most five segments the suffixes "st",
                    ' "nd", "rd" and "th" cover every case.
                    ForErrorMessage(1) = CStr(Length1) + _
                    IIf(Length1 = 1, "st", IIf(Length1 = 2, "nd", IIf(Length1 = 3, "rd", "th"))) + " fraction"


                    ' A custom ErrMessage replaces the built-in text, which names the expected
                    ' kind of character and the segment.
                    If Not LengthControl Then
                        Error_Length(IIf(ErrMessage = "", "Please enter " & ForErrorMessage(0) & " and '" & DelimiterChar & _
                                         "' only! " & ForErrorMessage(1), ErrMessage))
                    End If

                    ' Ends after the last defined row, or after the fifth segment through the loop
                    ' condition.
                    If FractionsCode(Length1, 1) = Nothing Then Exit Do

                    NewPos += FractionsCode(Length1 - 1, 1) + 1
                    Length1 += 1
                Loop While Length1 <= 5
            End If

        Catch ex As Exception
        End Try


    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' Disposes the container and with it the tooltip created in fractionunit_initialize.
            If Not (components Is Nothing) Then components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub fractionunit_initialize()
        components = New System.ComponentModel.Container()
        ' Passing components makes the container own the tooltip, which is how Dispose reaches it.
        tooltip = New ToolTip(components)
        'tooltip initialized ...
        Me.ResumeLayout() 'foureni bitir
    End Sub 'Init

#Region "KeyPress" ' not overhang

    ''' <summary>
    ''' Decides per keystroke whether the character is allowed, and when a segment fills by typing
    ''' at the end, appends the character and a delimiter itself.
    ''' </summary>
    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        MyBase.OnKeyPress(e)

        If DelimiterChar = "" Then DelimiterChar = "-"

        ' Uses the whole text length, so the logic below assumes typing happens at the end of the
        ' text.
        Dim Length As Integer = Me.Text.Length
        Dim LengthDelimiter As Integer = Me.Text.LastIndexOf(DelimiterChar)
        Dim errcode As Boolean = False
        Dim errortext As String = "any characters"

        ' When everything is selected, including empty text where both sides are "", the key will
        ' replace it all, so the counters restart at the first segment.
        If MyBase.SelectedText = MyBase.[Text] Then LengthDelimiter = -1 : ErrorSymbolPositionCount.Value = 0 : DelimiterSymbolCount.Value = 0 : Length = 0

        Try

            ' The code of the segment the caret is in picks the character test; the error text
            ' names that kind.
            Select Case UCase(Mid(CStr(FractionsCode(DelimiterSymbolCount.Value, 0)), 1, 1))
                Case "N"
                    errcode = Char.IsDigit(e.KeyChar)
                    errortext = "numbers"
                Case "L"
                    errcode = Char.IsLetter(e.KeyChar)
                    errortext = "letters"
                Case "A"
                    errcode = Char.IsLetterOrDigit(e.KeyChar)
                    errortext = "letters, numbers"
                Case "P"
                    errcode = Char.IsPunctuation(e.KeyChar)
                    errortext = "punctuation signs"
                Case "S"
                    errcode = Char.IsWhiteSpace(e.KeyChar)
                    errortext = "spaces"
                Case Else : errcode = True
            End Select

        Catch ex As Exception
            ' An index outside FractionsCode or an unreadable code lets the key through.
            errcode = True
        End Try


        ' Allowed keys are a character of the right kind, the delimiter itself, or backspace
        ' (ChrW(8)).
        If errcode = True Or CStr(e.KeyChar) = DelimiterChar Or e.KeyChar = ChrW(8) Then

            If e.KeyChar <> ChrW(8) Then
                tooltip.SetToolTip(Me, "")

                If CStr(e.KeyChar) <> DelimiterChar Then

                    ' Once the text is full, ordinary characters are blocked unless they replace a
                    ' full selection.
                    If Length >= DeleteCount And MyBase.SelectedText <> MyBase.[Text] Then e.Handled = True : Exit Sub
                    ' Predicts the segment position after this key: characters after the last
                    ' delimiter plus one, e.g. "123/4" gives 5 - 3 = 2. A delimiter at index 0
                    ' falls to the increment branch.
                    If LengthDelimiter > 0 Then
                        ErrorSymbolPositionCount.Value = Length - LengthDelimiter

                    Else
                        ErrorSymbolPositionCount.Value += 1
                    End If

                End If

                ' Automatic delimiters and the segment-overflow checks run only when the caret is
                ' at the end of the text.
                If MyBase.SelectionStart = Length Then

                    ' With one segment, a key is refused once the position would pass that
                    ' segment's length.
                    If FractionsCode(1, 1) = Nothing Then
                        If ErrorSymbolPositionCount.Value > FractionsCode(0, 1) And DelimiterSymbolCount.Value = 0 Then
                            e.Handled = True
                        End If
                    Else
                        ' When the first segment fills, the character and a delimiter are appended
                        ' and Handled stops the box inserting the character again. For rows N3 and
                        ' N2, typing "3" after "12" moves the position from 2 to 3, equal to the
                        ' length, giving "123/".
                        If ErrorSymbolPositionCount.Value = FractionsCode(0, 1) And DelimiterSymbolCount.Value = 0 Then
                            If CStr(e.KeyChar) <> DelimiterChar Then
                                ' AppendText raises TextChanged, which recomputes both counters
                                ' from the new caret before the increment below.
                                Me.AppendText(e.KeyChar.ToString)
                                Me.AppendText(DelimiterChar)
                                e.Handled = True
                                DelimiterSymbolCount.Value += 1
                            End If
                        End If

                        ' Each nested level repeats the same pattern for the next segment: refuse
                        ' overflow if it is the last, otherwise append a delimiter when it fills.
                        If FractionsCode(2, 1) = Nothing Then
                            If ErrorSymbolPositionCount.Value > FractionsCode(1, 1) And DelimiterSymbolCount.Value = 1 Then
                                e.Handled = True
                            End If
                        Else

                            ' From the second segment on, a delimiter must already exist in the
                            ' text before another is appended.
                            If LengthDelimiter > -1 And ErrorSymbolPositionCount.Value = FractionsCode(1, 1) And _
                            DelimiterSymbolCount.Value = 1 Then
                                If CStr(e.KeyChar) <> DelimiterChar Then
                                    Me.AppendText(e.KeyChar.ToString)
                                    Me.AppendText(DelimiterChar)
                                    e.Handled = True
                                    DelimiterSymbolCount.Value += 1
                                End If
                            End If
                            If FractionsCode(3, 1) = Nothing Then
                                If ErrorSymbolPositionCount.Value > FractionsCode(2, 1) And DelimiterSymbolCount.Value = 2 Then
                                    e.Handled = True
                                End If
                            Else

                                If LengthDelimiter > -1 And ErrorSymbolPositionCount.Value = FractionsCode(2, 1) And _
                                DelimiterSymbolCount.Value = 2 Then
                                    If CStr(e.KeyChar) <> DelimiterChar Then
                                        Me.AppendText(e.KeyChar.ToString)
                                        Me.AppendText(DelimiterChar)
                                        e.Handled = True
                                        DelimiterSymbolCount.Value += 1
                                    End If
                                End If
                                If FractionsCode(4, 1) = Nothing Then
                                    If ErrorSymbolPositionCount.Value > FractionsCode(3, 1) And DelimiterSymbolCount.Value = 3 Then
                                        e.Handled = True
                                    End If
                                Else

                                    If LengthDelimiter > -1 And ErrorSymbolPositionCount.Value = FractionsCode(3, 1) And _
                                    DelimiterSymbolCount.Value = 3 Then
                                        If CStr(e.KeyChar) <> DelimiterChar Then
                                            Me.AppendText(e.KeyChar.ToString)
                                            Me.AppendText(DelimiterChar)
                                            e.Handled = True
                                            DelimiterSymbolCount.Value += 1
                                        End If
                                    End If

                                    ' The fifth segment is always the last, so only the overflow
                                    ' check applies.
                                    If ErrorSymbolPositionCount.Value > FractionsCode(4, 1) And DelimiterSymbolCount.Value = 4 Then
                                        e.Handled = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

            Else
                ' Backspace is never blocked; the updates below adjust the counters as if the last
                ' character is being removed.
                e.Handled = False

                ' When the last character is the delimiter, its deletion moves the caret back into
                ' the previous segment.
                If Length - LengthDelimiter = 1 Then
                    DelimiterSymbolCount.Value -= 1

                    If LengthDelimiter > -1 Then
                        ErrorSymbolPositionCount.Value = Length - LengthDelimiter
                    Else

                        ErrorSymbolPositionCount.Value -= 1
                    End If
                Else

                    ' Otherwise the position becomes the count of characters after the last
                    ' delimiter, or the whole length minus one when there is none.
                    If LengthDelimiter > -1 Then
                        ErrorSymbolPositionCount.Value = Length - LengthDelimiter - 1
                    Else

                        ErrorSymbolPositionCount.Value = Length - 1
                    End If
                End If

            End If
        Else
            ' The key is refused and the message names the kind of character the current segment
            ' expects.
            e.Handled = True

            Error_Length(IIf(ErrMessage = "", "Please enter " + errortext & " and '" & DelimiterChar & "' only", ErrMessage))

        End If

        ' Forces an immediate repaint so appended text shows before the key event finishes.
        Me.Update()
    End Sub 'OnKeyPress

#End Region

    ''' <summary>
    ''' Shows the error message
    ''' </summary>
    Private Sub Error_Length(ByVal ErrMessage As String)
        ' The tooltip appears on mouse hover, so the cursor is moved onto the control: one pixel
        ' from the left edge, halfway down.
        If miErrMessageVisible = True Then

            tooltip.SetToolTip(Me, ErrMessage)
            Cursor.Position = Me.PointToScreen(New Point(1, Me.Height / 2))
        Else
            ' Clears any previous message so a stale error is not shown when messages are turned
            ' off.
            tooltip.SetToolTip(Me, "")

        End If
    End Sub

End Class
