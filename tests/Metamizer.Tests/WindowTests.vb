''' <summary>The add-in's start and its windows, opened from the ribbon and driven through their events.</summary>
Public Class WindowTests
    Implements IDisposable

    ''' <summary>
    ''' Every test runs with its own workbook, where A1=1 and A2=2, so B1 evaluates to 3. Its names
    ''' make B1 the objective, set minimization to TRUE and set the variable count to zero. Book
    ''' also starts the add-in on this workbook.
    ''' </summary>
    Private ReadOnly app As Microsoft.Office.Interop.Excel.Application = Book({"A1", 1.0, "A2", 2.0, "B1", "=A1+A2"},
                                                                                  "AIOS_DE_funObj", "=B1", "AIOS_DE_objMin", "=TRUE", "AIOS_DE_nVar", "=0")
    ''' <summary>
    ''' The ribbon comes from shared globals, so button states carry over between tests unless each
    ''' window re-enables its button.
    ''' </summary>
    Private ReadOnly ribbon As DEribbon = Globals.Ribbons.Ribbon1

    ''' <summary>
    ''' Single fails when no window of type T is open or more than one is, so each call also asserts
    ''' that exactly one window is open.
    ''' </summary>
    Private Shared Function Opened(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).Single()
    End Function

    ''' <summary>
    ''' The open forms are copied to a list before disposing, because disposing a form changes
    ''' OpenForms. Closing every window keeps a later test's Opened call from finding leftovers.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each window In Application.OpenForms.Cast(Of Form).ToList()
            window.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub StartingTheAddInCreatesItsRibbonTab()
        Assert.Same(app, Globals.ThisAddIn.Application)
        Assert.Equal("Metamizer", ribbon.Tabs.Single().Label)
        Assert.Equal({"Problem Optimization", "Configuration", "Solve", "Help"}, ribbon.DE.Groups.Select(Function(g) g.Label))
    End Sub

    <Fact>
    Public Sub ObjectiveWindowStoresTheCellAndTheSense()
        ribbon.Button1.PerformClick()
        ' The ribbon button stays disabled while its window is open and is enabled again when that
        ' window is closed.
        Assert.False(ribbon.Button1.Enabled)
        Dim window = Opened(Of Form1)()
        Assert.Equal("B1", window.TextBox1.Text)
        window.TextBox1.Text = "A2"
        ' Choosing RadioButton2 stores the sense as =FALSE, which GetProblem then reads back as
        ' maximization.
        window.RadioButton2.Checked = True
        window.Button1.PerformClick()
        Assert.Equal({"=A2", "=FALSE"}, {Named(app, "AIOS_DE_funObj"), Named(app, "AIOS_DE_objMin")})
        Assert.True(ribbon.Button1.Enabled)
        Assert.False(DataStructures.GetProblem(app.ActiveWorkbook.Names, app.ActiveSheet).minimization)
    End Sub

    <Fact>
    Public Sub VariablesWindowStoresWhatItsEditorEnters()
        ribbon.Button2.PerformClick()
        Dim list = Opened(Of Form2)()
        list.Button1.PerformClick()
        Dim editor = Opened(Of Form3)()
        ' The list window hides while its editor is open and shows again once the editor is
        ' confirmed.
        Assert.False(list.Visible)
        editor.TextBox1.Text = "A1:A2"
        editor.ComboBox1.Text = "Integer"
        editor.TextBox2.Text = "0"
        editor.TextBox3.Text = "5"
        editor.Button1.PerformClick()
        Assert.True(list.Visible)
        list.ListView1.Items(0).Selected = True
        list.Button2.PerformClick()
        ' Editing the selected row opens a new editor filled with that row's stored values.
        editor = Opened(Of Form3)()
        Assert.Equal("Integer", editor.ComboBox1.Text)
        editor.TextBox3.Text = "9"
        editor.Button1.PerformClick()
        list.Close()
        Assert.True(ribbon.Button2.Enabled)
        Dim problem = DataStructures.GetProblem(app.ActiveWorkbook.Names, app.ActiveSheet)
        ' The range A1:A2 holds two variables, so its bounds are repeated once per cell. intVar
        ' lists both indices, 0 and 1, because the row is Integer.
        Assert.Equal({0.0, 0.0}, problem.lb)
        Assert.Equal({9.0, 9.0}, problem.ub)
        Assert.Equal({0, 1}, problem.intVar)
        ribbon.Button2.PerformClick()
        list = Opened(Of Form2)()
        Assert.Equal({"A1:A2", "Integer", "0", "9"}, list.ListView1.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
        list.ListView1.Items(0).Selected = True
        ' Button3 deletes the selected row, so the stored variable count falls back to =0.
        list.Button3.PerformClick()
        list.Close()
        Assert.Equal("=0", Named(app, "AIOS_DE_nVar"))
    End Sub

    <Fact>
    Public Sub AnEditorWithAnEmptyFieldSaysSoAndAddsNothing()
        ribbon.Button3.PerformClick()
        Opened(Of Form4)().Button1.PerformClick()
        Dim editor = Opened(Of Form5)()
        ' Message boxes shown inside this Using block are collected in boxes.Texts.
        Using boxes As New MessageBoxes
            editor.TextBox1.Text = "C1"
            ' The value field is empty here, so the editor shows the message and adds no
            ' constraint.
            editor.Button1.PerformClick()
            Assert.Equal({"Enter the constraint cell and its value."}, boxes.Texts)
        End Using
        Assert.Empty(Opened(Of Form4)().ListView1.Items)
    End Sub

    <Fact>
    Public Sub ConstraintsWindowStoresWhatItsEditorEnters()
        ' C1 evaluates to 1-2 = -1, which is the value checked at the end of the test.
        app.ActiveSheet.Range("C1").Value = "=A1-A2"
        ribbon.Button3.PerformClick()
        Dim list = Opened(Of Form4)()
        ' Edit with no row selected does nothing.
        list.Button2.PerformClick()
        list.Button1.PerformClick()
        Dim editor = Opened(Of Form5)()
        editor.TextBox1.Text = "C1"
        editor.ComboBox1.Text = "<="
        editor.TextBox2.Text = "0"
        editor.Button1.PerformClick()
        list.Close()
        Assert.True(ribbon.Button3.Enabled)
        ' The first constraint uses suffix 0, and the "<=" sense is stored as 2.
        Assert.Equal({"=1", "=C1", "=2", "=0"}, {"nCons", "cCell_0", "ctype_0", "cval_0"}.Select(Function(n) Named(app, "AIOS_DE_" & n)))
        Dim problem = DataStructures.GetProblem(app.ActiveWorkbook.Names, app.ActiveSheet)
        Assert.Equal({-1.0}, DataStructures.rangeToArr(problem.constraints, problem.consTyp, 0))
    End Sub

    <Fact>
    Public Sub ParametersAndOptionsWindowsShowTheDefaultsAndStoreTheirValues()
        ribbon.Button4.PerformClick()
        Dim parameters = Opened(Of Form6)()
        ' The parameters window shows 0.95 when no value has been stored yet.
        Assert.Equal("0.95", parameters.TextBox1.Text)
        parameters.TextBox1.Text = "0.8"
        parameters.Button1.PerformClick()
        ribbon.Button8.PerformClick()
        Dim options = Opened(Of Form7)()
        Assert.Equal({"0.0001", "0"}, {options.TextBox1.Text, options.TextBox2.Text})
        options.TextBox1.Text = "0.01"
        options.TextBox2.Text = "0.5"
        options.Button1.PerformClick()
        Assert.True(ribbon.Button4.Enabled And ribbon.Button8.Enabled)
        Dim settings = DataStructures.GetSettings(app.ActiveWorkbook.Names)
        ' CR comes from the parameters window, while toleq and tolin come from the options
        ' window's two boxes.
        Assert.Equal({0.8, 0.01, 0.5}, {settings.CR, settings.toleq, settings.tolin})
        ribbon.Button4.PerformClick()
        Assert.Equal("0.8", Opened(Of Form6)().TextBox1.Text)
    End Sub

    <Fact>
    Public Sub InformationWindowShowsTheLicenceLines()
        ribbon.Button10.PerformClick()
        Dim window = Opened(Of Form8)()
        Assert.Contains("License Type: FREE", window.ListBox1.Items.Cast(Of String))
        window.Close()
        Assert.True(ribbon.Button10.Enabled)
    End Sub

    <Fact>
    Public Sub LicenseWindowRegistersThroughLanbeDex()
        ribbon.Button11.PerformClick()
        Dim window = Opened(Of Form9)()
        ' The ID "1" is rejected with a message, and the window stays open.
        window.TextBox1.Text = "1"
        Using boxes As New MessageBoxes
            window.Button1.PerformClick()
            Assert.Equal({"The product ID is incorrect."}, boxes.Texts)
        End Using
        window.Close()
        Assert.True(ribbon.Button11.Enabled)
    End Sub

    <Fact>
    Public Sub DocumentationOpensInATaskPane()
        ribbon.Button9.PerformClick()
        Assert.False(ribbon.Button9.Enabled)
        ' The task pane appears as a visible form whose first control is UserControl1.
        Assert.Contains(Application.OpenForms.Cast(Of Form), Function(f) f.Visible AndAlso TypeOf f.Controls(0) Is UserControl1)
    End Sub

End Class
