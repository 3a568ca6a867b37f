' Reads an optimization problem and its settings from the workbook's defined names into plain
' structures, and converts between worksheet ranges and flat Double arrays. Numeric names hold a
' constant formula such as "=0.95", so each value is parsed after dropping the leading "=" with
' Mid$(..., 2). GetProblem lays every variable cell out in one flat vector, range after range and
' each range row by row. arrToRange writes such a vector back to the variable ranges in that same
' order. rangeToArr flattens constraint cells in the same way.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class DataStructures
    Public Structure Problem
        Dim minimization As Boolean
        Dim nvar As Integer ' number of variables
        ''' <summary>
        ''' Zero-based positions in the flat variable vector of every integer and discrete cell.
        ''' </summary>
        Dim intVar() As Integer ' integer Variables
        ''' <summary>
        ''' Holds one entry per discrete range: the flat index of that range's first cell.
        ''' </summary>
        Dim disVar() As Integer ' discrete variables
        ''' <summary>
        ''' Counts constraint cells, not constraint ranges.
        ''' </summary>
        Dim nCons As Integer ' number of constraints
        Dim xo() As Double ' initial guess
        Dim lb() As Double ' lower bound
        Dim ub() As Double ' upper bound
        ''' <summary>
        ''' One table per discrete variable, in the order those variables are read.
        ''' </summary>
        Dim disTbl() As Excel.Range ' table containing the discrete values
        Dim fitness As Excel.Range
        Dim variables() As Excel.Range
        Dim constraints() As Excel.Range
        ''' <summary>
        ''' Code 1 turns a cell into Math.Abs(x) - toleq and code 2 passes the value through. In
        ''' rangeToArr, any other code leaves that entry at 0.
        ''' </summary>
        Dim consTyp() As Integer 'constraint type
    End Structure
    Public Structure solution
        Dim x As Object ' Variable values (No rounding applied)
        Dim f As Double ' objective function value
    End Structure

    Public Structure settings
        Dim CR As Double
        Dim toleq As Double
        Dim tolin As Double
    End Structure
    Public Structure iteration
        Dim nIter As Integer ' number of performed iterations
        Dim Tmax As Integer ' maximum number of iterations
        Dim nPop As Integer ' population size
    End Structure

    ''' <summary>
    ''' Any setting whose name is missing takes the default shown in its line.
    ''' </summary>
    Public Shared Function GetSettings(names As Excel.Names) As settings
        Dim st As settings

        st.CR = If(Utilities.ExistName("AIOS_DE_set_CR", names), CDbl(Mid$(CStr(names.Item("AIOS_DE_set_CR").RefersTo), 2)), 0.95)
        st.toleq = If(Utilities.ExistName("AIOS_DE_set_toleq", names), CDbl(Mid$(CStr(names.Item("AIOS_DE_set_toleq").RefersTo), 2)), 0.0001)
        st.tolin = If(Utilities.ExistName("AIOS_DE_set_tolin", names), CDbl(Mid$(CStr(names.Item("AIOS_DE_set_tolin").RefersTo), 2)), 0.0)

        Return st
    End Function

    ''' <summary>
    ''' Uses the same pattern as GetSettings, with defaults of 1, 100 and 20.
    ''' </summary>
    Public Shared Function GetIterations(names As Excel.Names) As iteration
        Dim it As iteration

        it.nIter = If(Utilities.ExistName("AIOS_DE_nIter", names), CInt(Mid$(CStr(names.Item("AIOS_DE_nIter").RefersTo), 2)), 1)
        it.Tmax = If(Utilities.ExistName("AIOS_DE_Tmax", names), CInt(Mid$(CStr(names.Item("AIOS_DE_Tmax").RefersTo), 2)), 100)
        it.nPop = If(Utilities.ExistName("AIOS_DE_nPop", names), CInt(Mid$(CStr(names.Item("AIOS_DE_nPop").RefersTo), 2)), 20)

        Return it
    End Function


    Public Shared Function GetProblem(names As Excel.Names, sh As Excel.Worksheet) As Problem
        Dim pr As New Problem
        Dim vartype As String ' variable type
        Dim point As Object
        Dim n As Integer ' range number
        Dim i As Integer ' integer counter
        Dim nv As Integer ' temporal variable
        Dim nc As Integer ' number of constraints

        ' Unlike the settings, AIOS_DE_objMin and AIOS_DE_nVar have no default here.
        pr.minimization = Mid$(CStr(names.Item("AIOS_DE_objMin").RefersTo), 2)
        nv = Mid$(CStr(names.Item("AIOS_DE_nVar").RefersTo), 2)
        ' ReDim to -1 creates empty arrays, so the appends and pr.disTbl.Length start from zero.
        ReDim pr.xo(-1), pr.lb(-1), pr.ub(-1), pr.intVar(-1), pr.disVar(-1), pr.disTbl(-1), pr.variables(nv - 1)
        pr.nvar = 0 'total number of variables including integer,continuous and discrete variables
        n = 0

        ' This loop gets the optimization variable xo, its lower and upper bound
        For i = 0 To nv - 1
            vartype = Mid$(CStr(names.Item("AIOS_DE_vtype_" & i).RefersTo), 2) ' Variable type
            pr.variables(i) = sh.Range(names.Item(, "AIOS_DE_var_" & i).RefersTo)

            ' Lower bound
            'lb(n+1)......lb(n+nElements)
            If Utilities.RangeExists(sh, CStr(names.Item(, "AIOS_DE_lb_" & i).RefersTo)) Then
                If vartype = "3" Then ' discrete variable
                    ' For a discrete variable, the lb range is its table of allowed values. n
                    ' indexes that table and is reused below for the upper bound and the start
                    ' value.
                    n = pr.disTbl.Length
                    ReDim Preserve pr.disTbl(n)
                    pr.disTbl(n) = sh.Range(names.Item(, "AIOS_DE_lb_" & i).RefersTo)
                    ' Discrete variables are searched by position in their table, so the lower
                    ' bound is position 1.
                    point = 1
                Else
                    point = sh.Range(names.Item(, "AIOS_DE_lb_" & i).RefersTo).Value
                End If
            Else
                point = Base.repeat(CDbl(Mid$(CStr(names.Item("AIOS_DE_lb_" & i).RefersTo), 2)), pr.variables(i).Count)
            End If
            Base.appendToDouble(pr.lb, point)

            ' Upper bound
            'ub(n+1)......ub(n+nElements)
            If Utilities.RangeExists(sh, CStr(names.Item(, "AIOS_DE_ub_" & i).RefersTo)) Then
                point = sh.Range(names.Item(, "AIOS_DE_ub_" & i).RefersTo).Value
            ElseIf vartype = "3" Then ' discrete variable
                ' For example, a 3x2 table gives 6, so positions 1 to 6 are searched.
                point = pr.disTbl(n).Rows.Count * pr.disTbl(n).Columns.Count ' number of items in the table
            Else
                point = Base.repeat(CDbl(Mid$(CStr(names.Item("AIOS_DE_ub_" & i).RefersTo), 2)), pr.variables(i).Count)
            End If
            Base.appendToDouble(pr.ub, point)

            ' Values
            point = pr.variables(i).Value
            ' Code "2" marks an integer variable and "3" a discrete one. Both kinds are recorded
            ' as integer positions.
            If vartype = "2" Or vartype = "3" Then
                ' Adding integer and discrete variables
                Base.appendToInt(pr.intVar, Base.arrSequence(pr.nvar, pr.nvar + pr.variables(i).Count - 1))
                Base.arrRound(point)
                ' discrete variables
                If vartype = "3" Then
                    Base.appendToInt(pr.disVar, pr.nvar)
                    ' The start is the place of the cell's value in its table, row by row; a value
                    ' not in the table starts at the first item.
                    point = Math.Max(1, CType(pr.disTbl(n).Value, Array).Cast(Of Object).ToList().IndexOf(pr.variables(i).Value) + 1)
                End If
            End If
            Base.appendToDouble(pr.xo, point)
            ' Advancing by the cell count keeps the flat indices contiguous across ranges, in loop
            ' order.
            pr.nvar = pr.nvar + pr.variables(i).Count
        Next i

        ' Objective function
        pr.fitness = sh.Range(names.Item(, "AIOS_DE_funObj").RefersTo)

        '-----------------------------------------------------------
        nc = If(Utilities.ExistName("AIOS_DE_nCons", names), CInt(Mid$(CStr(names.Item("AIOS_DE_nCons").RefersTo), 2)), 0)
        ReDim pr.constraints(nc - 1), pr.consTyp(nc - 1)
        pr.nCons = 0
        For i = 0 To nc - 1
            pr.constraints(i) = sh.Range(names.Item("AIOS_DE_cCell_" & i).RefersTo)
            pr.consTyp(i) = CInt(Mid$(CStr(names.Item("AIOS_DE_ctype_" & i).RefersTo), 2)) ' constraint type
            pr.nCons = pr.constraints(i).Count + pr.nCons
        Next i
        Return pr
    End Function

    ''' <summary>
    ''' Produces one Double per constraint cell, row by row within each range and in range order.
    ''' Values that Base.IsProbablyCVErr flags are negated first. For example, a type 1 cell holding
    ''' 0.00005 with teq = 0.0001 yields -0.00005.
    ''' </summary>
    Public Shared Function rangeToArr(consRng() As Excel.Range, consTyp() As Integer, teq As Double) As Double()
        Dim a As Integer ' range counter
        Dim i, j As Integer
        Dim value As Object
        Dim arr(-1) As Double
        Dim j0 As Integer

        j0 = 0
        For a = LBound(consRng) To UBound(consRng)
            value = consRng(a).Value
            ' A multi-cell range returns a 2-D array, while a single cell returns a scalar. LBound
            ' and UBound handle the array's bounds.
            If IsArray(value) Then
                For i = LBound(value) To UBound(value)
                    For j = LBound(value, 2) To UBound(value, 2)
                        ' The array grows by one slot per cell, so j0 ends as the total cell
                        ' count.
                        ReDim Preserve arr(j0)
                        value(i, j) = If(Base.IsProbablyCVErr(value(i, j)), -value(i, j), value(i, j))
                        If consTyp(a) = 1 Then ' Math.abs(x)-teq
                            arr(j0) = Math.Abs(value(i, j)) - teq
                        ElseIf consTyp(a) = 2 Then ' x
                            arr(j0) = value(i, j)
                        End If
                        j0 = j0 + 1
                    Next j
                Next i
            Else
                ReDim Preserve arr(j0)
                value = If(Base.IsProbablyCVErr(value), -value, value)
                If consTyp(a) = 1 Then ' Math.abs(x)-teq
                    arr(j0) = Math.Abs(value) - teq
                ElseIf consTyp(a) = 2 Then ' x
                    arr(j0) = value
                End If
                j0 = j0 + 1
            End If
        Next a
        Return arr
    End Function

    ''' <summary>
    ''' arr is read from index 0 onward. For ranges of 2x2 and 1x1, the first gets arr(0) to arr(3)
    ''' row by row and the second gets arr(4), matching GetProblem's flat layout.
    ''' </summary>
    Public Shared Sub arrToRange(arr As Object, varRng() As Excel.Range)
        Dim a As Integer ' range counter
        Dim b, i, j As Integer
        Dim value As Object
        Dim nVar As Integer

        nVar = 0
        For a = LBound(varRng) To UBound(varRng)
            value = New Object(varRng(a).Rows.Count - 1, varRng(a).Columns.Count - 1) {}
            ' b starts at the number of cells already written, which is the offset of this range
            ' in arr.
            b = nVar
            For i = 0 To varRng(a).Rows.Count - 1
                For j = 0 To varRng(a).Columns.Count - 1
                    value(i, j) = arr(b)
                    b = b + 1
                Next j
            Next i
            nVar = nVar + varRng(a).Count
            ' Each range is written with a single Value assignment.
            varRng(a).Value = value
        Next a
    End Sub
End Class
