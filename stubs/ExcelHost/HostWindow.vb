' STAND-IN for Excel's program window. Usage: mono ExcelHost.exe book.xlsx
' It opens the workbook, starts the Metamizer add-in as Excel would, and shows one window: the
' add-in's ribbon tab (its controls following their state as the add-in changes it), a read-only
' view of the active sheet's used cells and a status line with Application.StatusBar. Closing
' the window saves the workbook, names included, to its file.
Imports System.IO
Imports Microsoft.Office.Tools.Ribbon
Imports Excel = Microsoft.Office.Interop.Excel

Public Class HostWindow
    Inherits Form

    Private ReadOnly app As Excel.Application
    Private ReadOnly grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersWidth = 60}
    Private ReadOnly status As New Label With {.Dock = DockStyle.Bottom, .Height = 24, .BorderStyle = BorderStyle.Fixed3D}
    ' Each one copies a ribbon control's state onto the WinForms control that shows it.
    Private ReadOnly followers As New List(Of Action)
    Private WithEvents timer As New Timer With {.Interval = 200}
    Private screenWasUpdating As Boolean = True

    Public Shared Sub Main(args As String())
        If args.Length <> 1 Then
            Console.Error.WriteLine("Usage: mono ExcelHost.exe book.xlsx")
            Environment.Exit(2)
        End If
        Dim app As New Excel.Application(New Excel.Workbook(Path.GetFullPath(args(0))))
        Dim addIn As New Metamizer.ThisAddIn(app)
        Application.Run(New HostWindow(app, Metamizer.Globals.Ribbons.Ribbon1))
    End Sub

    Public Sub New(app As Excel.Application, ribbon As RibbonBase)
        Me.app = app
        Text = Path.GetFileName(app.ActiveWorkbook.FullName) & " - Excel stand-in"
        Size = New Size(1260, 640)
        Dim tabs As New TabControl With {.Dock = DockStyle.Top, .Height = 175}
        For Each ribbonTab In ribbon.Tabs
            Dim page As New TabPage(ribbonTab.Label)
            Dim groups As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False, .AutoScroll = True}
            For Each group In ribbonTab.Groups
                groups.Controls.Add(ShowGroup(group))
            Next
            page.Controls.Add(groups)
            tabs.TabPages.Add(page)
        Next
        Controls.Add(grid)
        Controls.Add(tabs)
        Controls.Add(status)
        ribbon.PerformLoad()
        RefreshCells()
        Follow()
        timer.Start()
    End Sub

    ''' <summary>A group's buttons side by side; its small controls in columns between them.</summary>
    Private Function ShowGroup(group As RibbonGroup) As Control
        Dim items As New FlowLayoutPanel With {.Location = New Point(6, 20), .AutoSize = True, .WrapContents = False}
        Dim column As FlowLayoutPanel = Nothing
        For Each item In group.Items
            If TypeOf item Is RibbonButton OrElse TypeOf item Is RibbonSeparator Then
                items.Controls.Add(ShowItem(item))
                column = Nothing
            Else
                If column Is Nothing Then
                    column = New FlowLayoutPanel With {.AutoSize = True, .FlowDirection = FlowDirection.TopDown, .WrapContents = False}
                    items.Controls.Add(column)
                End If
                column.Controls.Add(ShowItem(item))
            End If
        Next
        Dim box As New GroupBox With {.Text = group.Label, .Height = 118}
        box.Controls.Add(items)
        ' Once laid out, the box fits the controls it shows.
        AddHandler Shown, Sub() box.Width = items.Left + items.Controls.Cast(Of Control).Where(Function(c) c.Visible).Max(Function(c) c.Right) + 8
        Return box
    End Function

    Private Function ShowItem(item As RibbonControl) As Control
        Dim shown As Control
        If TypeOf item Is RibbonButton Then
            Dim button = CType(item, RibbonButton)
            shown = New Button With {.Text = item.Label, .Size = New Size(78, 70)}
            AddHandler shown.Click, Sub() Act(AddressOf button.PerformClick)
        ElseIf TypeOf item Is RibbonCheckBox Then
            Dim checkBox = CType(item, RibbonCheckBox)
            Dim box As New CheckBox With {.Text = item.Label, .AutoCheck = False, .AutoSize = True}
            AddHandler box.Click, Sub() Act(AddressOf checkBox.PerformClick)
            followers.Add(Sub() box.Checked = checkBox.Checked)
            shown = box
        ElseIf TypeOf item Is RibbonEditBox Then
            Dim editBox = CType(item, RibbonEditBox)
            Dim entry As New TextBox With {.Width = 60}
            ' The user commits an edit with Enter or by leaving the box.
            Dim commit = Sub()
                             If entry.Text <> editBox.Text Then Act(Sub() editBox.PerformEdit(entry.Text))
                         End Sub
            AddHandler entry.Leave, Sub() commit()
            AddHandler entry.KeyDown, Sub(sender, e)
                                          If e.KeyCode = Keys.Enter Then commit()
                                      End Sub
            followers.Add(Sub()
                              If Not entry.Focused Then entry.Text = editBox.Text
                          End Sub)
            shown = New FlowLayoutPanel With {.AutoSize = True, .WrapContents = False}
            shown.Controls.Add(New Label With {.Text = item.Label, .AutoSize = True, .Anchor = AnchorStyles.Left})
            shown.Controls.Add(entry)
        Else
            shown = New Label With {.BorderStyle = BorderStyle.Fixed3D, .Size = New Size(2, 70)}
        End If
        Dim follow = Sub()
                         shown.Enabled = item.Enabled
                         shown.Visible = item.Visible
                     End Sub
        follow()
        followers.Add(follow)
        Return shown
    End Function

    ''' <summary>Runs a ribbon action as Excel runs an add-in's callback, showing what fails.</summary>
    Private Sub Act(action As Action)
        Try
            action()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Metamizer", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Follow()
        RefreshCells()
    End Sub

    Private Sub Follow()
        For Each follower In followers
            follower()
        Next
        status.Text = If(TypeOf app.StatusBar Is String, CStr(app.StatusBar), "Ready")
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs) Handles timer.Tick
        Follow()
        ' The sheet is redrawn when the add-in turns screen updating back on.
        If app.ScreenUpdating And Not screenWasUpdating Then RefreshCells()
        screenWasUpdating = app.ScreenUpdating
    End Sub

    ''' <summary>Shows the active sheet's cells from A1 to the last used one.</summary>
    Private Sub RefreshCells()
        If Not app.ScreenUpdating Then Exit Sub
        Dim used = app.ActiveSheet.UsedRange
        Dim values = used.Value
        grid.ColumnCount = used.Column + used.Columns.Count - 1
        grid.RowCount = used.Row + used.Rows.Count - 1
        For c = 0 To grid.ColumnCount - 1
            grid.Columns(c).HeaderText = ColumnLetters(c + 1)
            grid.Columns(c).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        For r = 0 To grid.RowCount - 1
            grid.Rows(r).HeaderCell.Value = CStr(r + 1)
        Next
        For r = 1 To used.Rows.Count
            For c = 1 To used.Columns.Count
                grid(used.Column + c - 2, used.Row + r - 2).Value = If(IsArray(values), values(r, c), values)
            Next
        Next
    End Sub

    Private Shared Function ColumnLetters(column As Integer) As String
        Dim letters = ""
        Do While column > 0
            letters = Chr(65 + (column - 1) Mod 26) & letters
            column = (column - 1) \ 26
        Loop
        Return letters
    End Function

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        app.ActiveWorkbook.Save()
        MyBase.OnFormClosed(e)
    End Sub

End Class
