' Shows a DataTable in a DataGrid, lets the user move to a row, and reports which row was chosen.
' The caller fills the public fields (Tbl, DisplayMember, ValueMember, StartRow,
' allDictionaryColumns, ChildFields, and optionally DGColumns with the DG* appearance fields)
' before the form loads. frmDG_Load reads those fields to build one DataGridTableStyle in one of
' three layouts, then sizes the form and places the buttons. While the form is open, grid events
' keep a "row of total" label current, and mouse events swap button images that ImageFromString
' decodes from the strings in the region. Ok stores the current row in ReturnRow, while Cancel and
' Escape store StartRow; each then closes the form so the caller can read ReturnRow.
Imports System.Windows.Forms
Imports XPButton
Imports System.Text

Public Class frmDG

#Region "Local Low-Level Variables"
    ''' <summary>
    ''' Shared leading pieces of the image strings: StartShiftX is reused by BackShiftIm and
    ''' BackShiftIm2, and StartShiftY by BackShiftIm1 and BackShiftExit. Each Chr stands for one
    ''' byte that ImageFromString restores, so no character here may be changed, added or dropped
    ''' without breaking the decoded image.
    ''' </summary>
    Dim StartShiftX As String = Chr(0) & Chr(13) & Chr(0) & Chr(145) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(255) & Chr(255) & Chr(255)
    Dim StartShiftY As String = Chr(0) & Chr(13) & Chr(0) & Chr(179) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(255) & Chr(255) & Chr(255)
    ''' <summary>
    ''' Botom1 and Botom2 are shared closing pieces spliced into BackShiftIm and BackShiftIm2 around
    ''' each image's own bytes.
    ''' </summary>
    Dim Botom1 As String = Chr(255) & Chr(255) & Chr(255) & Chr(33) & Chr(249) & Chr(4) & Chr(1) & Chr(0) & Chr(0) & Chr(3) & Chr(0) & Chr(44) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(32) & Chr(0) & Chr(13) & Chr(0) & Chr(0) & Chr(2)
    Dim Botom2 As String = Chr(0) & Chr(59)
    ''' <summary>
    ''' Cancel button's normal image: set in Load and restored on MouseLeave.
    ''' </summary>
    Dim BackShiftIm As String = "GIF89a " & StartShiftX & Chr(255) & Chr(0) & Chr(0) & Botom1 & " " &
        Chr(156) & Chr(143) & Chr(169) & Chr(203) & Chr(237) & Chr(15) & Chr(163) & Chr(156) & Chr(20) & Chr(9) &
        Chr(97) & Chr(113) & Chr(93) & Chr(215) & Chr(244) & Chr(205) & Chr(92) & Chr(31) & Chr(24) & Chr(106) &
        Chr(36) & Chr(39) & Chr(158) & Chr(202) & Chr(55) & Chr(170) & Chr(109) & Chr(171) & Chr(198) & Chr(242) &
        Chr(81) & Chr(0) & Botom2
    ''' <summary>
    ''' Cancel button's hover image, set by btnCancel_MouseEnter.
    ''' </summary>
    Dim BackShiftIm1 As String = "GIF89a " & StartShiftY &
        Chr(226) & Chr(4) & Chr(27) & Chr(225) & Chr(4) & Chr(28) & Chr(224) & Chr(4) & Chr(29) & Chr(223) &
        Chr(4) & Chr(30) & Chr(222) & Chr(5) & Chr(31) & Chr(222) & Chr(5) & Chr(32) & Chr(206) & Chr(7) &
        Chr(46) & Chr(203) & Chr(7) & Chr(49) & Chr(122) & Chr(138) & Chr(166) & Chr(168) & Chr(184) & Chr(212) &
        Chr(166) & Chr(182) & Chr(210) & Chr(167) & Chr(183) & Chr(210) & Chr(168) & Chr(184) & Chr(210) & Chr(0) &
        Chr(128) & Chr(255) & Chr(44) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(32) & Chr(0) & Chr(13) &
        Chr(0) & Chr(0) & Chr(4) & Chr(93) & Chr(240) & Chr(201) & Chr(73) & Chr(171) & Chr(189) & Chr(213) &
        Chr(233) & Chr(173) & Chr(153) & Chr(255) & Chr(160) & Chr(215) & Chr(112) & Chr(164) & Chr(68) & Chr(110) &
        Chr(204) & Chr(49) & Chr(128) & Chr(130) & Chr(0) & Chr(158) & Chr(155) & Chr(9) & Chr(123) & Chr(132) &
        Chr(203) & Chr(180) & Chr(203) & Chr(194) & Chr(192) & Chr(156) & Chr(124) & Chr(126) & Chr(45) & Chr(220) &
        Chr(66) & Chr(161) & Chr(224) & Chr(197) & Chr(30) & Chr(60) & Chr(150) & Chr(32) & Chr(71) & Chr(220) &
        Chr(25) & Chr(29) & Chr(62) & Chr(18) & Chr(48) & Chr(216) & Chr(116) & Chr(26) & Chr(163) & Chr(28) &
        Chr(143) & Chr(129) & Chr(144) & Chr(107) & Chr(125) & Chr(158) & Chr(80) & Chr(228) & Chr(44) & Chr(129) &
        Chr(96) & Chr(42) & Chr(6) & Chr(5) & Chr(29) & Chr(24) & Chr(139) & Chr(98) & Chr(152) & Chr(221) &
        Chr(205) & Chr(181) & Chr(248) & Chr(231) & Chr(169) & Chr(214) & Chr(139) & Chr(79) & Chr(118) & Chr(199) &
        Chr(10) & Chr(62) & Chr(97) & Chr(254) & Chr(128) & Chr(22) & Chr(17) & Chr(0) & Chr(59)
    ''' <summary>
    ''' Ok button's normal image: set in Load and restored on MouseLeave.
    ''' </summary>
    Dim BackShiftIm2 As String = "GIF89a " & StartShiftX & Chr(0) & Chr(0) & Chr(255) & Botom1 & "%" &
        Chr(156) & Chr(143) & Chr(169) & Chr(203) & Chr(237) & Chr(15) & Chr(163) & Chr(156) & Chr(20) & Chr(137) &
        Chr(123) & Chr(68) & Chr(93) & Chr(218) & Chr(244) & Chr(190) & Chr(89) & Chr(153) & Chr(71) & Chr(134) &
        Chr(3) & Chr(248) & Chr(157) & Chr(102) & Chr(169) & Chr(158) & Chr(216) & Chr(138) & Chr(150) & Chr(96) &
        Chr(120) & Chr(197) & Chr(237) & Chr(138) & Chr(231) & Chr(74) & Chr(1) & Botom2
    ''' <summary>
    ''' Ok button's hover image, set by btnOk_MouseEnter.
    ''' </summary>
    Dim BackShiftExit As String = "GIF89a " & StartShiftY &
        Chr(21) & Chr(23) & Chr(249) & Chr(50) & Chr(55) & Chr(241) & Chr(122) & Chr(138) & Chr(164) & Chr(168) &
        Chr(184) & Chr(210) & Chr(169) & Chr(185) & Chr(211) & Chr(172) & Chr(184) & Chr(203) & Chr(171) & Chr(183) &
        Chr(202) & Chr(0) & Chr(128) & Chr(255) &
        Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) &
        Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) &
        Chr(44) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(32) & Chr(0) & Chr(13) & Chr(0) & Chr(0) &
        Chr(4) & Chr(100) & Chr(48) & Chr(201) & Chr(73) & Chr(171) & Chr(189) & Chr(213) & Chr(232) & Chr(205) &
        Chr(187) & Chr(255) & Chr(154) & Chr(4) & Chr(26) & Chr(67) & Chr(185) & Chr(9) & Chr(99) & Chr(39) &
        Chr(126) & Chr(67) & Chr(97) & Chr(20) & Chr(131) & Chr(134) & Chr(166) & Chr(219) & Chr(234) & Chr(197) &
        Chr(6) & Chr(49) & Chr(16) & Chr(6) & Chr(74) & Chr(204) & Chr(7) & Chr(196) & Chr(199) & Chr(214) &
        Chr(137) & Chr(241) & Chr(140) & Chr(168) & Chr(153) & Chr(33) & Chr(56) & Chr(76) & Chr(128) & Chr(140) &
        Chr(164) & Chr(156) & Chr(96) & Chr(186) & Chr(97) & Chr(122) & Chr(136) & Chr(156) & Chr(22) & Chr(1) &
        Chr(38) & Chr(237) & Chr(18) & Chr(172) & Chr(42) & Chr(231) & Chr(211) & Chr(228) & Chr(21) & Chr(240) &
        Chr(192) & Chr(28) & Chr(108) & Chr(135) & Chr(167) & Chr(97) & Chr(111) & Chr(11) & Chr(95) & Chr(225) &
        Chr(85) & Chr(60) & Chr(34) & Chr(216) & Chr(55) & Chr(110) & Chr(116) & Chr(141) & Chr(254) & Chr(65) &
        Chr(32) & Chr(14) & Chr(128) & Chr(129) & Chr(130) & Chr(114) & Chr(97) & Chr(24) & Chr(134) & Chr(135) &
        Chr(20) & Chr(17) & Chr(0) & Chr(59)

#End Region

    ''' <summary>
    ''' The constructor only builds the designer controls. The public fields below are read later,
    ''' in frmDG_Load, so the caller must set them after New and before the form is shown.
    ''' </summary>
    Public Sub New()
        MyBase.new()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Tbl supplies both the grid's DataSource and the table style's MappingName, so it must be set
    ''' and carry its TableName before Load. ValueMember and DisplayMember must name columns of Tbl
    ''' when the two-column layout is used.
    ''' </summary>
    Public Tbl As DataTable
    Public DisplayMember As String
    Public ValueMember As String
    ''' <summary>
    ''' StartRow becomes the grid's current row on load, and it is written back to ReturnRow on
    ''' Cancel or Escape. ReturnRow is the result the caller reads after the form closes.
    ''' </summary>
    Public StartRow As Integer = 0
    Public ReturnRow As Integer = 0
    ''' <summary>
    ''' 0 selects the two-column layout (ValueMember plus DisplayMember), and any value above 0
    ''' selects the layout that shows every column. The value 2 also hides the columns named in
    ''' ChildFields.
    ''' </summary>
    Public allDictionaryColumns As Integer = 0
    ''' <summary>
    ''' Holds 257 slots, read in order until the first empty string. Leaving ChildFields(0) empty
    ''' turns off column hiding even when allDictionaryColumns is 2.
    ''' </summary>
    Public ChildFields(256) As String

    ''' <summary>
    ''' When DGColumns is set, Load copies these column styles and the DG* appearance fields onto
    ''' the grid instead of using the built-in colours. DGWidth and DGHeight of 0 keep the
    ''' calculated width and the designer height.
    ''' </summary>
    Public DGColumns As GridColumnStylesCollection
    Public DGWidth As Integer
    Public DGHeight As Integer
    Public DGBackgroundColor As Color
    Public DGForeColor As Color
    Public DGCaptionVisible As Boolean
    Public DGCaptionText As String
    Public DGCaptionBackColor As Color
    Public DGCaptionFont As Font
    Public DGCaptionForeColor As Color
    Public DGAllowSorting As Boolean
    Public DGBorderStyle As BorderStyle
    Public DGColumnHeadersVisible As Boolean
    Public DGRowHeadersVisible As Boolean
    Public DGGridLineStyle As DataGridLineStyle
    Public DGHeaderFont As Font
    Public DGFont As Font
    Public DGEnabled As Boolean
    Public DGReadOnly As Boolean
    Public DGSelectionBackColor As Color
    Public DGSelectionForeColor As Color
    Public DGParentRowsBackColor As Color
    Public DGParentRowsForeColor As Color
    Public DGRowsBackColor As Color
    Public DGRowsForeColor As Color
    Public DGGridLineColor As Color
    Public DGColumnsHeaderBackColor As Color
    Public DGColumnsHeaderForeColor As Color
    Public DGAlternatingBackColor As Color
    Public DGRowHeaderWidth As Integer

    ''' <summary>
    ''' dtStyle is removed, cleared and re-added in Load, so a repeated Load does not stack a second
    ''' style on the grid.
    ''' </summary>
    Private dtStyle As New DataGridTableStyle
    Private DataSet As New DataSet
    Private DGCurrentCell As DataGridCell

    Private Structure clsDGText
        Dim Text As Integer
        Dim BackColor As Color
        Dim ForeColor As Color
        Dim Enabled As Boolean
        Dim Width As Integer
        Dim Height As Integer
        Dim Visible As Boolean
        Public Sub New(ByVal String1 As Integer)
            Text = String1
        End Sub
    End Structure

    Private Structure clsText
        Dim Text As String
        Dim BackColor As Color
        Dim ForeColor As Color
        Dim Enabled As Boolean
        Dim Width As Integer
        Dim Height As Integer
        Dim Visible As Boolean
        Public Sub New(ByVal String1 As String)
            Text = String1
        End Sub
    End Structure

    ''' <summary>
    ''' Snapshot of the grid. Table carries the bound DataTable, whose Rows.Count feeds the row
    ''' label.
    ''' </summary>
    Private Structure clsTable
        Dim Table As DataTable
        Dim BackColor As Color
        Dim ForeColor As Color
        Dim Enabled As Boolean
        Dim Width As Integer
        Dim Height As Integer
        Dim Visible As Boolean
        ''' <summary>
        ''' The argument is ignored, so every field keeps its default until one of the grid handlers
        ''' fills DGControl.
        ''' </summary>
        Public Sub New(ByVal String1 As String)
        End Sub
    End Structure

    Private Structure clsControl
        Dim Text As Microsoft.Win32.RegistryKey
        Dim BackColor As Color
        Dim ForeColor As Color
        Dim Enabled As Boolean
        Dim Width As Integer
        Dim Height As Integer
        Dim Visible As Boolean
    End Structure

    Private Structure clsButton
        Dim Text As Pilot
        Dim BackColor As Color
        Dim ForeColor As Color
        Dim Enabled As Boolean
        Dim Width As Integer
        Dim Height As Integer
        Dim Visible As Boolean
    End Structure

    ''' <summary>
    ''' Refilled by both grid handlers; only its Table field is read, to count rows for the label.
    ''' </summary>
    Private DGControl As New clsTable("SYSTEM")

    ''' <summary>
    ''' Builds the grid layout from the public fields. Any exception anywhere in this setup is
    ''' caught and ignored, so the form still opens with whatever steps had finished.
    ''' </summary>
    Private Sub frmDG_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            btnCancel.Image = ImageFromString(BackShiftIm)
            btnOk.Image = ImageFromString(BackShiftIm2)

            With DataGrid1
                .DataSource = Tbl
                .BackgroundColor = Color.Lavender

                .CaptionVisible = False
                .ParentRowsBackColor = Color.Lavender
                .ParentRowsForeColor = Color.SlateBlue

                Try
                    ' Removing and clearing first keeps the style's column list empty before new
                    ' columns are added. This Try hides the error raised when nothing can be
                    ' removed.
                    .TableStyles.Remove(dtStyle)
                    dtStyle.GridColumnStyles.Clear()
                Catch ex As Exception

                End Try

                ' The CurrencyManager for Tbl provides the property descriptors that each
                ' DataGridTextBoxColumn is bound to.
                Dim cm As CurrencyManager = CType(Me.BindingContext(Tbl), CurrencyManager)
                Dim CalculatedWidth As Integer

                ' Three layouts: DGColumns set copies a saved grid appearance; otherwise
                ' allDictionaryColumns > 0 shows all columns, and 0 shows only the value and
                ' display columns.
                If DGColumns Is Nothing Then

                    ' Display all columns mode

                    If allDictionaryColumns > 0 Then
                        ' Set up and add a DataGridTableStyle object.

                        With dtStyle
                            .MappingName = Tbl.TableName
                            .BackColor = Color.White
                            .ForeColor = Color.DarkSlateBlue
                            .GridLineColor = Color.MediumSlateBlue
                            .HeaderBackColor = Color.Lavender
                            .HeaderForeColor = Color.MediumSlateBlue
                            .AlternatingBackColor = Color.LightGray
                            .RowHeaderWidth = 10

                            ' Add a DataGridTextBoxColumn for each displayed column.

                            CalculatedWidth = Me.Width - .RowHeaderWidth - SystemInformation.BorderSize.Width - SystemInformation.VerticalScrollBarWidth - SystemInformation.Border3DSize.Width - 10

                            ' Default set to 35
                            If CalculatedWidth <= 0 Then CalculatedWidth = 35

                            With .GridColumnStyles
                                Dim i As Integer = 0
                                For Each c As DataColumn In Tbl.Columns
                                    Dim AddColumn As Boolean = True
                                    ' The inner loop stops at the first empty entry or at the
                                    ' first name that equals this column, leaving AddColumn False
                                    ' only on a match. With ChildFields = {"ParentID", ""}, only
                                    ' ParentID is skipped.
                                    If allDictionaryColumns = 2 And Not ChildFields(0) = "" Then

                                        ' Skip the columns listed in ChildFields
                                        For j As Integer = 0 To ChildFields.Length - 1
                                            If ChildFields(j) = "" Then Exit For
                                            AddColumn = Not (ChildFields(j) = c.ColumnName)
                                            If AddColumn = False Then Exit For
                                        Next

                                    End If

                                    If AddColumn Then

                                        ' i counts only the columns actually added, so Item(i) is
                                        ' always the style just added. With columns A, B and C,
                                        ' and B hidden, A sits at index 0 and C at index 1.
                                        .Add(New DataGridTextBoxColumn(cm.GetItemProperties(c.ColumnName)))
                                        .Item(i).MappingName = c.ColumnName
                                        .Item(i).HeaderText = c.ColumnName
                                        .Item(i).NullText = String.Empty

                                        i = i + 1
                                    End If

                                Next

                            End With
                        End With

                        ' Fits the form to the grid's width plus borders, scroll bar and a
                        ' 10-pixel margin. The two buttons are then anchored 70 and 36 pixels from
                        ' the right edge.
                        Me.Width = DataGrid1.Width + SystemInformation.BorderSize.Width + SystemInformation.VerticalScrollBarWidth + SystemInformation.Border3DSize.Width + 10
                        ' Set the Cancel and Ok buttons to the Right
                        btnCancel.Left = Me.Width - 70
                        btnOk.Left = Me.Width - 36
                        ' When the form reaches the right edge of the virtual screen, the buttons
                        ' move to the left side and the label is undocked to sit 5 pixels after
                        ' Ok, so they stay reachable.
                        If SystemInformation.VirtualScreen.Width - Me.Left <= Me.Width Then
                            btnCancel.Left = 2
                            btnOk.Left = 36
                            lbl.Dock = DockStyle.None
                            lbl.Left = btnOk.Left + btnOk.Width + 5
                        End If

                    Else

                        ' Display Master / Detail and Detail only 
                        ' Display Text Fields by 2 columns
                        With dtStyle
                            .MappingName = Tbl.TableName
                            .BackColor = Color.White
                            .ForeColor = Color.DarkSlateBlue
                            .GridLineColor = Color.MediumSlateBlue
                            .HeaderBackColor = Color.Lavender
                            .HeaderForeColor = Color.MediumSlateBlue
                            .AlternatingBackColor = Color.LightGray
                            .RowHeaderWidth = 10

                            CalculatedWidth = Me.Width - .RowHeaderWidth - SystemInformation.BorderSize.Width - SystemInformation.VerticalScrollBarWidth - SystemInformation.Border3DSize.Width - 10

                            ' Default set to 35
                            If CalculatedWidth <= 0 Then CalculatedWidth = 35

                            With .GridColumnStyles
                                ' A narrow 30-pixel ValueMember column comes first only when it
                                ' differs from DisplayMember. If the two names are equal, a single
                                ' column is shown.
                                If Not DisplayMember = ValueMember Then

                                    ' Add a DataGridTextBoxColumn to control the value 
                                    ' that is displayed.
                                    .Add(New DataGridTextBoxColumn(cm.GetItemProperties(ValueMember)))
                                    With .Item(0)
                                        ' The MappingName property specifies which data
                                        ' is displayed in this column.

                                        .MappingName = ValueMember
                                        .HeaderText = ValueMember
                                        .Width = 30
                                        .NullText = String.Empty
                                    End With
                                End If
                                ' Add a DataGridTextBoxColumn to control the value 
                                ' that is displayed.

                                .Add(New DataGridTextBoxColumn(cm.GetItemProperties(DisplayMember)))
                                ' The display column sits at index 1 after the value column, or at
                                ' index 0 when it is alone. It takes the rest of the width: with
                                ' CalculatedWidth 260, that is 230 next to the value column, or
                                ' 260 alone.
                                With .Item(IIf(DisplayMember = ValueMember, 0, 1))
                                    ' The MappingName property specifies which data
                                    ' is displayed in this column.

                                    .MappingName = DisplayMember
                                    .HeaderText = DisplayMember
                                    .Width = CalculatedWidth - IIf(DisplayMember = ValueMember, 0, 30)
                                    .NullText = String.Empty
                                End With
                            End With
                        End With
                        ' Set the Cancel and Ok buttons to the Right
                        btnCancel.Left = Me.Width - 70
                        btnOk.Left = Me.Width - 36
                    End If
                Else

                    ' Set Master / Detail the same as in DataGrid
                    ' Use DGColumns to identify the saved styles
                    .BackgroundColor = DGBackgroundColor
                    .ForeColor = DGForeColor
                    .CaptionVisible = DGCaptionVisible
                    .CaptionText = DGCaptionText
                    .AllowSorting = DGAllowSorting
                    .ColumnHeadersVisible = DGColumnHeadersVisible
                    .RowHeadersVisible = DGRowHeadersVisible
                    Try
                        ' Empty colours and Nothing fonts are skipped, so unset DG* fields leave
                        ' the grid's own values in place.
                        If Not DGCaptionBackColor.Equals(Color.Empty) Then .CaptionBackColor = DGCaptionBackColor
                        If Not DGCaptionFont Is Nothing Then .CaptionFont = DGCaptionFont
                        If Not DGCaptionForeColor.Equals(Color.Empty) Then .CaptionForeColor = DGCaptionForeColor
                        ' The enum values are tested as numbers here, so only nonzero border and
                        ' grid-line styles are copied; a zero value keeps the grid's current
                        ' setting.
                        If DGBorderStyle Then .BorderStyle = DGBorderStyle
                        If DGGridLineStyle Then .GridLineStyle = DGGridLineStyle
                        If Not DGHeaderFont Is Nothing Then .HeaderFont = DGHeaderFont
                        If Not DGFont Is Nothing Then .Font = DGFont
                        If Not DGSelectionBackColor.Equals(Color.Empty) Then .SelectionBackColor = DGSelectionBackColor
                        If Not DGSelectionForeColor.Equals(Color.Empty) Then .SelectionForeColor = DGSelectionForeColor
                    Catch ex As Exception

                    End Try

                    .Enabled = DGEnabled
                    .ReadOnly = DGReadOnly
                    .ParentRowsBackColor = DGParentRowsBackColor
                    .ParentRowsForeColor = DGParentRowsForeColor

                    ' Starts from borders, scroll bar and a 20-pixel margin, then adds each copied
                    ' column's width. Columns of 100 and 150 with metrics of 1, 17 and 2 give 1 +
                    ' 17 + 2 + 20 + 250 = 290.
                    CalculatedWidth = SystemInformation.BorderSize.Width + SystemInformation.VerticalScrollBarWidth + SystemInformation.Border3DSize.Width + 20

                    ' Calculate if the last column of the table will be visible
                    ' CalculatedWidth will be used to set a Width of the Form

                    ' Add the Table Style
                    With dtStyle
                        .MappingName = Tbl.TableName
                        .BackColor = DGRowsBackColor
                        .ForeColor = DGRowsForeColor
                        .GridLineColor = DGGridLineColor
                        .HeaderBackColor = DGColumnsHeaderBackColor
                        .HeaderForeColor = DGColumnsHeaderForeColor
                        .AlternatingBackColor = DGAlternatingBackColor
                        .RowHeaderWidth = DGRowHeaderWidth

                        ' Add the Columns
                        For Each C As DataGridColumnStyle In DGColumns
                            .GridColumnStyles.Add(C)
                            CalculatedWidth += C.Width
                        Next

                        ' A positive DGWidth or DGHeight overrides the size; otherwise the width
                        ' comes from the column total and the height stays as designed.
                        Me.Width = IIf(DGWidth > 0, DGWidth, CalculatedWidth)
                        Me.Height = IIf(DGHeight > 0, DGHeight, Me.Height)

                        ' Set the Cancel and Ok buttons to the Right
                        btnCancel.Left = Me.Width - 70
                        btnOk.Left = Me.Width - 36
                        If SystemInformation.VirtualScreen.Width - Me.Left <= Me.Width Then
                            btnCancel.Left = 2
                            btnOk.Left = 36
                            lbl.Dock = DockStyle.None
                            lbl.Left = btnOk.Left + btnOk.Width + 5
                        End If
                    End With
                End If
                ' The style applies only while its MappingName equals Tbl.TableName, which every
                ' branch above sets.
                .TableStyles.Add(dtStyle)
                ' Set the Grid Height
                .Height = Me.Height - 20
                ' Starts on StartRow so that Cancel, which returns StartRow, reports the row the
                ' user began on.
                .CurrentRowIndex = StartRow
            End With


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs when the grid gains focus and shows the current position as "row of total". The label
    ''' is 1-based: index 4 in a 20-row table reads "5 of 20". This handler has no Try, so a
    ''' DataSource that is not a DataTable raises here.
    ''' </summary>
    Private Sub DataGrid1_CurrentCellChanged2(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.Enter


        DGControl.Table = DataGrid1.DataSource
        DGControl.BackColor = DataGrid1.BackColor
        DGControl.ForeColor = DataGrid1.ForeColor
        DGControl.Enabled = True
        DGControl.Width = DataGrid1.Width
        DGControl.Height = DataGrid1.Height
        DGControl.Visible = True
        lbl.Text = CType(DataGrid1.CurrentRowIndex + 1, String) & " of " & CType(DGControl.Table.Rows.Count, String)

        lbl.Refresh()

    End Sub


    ''' <summary>
    ''' Same refresh as on Enter, repeated on each cell move inside a Try, so a failed cast or count
    ''' leaves the label unchanged.
    ''' </summary>
    Private Sub DataGrid1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.CurrentCellChanged

        Try
            DGControl.Table = DataGrid1.DataSource
            DGControl.BackColor = DataGrid1.BackColor
            DGControl.ForeColor = DataGrid1.ForeColor
            DGControl.Enabled = True
            DGControl.Width = DataGrid1.Width
            DGControl.Height = DataGrid1.Height
            DGControl.Visible = True
            lbl.Text = CType(DataGrid1.CurrentRowIndex + 1, String) & " of " & CType(DGControl.Table.Rows.Count, String)

            lbl.Refresh()
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Form-level Escape acts like Cancel: it reports StartRow and closes.
    ''' </summary>
    Private Sub DataGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            ReturnRow = StartRow
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Grid-level Escape does the same, covering the case where the grid holds focus.
    ''' </summary>
    Private Sub DataGrid1_KeyDown2(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyDown
        If e.KeyCode = Keys.Escape Then
            ReturnRow = StartRow
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The row is read before the current cell moves, so ReturnRow still reports the row the user
    ''' chose.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim CurRow As Integer = DataGrid1.CurrentRowIndex
        Try
            DataGrid1.Update()
            ' Moves the current cell to a neighbouring row in the same column: down from row 0, up
            ' from any other row. CurRow 0 goes to row 1, and CurRow 5 goes to row 4.
            Dim dgc As New DataGridCell(CurRow + IIf(CurRow = 0, 1, -1), DataGrid1.CurrentCell.ColumnNumber)
            DataGrid1.CurrentCell = dgc
        Catch ex As Exception

        End Try
        ReturnRow = CurRow
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ReturnRow = StartRow
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each hover change decodes a fresh Image from its string; the enter and leave pairs restore
    ''' the same normal images that Load set.
    ''' </summary>
    Private Sub btnOk_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.MouseEnter
        btnOk.Image = ImageFromString(BackShiftExit)
    End Sub

    Private Sub btnOk_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.MouseLeave
        btnOk.Image = ImageFromString(BackShiftIm2)
    End Sub

    Private Sub btnCancel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.MouseEnter
        btnCancel.Image = ImageFromString(BackShiftIm1)
    End Sub

    Private Sub btnCancel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.MouseLeave
        btnCancel.Image = ImageFromString(BackShiftIm)
    End Sub

    ''' <summary>
    ''' Windows-1252, the code page of VB's Chr, turns each char back into one byte for
    ''' Image.FromStream.
    ''' </summary>
    Private Function ImageFromString(ByVal StringImage As String) As Image
        ' Each char becomes one byte, so the byte array has the same length as the string. The
        ' MemoryStream is left open because Image.FromStream needs its stream for as long as the
        ' image is in use.
        Dim convert As System.Text.Encoding = System.Text.Encoding.GetEncoding(1252)
        Dim statByte() As Byte = convert.GetBytes(StringImage.ToCharArray)
        ImageFromString = Image.FromStream(New IO.MemoryStream(statByte))
    End Function

End Class
