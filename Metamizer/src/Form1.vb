Imports System.ComponentModel
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Form1

    ''' <summary>
    ''' Bound to the workbook active when this window is created.
    ''' </summary>
    Private names As Excel.Names = Globals.ThisAddIn.Application.ActiveWorkbook.Names

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' A missing name leaves the default shown: no cell, Minimize.
        On Error Resume Next
        TextBox1.Text = Mid(names.Item("AIOS_DE_funObj").RefersTo, 2)
        RadioButton2.Checked = Not CBool(Mid(names.Item("AIOS_DE_objMin").RefersTo, 2))
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Close()
    End Sub

    Private Sub Form1_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        ' GetProblem reads "=TRUE" as minimise and "=FALSE" as maximise.
        If TextBox1.Text <> "" Then names.Add("AIOS_DE_funObj", "=" & TextBox1.Text, False)
        names.Add("AIOS_DE_objMin", "=" & UCase(CStr(RadioButton1.Checked)), False)
        Globals.Ribbons.Ribbon1.Button1.Enabled = True
    End Sub
End Class
