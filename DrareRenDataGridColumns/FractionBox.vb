' A user control hosted in a DataGrid cell that turns navigation keys typed in its text box into
' moves between grid cells. ProcessKeyPreview reads each key release, stores a move name in the
' move field and posts a focus change to the parent grid. That focus change makes this control
' raise Leave, and PerformMove then applies the stored move to the grid's current cell and clears
' it. The head flag makes Left, Home, Right and End leave the cell only on a second press with the
' caret already at the text's edge. Parent is cast to DataGrid throughout, and exceptions are
' caught in both methods.
Option Strict On

Imports System.ComponentModel
Imports System.Windows.Forms


Public Class FractionBox

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Pending move name, written by ProcessKeyPreview and read by PerformMove; an empty string
    ''' means the next Leave changes nothing.
    ''' </summary>
    Private move As String = ""
    ''' <summary>
    ''' Set when a Left, Home, Right or End release found the caret at the edge, so the next release
    ''' of one of those keys may leave the cell.
    ''' </summary>
    Private head As Boolean = False


    ''' <summary>
    ''' Always returns False, so every key still reaches the text box; this only records a move at
    ''' the key's release, and gives the grid the focus, so that PerformMove applies the move when
    ''' the control loses it.
    ''' </summary>
    Protected Overrides Function ProcessKeyPreview( _
            ByRef m As Message) As Boolean


        Try
            ' Only a key's release (WM_KEYUP) is read, so a press counts once and a typed character
            ' is never taken for a key.
            If box.forNavigation AndAlso m.Msg = &H101 Then
                ' WParam carries the virtual-key code, compared here against Keys values.
                Select Case m.WParam.ToInt32

                    Case Keys.Enter
                        ' BeginInvoke posts the focus change so it runs after this message is
                        ' handled; the grid taking focus raises Leave on this control, which runs
                        ' PerformMove.
                        BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                        Dim dg As DataGrid = CType(Parent, DataGrid)
                        Dim ce As DataGridCell = dg.CurrentCell
                        ' Enter goes right unless the cell is in the last visible column: with 4
                        ' visible columns, column 3 gives 3 + 1 = 4, so the move becomes DOWN.
                        If (ce.ColumnNumber + 1 <> dg.VisibleColumnCount) Then
                            move = "RIGHT"
                        Else
                            move = "DOWN"
                        End If
                    Case Keys.Escape
                        BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                        ' Escape still hands focus to the grid but drops any pending move, so
                        ' PerformMove leaves the current cell as it is.
                        move = ""
                    Case Keys.PageUp
                        Dim dg As DataGrid = CType(Parent, DataGrid)
                        ' On row 0 nothing is recorded and focus stays in the box.
                        If dg.CurrentRowIndex > 0 Then
                            BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                            move = "PGUP"
                        End If
                    Case Keys.PageDown
                        BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                        move = "PGDN"
                    Case Keys.End
                        If head Then
                            Dim dg As DataGrid = CType(Parent, DataGrid)
                            Dim ce As DataGridCell = dg.CurrentCell
                            ' End leaves only when the cell is not in the last visible column and
                            ' the caret is at or past the end of the text.
                            If ce.ColumnNumber + 1 <> dg.VisibleColumnCount _
                              And box.SelectionStart >= box.TextLength Then
                                BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                                move = "END"
                            End If
                            ' head is cleared after the second press whether or not a move was
                            ' made, so another edge press is needed to arm it again.
                            head = False
                        Else
                            ' The first press with the caret at the end only arms head; the next End
                            ' press may leave the cell.
                            If box.SelectionStart >= box.TextLength Then
                                head = True
                            End If
                        End If
                    Case Keys.Home
                        If head Then
                            Dim dg As DataGrid = CType(Parent, DataGrid)
                            Dim ce As DataGridCell = dg.CurrentCell
                            ' Home and Left need a column to the left and the caret at position 0.
                            If ce.ColumnNumber > 0 And box.SelectionStart = 0 Then
                                BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                                move = "HOME"
                            End If
                            head = False
                        Else
                            If box.SelectionStart = 0 Then
                                head = True
                            End If
                        End If
                    Case Keys.Left
                        If head Then
                            Dim dg As DataGrid = CType(Parent, DataGrid)
                            Dim ce As DataGridCell = dg.CurrentCell
                            If ce.ColumnNumber > 0 _
                              And box.SelectionStart = 0 Then
                                BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                                move = "LEFT"
                            End If
                            head = False
                        Else
                            If box.SelectionStart = 0 Then
                                head = True
                            End If
                        End If
                    Case Keys.Up
                        Dim dg As DataGrid = CType(Parent, DataGrid)
                        If dg.CurrentRowIndex > 0 Then
                            BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                            move = "UP"
                        End If
                    Case Keys.Right
                        If head Then
                            ' Unlike Enter and End, Right does not check for the last visible
                            ' column before recording its move.
                            If box.SelectionStart >= box.TextLength Then
                                BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                                move = "RIGHT"
                            End If
                            head = False
                        Else
                            If box.SelectionStart >= box.TextLength Then
                                head = True
                            End If
                        End If
                    Case Keys.Down
                        BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                        move = "DOWN"
                End Select
            End If
            ' forNavigation is set True after every previewed message, whatever its kind.
            box.forNavigation = True
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Runs on this control's Leave, which the posted focus change from ProcessKeyPreview triggers.
    ''' </summary>
    Private Sub PerformMove(ByVal sender As Object, _
                ByVal e As System.EventArgs) Handles MyBase.Leave

        Try
            If move <> "" Then

                Dim dg As DataGrid = CType(Parent, DataGrid)
                ' row and col start at the current cell and are shifted by the pending move.
                Dim row As Integer = dg.CurrentRowIndex
                Dim ce As DataGridCell = dg.CurrentCell
                Dim col As Integer = ce.ColumnNumber

                Select Case move

                    Case "PGUP"
                        ' With row 30 and 12 visible rows, PGUP gives row 18 and PGDN gives 42;
                        ' nothing here limits the result, so a row outside the grid is left to the
                        ' CurrentCell assignment below.
                        row -= dg.VisibleRowCount
                    Case "PGDN"
                        row += dg.VisibleRowCount
                    Case "END"
                        col = dg.VisibleColumnCount - 1
                    Case "HOME"
                        col = 0
                    Case "LEFT"
                        ' LEFT and RIGHT send Shift+Tab or Tab so the grid's own tab handling
                        ' moves the cell, and they return before CurrentCell is set.
                        SendKeys.Send("+{TAB}")
                        move = ""
                        Return
                    Case "UP"
                        row -= 1
                    Case "RIGHT"
                        SendKeys.Send("{TAB}")
                        move = ""
                        Return
                    Case "DOWN"
                        row += 1
                End Select
                ' Assigning a new DataGridCell moves the grid's selection, and Refresh redraws the
                ' grid.
                dg.CurrentCell = New DataGridCell(row, col)
                dg.Refresh()
                ' Clearing move keeps a later Leave from repeating the same move.
                move = ""
            End If
        Catch ex As Exception
            ' A move that could not be made is not kept for the next Leave.
            move = ""
        End Try
    End Sub


End Class
