''' <summary>Run, Pause and Stop on the ribbon, through ThisAddIn.Main and the three solvers.</summary>
Public Class SolveTests

    Private Shared ReadOnly Property Ribbon As DEribbon
        Get
            Return Globals.Ribbons.Ribbon1
        End Get
    End Property

    ''' <summary>min (A1 - 1)^2 + (A2 + 2)^2 over A1:A2 in [-10, 10], and extra names.</summary>
    Private Shared Function Paraboloid(ParamArray names As String()) As Microsoft.Office.Interop.Excel.Application
        Return Book({"A1", 0.0, "A2", 0.0, "B1", "=(A1-1)^2+(A2+2)^2"},
                    {"AIOS_DE_funObj", "=Sheet1!$B$1", "AIOS_DE_objMin", "=TRUE", "AIOS_DE_nVar", "=1",
                     "AIOS_DE_var_0", "=Sheet1!$A$1:$A$2", "AIOS_DE_vtype_0", "=1", "AIOS_DE_lb_0", "=-10", "AIOS_DE_ub_0", "=10"}.Concat(names).ToArray())
    End Function

    <Fact>
    Public Sub RunSolvesAnUnconstrainedProblemWithDE()
        Dim app = Paraboloid()
        Ribbon.Button5.PerformClick()
        Assert.Equal(1.0, Cell(app, "A1"), 2)
        Assert.Equal(-2.0, Cell(app, "A2"), 2)
        Assert.StartsWith("Test = 1,  Generation = 100, Objetive = ", app.StatusBar)
        Assert.False(Ribbon.run)
        Assert.True(app.ScreenUpdating)
        ' Three tests (the Test box) over A1:A4, A3 and A4 free: each test starts its crossover
        ' rates afresh. The draws are fixed to a sequence in which a rate earned late in a test
        ' leads when the next one begins.
        app = Paraboloid("AIOS_DE_var_0", "=Sheet1!$A$1:$A$4")
        Ribbon.EditBox1.PerformEdit("3")
        Rnd(-1) : Randomize(7)
        Ribbon.Button5.PerformClick()
        Assert.StartsWith("Test = 3,  Generation = 100, Objetive = ", app.StatusBar)
    End Sub

    <Fact>
    Public Sub RunMaximises()
        Dim app = Book({"A1", 0.0, "B1", "=5-(A1-3)^2"},
                       "AIOS_DE_funObj", "=B1", "AIOS_DE_objMin", "=FALSE", "AIOS_DE_nVar", "=1",
                       "AIOS_DE_var_0", "=A1", "AIOS_DE_vtype_0", "=1", "AIOS_DE_lb_0", "=-10", "AIOS_DE_ub_0", "=10")
        Ribbon.Button5.PerformClick()
        Assert.Equal(3.0, Cell(app, "A1"), 2)
        Assert.EndsWith("Objetive = " & Cell(app, "B1"), app.StatusBar)
    End Sub

    <Fact>
    Public Sub RunSolvesAConstrainedContinuousProblemWithNDE()
        ' min x^2 + y^2 with x + y >= 1, written as 1 - x - y <= 0
        Dim app = Book({"A1", 2.0, "A2", 2.0, "B1", "=A1^2+A2^2", "C1", "=1-A1-A2"},
                       "AIOS_DE_funObj", "=B1", "AIOS_DE_objMin", "=TRUE", "AIOS_DE_nVar", "=1",
                       "AIOS_DE_var_0", "=A1:A2", "AIOS_DE_vtype_0", "=1", "AIOS_DE_lb_0", "=-5", "AIOS_DE_ub_0", "=5",
                       "AIOS_DE_nCons", "=1", "AIOS_DE_cCell_0", "=C1", "AIOS_DE_ctype_0", "=2", "AIOS_DE_cval_0", "=0")
        Ribbon.Button5.PerformClick()
        Assert.Equal(0.5, Cell(app, "A1"), 1)
        Assert.Equal(0.5, Cell(app, "A2"), 1)
        Assert.EndsWith("Status = Factible", app.StatusBar)
    End Sub

    <Fact>
    Public Sub RunSolvesAConstrainedIntegerAndDiscreteProblemWithEMDE()
        ' x integer in [0, 5], z one of E1:E3; min (x - 2.6)^2 + (z - 2.4)^2 with x + z <= 5
        Dim app = Book({"A1", 0.0, "A2", 1.5, "E1", 1.5, "E2", 2.5, "E3", 4.0, "F1", 3.0, "B1", "=(A1-2.6)^2+(A2-2.4)^2", "C1", "=A1+A2-5"},
                       "AIOS_DE_funObj", "=B1", "AIOS_DE_objMin", "=TRUE", "AIOS_DE_nVar", "=2",
                       "AIOS_DE_var_0", "=A1", "AIOS_DE_vtype_0", "=2", "AIOS_DE_lb_0", "=0", "AIOS_DE_ub_0", "=5",
                       "AIOS_DE_var_1", "=A2", "AIOS_DE_vtype_1", "=3", "AIOS_DE_lb_1", "=E1:E3", "AIOS_DE_ub_1", "=F1",
                       "AIOS_DE_nCons", "=1", "AIOS_DE_cCell_0", "=C1", "AIOS_DE_ctype_0", "=2", "AIOS_DE_cval_0", "=0")
        Ribbon.Button5.PerformClick()
        Assert.Equal(2.0, Cell(app, "A1"))
        Assert.Equal(2.5, Cell(app, "A2"))
    End Sub

    <Fact>
    Public Sub GenAndPopBoxesAndCheckBoxesWriteTheirNames()
        Dim app = Paraboloid()
        Ribbon.EditBox2.PerformEdit("5")
        Ribbon.EditBox3.PerformEdit("3")
        Ribbon.CheckBox1.PerformClick()
        Assert.Equal({"=5", "=3", "=True"}, {Named(app, "AIOS_DE_Tmax"), Named(app, "AIOS_DE_nPop"), Named(app, "AIOS_DE_X0")})
        Assert.True(Ribbon.Xo)
        ' Gen under 10 leaves no generation to draw a crossover rate in; three members are the
        ' fewest that the classic scheme can draw its donors from.
        Ribbon.Button5.PerformClick()
        Assert.StartsWith("Test = 1,  Generation = 5,", app.StatusBar)
        Ribbon.CheckBox2.PerformClick()
        Assert.Equal("=True", Named(app, "AIOS_DE_conv"))
        Assert.True(Ribbon.conv)
        Ribbon.CheckBox2.PerformClick()
    End Sub

    <Fact>
    Public Sub PauseHoldsTheRunWithTheBestShownRunResumesAndStopEnds()
        Dim app = Paraboloid("AIOS_DE_Tmax", "=1000000")
        Dim held As New List(Of Object)
        Dim steps As New Queue(Of Action)({
            Sub() Ribbon.Button6.PerformClick(),
            Sub() held.AddRange({app.StatusBar, app.ScreenUpdating, Cell(app, "B1")}),
            Sub()
                held.Add(app.StatusBar)
                Ribbon.Button5.PerformClick()
            End Sub,
            Sub()
                held.AddRange({app.StatusBar, app.ScreenUpdating})
                Ribbon.Button7.PerformClick()
            End Sub})
        Using timer As New Timer With {.Interval = 150}
            AddHandler timer.Tick, Sub() If steps.Count > 0 Then steps.Dequeue()()
            timer.Start()
            Ribbon.Button5.PerformClick()
        End Using
        Assert.Empty(steps)
        Assert.Equal(held(0), held(3))      ' no generation while paused
        Assert.True(held(1))                ' the sheet shown
        Assert.True(held(2) < 5.0)          ' holding the best solution so far
        Assert.NotEqual(held(3), held(4))   ' running again
        Assert.False(held(5))
        Assert.False(Ribbon.run Or Ribbon.pause)
        Assert.Equal(1.0, Cell(app, "A1"), 2)
    End Sub

    <Fact>
    Public Sub PauseWhileIdleBlocksRunUntilStop()
        Dim app = Paraboloid()
        Ribbon.Button6.PerformClick()
        Ribbon.Button5.PerformClick()
        Assert.Equal(0.0, Cell(app, "A1"))
        Ribbon.Button7.PerformClick()
        Ribbon.Button5.PerformClick()
        Assert.Equal(1.0, Cell(app, "A1"), 2)
    End Sub

End Class
