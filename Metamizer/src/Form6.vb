Imports System.ComponentModel
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Form6

    ''' <summary>
    ''' Bound to the workbook active when this window is created.
    ''' </summary>
    Private names As Excel.Names = Globals.ThisAddIn.Application.ActiveWorkbook.Names

    Private Sub Form6_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The default that GetSettings uses stays shown when the name is missing.
        TextBox1.Text = "0.95"
        On Error Resume Next
        TextBox1.Text = Mid(names.Item("AIOS_DE_set_CR").RefersTo, 2)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Close()
    End Sub

    Private Sub Form6_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        If TextBox1.Text <> "" Then names.Add("AIOS_DE_set_CR", "=" & TextBox1.Text, False)
        Globals.Ribbons.Ribbon1.Button4.Enabled = True
    End Sub
End Class
