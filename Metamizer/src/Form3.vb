Imports System.ComponentModel

''' <summary>
''' The variable editor that Form2 opens. Form2 puts the edited row's index in this window's Text;
''' for New the Text is the caption, not a number.
''' </summary>
Public Class Form3

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' An empty field would be stored as an empty name, which the next Run cannot read.
        If TextBox1.Text = "" Or TextBox2.Text = "" Or TextBox3.Text = "" Then
            MsgBox("Enter the variable cells, the lower bound and the upper bound.", vbOKOnly, "Metamizer")
            Exit Sub
        End If
        Dim row As New ListViewItem({TextBox1.Text, ComboBox1.Text, TextBox2.Text, TextBox3.Text})
        Dim list = CType(Owner, Form2).ListView1
        If IsNumeric(Text) Then
            list.Items(CInt(Text)) = row
        Else
            list.Items.Add(row)
        End If
        Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Close()
    End Sub

    Private Sub Form3_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        ' Form2 hid itself while this editor was open.
        Owner.Show()
    End Sub
End Class
