Imports System.ComponentModel
Imports LanbeDex

Public Class Form9

    ''' <summary>
    ''' Async, so the window keeps handling input while register runs.
    ''' </summary>
    Private Async Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' register tells its outcome in a message box.
        Await cLicense.register(TextBox1.Text, TextBox2.Text, TextBox3.Text)
    End Sub

    Private Sub Form9_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        ' Button11 is enabled again on every close, even while register is still pending.
        Globals.Ribbons.Ribbon1.Button11.Enabled = True
    End Sub
End Class
