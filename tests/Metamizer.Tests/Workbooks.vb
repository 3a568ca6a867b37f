Imports Excel = Microsoft.Office.Interop.Excel

' The tests share the add-in's globals and forms, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Workbooks made in the Excel stand-in, with the add-in started on them as the host starts it.</summary>
Friend Module Workbooks

    ''' <summary>A new workbook holding cells (address, value or formula, ...) and names (name, RefersTo, ...).</summary>
    Public Function Book(cells As Object(), ParamArray names As String()) As Excel.Application
        Dim app As New Excel.Application(New Excel.Workbook())
        Dim addIn As New ThisAddIn(app)
        For i = 0 To cells.Length - 1 Step 2
            app.ActiveSheet.Range(CStr(cells(i))).Value = cells(i + 1)
        Next
        For i = 0 To names.Length - 1 Step 2
            app.ActiveWorkbook.Names.Add(names(i), names(i + 1), False)
        Next
        Return app
    End Function

    Public Function Cell(app As Excel.Application, address As String) As Object
        Return app.ActiveSheet.Range(address).Value
    End Function

    Public Function Named(app As Excel.Application, name As String) As String
        Return app.ActiveWorkbook.Names.Item(name).RefersTo
    End Function

End Module
