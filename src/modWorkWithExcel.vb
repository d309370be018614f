Module modWorkWithExcel
    Public goExcel As Microsoft.Office.Interop.Excel.Application
    Public Const EXCEL_APP = "Excel.Application"

    ' Проверяет, загружен ли Excel, и загружает его в случае необходимости.
    ' bVisible задает отображать или скрывать приложение Excel, если он не
    ' был загружен до вызова процедуры.
    Function ExcelIsOpen(Optional ByVal bVisible As Boolean = False) As Boolean
        On Error Resume Next
        ' An Excel already held is kept while it answers; one closed meanwhile is dropped, and a
        ' new instance is started only then.
        Err.Clear()
        Dim oWorkbooks As Object = goExcel.Workbooks
        If Err.Number <> 0 Then goExcel = Nothing
        ExcelIsOpen = Not (goExcel Is Nothing)
        If Not ExcelIsOpen Then
            goExcel = CreateObject(EXCEL_APP)
            ExcelIsOpen = Not (goExcel Is Nothing)
            If ExcelIsOpen Then goExcel.Visible = bVisible
            If Not ExcelIsOpen Then
                MsgBox("Не удалось загрузить Excel", MsgBoxStyle.Exclamation)
            End If
        End If
    End Function ' ExcelIsOpen

    ' Читает содержимое Excel-документа(ов) в объекты массива.
    ' ffnEx - абсолютное путь к файлу Excel
    Public Function ObFromExcel(ByVal ffnEx As String) As Object(,)
        ' If Excel cannot start, the result stays Nothing.
        If ExcelIsOpen = False Then Exit Function
        ' The third argument opens the workbook read-only.
        Dim oWorkbook As Microsoft.Office.Interop.Excel.Workbook = goExcel.Workbooks.Open(ffnEx, , True)
        Dim excelSheet As Microsoft.Office.Interop.Excel.Worksheet = oWorkbook.Worksheets(1)
        Dim iMaxRow As Integer
        With excelSheet
            iMaxRow = .UsedRange.Rows.Count
            Dim rng As Microsoft.Office.Interop.Excel.Range = .Range(.Cells(1, 1), .Cells(iMaxRow, 2))
            ' Value of a multi-cell range returns a 1-based Object(,) array of iMaxRow rows by 2
            ' columns.
            ObFromExcel = rng.Value
        End With
        ' The values are copied out, so the workbook is closed without saving.
        oWorkbook.Close(False)
    End Function

    ' Загружает в документ Excel наименования объектов учета
    Public Sub ObNaToExcel(ByVal sArrObNa() As String)
        Dim arrExcel(,) As String = Nothing
        If ExcelIsOpen() = False Then Exit Sub
        Dim oWorkbook As Microsoft.Office.Interop.Excel.Workbook = goExcel.Workbooks.Add()
        Dim excelSheet As Microsoft.Office.Interop.Excel.Worksheet = oWorkbook.Worksheets(1)
        ' This is the upper bound, not the length: three items give iMaxRow = 2, rows 0..2, and
        ' Excel rows 1..3.
        Dim iMaxRow As Integer = sArrObNa.GetUpperBound(0)
        ReDim arrExcel(iMaxRow, 2)
        For i As Integer = 0 To iMaxRow
            ' Each item must contain a space; "A12 Pump unit" becomes "A12", an empty column B,
            ' then "Pump unit" in column C.
            Dim iPosSpace As Integer = sArrObNa(i).IndexOf(" ")
            arrExcel(i, 0) = sArrObNa(i).Substring(0, iPosSpace)
            arrExcel(i, 1) = ""
            arrExcel(i, 2) = sArrObNa(i).Substring(iPosSpace + 1)
        Next

        With excelSheet
            Dim rng As Microsoft.Office.Interop.Excel.Range = .Range(.Cells(1, 1), .Cells(iMaxRow + 1, 3))
            rng.Value = arrExcel
            rng = Nothing
            .Columns.AutoFit()
        End With
        goExcel.Visible = True
    End Sub

End Module
