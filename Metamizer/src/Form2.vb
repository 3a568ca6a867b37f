' Lets the user edit a list of variables, each with a name, a type, a lower bound and an upper
' bound, stored as workbook-level names in the active Excel workbook. On load it reads the count
' from AIOS_DE_nVar and each row from the indexed AIOS_DE_var_, _vtype_, _lb_ and _ub_ names. On
' closing it writes every row back under those same names. Adding or editing a row hides this form
' and opens a Form3 owned by it.
Imports System.ComponentModel
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Form2

    ''' <summary>
    ''' Taken when the form is constructed, so reads and writes both go to the workbook that was
    ''' active at that moment.
    ''' </summary>
    Private names As Excel.Names = Globals.ThisAddIn.Application.ActiveWorkbook.Names
    Private f3 As Form3

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        f3 = New Form3
        Visible = False
        f3.Owner = Me
        f3.ComboBox1.SelectedIndex = 0
        f3.Show()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        Dim f3 As New Form3
        Visible = False
        f3.Owner = Me
        f3.TextBox1.Text = ListView1.SelectedItems(0).SubItems(0).Text
        f3.ComboBox1.Text = ListView1.SelectedItems(0).SubItems(1).Text
        f3.TextBox2.Text = ListView1.SelectedItems(0).SubItems(2).Text
        f3.TextBox3.Text = ListView1.SelectedItems(0).SubItems(3).Text
        ' Passes the edited row's index to Form3 through its caption. A new row opened from
        ' Button1 gets no index.
        f3.Text = ListView1.SelectedIndices(0)
        f3.Show()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        For Each itm In ListView1.SelectedItems
            ListView1.Items.Remove(itm)
        Next
    End Sub

    Private Sub ListView1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListView1.MouseDoubleClick

        Dim f3 As New Form3
        f3.Owner = Me
        f3.TextBox1.Text = ListView1.SelectedItems(0).SubItems(0).Text
        f3.ComboBox1.Text = ListView1.SelectedItems(0).SubItems(1).Text
        f3.TextBox2.Text = ListView1.SelectedItems(0).SubItems(2).Text
        f3.TextBox3.Text = ListView1.SelectedItems(0).SubItems(3).Text
        f3.Text = ListView1.SelectedIndices(0)
        f3.Show()
        Hide()
    End Sub

    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim n As Integer

        ' A missing AIOS_DE_nVar makes Err.Number nonzero, and the list then stays empty. Later
        ' failures inside the loop also fall through to the next statement.
        On Error Resume Next
        Dim nVar As Excel.Name = names.Item("AIOS_DE_nVar")
        If Err.Number = 0 Then
            Dim aux As String() = New String(3) {}
            Dim li As ListViewItem

            ' RefersTo holds a formula such as "=3", and Mid from position 2 drops the "=" to
            ' leave 3.
            n = CInt(Mid(nVar.RefersTo, 2))
            For i As Integer = 0 To n - 1
                aux(0) = Mid(names.Item("AIOS_DE_var_" & CStr(i)).RefersTo, 2)
                ' Choose is 1-based, so the codes 1, 2 and 3 written at closing map back to
                ' Continuous, Integer and Discrete.
                aux(1) = Choose(CInt(Mid(names.Item("AIOS_DE_vtype_" & CStr(i)).RefersTo, 2)), "Continuous", "Integer", "Discrete")
                aux(2) = Mid(names.Item("AIOS_DE_lb_" & CStr(i)).RefersTo, 2)
                aux(3) = Mid(names.Item("AIOS_DE_ub_" & CStr(i)).RefersTo, 2)
                li = New ListViewItem(aux)
                ListView1.Items.Add(li)
            Next
        End If

        ' Gives each of the four columns a quarter of the client width.
        Dim w = ListView1.ClientSize.Width / 4
        For Each colHead As ColumnHeader In ListView1.Columns
            colHead.Width = w
        Next

    End Sub

    Private Sub Form2_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing

        Dim w As Integer
        Dim row As Integer
        Dim vt As Integer

        w = ListView1.Items.Count
        ' Any nonzero count counts as True here.
        If w Then
            ' This count limits how many indexed names the load step reads. Names left over from
            ' an earlier, longer list are therefore ignored.
            names.Add("AIOS_DE_nVar", "=" & CStr(w), False)
            For row = 0 To w - 1
                names.Add("AIOS_DE_var_" & CStr(row), "=" & ListView1.Items(row).SubItems(0).Text, False)
                Select Case ListView1.Items(row).SubItems(1).Text
                    Case "Continuous"
                        vt = 1
                    Case "Integer"
                        vt = 2
                    Case "Discrete"
                        vt = 3
                End Select
                names.Add("AIOS_DE_vtype_" & CStr(row), "=" & CStr(vt), False)
                names.Add("AIOS_DE_lb_" & CStr(row), "=" & ListView1.Items(row).SubItems(2).Text, False)
                names.Add("AIOS_DE_ub_" & CStr(row), "=" & ListView1.Items(row).SubItems(3).Text, False)
            Next
        Else
            ' Writes "=0" so the next load adds no rows.
            names.Add("AIOS_DE_nVar", "=" & CStr(w), False)
        End If
        Globals.Ribbons.Ribbon1.Button2.Enabled = True
    End Sub
End Class
