' Provides the selection and scoring steps of a population-based optimizer, treating lower fitness
' as better throughout. ConstraintHandling turns each member's raw constraint values into one
' violation score cv. Tournament and SelectBest use that score, counting a member as infeasible
' when cv > 0. SplitPopulation groups members by fitness, and SetDiscrete maps a numeric position
' onto a value read from an Excel table. All methods are shared and keep no state between calls.
' Ranking relies on sortAscending, whose result is used as a list of member indices.
Imports Metamizer.Base
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Metaheuristic

    ''' <summary>
    ''' Fills best, worst and middle with member indices, replacing any arrays the caller passed in.
    ''' </summary>
    Public Shared Sub SplitPopulation(nPop As Integer, Fit() As Double, ByRef best() As Integer,
                                     ByRef worst() As Integer, ByRef middle() As Integer)

        'Fitness based population split

        'SCOPE:	To divide into 3 subgroups as 0.1 from below and 0.1 from top; the middle 0.8

        'INPUT	Fit() As Double							    OUTPUT	best()-10% of pop best
        'NPOP: Population number					                worst()-10% of pop worst
        '                                                           middle()-80% of pop middle

        Dim groupSize As Integer = Math.Ceiling(0.1 * nPop)

        ' idx lists member indices from lowest to highest fitness, so the lowest-fitness members
        ' go into best.
        Dim idx() = sortAscending(Fit)

        ' groupSize = ceil(0.1 * nPop), so nPop = 25 gives 3 best, 19 middle and 3 worst.
        ReDim best(groupSize - 1)
        ReDim worst(groupSize - 1)
        ' middle receives whatever is left after the two equal-sized end groups.
        ReDim middle(nPop - 2 * groupSize - 1)
        Dim i As Integer = 0
        Dim j As Integer = 0

        Do While i >= 0 And i <= groupSize - 1
            best(j) = idx(i)
            j = j + 1
            i = i + 1
        Loop
        j = 0
        ' i is never reset, so each loop resumes where the previous one stopped, while j restarts
        ' so each output array is filled from position 0.
        Do While i > groupSize - 1 And i <= nPop - groupSize - 1
            middle(j) = idx(i)
            i = i + 1
            j = j + 1
        Loop
        j = 0
        Do While i > nPop - groupSize - 1 And i <= nPop - 1
            worst(j) = idx(i)
            j = j + 1
            i = i + 1
        Loop

    End Sub

    ''' <summary>
    ''' Works on exactly three contestants. Feasible members rank above infeasible ones, feasible
    ''' members are ordered by f, and infeasible members by cv. r is reordered in place best-first,
    ''' and the returned weights sum to 1, with Tn(k) belonging to r(k).
    ''' </summary>
    Public Shared Function Tournament(cv() As Double, f() As Double, ByRef r() As Integer) As Double()

        '' +++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '' This function determines overall rank of the chromosomes.
        '' Inputs:
        ''   CV: List of constraints' degree error for each chromosome
        ''   F: Fitness function (objective values) for each chromosome. 
        '' 	R: List of members in the mating pool    
        '' +++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Dim infeasible() As Integer, feasible As Integer()
        Dim Tn(2) As Double
        Dim Sc(2) As Double, Sc_sum As Double
        Dim RI() As Integer
        Dim i As Integer
        Dim Rtr(2) As Integer
        Dim nInfeasible, nFeasible As Integer

        nInfeasible = 0
        nFeasible = 0
        For i = 0 To UBound(cv)
            If cv(i) > 0 Then
                ReDim Preserve infeasible(nInfeasible)
                infeasible(nInfeasible) = i
                nInfeasible = nInfeasible + 1
            Else
                ReDim Preserve feasible(nFeasible)
                feasible(nFeasible) = i
                nFeasible = nFeasible + 1
            End If
        Next

        If nInfeasible = 3 Then
            RI = sortAscending(cv)
            ' Scores fall with violation. For cv = 0.2, 0.4 and 0.8 the scores are 1, 0.5 and
            ' 0.25, and after normalising they become about 0.571, 0.286 and 0.143.
            Sc(0) = cv(RI(0)) / cv(RI(0))
            Sc(1) = cv(RI(0)) / cv(RI(1))
            Sc(2) = cv(RI(0)) / cv(RI(2))
        ElseIf nInfeasible = 2 Then
            Dim iA() = sortAscending({cv(infeasible(0)), cv(infeasible(1))})
            ReDim RI(2)
            RI(0) = feasible(0)
            RI(1) = infeasible(iA(0))
            RI(2) = infeasible(iA(1))

            Sc(0) = 1
            ' Rnd lies in [0,1), so Sc(1) falls in [0.75,1) and Sc(2) falls between 0.5 and Sc(1).
            ' Weights therefore still fall with rank while varying from call to call.
            Sc(1) = 0.75 + 0.25 * Rnd()
            Sc(2) = 0.5 + (Sc(1) - 0.5) * Rnd()

        ElseIf nInfeasible = 1 Then
            Dim iA() = sortAscending({f(feasible(0)), f(feasible(1))})
            ReDim RI(2)
            RI(0) = feasible(iA(0))
            RI(1) = feasible(iA(1))
            RI(2) = infeasible(0)

            Sc(0) = 1
            Sc(1) = 0.75 + 0.25 * Rnd()
            Sc(2) = 0.5 + (Sc(1) - 0.5) * Rnd()
        ElseIf nInfeasible = 0 Then
            RI = sortAscending(f)
            Sc(0) = 1
            Sc(1) = 0.75 + 0.25 * Rnd()
            Sc(2) = 0.5 + (Sc(1) - 0.5) * Rnd()
        End If

        Sc_sum = Sc.Sum
        ' Normalizing the overall rank
        Tn(0) = Sc(0) / Sc_sum
        Tn(1) = Sc(1) / Sc_sum
        Tn(2) = Sc(2) / Sc_sum

        ' r is overwritten below, so its original entries are kept in Rtr first. RI holds
        ' positions within the three, not member ids.
        Array.Copy(r, Rtr, 3)
        r(0) = Rtr(RI(0))
        r(1) = Rtr(RI(1))
        r(2) = Rtr(RI(2))

        Return Tn
    End Function

    ''' <summary>
    ''' Returns the index of the global best member. It picks the feasible member with the lowest
    ''' fitness, or the lowest cv when every member is infeasible.
    ''' </summary>
    Public Shared Function SelectBest(cv() As Double, Fit() As Double) As Long

        'cv(), objective/fitness function
        'Auto-select the interior/exterior global best according to their
        'Feasibility
        Dim nInfeasible As Long = 0
        Dim i As Long
        Dim nFeasible As Long = 0
        Dim best As Long
        Dim infeasible() As Long, feasible() As Long, feasibleFit() As Double
        For i = LBound(cv) To UBound(cv)
            If cv(i) > 0 Then
                ReDim Preserve infeasible(nInfeasible)
                infeasible(nInfeasible) = i
                nInfeasible = nInfeasible + 1
            End If

            ' A member with negative cv lands in neither list.
            If cv(i) = 0 Then
                ReDim Preserve feasible(nFeasible)
                feasible(nFeasible) = i
                ReDim Preserve feasibleFit(nFeasible)
                feasibleFit(nFeasible) = Fit(i)
                nFeasible = nFeasible + 1
            End If
        Next

        ' Array.IndexOf returns the first match, so ties go to the lowest index.
        If nInfeasible = Fit.Length Then
            ' Minimum relative constraint error selection
            best = Array.IndexOf(cv, cv.Min)
        ElseIf nInfeasible = 0 Then
            ' Best fitness selection
            best = Array.IndexOf(Fit, Fit.Min)
        Else
            ' Best fitness among the members without constraint error
            Dim bestFeasible As Long = Array.IndexOf(feasibleFit, feasibleFit.Min)
            best = feasible(bestFeasible)
        End If
        Return best
    End Function

    ''' <summary>
    ''' c holds one array of constraint values per member. Each value is scaled by its column
    ''' maximum over the population, and each member's cv is the mean of its scaled values, so cv
    ''' stays within [0,1] when the inputs are non-negative.
    ''' </summary>
    Public Shared Function ConstraintHandling(c() As Object, Optional tol As Double = 0) As Double()
        Dim i, j As Long
        Dim aux As Object()
        Dim colMax(), cv() As Double

        ' Determine maximum value for constraints in all chromosomes of the population.
        ReDim aux(UBound(c)), colMax(0 To UBound(c(1))), cv(UBound(c))
        For i = 0 To UBound(c)
            ReDim aux(i)(UBound(c(i)))
            ' Later steps modify the copy in aux, so the arrays in c keep their raw values.
            Array.Copy(c(i), aux(i), aux(i).Length)
            For j = 0 To UBound(aux(i))
                ' Values below tol, including negatives when tol is 0, count as satisfied. colMax
                ' starts at 0, so a column that is never positive is left unscaled.
                If aux(i)(j) < tol Then aux(i)(j) = 0
                If aux(i)(j) > colMax(j) Then
                    colMax(j) = aux(i)(j)
                End If
            Next
        Next

        'Normalizing the constraints
        For i = 0 To UBound(aux)
            For j = 0 To UBound(aux(i))
                If Not colMax(j) = 0 Then
                    aux(i)(j) /= colMax(j)
                End If
                ' For members {0.5, 2} and {1, 0}, colMax is {1, 2}, so the cv values are
                ' (0.5+1)/2 = 0.75 and (1+0)/2 = 0.5.
                cv(i) += aux(i)(j) / aux(i).Length
            Next
        Next
        Return cv
    End Function

    ''' <summary>
    ''' xo is a 1-based position counted row by row. With 4 columns, xo = 6 gives row ceil(1.5) = 2
    ''' and column 6 − 4 = 2.
    ''' </summary>
    Public Shared Function SetDiscrete(xo As Double, Tbl As Excel.Range) As Double
        Dim RowID As Integer
        Dim colID As Integer

        RowID = Math.Ceiling(xo / Tbl.Columns.Count)
        colID = xo - (RowID - 1) * Tbl.Columns.Count
        Return Tbl.Value(RowID, colID)
    End Function


End Class
