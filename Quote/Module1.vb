''' <summary>
''' Holds the quote's line table: FrmMain.FormatGrid gives it its columns and Form2 adds its rows.
''' </summary>
Module Module1
    Public Tbl As New DataTable
End Module
