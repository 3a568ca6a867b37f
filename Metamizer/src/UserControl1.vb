''' <summary>
''' The Documentation task pane.
''' </summary>
Public Class UserControl1

    ''' <summary>
    ''' The guide is set once, when the pane loads, and replaces whatever text TextBox1 held before.
    ''' </summary>
    Private Sub UserControl1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Each string becomes one line of the box, and the empty string gives a blank line. For
        ' example, x + y <= 10 is entered as a cell holding =x+y-10 with value 0, kept <= 0. A
        ' discrete choice from five values in A1:A5 has lower bound A1:A5 and upper bound 5.
        TextBox1.Lines = {
            "Metamizer: differential evolution in the workbook",
            "",
            "1. Objetive: the cell to optimize, and Minimize or Maximize.",
            "2. Variables: New, Edit (or double-click) and Delete. A variable is a cell or a range of cells with a type and two bounds; each bound is a number or a range of the same size.",
            "   Continuous: any value between the bounds. Integer: rounded to whole numbers.",
            "   Discrete: the lower bound is the range holding the table of allowed values, the upper bound the number of values in it.",
            "3. Constraints: a cell kept == 0 (within the equality tolerance) or <= 0. Write each constraint as a formula of its left side minus its right side, and give 0 as its value.",
            "4. Parameters: the crossover rate, between 0 and 1.",
            "5. Options: the equality and inequality tolerances.",
            "6. Gen and Pop: the number of generations and the population size.",
            "   Continue: every member starts from the current cells and the run goes on past Gen until Stop.",
            "7. Run solves and writes the best solution into the variable cells; the status bar shows the generation and the objective.",
            "   Pause shows the best solution found so far, Run resumes and Stop ends the run."}
    End Sub

End Class
