Imports System.ComponentModel
Imports LanbeDex

Public Class Form8

    Private Sub Form8_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Each item from cLicense.Info becomes one line of the list, in the order given.
        ListBox1.Items.AddRange(cLicense.Info())
    End Sub

    Private Sub Form8_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        ' Button10 is enabled again however the window is closed.
        Globals.Ribbons.Ribbon1.Button10.Enabled = True
    End Sub
End Class
