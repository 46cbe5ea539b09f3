' Filters typing into a numeric text box and checks the value at three points. OnKeyPress rejects
' characters that break the rules: non-digits, a second separator, a minus not at the start, too
' many decimals, or a separator or minus when these are forbidden. NumberBox_TextChanged runs on
' every text change and key release. It warns when the value is below MinValue, and reverts to the
' text saved before the last key press when the value is above MaxValue. OnLostFocus reverts to
' the text saved at GotFocus, or trims decimals, when the final value breaks a rule. A MinValue,
' MaxValue or DecimalLength of 0 turns that check off.
Imports System.ComponentModel


Public Class NumericTextBox

#Region " Members "
    ''' <summary>
    ''' Cleared at the end of every NumberBox_TextChanged, which also runs on each key release; the
    ''' host's key preview sets it back to True.
    ''' </summary>
    Public forNavigation As Boolean = False ' for DataGridNumberColumn project
    ''' <summary>
    ''' Compared with single typed characters, and replaced with "." before CDbl. OnKeyPress puts
    ''' "." back if it finds this empty.
    ''' </summary>
    Private DecimalSeparator As String = "."
    Private _IntegerOnly As Boolean = False
    Private _PositiveOnly As Boolean = False
    Private _notEmptyOnly As Boolean = False
    Private _ProblemColor As System.Drawing.Color = System.Drawing.Color.Empty ' Control's backcolor when validation failed !!!
    Private _DefaultValue As Double = 0
    ''' <summary>
    ''' 0 means no upper limit. Every check is guarded by MaxValue &lt;&gt; 0, so a bound of exactly
    ''' 0 cannot be set; the same holds for MinValue.
    ''' </summary>
    Private _MaxValue As Double = 0
    Private _MinValue As Double = 0
    ''' <summary>
    ''' Maximum digits after the separator; 0 means no limit.
    ''' </summary>
    Private _DecimalLength As Integer = 0
    ''' <summary>
    ''' When False, ErrMesage clears the tooltip instead of showing the message.
    ''' </summary>
    Private _ErrMessageVisible As Boolean = True
    ''' <summary>
    ''' Each ErrMessage field, when not empty, replaces the built-in English text for one rule.
    ''' </summary>
    Public ErrMessageNumericOnly As String = ""
    Public ErrMessageDigits As String = ""
    Public ErrMessageMinValue As String = ""
    Public ErrMessageMaxValue As String = ""
    Public ErrMessageIntegerOnly As String = ""
    Public ErrMessagePositiveOnly As String = ""
    ''' <summary>
    ''' Text before the latest key press, saved by OnKeyPress when a range is set;
    ''' NumberBox_TextChanged restores it when the value goes above MaxValue. Example: with MaxValue
    ''' 100 and text "100", typing 0 saves "100" and the text becomes "1000". That is above 100, so
    ''' "100" comes back, and the TextChanged this raises passes.
    ''' </summary>
    Private MaxValueLast As String = ""
    ''' <summary>
    ''' Text at the last GotFocus. OnLostFocus reverts to it when a value is out of range, or is
    ''' empty or zero under notEmptyOnly.
    ''' </summary>
    Private TextLastGotFocus As String = ""
    Private EditControlSelectionPointBefore As SelectionPointInfo
    Private EditControlSelectionPoint As SelectionPointInfo

    Public Property DelimiterChar() As String
        Get
            Return Me.DecimalSeparator
        End Get
        Set(ByVal Value As String)
            Me.DecimalSeparator = Value
        End Set
    End Property

    Public Property IntegerOnly() As Boolean
        Get
            Return Me._IntegerOnly
        End Get
        Set(ByVal Value As Boolean)
            Me._IntegerOnly = Value
        End Set
    End Property

    Public Property PositiveOnly() As Boolean
        Get
            Return Me._PositiveOnly
        End Get
        Set(ByVal Value As Boolean)
            Me._PositiveOnly = Value
        End Set
    End Property

    Public Property notEmptyOnly() As Boolean
        Get
            Return Me._notEmptyOnly
        End Get
        Set(ByVal Value As Boolean)
            Me._notEmptyOnly = Value
        End Set
    End Property

    Public Property ProblemColor() As System.Drawing.Color
        Get
            Return Me._ProblemColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me._ProblemColor = Value
        End Set
    End Property

    Public Property DefaultValue() As Double
        Get
            Return Me._DefaultValue
        End Get
        Set(ByVal Value As Double)
            Me._DefaultValue = Value
        End Set
    End Property

    Public Property MaxValue() As Double
        Get
            Return Me._MaxValue
        End Get
        Set(ByVal Value As Double)
            Me._MaxValue = Value
        End Set
    End Property

    Public Property MinValue() As Double
        Get
            Return Me._MinValue
        End Get
        Set(ByVal Value As Double)
            Me._MinValue = Value
        End Set
    End Property

    Public Property DecimalLength() As Integer
        Get
            Return Me._DecimalLength
        End Get
        Set(ByVal Value As Integer)
            Me._DecimalLength = Value
        End Set
    End Property

    Public Property ErrMessageVisible() As Boolean
        Get
            Return Me._ErrMessageVisible
        End Get
        Set(ByVal Value As Boolean)
            Me._ErrMessageVisible = Value
        End Set
    End Property
#End Region

#Region " Interface/Constructor "
    Public Sub New()
        InitializeComponent()
        ' Keeps only the first character, since OnKeyPress compares the separator with one typed
        ' character.
        If Len(DecimalSeparator) > 1 Then
            DecimalSeparator = Mid(DecimalSeparator, 1, 1)
        End If
        MyBase.BorderStyle = BorderStyle.None
    End Sub
#End Region

#Region " Event Handlers "
    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        MyBase.OnGotFocus(e)
        ' Saved so OnLostFocus can revert to the value the user started with.
        Me.TextLastGotFocus = Me.Text
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        MyBase.OnLostFocus(e)
        Try
            ' Empty text skips the range checks. The separator is replaced with "." before CDbl.
            ' Other text that CDbl cannot convert throws and skips all remaining checks.
            If Me.MinValue <> 0 And Me.Text <> "" Then
                ' A value below MinValue reverts and stops here, so the later checks do not run.
                If CDbl(IIf(Me.DecimalSeparator = ".", Me.Text, Replace(Me.Text, Me.DecimalSeparator, "."))) < Me.MinValue Then
                    Me.Text = Me.TextLastGotFocus
                    Exit Sub
                End If
            End If

            If Me.MaxValue <> 0 And Me.Text <> "" Then
                If CDbl(IIf(Me.DecimalSeparator = ".", Me.Text, Replace(Me.Text, Me.DecimalSeparator, "."))) > Me.MaxValue Then
                    Me.Text = Me.TextLastGotFocus
                    Exit Sub
                End If
            End If

            If Me.DecimalLength <> 0 Then
                Dim IDelimiterPosition As Integer = InStr(Me.Text, Me.DecimalSeparator)
                If IDelimiterPosition > 0 Then
                    ' Text.Length minus the 1-based InStr position is the number of characters
                    ' after the separator. Example: "3.14159" with DecimalLength 2 gives 7 - 2 = 5
                    ' > 2, so Substring(0, 4) keeps "3.14".
                    If Me.Text.Length - IDelimiterPosition > Me.DecimalLength Then
                        Me.Text = Me.Text.Substring(0, IDelimiterPosition + Me.DecimalLength)
                        Exit Sub
                    End If
                End If
            End If

            If Me.notEmptyOnly Then
                ' Empty text or a zero value reverts. Here CDbl gets the text without the
                ' separator being replaced, unlike in the range checks.
                If Me.Text = "" OrElse CDbl(Me.Text) = 0 Then
                    Me.Text = Me.TextLastGotFocus
                    Exit Sub
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

    Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyUp(e)
        ' Repeats the range checks on every key release, so forNavigation is also cleared on each
        ' KeyUp.
        Me.NumberBox_TextChanged(Me, e)
    End Sub

    Private Sub NumberBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.TextChanged
        Try
            If Me.MinValue <> 0 Then
                ' A value below MinValue only warns, and only once the text is at least as long as
                ' MinValue written out, so partial input is not flagged. With MinValue 10, "5" is
                ' shorter than "10" and passes, while "05" warns. Text that CDbl rejects, such as
                ' "" or "-", throws and skips both checks.
                If CDbl(IIf(Me.DecimalSeparator = ".", Me.Text, Replace(Me.Text, Me.DecimalSeparator, "."))) < Me.MinValue And Len(Me.Text) >= Len(CStr(Me.MinValue)) Then
                    ErrMesage(IIf(Me.ErrMessageMinValue = "", "Min value is " & Me.MinValue, Me.ErrMessageMinValue))
                End If
            End If

            If Me.MaxValue <> 0 Then
                If CDbl(IIf(Me.DecimalSeparator = ".", Me.Text, Replace(Me.Text, Me.DecimalSeparator, "."))) > Me.MaxValue Then
                    ' A value above MaxValue puts back the text saved before the key press; this
                    ' assignment raises TextChanged again.
                    Me.Text = Me.MaxValueLast
                    ErrMesage(IIf(Me.ErrMessageMaxValue = "", "Max value is " & Me.MaxValue, Me.ErrMessageMaxValue))
                End If
            End If
        Catch ex As Exception

        End Try
        Me.forNavigation = False ' for DataGridNumberColumn project
    End Sub
#End Region

#Region " Service Functions "
    Private Sub NumericTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        ' Entering the box clears any message left from before.
        toolTip.SetToolTip(Me, "")
    End Sub

    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        Try
            ' Each key press first clears the previous message.
            Me.toolTip.SetToolTip(Me, "")

            ' Backspace and the other control keys (Enter, Escape, the clipboard shortcuts) always
            ' pass, before any rule is applied.
            If Char.IsControl(e.KeyChar) Then
                e.Handled = False
                Exit Sub
            End If

            If Me.DecimalSeparator = "" Then
                Me.DecimalSeparator = "."
            End If

            Me.EditControlSelectionPointBefore.Position = 0
            Me.EditControlSelectionPoint.Position = -1

            Try
                ' Before holds the number of characters after the last separator found left of the
                ' caret. When there is none, LastIndexOf gives -1 and Before is the whole
                ' TextLength. Point holds the 1-based separator position from InStr, or 0 when
                ' there is none. Example: "1.25" with the caret at 1 gives Before 4 and Point 2.
                Me.EditControlSelectionPointBefore.Position = Me.TextLength - Mid(Me.Text, 1, Me.SelectionStart).LastIndexOf(Me.DecimalSeparator) - 1
                Me.EditControlSelectionPoint.Position = InStr(Me.Text, Me.DecimalSeparator)
            Catch GotVarErrors As Exception
                ' With these values the digit limit below is skipped, since it needs a Point above
                ' 0.
                Me.EditControlSelectionPointBefore.Position = -1
                Me.EditControlSelectionPoint.Position = 0
            End Try

            ' Delimiter Char
            If Me.IntegerOnly And e.KeyChar = Me.DecimalSeparator Then
                e.Handled = True
                ErrMesage(IIf(Me.ErrMessageIntegerOnly = "", "Please enter an integer value only", Me.ErrMessageIntegerOnly))
                Exit Sub
            End If

            ' Minus
            If Me.PositiveOnly And e.KeyChar = "-" Then
                e.Handled = True
                ErrMesage(IIf(Me.ErrMessagePositiveOnly = "", "Please enter a positive value only", Me.ErrMessagePositiveOnly))
                Exit Sub
            End If

            If Me.MinValue <> 0 Or Me.MaxValue <> 0 Then
                ' Saved for NumberBox_TextChanged before the character is inserted.
                Me.MaxValueLast = Me.Text
            End If

            If e.KeyChar <> Me.DecimalSeparator Then
                If Me.DecimalLength <> 0 And Me.EditControlSelectionPoint.Position > 0 Then
                    ' Rejects a digit typed right of the separator once DecimalLength digits are
                    ' there. Example: "1.25" with DecimalLength 2 and the caret at 4 gives 2 >= 2
                    ' and 4 >= 2, so it is rejected, as it is with the caret at 2, just after the
                    ' separator.
                    If Me.EditControlSelectionPointBefore.Position >= Me.DecimalLength And Me.SelectionStart >= Me.EditControlSelectionPoint.Position Then
                        e.Handled = True
                        ErrMesage(IIf(Me.ErrMessageDigits = "", "Please enter " & Me.DecimalLength & " digits after dot only", Me.ErrMessageDigits))
                        Exit Sub
                    End If
                End If
                Dim bStartIsMinus As Boolean = False
                Try
                    ' bStartIsMinus is True when a minus may still be added, that is, when the
                    ' text is empty or does not begin with "-".
                    If Me.Text = "" Then
                        bStartIsMinus = True
                    Else
                        If Me.Text <> "" And (Me.Text.Substring(0, 1) <> "-") Then
                            bStartIsMinus = True
                        Else
                            bStartIsMinus = False
                        End If
                    End If
                Catch
                    bStartIsMinus = True
                End Try

                ' A minus passes only at caret 0 and only when the text does not already start
                ' with one, so at most one leading minus can be typed.
                If Char.IsDigit(e.KeyChar) Or (e.KeyChar = "-" And Me.SelectionStart = 0 And bStartIsMinus = True) Then
                    e.Handled = False
                Else
                    e.Handled = True
                    ErrMesage(IIf(Me.ErrMessageNumericOnly = "", "Please enter numbers and '" & Me.DecimalSeparator & "' only", Me.ErrMessageNumericOnly))
                End If
            ElseIf InStr(Me.Text, Me.DecimalSeparator) = 0 Then
                If Me.DecimalLength <> 0 Then
                    ' Placing the separator must leave at most DecimalLength characters to its
                    ' right. Example: "12345" with DecimalLength 2 and the caret at 2 leaves 3 and
                    ' is rejected; the caret at 3 leaves 2 and gives "123.45".
                    If Me.TextLength - Me.SelectionStart > Me.DecimalLength Then
                        e.Handled = True
                        ErrMesage(IIf(Me.ErrMessageDigits = "", "Please enter " & Me.DecimalLength & " digits after dot only", Me.ErrMessageDigits))
                        Exit Sub
                    End If
                End If
                e.Handled = False
            Else
                ' A second separator is dropped with no message.
                e.Handled = True
            End If
        Catch NumberBox_Enter_Error As Exception
            ' e.Handled keeps whatever was set before the exception; if nothing was set, the
            ' character is accepted.
            Exit Sub
        End Try
    End Sub

    Private Sub ErrMesage(ByVal errMsg As String)
        If Me.ErrMessageVisible Then
            toolTip.SetToolTip(Me, errMsg)
            ' Also moves the mouse pointer onto the control, 1 pixel from its left edge at half
            ' its height. CInt rounds halves to even, so a Height of 21 gives y 10.
            Cursor.Position = PointToScreen(New Point(1, CInt(Me.Height / 2)))
        Else
            Me.toolTip.SetToolTip(Me, "")
        End If
    End Sub

    ''' <summary>
    ''' Only the Position field is used in this class.
    ''' </summary>
    Private Structure SelectionPointInfo

        Public Position As Integer
        Public BackColor As System.Drawing.Color
        Public ForeColor As System.Drawing.Color
        Public Enabled As Boolean
        Public Width As Integer
        Public Height As Integer
        Public Visible As Boolean

        Public Sub New(ByVal String1 As Integer)

            Me.Position = String1

        End Sub

    End Structure

#End Region

End Class
