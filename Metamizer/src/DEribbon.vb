' Ribbon handlers for an Office add-in that open the add-in's forms and a task pane, start, pause
' and stop a run, and save settings as hidden names in the active workbook. Each button that opens
' a form or pane disables itself first. The public run and pause flags are set only here, and
' together they decide what the start button does. The edit boxes and check boxes store their
' values through Names.Add under fixed AIOS_DE_ names.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core

Public Class DEribbon
    ''' <summary>
    ''' Button5 starts a run only when run and pause are both False. Button6 sets pause, and Button7
    ''' clears both flags.
    ''' </summary>
    Public run As Boolean = False
    Public pause As Boolean = False
    Public conv As Boolean = False
    Public Xo As Boolean = False
    Private Sub Ribbon1_Load(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonUIEventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button1_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button1.Click
        Dim form1 As New Form1
        ' The button stays disabled after the form opens, because nothing in this class enables it
        ' again, so this button can open only one Form1.
        Me.Button1.Enabled = False
        form1.Show()
    End Sub

    Private Sub Button2_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button2.Click
        Dim form2 As New Form2
        Me.Button2.Enabled = False
        form2.Show()
    End Sub

    Private Sub Button3_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button3.Click
        Dim form4 As New Form4
        Me.Button3.Enabled = False
        form4.Show()
    End Sub

    Private Sub Button4_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button4.Click
        Dim form6 As New Form6
        Me.Button4.Enabled = False
        form6.Show()
    End Sub

    Private Sub Button5_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button5.Click
        ' With run False and pause False, the click starts Main. With run True and pause True, it
        ' clears the pause. In any other case, such as run True and pause False, it does nothing.
        If run = False And pause = False Then
            run = True
            ' Main runs inside the click handler, and run stays True afterwards until Button7
            ' clears it.
            Globals.ThisAddIn.Main()

        Else
            If run = True And pause = True Then
                pause = False
            End If
        End If
    End Sub


    Private Sub Button6_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button6.Click
        ' Pause is set even when no run is active. In that state, Button5 does nothing until
        ' Button7 clears the flag.
        pause = True
    End Sub

    Private Sub Button7_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button7.Click
        run = False
        pause = False
    End Sub

    Private Sub EditBox1_TextChanged(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles EditBox1.TextChanged
        Dim names = Globals.ThisAddIn.Application.ActiveWorkbook.Names
        ' Adding a name that already exists replaces it. The text gets an "=" prefix, so 50 is
        ' stored as "=50".
        names.Add(Name:="AIOS_DE_nIter", RefersTo:="=" & EditBox1.Text, Visible:=False)
        ' Mid from position 2 drops the leading "=" of the stored formula, so the box shows the
        ' text as the workbook stored it.
        EditBox1.Text = Mid(names.Item("AIOS_DE_nIter").RefersTo, 2)
    End Sub

    Private Sub EditBox2_TextChanged(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles EditBox2.TextChanged
        Dim names = Globals.ThisAddIn.Application.ActiveWorkbook.Names
        names.Add(Name:="AIOS_DE_Tmax", RefersTo:="=" & EditBox2.Text, Visible:=False)
        EditBox2.Text = Mid(names.Item("AIOS_DE_Tmax").RefersTo, 2)
    End Sub

    Private Sub EditBox3_TextChanged(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles EditBox3.TextChanged
        Dim names = Globals.ThisAddIn.Application.ActiveWorkbook.Names
        names.Add(Name:="AIOS_DE_nPop", RefersTo:="=" & EditBox3.Text, Visible:=False)
        EditBox3.Text = Mid(names.Item("AIOS_DE_nPop").RefersTo, 2)
    End Sub


    Private Sub Button8_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button8.Click
        Dim form7 As New Form7
        Me.Button8.Enabled = False
        form7.Show()
    End Sub

    Private Sub Button9_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button9.Click

        Me.Button9.Enabled = False
        Dim MyUserControl = New UserControl1()
        ' Each click creates a new pane, so the button is disabled first to keep to a single pane.
        Globals.ThisAddIn.CustomTaskPanes.Add(MyUserControl, "Documentación").Visible = True
    End Sub


    Private Sub Button10_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button10.Click
        Dim form8 As New Form8
        Me.Button10.Enabled = False
        form8.Show()
    End Sub

    Private Sub CheckBox1_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles CheckBox1.Click
        Dim names = Globals.ThisAddIn.Application.ActiveWorkbook.Names
        ' Joining the Boolean to "=" stores the formula "=True" or "=False".
        names.Add(Name:="AIOS_DE_X0", RefersTo:="=" & CheckBox1.Checked, Visible:=False)
        ' Xo is updated only by this click and is not read back from the workbook.
        Xo = CheckBox1.Checked
    End Sub

    Private Sub CheckBox2_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles CheckBox2.Click
        Dim names = Globals.ThisAddIn.Application.ActiveWorkbook.Names
        names.Add(Name:="AIOS_DE_conv", RefersTo:="=" & CheckBox2.Checked, Visible:=False)
        ' conv follows the check box in the same way that Xo does above.
        conv = CheckBox2.Checked
    End Sub

    Private Sub Button11_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button11.Click
        Dim form9 As New Form9
        Me.Button11.Enabled = False
        form9.Show()
    End Sub

End Class
