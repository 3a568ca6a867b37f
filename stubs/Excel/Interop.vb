' STAND-IN for Excel's object model (Microsoft.Office.Interop.Excel). Excel is not on these
' machines, so this holds only the members that Metamizer and the host stand-in call. Cells,
' formulas and their recalculation, and the workbook's defined names are handed to ClosedXML.
Imports System.IO
Imports System.Text.RegularExpressions
Imports ClosedXML.Excel

Namespace Interop.Excel

    Public Class Application
        Public Property ActiveWorkbook As Workbook
        Public Property StatusBar As Object = False
        Public Property ScreenUpdating As Boolean = True

        Public Sub New(workbook As Workbook)
            ActiveWorkbook = workbook
        End Sub

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return ActiveWorkbook.ActiveSheet
            End Get
        End Property
    End Class

    Public Class Workbook
        Friend ReadOnly Book As XLWorkbook
        Public ReadOnly Property FullName As String
        Public ReadOnly Property Names As Names

        ''' <summary>Opens the .xlsx file at fullName, or starts a new book with one sheet that
        ''' Save writes there (none when fullName is Nothing).</summary>
        Public Sub New(Optional fullName As String = Nothing)
            Me.FullName = fullName
            Book = If(fullName IsNot Nothing AndAlso File.Exists(fullName), New XLWorkbook(fullName), New XLWorkbook())
            If Book.Worksheets.Count = 0 Then Book.Worksheets.Add("Sheet1")
            Names = New Names(Book)
        End Sub

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return New Worksheet(If(Book.Worksheets.FirstOrDefault(Function(s) s.TabActive), Book.Worksheet(1)))
            End Get
        End Property

        Public Sub Save()
            Book.SaveAs(FullName)
        End Sub
    End Class

    Public Class Worksheet
        Private ReadOnly sheet As IXLWorksheet
        ' [=][Sheet!]A1[:B2], with or without $ signs
        Private Shared ReadOnly address As New Regex("^=?\s*(?:(?:'(?<sheet>[^']+)'|(?<sheet>[^!'=]+))!)?\$?(?<c1>[A-Z]{1,3})\$?(?<r1>[0-9]+)(?::\$?(?<c2>[A-Z]{1,3})\$?(?<r2>[0-9]+))?\s*$", RegexOptions.IgnoreCase)

        Friend Sub New(sheet As IXLWorksheet)
            Me.sheet = sheet
        End Sub

        ''' <summary>The cells at an address such as "=Sheet1!$A$1:$B$2", "Sheet1!A1", "$A$1" or
        ''' "A1:B3"; a sheet-qualified address resolves on that sheet. Any other text throws, as
        ''' Excel does.</summary>
        Public ReadOnly Property Range(Cell1 As String) As Range
            Get
                Dim m = address.Match(Cell1)
                If Not m.Success Then Throw New ArgumentException("'" & Cell1 & "' is not a cell address.")
                Dim target = sheet
                If m.Groups("sheet").Success AndAlso Not sheet.Workbook.TryGetWorksheet(m.Groups("sheet").Value, target) Then
                    Throw New ArgumentException("There is no sheet '" & m.Groups("sheet").Value & "'.")
                End If
                Dim first = m.Groups("c1").Value & m.Groups("r1").Value
                Dim last = If(m.Groups("c2").Success, m.Groups("c2").Value & m.Groups("r2").Value, first)
                Return New Range(target.Range(first & ":" & last))
            End Get
        End Property

        ''' <summary>The block from the first to the last used cell; A1 on an empty sheet.</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                Return New Range(If(sheet.RangeUsed(), sheet.Range("A1")))
            End Get
        End Property
    End Class

    Public Class Range
        Private ReadOnly cells As IXLRange
        Private ReadOnly countOf As String   ' what Count counts: "cells", "rows" or "columns"

        Friend Sub New(cells As IXLRange, Optional countOf As String = "cells")
            Me.cells = cells
            Me.countOf = countOf
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Select Case countOf
                    Case "rows" : Return cells.RowCount()
                    Case "columns" : Return cells.ColumnCount()
                    Case Else : Return cells.RowCount() * cells.ColumnCount()
                End Select
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(cells, "rows")
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(cells, "columns")
            End Get
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return cells.RangeAddress.FirstAddress.RowNumber
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return cells.RangeAddress.FirstAddress.ColumnNumber
            End Get
        End Property

        ''' <summary>One cell: a Double, String or Boolean, Nothing when empty, or Excel's error
        ''' code as an Integer. Several cells: a 1-based 2-D Object array. Setting a 2-D array
        ''' fills the block from its first item; any other value fills every cell, and text
        ''' starting with "=" is entered as a formula.</summary>
        Public Property Value As Object
            Get
                If Count = 1 Then Return CellValue(cells.FirstCell())
                Dim block = Array.CreateInstance(GetType(Object), {cells.RowCount(), cells.ColumnCount()}, {1, 1})
                For r = 1 To cells.RowCount()
                    For c = 1 To cells.ColumnCount()
                        block.SetValue(CellValue(cells.Cell(r, c)), r, c)
                    Next
                Next
                Return block
            End Get
            Set(value As Object)
                If TypeOf value Is Array AndAlso CType(value, Array).Rank = 2 Then
                    Dim block = CType(value, Array)
                    For r = 0 To Math.Min(block.GetLength(0), cells.RowCount()) - 1
                        For c = 0 To Math.Min(block.GetLength(1), cells.ColumnCount()) - 1
                            SetCell(cells.Cell(r + 1, c + 1), block.GetValue(r + block.GetLowerBound(0), c + block.GetLowerBound(1)))
                        Next
                    Next
                Else
                    For Each cell In cells.Cells()
                        SetCell(cell, value)
                    Next
                End If
            End Set
        End Property

        Private Shared Sub SetCell(cell As IXLCell, value As Object)
            If value Is Nothing Then
                cell.Clear(XLClearOptions.Contents)
            ElseIf TypeOf value Is String AndAlso CStr(value).StartsWith("=") Then
                cell.FormulaA1 = CStr(value).Substring(1)
            Else
                cell.Value = value
            End If
        End Sub

        Private Shared Function CellValue(cell As IXLCell) As Object
            Dim v As Object
            Try
                v = cell.Value
            Catch ex As Exception
                ' ClosedXML throws where Excel shows an error value
                Select Case ex.GetType().Name
                    Case "DivisionByZeroException" : Return -2146826281   ' #DIV/0!
                    Case "NoValueAvailableException" : Return -2146826246 ' #N/A
                    Case "NameNotRecognizedException" : Return -2146826259 ' #NAME?
                    Case "NullValueException" : Return -2146826288        ' #NULL!
                    Case "NumberException" : Return -2146826252           ' #NUM!
                    Case "CellReferenceException" : Return -2146826265    ' #REF!
                    Case Else : Return -2146826273                         ' #VALUE!
                End Select
            End Try
            If TypeOf v Is String Then Return If(CStr(v) = "" AndAlso Not cell.HasFormula, Nothing, v)
            If TypeOf v Is Boolean Then Return v
            If TypeOf v Is Date Then Return CDate(v).ToOADate()
            Return CDbl(v)
        End Function
    End Class

    Public Class Names
        Private ReadOnly book As XLWorkbook

        Friend Sub New(book As XLWorkbook)
            Me.book = book
        End Sub

        ''' <summary>Defines a workbook name, replacing one of the same name as Excel does.</summary>
        Public Function Add(Name As String, RefersTo As String, Optional Visible As Boolean = True) As Name
            If book.NamedRanges.Contains(Name) Then book.NamedRanges.Delete(Name)
            book.NamedRanges.Add(Name, RefersTo).Visible = Visible
            Return Item(Name)
        End Function

        ''' <summary>The name called Index or IndexLocal; throws for a name that is not defined.</summary>
        Public Function Item(Optional Index As String = Nothing, Optional IndexLocal As String = Nothing) As Name
            Dim key = If(Index, IndexLocal)
            If key Is Nothing OrElse Not book.NamedRanges.Contains(key) Then
                Throw New ArgumentException("'" & key & "' is not a defined name.")
            End If
            Dim text = book.NamedRanges.NamedRange(key).RefersTo
            Return New Name With {.RefersTo = If(text.StartsWith("="), text, "=" & text)}
        End Function
    End Class

    Public Class Name
        ''' <summary>The name's definition, always starting with "=".</summary>
        Public Property RefersTo As String
    End Class

End Namespace
