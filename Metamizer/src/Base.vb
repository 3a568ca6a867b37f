''' <summary>
''' Array helpers for the solver. Excel hands a block of cells over as a 1-based 2-D array, read
''' here row by row, the same order in which DataStructures.arrToRange writes it back.
''' </summary>
Public Class Base

    ''' <summary>n copies of value.</summary>
    Public Shared Function repeat(value As Double, n As Integer) As Double()
        Return Enumerable.Repeat(value, n).ToArray()
    End Function

    ''' <summary>Appends a scalar, a 1-D array or a 2-D block (row by row) to arr.</summary>
    Public Shared Sub appendToDouble(ByRef arr As Double(), value As Object)
        For Each item In Flatten(value)
            ReDim Preserve arr(arr.Length)
            arr(arr.Length - 1) = CDbl(item)
        Next
    End Sub

    ''' <summary>Appends a scalar or an array of integers to arr.</summary>
    Public Shared Sub appendToInt(ByRef arr As Integer(), value As Object)
        For Each item In Flatten(value)
            ReDim Preserve arr(arr.Length)
            arr(arr.Length - 1) = CInt(item)
        Next
    End Sub

    ''' <summary>The items of a scalar, a 1-D array or a 2-D block, row by row.</summary>
    Private Shared Function Flatten(value As Object) As List(Of Object)
        Dim items As New List(Of Object)
        If Not IsArray(value) Then
            items.Add(value)
        ElseIf CType(value, Array).Rank = 1 Then
            items.AddRange(CType(value, Array).Cast(Of Object))
        Else
            For i = LBound(value, 1) To UBound(value, 1)
                For j = LBound(value, 2) To UBound(value, 2)
                    items.Add(value(i, j))
                Next
            Next
        End If
        Return items
    End Function

    ''' <summary>first, first + 1, ..., last.</summary>
    Public Shared Function arrSequence(first As Integer, last As Integer) As Integer()
        Return Enumerable.Range(first, last - first + 1).ToArray()
    End Function

    ''' <summary>Rounds a scalar or every item of a block, in place.</summary>
    Public Shared Sub arrRound(ByRef value As Object)
        If Not IsArray(value) Then
            value = Math.Round(CDbl(value))
        ElseIf CType(value, Array).Rank = 1 Then
            For i = LBound(value) To UBound(value)
                value(i) = Math.Round(CDbl(value(i)))
            Next
        Else
            For i = LBound(value, 1) To UBound(value, 1)
                For j = LBound(value, 2) To UBound(value, 2)
                    value(i, j) = Math.Round(CDbl(value(i, j)))
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' True for the error values Excel hands over as Integer codes (#NULL! -2146826288 to #N/A
    ''' -2146826246); a number in a cell always comes as a Double.
    ''' </summary>
    Public Shared Function IsProbablyCVErr(value As Object) As Boolean
        Return TypeOf value Is Integer AndAlso CInt(value) >= -2146826288 AndAlso CInt(value) <= -2146826246
    End Function

    ''' <summary>The indices that put values in ascending order; equal values keep their order.</summary>
    Public Shared Function sortAscending(values As Double()) As Integer()
        Return Enumerable.Range(0, values.Length).OrderBy(Function(k) values(k)).ToArray()
    End Function

    ''' <summary>A uniform draw between lb and ub.</summary>
    Public Shared Function unifrnd(lb As Double, ub As Double) As Double
        Return lb + (ub - lb) * Rnd()
    End Function

    ''' <summary>0, 1, ..., n in random order.</summary>
    Public Shared Function RandPerm(n As Integer) As Integer()
        Dim perm = arrSequence(0, n)
        For i = n To 1 Step -1
            Dim k = CInt(Math.Floor(Rnd() * (i + 1)))
            Dim swap = perm(i)
            perm(i) = perm(k)
            perm(k) = swap
        Next
        Return perm
    End Function

    ''' <summary>The items of arr other than s, in their order.</summary>
    Public Shared Function findI(arr As Integer(), s As Integer) As Integer()
        Return arr.Where(Function(item) item <> s).ToArray()
    End Function

End Class
