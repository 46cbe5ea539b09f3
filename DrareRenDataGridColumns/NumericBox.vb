' Lets a numeric edit box hosted in a DataGrid turn the release of the arrow, Home, End, Page and
' Enter keys into cell moves. ProcessKeyPreview sees each key before the inner box does. It
' chooses a move, stores it in msNavigation and posts a focus change to the grid. numbox_Leave
' runs when focus actually leaves the box; it reads msNavigation and either sets the grid's
' current cell or sends a Tab. The parent must be a DataGrid: a failed cast is swallowed by the
' Try blocks, and then no move happens.
Imports System.ComponentModel

Public Class NumericBox

    ''' <summary>
    ''' Pending move recorded by ProcessKeyPreview and used by numbox_Leave. An empty string means
    ''' no move. When numbox_Leave finds a move, each path through it sets this back to empty.
    ''' </summary>
    Private msNavigation As String = ""
    ''' <summary>
    ''' One flag is shared by End, Home, Left and Right. The first release with the caret already at
    ''' the edge sets it. The next release of any of these four keys either moves or just clears it,
    ''' so one press at the edge never leaves the cell.
    ''' </summary>
    Private firstFlag As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The switch runs only for a key's release (WM_KEYUP) while box.forNavigation is True. The box
    ''' clears it on every TextChanged and KeyUp, and it is set back to True after each preview. So a
    ''' key that changed the text is not treated as navigation, and a typed character never is. A
    ''' recorded move gives the grid the focus, and numbox_Leave then makes it.
    ''' </summary>
    Protected Overloads Overrides Function ProcessKeyPreview(ByRef m As Message) As Boolean
        Try
            If box.forNavigation AndAlso m.Msg = &H101 Then
                Select Case m.WParam.ToInt32

                    Case Keys.Enter
                        ' BeginInvoke only posts the focus change, so msNavigation below is set
                        ' before the grid takes focus and numbox_Leave reads it.
                        Me.BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                        Dim g As DataGrid = CType(Me.Parent, DataGrid)
                        Dim cell As DataGridCell = g.CurrentCell
                        ' Enter moves right unless the current cell is in the last visible column,
                        ' and then it moves down. With 3 visible columns, column 1 gives 2 <> 3
                        ' and RIGHT, while column 2 gives 3 = 3 and DOWN.
                        If cell.ColumnNumber + 1 <> g.VisibleColumnCount Then
                            Me.msNavigation = "RIGHT"
                        Else
                            Me.msNavigation = "DOWN"
                        End If

                    ' Escape gives focus to the grid with no move and drops any move still
                    ' pending.
                    Case Keys.Escape
                        Me.BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                        Me.msNavigation = ""

                    Case Keys.PageUp
                        Dim g As DataGrid = CType(Me.Parent, DataGrid)

                        ' On the first row PageUp does nothing, so focus stays in the box; Up
                        ' below behaves the same.
                        If g.CurrentRowIndex > 0 Then
                            Me.BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                            Me.msNavigation = "PGUP"
                        End If

                    Case Keys.PageDown
                        ' PageDown and Down always record a move, with no check for the last row.
                        Me.BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                        Me.msNavigation = "PGDN"

                    Case Keys.End
                        If Me.firstFlag Then
                            Dim g As DataGrid = CType(Me.Parent, DataGrid)
                            Dim cell As DataGridCell = g.CurrentCell
                            ' End leaves only from a column before the last visible one, and only
                            ' with the caret at or past the end of the text. Either way the second
                            ' release clears firstFlag.
                            If cell.ColumnNumber + 1 <> g.VisibleColumnCount And Me.box.SelectionStart >= Me.box.TextLength Then
                                Me.BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                                Me.msNavigation = "END"
                            End If
                            Me.firstFlag = False
                        Else
                            If Me.box.SelectionStart >= Me.box.TextLength Then
                                Me.firstFlag = True
                            End If
                        End If

                    Case Keys.Home
                        If Me.firstFlag Then
                            Dim g As DataGrid = CType(Me.Parent, DataGrid)
                            Dim cell As DataGridCell = g.CurrentCell
                            ' Home and Left leave only from a column after the first, and only
                            ' with the caret at position 0.
                            If cell.ColumnNumber > 0 And Me.box.SelectionStart = 0 Then
                                Me.BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                                Me.msNavigation = "HOME"
                            End If
                            Me.firstFlag = False
                        Else
                            If Me.box.SelectionStart = 0 Then
                                Me.firstFlag = True
                            End If
                        End If

                    Case Keys.Left
                        If Me.firstFlag Then
                            Dim g As DataGrid = CType(Me.Parent, DataGrid)
                            Dim cell As DataGridCell = g.CurrentCell
                            If cell.ColumnNumber > 0 And Me.box.SelectionStart = 0 Then
                                Me.BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                                Me.msNavigation = "LEFT"
                            End If
                            Me.firstFlag = False
                        Else
                            If Me.box.SelectionStart = 0 Then
                                Me.firstFlag = True
                            End If
                        End If

                    Case Keys.Up
                        Dim g As DataGrid = CType(Me.Parent, DataGrid)
                        If g.CurrentRowIndex > 0 Then
                            Me.BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                            Me.msNavigation = "UP"
                        End If

                    Case Keys.Right
                        If Me.firstFlag Then
                            ' Right checks only the caret, not the column; numbox_Leave turns
                            ' RIGHT into a Tab.
                            If Me.box.SelectionStart >= Me.box.TextLength Then
                                Me.BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                                Me.msNavigation = "RIGHT"
                            End If
                            Me.firstFlag = False
                        Else
                            If Me.box.SelectionStart >= Me.box.TextLength Then
                                Me.firstFlag = True
                            End If
                        End If

                    Case Keys.Down
                        Me.BeginInvoke(New MethodInvoker(AddressOf Parent.Focus))
                        Me.msNavigation = "DOWN"
                End Select
            End If
            box.forNavigation = True
        Catch ex As Exception

        End Try
        ' Returning False leaves the key unconsumed, so the box still handles it as usual.
        Return False

    End Function

    ''' <summary>
    ''' Runs when focus leaves the box, which the posted Parent.Focus causes. It starts from the
    ''' grid's current row and column, shifts them by the recorded move, then assigns the new cell
    ''' and repaints. Example: row 5 with 10 visible rows and PGUP gives row -5, while HOME keeps
    ''' row 5 and sets column 0.
    ''' </summary>
    Private Sub numbox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        Try
            If Me.msNavigation <> "" Then
                Dim g As DataGrid = CType(Me.Parent, DataGrid)
                Dim iLastX As Integer
                Dim iLastY As Integer = g.CurrentRowIndex
                Dim cell As DataGridCell = g.CurrentCell
                iLastX = cell.ColumnNumber

                Select Case Me.msNavigation
                    Case "PGUP"
                        iLastY = iLastY - g.VisibleRowCount
                    Case "PGDN"
                        iLastY = iLastY + g.VisibleRowCount
                    Case "END"
                        ' END targets column VisibleColumnCount - 1, so with 4 visible columns
                        ' that is column 3.
                        iLastX = g.VisibleColumnCount - 1
                    Case "HOME"
                        iLastX = 0
                    Case "LEFT"
                        ' Left and Right are passed to the grid as Shift+Tab and Tab keystrokes,
                        ' so the grid's own tab order picks the cell and CurrentCell is not set
                        ' here.
                        SendKeys.Send("+{TAB}")
                        Me.msNavigation = ""
                        Exit Sub
                    Case "UP"
                        iLastY = iLastY - 1
                    Case "RIGHT"
                        SendKeys.Send("{TAB}")
                        Me.msNavigation = ""
                        Exit Sub
                    Case "DOWN"
                        iLastY = iLastY + 1
                End Select

                g.CurrentCell = New DataGridCell(iLastY, iLastX)
                g.Refresh()
                Me.msNavigation = ""
            End If
        Catch ex As Exception
            ' A move that could not be made is not kept for the next Leave.
            Me.msNavigation = ""
        End Try
    End Sub
End Class
