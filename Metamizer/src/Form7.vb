Imports System.ComponentModel
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Form7

    ''' <summary>
    ''' Bound to the workbook active when this window is created.
    ''' </summary>
    Private names As Excel.Names = Globals.ThisAddIn.Application.ActiveWorkbook.Names

    Private Sub Form7_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The defaults that GetSettings uses stay shown where a name is missing.
        TextBox1.Text = "0.0001"
        TextBox2.Text = "0"
        On Error Resume Next
        TextBox1.Text = Mid(names.Item("AIOS_DE_set_toleq").RefersTo, 2)
        TextBox2.Text = Mid(names.Item("AIOS_DE_set_tolin").RefersTo, 2)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Close()
    End Sub

    Private Sub Form7_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        If TextBox1.Text <> "" Then names.Add("AIOS_DE_set_toleq", "=" & TextBox1.Text, False)
        If TextBox2.Text <> "" Then names.Add("AIOS_DE_set_tolin", "=" & TextBox2.Text, False)
        Globals.Ribbons.Ribbon1.Button8.Enabled = True
    End Sub
End Class
