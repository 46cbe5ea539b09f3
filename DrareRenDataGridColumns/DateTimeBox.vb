Imports System
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class DateTimeBox

    ''' <summary>
    ''' Set in ProcessKeyPreview, which then gives the grid the focus, and read by MoveCell when
    ''' focus leaves; "" means leaving the control moves nothing.
    ''' </summary>
    Private endEditFrom As String = ""
    ''' <summary>
    ''' Arms a two-step exit for Home, End, Left and Right. The first of these keys that finds the
    ''' caret already at the edge sets this flag, and the next one leaves the cell. Every key in
    ''' that group shares the flag, so Left at position 0 followed by Home also leaves.
    ''' </summary>
    Private MovedInBox As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub SwapAPM( _
        ByVal eventSender As System.Object, _
        ByVal eventArgs As System.EventArgs) _
        Handles AMPM.Click
        ' Any text other than "AM", including an empty string, becomes "AM".
        AMPM.Text = IIf(AMPM.Text = "AM", "PM", "AM")
    End Sub

    ''' <summary>
    ''' Always returns False, so each key is still handled as usual. Focus goes to Parent through
    ''' BeginInvoke, so it moves after this message is done. That makes Leave fire and MoveCell
    ''' apply endEditFrom.
    ''' </summary>
    Protected Overrides Function ProcessKeyPreview(ByRef m As System.Windows.Forms.Message) As Boolean

        Try

            ' Only a key's release (WM_KEYUP) is read, so a press counts once and a typed character
            ' is never taken for a key.
            If box.forNavigation AndAlso m.Msg = &H101 Then

                Select Case CType(m.WParam, Int32)

                    ' Enter moves right unless the cell is in the last visible column. For
                    ' example, with 4 visible columns, column 3 gives 3 + 1 = 4, which selects
                    ' "DOWN".
                    Case Keys.Enter

                        BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                        Dim dg As DataGrid = CType(Me.Parent, DataGrid)
                        Dim cell As DataGridCell = dg.CurrentCell

                        If cell.ColumnNumber + 1 <> dg.VisibleColumnCount Then
                            endEditFrom = "RIGHT"
                        Else
                            endEditFrom = "DOWN"
                        End If

                    ' Focus still leaves the box, but with "" MoveCell moves nothing.
                    Case Keys.Escape
                        BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                        endEditFrom = ""

                    Case Keys.PageUp

                        ' PageUp on row 0 does nothing here and the box keeps focus.
                        Dim dg As DataGrid = CType(Me.Parent, DataGrid)
                        If dg.CurrentRowIndex > 0 Then
                            BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                            endEditFrom = "PGUP"
                        End If

                    ' PageDown has no bound check here, unlike PageUp and Up.
                    Case Keys.PageDown

                        BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                        endEditFrom = "PGDN"

                    Case Keys.End

                        ' The second End at the end of the text clears the flag even in the last
                        ' column, where focus stays. A third End then arms it again.
                        If MovedInBox Then
                            Dim dg As DataGrid = CType(Me.Parent, DataGrid)
                            Dim cell As DataGridCell = dg.CurrentCell

                            If cell.ColumnNumber + 1 <> dg.VisibleColumnCount And _
                                 box.SelectionStart >= box.TextLength Then

                                BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                                endEditFrom = "END"
                            End If
                            MovedInBox = False
                        ElseIf box.SelectionStart >= box.TextLength Then
                            MovedInBox = True
                        End If

                    Case Keys.Home
                        If MovedInBox Then
                            Dim dg As DataGrid = CType(Me.Parent, DataGrid)
                            Dim cell As DataGridCell = dg.CurrentCell

                            ' Column 0 blocks the exit, so Home there only toggles the flag.
                            If cell.ColumnNumber > 0 And _
                                box.SelectionStart = 0 Then

                                BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                                endEditFrom = "HOME"
                            End If
                            MovedInBox = False
                        ElseIf box.SelectionStart = 0 Then
                            MovedInBox = True
                        End If

                    Case Keys.Left
                        If MovedInBox Then
                            Dim dg As DataGrid = CType(Me.Parent, DataGrid)
                            Dim cell As DataGridCell = dg.CurrentCell

                            If cell.ColumnNumber > 0 And _
                               box.SelectionStart = 0 Then

                                BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                                endEditFrom = "LEFT"
                            End If

                            MovedInBox = False
                        ElseIf box.SelectionStart = 0 Then
                            MovedInBox = True
                        End If

                    Case Keys.Up

                        Dim dg As DataGrid = CType(Me.Parent, DataGrid)
                        If dg.CurrentRowIndex > 0 Then
                            BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                            endEditFrom = "UP"
                        End If
                    Case Keys.Right
                        ' Right has no column check, unlike End. From the last column it still
                        ' leaves and MoveCell sends {TAB}.
                        If MovedInBox Then
                            If box.SelectionStart >= box.TextLength Then
                                BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                                endEditFrom = "RIGHT"

                            End If
                            MovedInBox = False

                        ElseIf box.SelectionStart >= box.TextLength Then
                            MovedInBox = True

                        End If
                    ' Down has no bound check here.
                    Case Keys.Down
                        BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                        endEditFrom = "DOWN"

                End Select
            End If
            ' Runs after every message that gets this far, so a False value skips only one
            ' message. An exception earlier in the Try bypasses this line.
            box.forNavigation = True
        Catch ex As Exception
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Runs on Leave and turns the code set in ProcessKeyPreview into a grid move. It always clears
    ''' endEditFrom so a later Leave, such as a mouse click elsewhere, moves nothing.
    ''' </summary>
    Private Sub MoveCell( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles MyBase.Leave

        Try
            If endEditFrom <> "" Then

                Dim dg As DataGrid = CType(Me.Parent, DataGrid)
                Dim intRow As Integer = dg.CurrentRowIndex
                Dim cell As DataGridCell = dg.CurrentCell

                Dim intColumn As Integer = cell.ColumnNumber

                Select Case endEditFrom
                    ' No clamping is done here. Row 3 with 10 visible rows gives -7.
                    Case "PGUP"
                        intRow = intRow - dg.VisibleRowCount

                    Case "PGDN"
                        intRow = intRow + dg.VisibleRowCount

                    Case "END"
                        ' End jumps to the last visible column of the same row. For example, with
                        ' 5 visible columns it goes to column 4.
                        intColumn = dg.VisibleColumnCount - 1

                    Case "HOME"
                        intColumn = 0

                    Case "LEFT"
                        ' Left and Right send Shift+Tab or Tab instead of setting CurrentCell, so
                        ' the grid's own tab handling picks the cell. They return before the
                        ' Refresh below.
                        SendKeys.Send("+{TAB}")
                        Me.endEditFrom = ""
                        Exit Sub

                    Case "UP"
                        intRow = intRow - 1

                    Case "RIGHT"
                        SendKeys.Send("{TAB}")
                        Me.endEditFrom = ""
                        Exit Sub

                    Case "DOWN"
                        intRow = intRow + 1

                End Select

                ' The row and column found above become the new current cell. The grid is then
                ' redrawn.
                dg.CurrentCell = New DataGridCell(intRow, intColumn)
                dg.Refresh()

                endEditFrom = ""

            End If
        Catch ex As Exception
            ' A move that could not be made is not kept for the next Leave.
            endEditFrom = ""
        End Try

    End Sub

End Class
