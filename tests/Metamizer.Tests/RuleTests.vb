''' <summary>The rules the solvers rest on: the problem read from the names, and the selection steps.</summary>
Public Class RuleTests

    <Fact>
    Public Sub MissingSettingNamesGiveTheDefaults()
        ' A book with neither cells nor names, so each value read must be its default.
        Dim names = Book({}).ActiveWorkbook.Names
        Dim st = DataStructures.GetSettings(names)
        Dim it = DataStructures.GetIterations(names)
        Assert.Equal({0.95, 0.0001, 0.0}, {st.CR, st.toleq, st.tolin})
        Assert.Equal({1, 100, 20}, {it.nIter, it.Tmax, it.nPop})
    End Sub

    <Fact>
    Public Sub GetProblemReadsConstantAndRangeBoundsAndIntegerAndDiscreteVariables()
        ' Variable 0 is the continuous A1:A2 with bounds -1 and D1:D2, 1 the integer B1 in [0, 5],
        ' 2 the discrete C1 over table E1:F2.
        Dim app = Book({"A1", 1.5, "A2", 2.5, "B1", 2.6, "C1", 20.0, "D1", 3.0, "D2", 4.0, "E1", 10.0, "F1", 20.0, "E2", 30.0, "F2", 40.0},
                       "AIOS_DE_objMin", "=FALSE", "AIOS_DE_funObj", "=Sheet1!$G$1", "AIOS_DE_nVar", "=3",
                       "AIOS_DE_var_0", "=A1:A2", "AIOS_DE_vtype_0", "=1", "AIOS_DE_lb_0", "=-1", "AIOS_DE_ub_0", "=D1:D2",
                       "AIOS_DE_var_1", "=B1", "AIOS_DE_vtype_1", "=2", "AIOS_DE_lb_1", "=0", "AIOS_DE_ub_1", "=5",
                       "AIOS_DE_var_2", "=C1", "AIOS_DE_vtype_2", "=3", "AIOS_DE_lb_2", "=E1:F2", "AIOS_DE_ub_2", "=3",
                       "AIOS_DE_nCons", "=1", "AIOS_DE_cCell_0", "=G1:G2", "AIOS_DE_ctype_0", "=2")
        ' B1's 2.6 rounds to 3; C1's 20 sits at F1, second in E1:F2 read row by row, hence 2.
        Dim pr = DataStructures.GetProblem(app.ActiveWorkbook.Names, app.ActiveSheet)
        Assert.False(pr.minimization)
        ' A1:A2 holds two cells, so four variables though AIOS_DE_nVar says three.
        Assert.Equal(4, pr.nvar)
        Assert.Equal({-1.0, -1.0, 0.0, 1.0}, pr.lb)
        ' A discrete variable's upper bound is the number of items in its table.
        Assert.Equal({3.0, 4.0, 5.0, 4.0}, pr.ub)
        ' An integer value is rounded; a discrete one starts at its value's place in its table.
        Assert.Equal({1.5, 2.5, 3.0, 2.0}, pr.xo)
        ' Places count from 1, and the discrete variable is listed as integer too.
        Assert.Equal({2, 3}, pr.intVar)
        Assert.Equal({3}, pr.disVar)
        ' Each cell of G1:G2 is a constraint of its own.
        Assert.Equal(2, pr.nCons)
        ' Item 3 of the 2 x 2 table, row by row, is E2.
        Assert.Equal(30.0, Metaheuristic.SetDiscrete(3, pr.disTbl(0)))
    End Sub

    <Fact>
    Public Sub ArrToRangeWritesTheVariableCellsRowByRowAndTheirFormulasRecalculate()
        Dim sh = Book({"D1", "=A1+10*B1+100*A2+1000*B2+10000*C1"}).ActiveSheet
        ' 1 to 5 fill A1, B1, A2, B2, C1 in that order, so D1 is 1 + 20 + 300 + 4000 + 50000.
        DataStructures.arrToRange(New Double() {1, 2, 3, 4, 5}, {sh.Range("A1:B2"), sh.Range("C1")})
        Assert.Equal(54321.0, sh.Range("D1").Value)
        DataStructures.arrToRange(New Double() {0, 0, 0, 0, 1}, {sh.Range("A1:B2"), sh.Range("C1")})
        Assert.Equal(10000.0, sh.Range("D1").Value)
    End Sub

    <Fact>
    Public Sub RangeToArrGivesEqualityErrorsAndInequalitiesAndPenalisesErrorValues()
        Dim sh = Book({"A1", -0.00005, "A2", 0.5, "B1", 2.0, "B2", "=1/0", "C1", 9.0}).ActiveSheet
        ' Type 1 gives the absolute value less the tolerance (0.5 to 0.4999, -0.00005 unchanged),
        ' type 2 keeps its value, the 1/0 cell becomes the penalty shown and the type 3 cell
        ' holding 9 gives 0.
        Dim arr = DataStructures.rangeToArr({sh.Range("A1:A2"), sh.Range("B1:B2"), sh.Range("C1")}, {1, 2, 3}, 0.0001)
        Assert.Equal({-0.00005, 0.4999, 2.0, 2146826281.0, 0.0}, arr.Select(Function(v) Math.Round(v, 8)))
    End Sub

    <Fact>
    Public Sub ConstraintHandlingAveragesErrorsScaledByEachConstraintsLargest()
        Dim c As Object() = {New Double() {2, -1}, New Double() {4, 0}, New Double() {1, 2}}
        ' One array per member, one value per constraint; the largest are 4 and 2 and negatives
        ' count as 0, so the third member averages 1/4 and 2/2 into 0.625.
        Assert.Equal({0.25, 0.5, 0.625}, Metaheuristic.ConstraintHandling(c))
        ' Errors under the tolerance count as met, and the caller's values stay as they were.
        Assert.Equal({0.25, 0.5, 0.5}, Metaheuristic.ConstraintHandling(c, 1.5))
        Assert.Equal(1.0, c(2)(0))
    End Sub

    <Fact>
    Public Sub SelectBestPrefersFeasibleMembers()
        ' Errors come first, fitness second; with no member feasible the least error, 0.1, wins
        ' and fitness is ignored.
        Assert.Equal(1L, Metaheuristic.SelectBest({0.3, 0.1, 0.2}, {1.0, 5.0, 0.0}))
        Assert.Equal(2L, Metaheuristic.SelectBest({0.0, 0.0, 0.0}, {1.0, 5.0, 0.5}))
        ' Member 0 has the lowest fitness but an error, so feasible member 1 wins.
        Assert.Equal(1L, Metaheuristic.SelectBest({0.2, 0.0, 0.0}, {0.0, 5.0, 6.0}))
    End Sub

    <Fact>
    Public Sub TournamentRanksFeasibleMembersByFitnessBeforeInfeasibleOnesByError()
        Dim f = {3.0, 1.0, 2.0}
        ' f ranks members 1, 2, 0 by fitness, so with no errors r becomes 20, 30, 10; infeasible
        ' members follow by rising error.
        For Each example In {({0.0, 0.0, 0.0}, {20, 30, 10}), ({0.0, 0.5, 0.0}, {30, 10, 20}),
                             ({0.9, 0.0, 0.2}, {20, 30, 10}), ({0.9, 0.1, 0.2}, {20, 30, 10})}
            Dim r = {10, 20, 30}
            Dim weights = Metaheuristic.Tournament(example.Item1, f, r)
            Assert.Equal(example.Item2, r)
            Assert.Equal(1.0, weights.Sum(), 10)
            ' The weights fall with the rank that r is put in.
            Assert.True(weights(0) >= weights(1) And weights(1) >= weights(2), String.Join(" ", weights))
        Next
    End Sub

    <Fact>
    Public Sub SplitPopulationGivesTheBestTenPercentTheMiddleAndTheWorst()
        ' k * 7 Mod 25 is each of 0 to 24 once, and 25 members yield three best, nineteen middle
        ' and three worst.
        Dim fit = Enumerable.Range(0, 25).Select(Function(k) CDbl(k * 7 Mod 25)).ToArray()
        Dim best(-1), worst(-1), middle(-1) As Integer
        Metaheuristic.SplitPopulation(25, fit, best, worst, middle)
        Assert.Equal({0.0, 1.0, 2.0}, best.Select(Function(k) fit(k)))
        Assert.Equal(Enumerable.Range(3, 19).Select(Function(v) CDbl(v)), middle.Select(Function(k) fit(k)))
        Assert.Equal({22.0, 23.0, 24.0}, worst.Select(Function(k) fit(k)))
    End Sub

End Class
