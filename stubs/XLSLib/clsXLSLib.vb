' Stand-in for the XLSLib library, which no registry serves: only the member the suite calls,
' Write_Excel, which writes a table (a header row with the column names, then every row) as an
' Excel 97-2003 workbook (.xls) through NPOI, to the file named, as it is named.
Public Class clsXLSLib

    Public Sub Write_Excel(ByVal sFile As String, ByVal dt As DataTable)
        Dim wb As New NPOI.HSSF.UserModel.HSSFWorkbook
        Dim sheet = wb.CreateSheet("Tabelle1")
        Dim dateStyle = wb.CreateCellStyle()
        dateStyle.DataFormat = wb.CreateDataFormat().GetFormat("dd.mm.yyyy hh:mm:ss")
        Dim row = sheet.CreateRow(0)
        For c As Integer = 0 To dt.Columns.Count - 1
            row.CreateCell(c).SetCellValue(dt.Columns(c).ColumnName)
        Next
        For r As Integer = 0 To dt.Rows.Count - 1
            row = sheet.CreateRow(r + 1)
            For c As Integer = 0 To dt.Columns.Count - 1
                Dim v As Object = dt.Rows(r)(c)
                If IsDBNull(v) Then Continue For
                Dim cell = row.CreateCell(c)
                If TypeOf v Is Date Then
                    cell.SetCellValue(CDate(v))
                    cell.CellStyle = dateStyle
                ElseIf TypeOf v IsNot String AndAlso TypeOf v IsNot Boolean AndAlso IsNumeric(v) Then
                    cell.SetCellValue(CDbl(v))
                Else
                    cell.SetCellValue(v.ToString())
                End If
            Next
        Next
        Using fs As New System.IO.FileStream(sFile, System.IO.FileMode.Create)
            wb.Write(fs)
        End Using
    End Sub
End Class
