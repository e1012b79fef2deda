Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' The report workbook that getExcelFileReady opens, the sheet being written, and the writers that
''' put text, numbers and formulas into its cells.
''' </summary>
Module ExcelStuff
    Public ssd As SpreadsheetDocument
    Public wbp As WorkbookPart
    Public wsp As WorksheetPart

    Public Sub establishSheetObjects(ByVal sheetName As String)
        Dim s As Sheet = wbp.Workbook.Descendants(Of Sheet)().First(Function(x) x.Name.Value = sheetName)
        wsp = CType(wbp.GetPartById(s.Id.Value), WorksheetPart)
    End Sub

    Public Sub InsertText(ByVal ws As WorksheetPart, ByVal text As String, ByVal column As String, ByVal row As Integer)
        Dim c As Cell = newCell(ws, column, row)
        c.DataType = CellValues.InlineString
        c.InlineString = New InlineString(New Text(text))
    End Sub

    Public Sub InsertNumber(ByVal ws As WorksheetPart, ByVal number As String, ByVal column As String, ByVal row As Integer)
        newCell(ws, column, row).CellValue = New CellValue(number)
    End Sub

    Public Sub InsertFormula(ByVal ws As WorksheetPart, ByVal formula As String, ByVal column As String, ByVal row As Integer)
        newCell(ws, column, row).CellFormula = New CellFormula(formula)
    End Sub

    ''' <summary>
    ''' Puts an empty cell at column and row in place of any cell there. A new row or cell goes
    ''' before the first one that comes after it, as Excel wants them in order: rows by number, and
    ''' cells by column, a shorter column name first (Z before AA).
    ''' </summary>
    Private Function newCell(ByVal ws As WorksheetPart, ByVal column As String, ByVal row As Integer) As Cell
        Dim sd As SheetData = ws.Worksheet.GetFirstChild(Of SheetData)()
        Dim r As Row = sd.Elements(Of Row)().FirstOrDefault(Function(x) x.RowIndex.Value >= row)
        If r Is Nothing Then
            r = sd.AppendChild(New Row With {.RowIndex = CUInt(row)})
        ElseIf r.RowIndex.Value > row Then
            r = sd.InsertBefore(New Row With {.RowIndex = CUInt(row)}, r)
        End If
        Dim c As New Cell With {.CellReference = column & row}
        Dim nextCell As Cell = r.Elements(Of Cell)().FirstOrDefault(Function(x) String.CompareOrdinal(x.CellReference.Value.TrimEnd("0123456789".ToCharArray()).PadLeft(3), column.PadLeft(3)) >= 0)
        If nextCell Is Nothing Then
            r.AppendChild(c)
        ElseIf nextCell.CellReference.Value = c.CellReference.Value Then
            r.ReplaceChild(c, nextCell)
        Else
            r.InsertBefore(c, nextCell)
        End If
        Return c
    End Function

    ''' <summary>
    ''' Saves every changed sheet into the workbook file and closes it.
    ''' </summary>
    Public Sub Spreadsheet_Close()
        ssd.Dispose()
    End Sub
End Module
