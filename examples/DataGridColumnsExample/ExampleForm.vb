Imports DrareRen.DataGridColumns

''' <summary>
''' Short example of the DrareRen.DataGridColumns library: each public control set up as a caller
''' would, the cell boxes inside a DataGrid, and a DataGridComboBox whose Insert key opens frmDG.
''' </summary>
Public Class ExampleForm
    Inherits Form

    Friend num As New NumericTextBox With {.DecimalLength = 2, .Location = New Point(10, 10)}
    Friend frac As New FractionTextBox With {.Location = New Point(120, 10)}
    Friend dat As New DateTimeTextBox With {.Stencil = DateTimeTextBox.Stencils.MMDDYYYY, .Location = New Point(230, 10)}
    Friend combo As New DataGridComboBox With {.Location = New Point(340, 10), .DisplayMember = "Name", .ValueMember = "Code"}
    Friend grid As New DataGrid With {.Location = New Point(10, 45), .Size = New Size(450, 150)}
    Friend numBox As New NumericBox
    Friend fracBox As New FractionBox
    Friend dateBox As New DateTimeBox
    Friend button As New RSButton With {.Text = "RSButton", .Location = New Point(10, 205)}
    Friend picture As New RSPicture With {.Location = New Point(100, 205), .Size = New Size(20, 20)}
    Friend edit As New TextEdit With {.Location = New Point(130, 205), .Size = New Size(100, 20)}
    Friend upDown As New RSNumericUpDown With {.Location = New Point(240, 205), .Width = 60}
    Friend domain As New RSDomainUpDown With {.Location = New Point(310, 205), .Width = 60}

    Public Sub New()
        Text = "DrareRen.DataGridColumns example"
        ClientSize = New Size(470, 235)
        frac.FractionsCode(0, 0) = "N" : frac.FractionsCode(0, 1) = 2
        frac.FractionsCode(1, 0) = "L" : frac.FractionsCode(1, 1) = 3
        frac.FractionsCode(2, 0) = "A" : frac.FractionsCode(2, 1) = 4
        fracBox.box.FractionsCode = frac.FractionsCode

        Dim lookup As New DataTable("Colors")
        For Each col As String In {"Code", "Name", "Letters"}
            lookup.Columns.Add(col)
        Next
        For Each name As String In {"Amber", "Blue", "Cyan", "Green"}
            lookup.Rows.Add(name.Substring(0, 1), name, name.Length)
        Next
        combo.DataSource = lookup

        Dim items As New DataTable("Items")
        For Each col As String In {"Qty", "Size", "Day"}
            items.Columns.Add(col)
        Next
        items.Rows.Add("1", "10/abc/X1y2", "01/02/2024")
        items.Rows.Add("2", "20/def/Z3w4", "03/04/2024")
        items.Rows.Add("3", "30/ghi/Q5r6", "05/06/2024")
        Dim style As New DataGridTableStyle With {.MappingName = "Items"}
        style.GridColumnStyles.AddRange({New BoxColumn(numBox, numBox.box, "Qty"), New BoxColumn(fracBox, fracBox.box, "Size"), New BoxColumn(dateBox, dateBox.box, "Day")})
        grid.TableStyles.Add(style)
        grid.DataSource = items
        domain.Items.AddRange({"One", "Two"})
        Controls.AddRange({num, frac, dat, combo, grid, button, picture, edit, upDown, domain})
    End Sub

    Public Shared Sub Main()
        Application.Run(New ExampleForm)
    End Sub

End Class

''' <summary>
''' The host's part for a cell box: the box is put into the grid over the cell being edited, takes
''' the cell's text, and gives it back when the grid commits the cell.
''' </summary>
Public Class BoxColumn
    Inherits DataGridTextBoxColumn

    Private ReadOnly host As Control
    Private ReadOnly editor As TextBoxBase

    Public Sub New(ByVal host As Control, ByVal editor As TextBoxBase, ByVal name As String)
        Me.host = host
        Me.editor = editor
        ' Hidden until Edit shows it, so a Commit before the first Edit leaves the cell alone.
        host.Visible = False
        MappingName = name
        HeaderText = name
    End Sub

    Protected Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean, ByVal displayText As String, ByVal cellIsVisible As Boolean)
        DataGridTableStyle.DataGrid.Controls.Add(host)
        editor.Text = GetColumnValueAtRow(source, rowNum).ToString()
        host.Bounds = bounds
        host.Visible = True
        host.BringToFront()
        editor.Focus()
    End Sub

    Protected Overrides Function Commit(ByVal dataSource As CurrencyManager, ByVal rowNum As Integer) As Boolean
        If host.Visible Then SetColumnValueAtRow(dataSource, rowNum, editor.Text)
        host.Visible = False
        Return True
    End Function

End Class
