Imports Excel = Microsoft.Office.Interop.Excel

Public Class Utilities

    ''' <summary>True when the workbook defines the name.</summary>
    Public Shared Function ExistName(name As String, names As Excel.Names) As Boolean
        Try
            names.Item(name)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>True when refersTo (a name's definition) is a cell address rather than a constant.</summary>
    Public Shared Function RangeExists(sh As Excel.Worksheet, refersTo As String) As Boolean
        Try
            Dim rng = sh.Range(refersTo)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Holds a paused run, letting the host process clicks, until Run clears pause or Stop clears
    ''' run.
    ''' </summary>
    Public Shared Sub Wait()
        Do While Globals.Ribbons.Ribbon1.pause And Globals.Ribbons.Ribbon1.run
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

End Class
