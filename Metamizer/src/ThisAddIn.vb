Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' The add-in. The host creates it with its Application when it starts the add-in; it then
''' creates the ribbon.
''' </summary>
Public Class ThisAddIn
    Public ReadOnly Application As Excel.Application
    Public ReadOnly CustomTaskPanes As New Microsoft.Office.Tools.CustomTaskPaneCollection

    Public Sub New(application As Excel.Application)
        Me.Application = application
        Globals.ThisAddIn = Me
        Globals.Ribbons.Ribbon1 = New DEribbon()
    End Sub

    ''' <summary>
    ''' Run: solves the problem stored in the active workbook's names on the active sheet, with the
    ''' screen frozen until it ends.
    ''' </summary>
    Public Sub Main()
        Dim names = Application.ActiveWorkbook.Names
        Try
            Dim problem = GetProblem(names, Application.ActiveSheet)
            Application.ScreenUpdating = False
            DifferentialEvolution.Solve(GetSettings(names), GetIterations(names), problem)
        Catch
            ' A problem that cannot be read or solved leaves the ribbon idle for the next Run.
            Globals.Ribbons.Ribbon1.run = False : Globals.Ribbons.Ribbon1.pause = False
            Throw
        Finally
            Application.ScreenUpdating = True
        End Try
    End Sub

End Class
