' Edits a list of constraints, each a cell reference, a relation ("==" or "<=") and a value, kept
' in the active workbook as defined names. Load reads the AIOS_DE_* names into ListView1, and
' Closing writes the rows back as names and enables a ribbon button. The add and edit buttons and
' a double-click hide this form and open Form5, with this form as its owner, to enter or change a
' row.
Imports Microsoft.Office.Interop.Excel

Public Class Form4

    Private f5 As Form5

    ''' <summary>
    ''' The workbook is fixed when the form is created, so Load and Closing both use the workbook
    ''' that was active then.
    ''' </summary>
    Dim names As Names = Globals.ThisAddIn.Application.ActiveWorkbook.Names()

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Starts an empty entry with the first relation preselected.
        f5 = New Form5()
        Me.Visible = False
        f5.Owner = Me
        f5.ComboBox1.SelectedIndex = 0
        f5.Show()

    End Sub


    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        Dim f5 As New Form5 With {
            .Owner = Me
        }
        f5.TextBox1.Text = ListView1.SelectedItems(0).SubItems(0).Text
        f5.ComboBox1.Text = ListView1.SelectedItems(0).SubItems(1).Text
        f5.TextBox2.Text = ListView1.SelectedItems(0).SubItems(2).Text
        ' Passes the selected row's index to Form5 through its caption.
        f5.Text = ListView1.SelectedIndices(0)
        f5.Show()
        Me.Hide()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        For Each item As ListViewItem In ListView1.SelectedItems
            ListView1.Items.Remove(item)
        Next ' item
    End Sub

    Private Sub ListView1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListView1.MouseDoubleClick
        Dim f5 As New Form5 With {
            .Owner = Me
            }
        f5.TextBox1.Text = ListView1.SelectedItems(0).SubItems(0).Text
        f5.ComboBox1.Text = ListView1.SelectedItems(0).SubItems(1).Text
        f5.TextBox2.Text = ListView1.SelectedItems(0).SubItems(2).Text
        f5.Text = ListView1.SelectedIndices(0)
        f5.Show()
        Me.Hide()

    End Sub

    Private Sub Form4_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim nCons As Integer
        Dim consType As Integer
        Dim info(2) As String
        Dim lvi As ListViewItem
        Dim width As Double

        ' Any failure inside the loop is skipped silently; only the read of the count is checked.
        On Error Resume Next

        ' RefersTo holds a formula such as "=3", so Mid(..., 2) drops the "=" and gives 3.
        nCons = Mid(names.Item("AIOS_DE_nCons").RefersTo, 2)

        If Err.Number = 0 Then

            For i = 0 To nCons - 1
                info(0) = Mid(names.Item("AIOS_DE_cCell_" & i).RefersTo, 2)
                consType = Mid(names.Item("AIOS_DE_ctype_" & i).RefersTo, 2)
                ' Choose is 1-based, so a type of 1 gives "==" and 2 gives "<=".
                info(1) = Choose(consType, "==", "<=")
                info(2) = Mid(names.Item("AIOS_DE_cval_" & i).RefersTo, 2)
                lvi = New ListViewItem(info)
                ListView1.Items.Add(lvi)
            Next i

        End If

        ' Each of the three columns gets a third of the width, so 300 gives 100.
        width = ListView1.ClientSize.Width / 3

        For Each col As ColumnHeader In ListView1.Columns
            col.Width = CInt(width)
        Next col

    End Sub

    Private Sub Form4_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Dim nt As Integer = ListView1.Items.Count

        If nt <> 0 Then

            ' Each value is stored as a formula by putting "=" in front, which Load strips again.
            names.Add("AIOS_DE_nCons", "=" & nt)

            For i = 0 To nt - 1

                names.Add("AIOS_DE_cCell_" & i, "=" & ListView1.Items(i).SubItems(0).Text)

                ' A relation other than "==" or "<=" writes no type name for that row.
                Select Case ListView1.Items(i).SubItems(1).Text
                    Case "=="
                        names.Add("AIOS_DE_ctype_" & i, "=" & 1)
                    Case "<="
                        names.Add("AIOS_DE_ctype_" & i, "=" & 2)
                End Select

                names.Add("AIOS_DE_cval_" & i, "=" & ListView1.Items(i).SubItems(2).Text)

            Next i
        Else
            ' An empty list still stores a count of 0, so the next Load shows no rows.
            names.Add("AIOS_DE_nCons", "=" & nt)
        End If


        Globals.Ribbons.Ribbon1.Button3.Enabled = True

    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub
End Class
