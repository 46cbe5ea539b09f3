' A ComboBox for DataGrid columns that autocompletes typed text against the rows of the DataTable
' bound as its DataSource, and opens a frmDG dialog form with a lookup grid when the hot key is
' pressed. The Enter handler must run first, because it stores the bound table in tblOriginal, and
' both the TextChanged search and the dialog call read that field. Every Dictionary* field is
' copied onto a fresh form each time the dialog opens. After the dialog closes, master values are
' written into lookup rows that were added or edited. When BorderStyle is not Fixed3D, a flat
' button and arrow are painted over the stock control on each WM_PAINT. Exceptions in the handlers
' are caught and ignored, so a missing table or a failed cast leaves the text unchanged.
Option Explicit On
Option Strict On

Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Data


Public Class DataGridComboBox : Inherits ComboBox

    ''' <summary>
    ''' When False, the TextChanged handler returns at once and typed text is never matched or
    ''' corrected.
    ''' </summary>
    Public SearchInList As Boolean = True
    ''' <summary>
    ''' Chooses between an exact prefix comparison and one that applies UCase to both sides.
    ''' </summary>
    Public CaseSensitiveSearch As Boolean = False
    Public CallDictionary As Boolean = True
    ''' <summary>
    ''' Passed to the form; when it is 0, the form is also made 15 pixels wider than the box.
    ''' </summary>
    Public allDictionaryColumns As Integer = 0
    ''' <summary>
    ''' Lookup-table column names, paired by index with MasterFields. An element left as Nothing
    ''' compares equal to "" in VB, so unset entries count as empty and end the list.
    ''' </summary>
    Public ChildFields(256) As String
    Public MasterFields(256) As String

    ''' <summary>
    ''' A new form is created on every hot-key call, so settings changed here apply from the next
    ''' opening.
    ''' </summary>
    Public DictionaryDataGridForm As frmDG
    Public DictionaryGridColumns As GridColumnStylesCollection
    Public DictionaryGridWidth As Integer = 0
    Public DictionaryGridHeight As Integer = 0
    Public DictionaryGridBackgroundColor As Color = Color.Lavender
    Public DictionaryGridForeColor As Color = Color.White
    Public DictionaryGridCaptionVisible As Boolean = False
    Public DictionaryGridCaptionText As String = ""
    Public DictionaryGridCaptionBackColor As Color = Color.Empty
    Public DictionaryGridCaptionFont As System.Drawing.Font = Nothing
    Public DictionaryGridCaptionForeColor As Color = Color.Empty
    Public DictionaryGridAllowSorting As Boolean = True
    Public DictionaryGridBorderStyle As BorderStyle = BorderStyle.None
    Public DictionaryGridColumnHeadersVisible As Boolean = True
    Public DictionaryGridRowHeadersVisible As Boolean = True
    Public DictionaryGridGridLineStyle As DataGridLineStyle = DataGridLineStyle.None
    Public DictionaryGridHeaderFont As Font = Nothing
    Public DictionaryGridFont As Font = Nothing
    Public DictionaryGridEnabled As Boolean = True
    Public DictionaryGridReadOnly As Boolean = False

    Public DictionaryGridSelectionBackColor As Color = Color.Empty
    Public DictionaryGridSelectionForeColor As Color = Color.Empty
    Public DictionaryGridParentRowsBackColor As Color = Color.Lavender
    Public DictionaryGridParentRowsForeColor As Color = Color.SlateBlue
    Public DictionaryGridRowsBackColor As Color = Color.White
    Public DictionaryGridRowsForeColor As Color = Color.DarkSlateBlue
    Public DictionaryGridGridLineColor As Color = Color.MediumSlateBlue
    Public DictionaryGridColumnsHeaderBackColor As Color = Color.Lavender
    Public DictionaryGridColumnsHeaderForeColor As Color = Color.MediumSlateBlue
    Public DictionaryGridAlternatingBackColor As Color = Color.LightGray
    Public DictionaryGridRowHeaderWidth As Integer = 10

    ''' <summary>
    ''' A value combined with Keys.Alt is matched against the key code while Alt is held; see
    ''' ComboKeyDown.
    ''' </summary>
    Public HotKey As Keys = Keys.Insert


    Private first As Boolean = True

    Private dbInternal As TextItem
    Private dbCurrent As Object
    ''' <summary>
    ''' The same object as the DataSource, not a copy, so AcceptChanges and the field writes after
    ''' the dialog change the bound table.
    ''' </summary>
    Private tblOriginal As DataTable
    Private tblCopy As DataTable
    Private tblEdited As DataTable
    Private isInitialized As Boolean = False

    ''' <summary>
    ''' Fills the whole client area before the button and arrow are drawn.
    ''' </summary>
    Private bBorder As Brush = New SolidBrush(System.Drawing.SystemColors.Window)
    Private bForeGround As Brush = New SolidBrush(System.Drawing.SystemColors.ControlText)
    Private bButton As Brush = New SolidBrush(System.Drawing.SystemColors.Control)
    Private buttonColorValue As Color = System.Drawing.SystemColors.Control
    ''' <summary>
    ''' Fixed3D by default, which makes WndProc skip the custom painting and keeps the stock look.
    ''' </summary>
    Private borderStyleValue As BorderStyle = BorderStyle.Fixed3D

    Private indexDB As IndexItem
    Private Found As Boolean
    Private gr As DataGrid
    Private DSD As DataSet
    Private tblParent As DataTable
    Private MRow As DataRow

    ''' <summary>
    ''' Rebuilt on every paint; the previous path is disposed first.
    ''' </summary>
    Private cPath As GraphicsPath = New GraphicsPath()
    Private oPntLeft As PointF
    Private oPntRight As PointF
    Private rctButton As Rectangle

    Public Property ButtonColor() As Color
        Get
            Return buttonColorValue
        End Get
        Set(ByVal value As Color)
            buttonColorValue = value
            ' The old brush is replaced and Invalidate forces a repaint, so the new color shows at
            ' once.
            bButton = New SolidBrush(ButtonColor)
            Invalidate()
        End Set
    End Property

    Public Property BorderStyle() As BorderStyle
        Get
            Return borderStyleValue
        End Get
        Set(ByVal value As BorderStyle)
            ' No repaint is requested here, so the change shows on the next WM_PAINT.
            borderStyleValue = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        ' Worked from the size at construction; WndProc recomputes both points on every paint.
        oPntLeft = New PointF(Width - 13, CSng((Height - 5) / 2))
        oPntRight = New PointF(Width - 6, CSng((Height - 5) / 2))
    End Sub

    Private Sub ComboEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        Dim chk As System.Windows.Forms.ComboBox = DirectCast(sender, ComboBox)
        ' The table is taken from DataSource on the first Enter that finds a DataTable there. A
        ' DataSource set later is not searched.
        If Not isInitialized Then
            tblOriginal = TryCast(chk.DataSource, DataTable)
            isInitialized = tblOriginal IsNot Nothing
        End If
        If Not isInitialized Then Return
        ' Copy takes both the schema and the rows, while Clone takes only the schema.
        tblCopy = tblOriginal.Copy
        tblEdited = tblOriginal.Clone
    End Sub

    Private Sub ComboTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.TextChanged
        Try
            If SearchInList = False Then
                Exit Sub
            End If
        Catch exxx As Exception

        End Try

        Try
            'Find data in Listservice        
            Dim chk As System.Windows.Forms.ComboBox = DirectCast(sender, ComboBox)
            Dim dbText As TextItem
            With chk
                dbText.Text = .Text
                Dim int1 As Integer = .SelectionStart
                ' Nothing for an Integer is 0, so the handler returns when the caret is at the
                ' start. This also keeps Mid below from being given a length of -1.
                If int1 = Nothing Then Exit Sub
                Found = False
                ' Rows are scanned in table order, and the first row whose first int1 characters
                ' match the first int1 typed characters wins.
                For indexDB.Value = 0 To tblOriginal.Rows.Count - 1
                    If CBool(IIf(CaseSensitiveSearch,
                              Mid(tblOriginal.Rows(indexDB.Value)(.DisplayMember).ToString, 1, int1) = Mid(dbText.Text, 1, int1),
                              UCase(Mid(tblOriginal.Rows(indexDB.Value)(.DisplayMember).ToString, 1, int1)) = UCase(Mid(dbText.Text, 1, int1)))) Then

                        ' The full row value replaces the text and the caret goes back to int1.
                        ' For example, with a row "Banana", typing "b" gives "Banana" with the
                        ' caret after the "B".
                        .Text = (tblOriginal.Rows(indexDB.Value)(.DisplayMember).ToString)
                        .SelectionStart = int1
                        Found = True
                        Exit For
                    End If
                Next
                If Found = False Then
                    ' The character just before the caret, which is the one just typed, is
                    ' dropped. For example, "Bxanana" with the caret at 2 has no match and becomes
                    ' "Banana" with the caret at 1.
                    .Text = Mid(dbText.Text, 1, int1 - 1) + Mid(dbText.Text, int1 + 1)
                    .SelectionStart = int1 - 1
                End If
            End With
        Catch exx As Exception

        End Try
    End Sub

    Public Sub DataGridComboBoxCallDictionary(ByVal box As ComboBox)
        Try
            'Find data in Listservice        

            Dim currentIndex As IndexItem = New IndexItem(0)
            ' This match is exact and case-sensitive. When no row matches, the counter ends at the
            ' row count, and that value becomes StartRow.
            For currentIndex.Value = 0 To tblOriginal.Rows.Count - 1
                If (tblOriginal.Rows(currentIndex.Value)(box.DisplayMember).ToString = box.Text) Then
                    'current index position in listservice
                    Exit For
                End If
            Next
            'End of Find
            'Show DataGrid

            DictionaryDataGridForm = New frmDG
            With DictionaryDataGridForm
                .DGColumns = Me.DictionaryGridColumns
                .DGHeight = DictionaryGridHeight
                .DGWidth = DictionaryGridWidth
                .DGBackgroundColor = DictionaryGridBackgroundColor
                .DGForeColor = DictionaryGridForeColor

                .DGCaptionVisible = DictionaryGridCaptionVisible
                .DGCaptionText = DictionaryGridCaptionText
                .DGCaptionBackColor = DictionaryGridCaptionBackColor
                .DGCaptionFont = DictionaryGridCaptionFont
                .DGCaptionForeColor = DictionaryGridCaptionForeColor

                .DGAllowSorting = DictionaryGridAllowSorting
                .DGBorderStyle = DictionaryGridBorderStyle
                .DGColumnHeadersVisible = DictionaryGridColumnHeadersVisible
                .DGRowHeadersVisible = DictionaryGridRowHeadersVisible
                .DGGridLineStyle = DictionaryGridGridLineStyle
                .DGHeaderFont = DictionaryGridHeaderFont
                .DGFont = DictionaryGridFont
                .DGEnabled = DictionaryGridEnabled
                .DGReadOnly = DictionaryGridReadOnly

                .DGSelectionBackColor = DictionaryGridSelectionBackColor
                .DGSelectionForeColor = DictionaryGridSelectionForeColor
                .DGParentRowsBackColor = DictionaryGridParentRowsBackColor
                .DGParentRowsForeColor = DictionaryGridParentRowsForeColor
                .DGRowsBackColor = DictionaryGridRowsBackColor
                .DGRowsForeColor = DictionaryGridRowsForeColor
                .DGGridLineColor = DictionaryGridGridLineColor
                .DGColumnsHeaderBackColor = DictionaryGridColumnsHeaderBackColor
                .DGColumnsHeaderForeColor = DictionaryGridColumnsHeaderForeColor
                .DGAlternatingBackColor = DictionaryGridAlternatingBackColor
                .DGRowHeaderWidth = DictionaryGridRowHeaderWidth


                .DisplayMember = box.DisplayMember
                .ValueMember = box.ValueMember
                .allDictionaryColumns = allDictionaryColumns
                .ChildFields = ChildFields

                ' The dialog is 250 pixels tall, or half the virtual screen height minus 50 on
                ' screens under 550. For example, a height of 480 gives 190.
                Dim heights As Integer = 250
                If (SystemInformation.VirtualScreen.Height < 550) Then
                    heights = CInt(SystemInformation.VirtualScreen.Height / 2 - 50)
                End If
                Dim pntOptions As Point = box.Location
                ' PointToScreen of the box's own Location, minus Top, gives the screen Y of the
                ' box's client origin; adding Height places the form just below the box.
                .Top = box.PointToScreen(pntOptions).Y - box.Top + box.Height

                ' When there is no more room below than the form's height, the form is placed
                ' above the box instead.
                If SystemInformation.VirtualScreen.Height - .Top <= heights Then ' right - bottom screen
                    .Top = box.PointToScreen(pntOptions).Y - box.Top - heights
                End If
                .Left = box.PointToScreen(pntOptions).X - box.Left
                If allDictionaryColumns = 0 Then .Width = box.Width + 15
                .Height = heights

                .Tbl = tblOriginal

                .StartRow = currentIndex.Value
                ' Blocks until the form closes; the form's ReturnRow is read afterwards.
                .ShowDialog()

                If ChildFields(0) <> "" Then
                    'If ID of dictionary table not equal to ChildID 
                    Dim results As DataRowCollection
                    Try
                        ' GetChanges returns Nothing when nothing changed, so reading Rows throws,
                        ' and the inner Catch skips the master-field writes.
                        results = tblOriginal.GetChanges().Rows
                        If (results.Count > 0) Then
                            ' The rows are captured before AcceptChanges, which resets their
                            ' states; the second AcceptChanges then commits the field writes made
                            ' in the loop.
                            Dim editedRows As DataRow() = tblOriginal.Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent)
                            tblOriginal.AcceptChanges()
                            ' The box's parent must be a DataGrid bound to a DataSet, otherwise
                            ' the cast throws and the writes are skipped. Master values come from
                            ' the first table's row at the grid's current row index.
                            gr = CType(box.Parent, DataGrid)
                            DSD = CType(gr.DataSource, DataSet)
                            tblParent = DSD.Tables(0)
                            For Each MRow In editedRows
                                For fieldIndex As Integer = 0 To 255
                                    If (ChildFields(fieldIndex) <> "") Then
                                        ' Each lookup row added or edited in the dialog gets the
                                        ' master values. Pairs share an index, and the first empty
                                        ' ChildFields entry ends the list.
                                        MRow.Item(ChildFields(fieldIndex)) = tblParent.Rows(gr.CurrentRowIndex)(MasterFields(fieldIndex))
                                    Else
                                        Exit For
                                    End If
                                Next
                            Next

                            tblOriginal.AcceptChanges()
                        End If
                    Catch ex As Exception

                    End Try
                End If

                ' If ReturnRow is outside the table, the exception is caught and the box keeps its
                ' text.
                box.Text = tblOriginal.Rows(.ReturnRow).Item(box.DisplayMember).ToString
                box.Refresh()
            End With
        Catch ex1 As Exception

        End Try
    End Sub

    Private Sub ComboKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Try
            ' And binds tighter than Or. For example, with HotKey = Keys.F2 Or Keys.Alt, the key
            ' code F2 only matches the second test, which requires Alt to be held.
            If e.KeyCode = HotKey Or e.Alt And e.KeyCode = HotKey - Keys.Alt Then
                Dim chk As System.Windows.Forms.ComboBox = DirectCast(sender, ComboBox)
                DataGridComboBoxCallDictionary(chk)
            End If
        Catch ex1 As Exception

        End Try
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        ' The base painting runs first, so the code below draws over the stock result.
        MyBase.WndProc(m)
        If (BorderStyle = BorderStyle.Fixed3D) Then Return

        Select Case m.Msg
            Case &HF ' WM_PAINT
                Dim canvas As Graphics
                canvas = CreateGraphics()

                Dim p As New Pen(Color.White, 2)
                canvas.FillRectangle(bBorder, ClientRectangle)
                ' For a box 100 by 21, the button is 12 by 15 at (85, 3). The arrow points are
                ' left (87, 8), right (94, 8) and bottom (91, 11.5).
                rctButton = New Rectangle(Width - 15, 3, 12, Height - 6)
                canvas.FillRectangle(bButton, rctButton)

                'points of combobox arrow
                Dim oPntBottom As PointF

                cPath.Dispose()
                cPath = New GraphicsPath()

                oPntLeft = New PointF(Width - 13, CSng((Height - 5) / 2))
                oPntRight = New PointF(Width - 6, CSng((Height - 5) / 2))

                oPntBottom = New PointF(Width - 9, CSng((Height + 2) / 2))

                'combo's arrow
                cPath.AddLine(oPntLeft, oPntRight)
                ' FillPath closes the two lines into a triangle pointing down.
                cPath.AddLine(oPntRight, oPntBottom)

                canvas.SmoothingMode = SmoothingMode.HighQuality

                'combo's arrow color
                bForeGround.Dispose()
                ' The arrow is drawn in the highlight text color while the list is open, and in
                ' the control text color otherwise.
                If (DroppedDown) Then
                    bForeGround = New SolidBrush(SystemColors.HighlightText)

                Else
                    bForeGround = New SolidBrush(SystemColors.ControlText)

                End If

                'draw combos's arrow
                canvas.FillPath(bForeGround, cPath)
                canvas.Dispose()
                p.Dispose()

            Case Else
                Return
        End Select
    End Sub

    ''' <summary>
    ''' Only Value is read, as a loop counter; the constructor sets nothing else.
    ''' </summary>
    Private Structure IndexItem
        Public Value As Integer
        Public BackColor As Color
        Public ForeColor As Color
        Public Enabled As Boolean
        Public Width As Integer
        Public Height As Integer
        Public Visible As Boolean

        Public Sub New(ByVal String1 As Integer)
            Value = String1
        End Sub
    End Structure

    ''' <summary>
    ''' Holds the text as it was at the start of the search, which the no-match branch rebuilds
    ''' from.
    ''' </summary>
    Private Structure TextItem
        Public Text As String
        Public BackColor As Color
        Public ForeColor As Color
        Public Enabled As Boolean
        Public Width As Integer
        Public Height As Integer
        Public Visible As Boolean

        Public Sub New(ByVal String1 As String)
            Text = String1
        End Sub
    End Structure

End Class
