Partial Class DEribbon
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.DE = Me.Factory.CreateRibbonTab
        Me.Group1 = Me.Factory.CreateRibbonGroup
        Me.Button1 = Me.Factory.CreateRibbonButton
        Me.Button2 = Me.Factory.CreateRibbonButton
        Me.Button3 = Me.Factory.CreateRibbonButton
        Me.Group2 = Me.Factory.CreateRibbonGroup
        Me.Button4 = Me.Factory.CreateRibbonButton
        Me.Button8 = Me.Factory.CreateRibbonButton
        Me.Group3 = Me.Factory.CreateRibbonGroup
        Me.EditBox1 = Me.Factory.CreateRibbonEditBox
        Me.EditBox2 = Me.Factory.CreateRibbonEditBox
        Me.EditBox3 = Me.Factory.CreateRibbonEditBox
        Me.Separator1 = Me.Factory.CreateRibbonSeparator
        Me.Button5 = Me.Factory.CreateRibbonButton
        Me.Button6 = Me.Factory.CreateRibbonButton
        Me.Button7 = Me.Factory.CreateRibbonButton
        Me.Separator2 = Me.Factory.CreateRibbonSeparator
        Me.CheckBox2 = Me.Factory.CreateRibbonCheckBox
        Me.CheckBox1 = Me.Factory.CreateRibbonCheckBox
        Me.Group4 = Me.Factory.CreateRibbonGroup
        Me.Button9 = Me.Factory.CreateRibbonButton
        Me.Button10 = Me.Factory.CreateRibbonButton
        Me.Button11 = Me.Factory.CreateRibbonButton
        Me.DE.SuspendLayout()
        Me.Group1.SuspendLayout()
        Me.Group2.SuspendLayout()
        Me.Group3.SuspendLayout()
        Me.Group4.SuspendLayout()
        Me.SuspendLayout()
        '
        'DE
        '
        Me.DE.ControlId.ControlIdType = Microsoft.Office.Tools.Ribbon.RibbonControlIdType.Office
        Me.DE.Groups.Add(Me.Group1)
        Me.DE.Groups.Add(Me.Group2)
        Me.DE.Groups.Add(Me.Group3)
        Me.DE.Groups.Add(Me.Group4)
        Me.DE.Label = "Metamizer"
        Me.DE.Name = "DE"
        '
        'Group1
        '
        Me.Group1.Items.Add(Me.Button1)
        Me.Group1.Items.Add(Me.Button2)
        Me.Group1.Items.Add(Me.Button3)
        Me.Group1.Label = "Problem Optimization"
        Me.Group1.Name = "Group1"
        '
        'Button1
        '
        Me.Button1.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button1.Label = "Objetive"
        Me.Button1.Name = "Button1"
        Me.Button1.OfficeImageId = "FunctionInsertVisio"
        Me.Button1.ShowImage = True
        '
        'Button2
        '
        Me.Button2.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button2.Label = "Variables"
        Me.Button2.Name = "Button2"
        Me.Button2.OfficeImageId = "WorkflowVariables"
        Me.Button2.ShowImage = True
        '
        'Button3
        '
        Me.Button3.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button3.Label = "Constraints"
        Me.Button3.Name = "Button3"
        Me.Button3.OfficeImageId = "GroupResolveToolConflictsAndErrors"
        Me.Button3.ShowImage = True
        '
        'Group2
        '
        Me.Group2.Items.Add(Me.Button4)
        Me.Group2.Items.Add(Me.Button8)
        Me.Group2.Label = "Configuration"
        Me.Group2.Name = "Group2"
        '
        'Button4
        '
        Me.Button4.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button4.Label = "Parameters"
        Me.Button4.Name = "Button4"
        Me.Button4.OfficeImageId = "CurrentViewSettings"
        Me.Button4.ShowImage = True
        '
        'Button8
        '
        Me.Button8.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button8.Label = "Options"
        Me.Button8.Name = "Button8"
        Me.Button8.OfficeImageId = "ChartShowDataContextualMenu"
        Me.Button8.ShowImage = True
        '
        'Group3
        '
        Me.Group3.Items.Add(Me.EditBox1)
        Me.Group3.Items.Add(Me.EditBox2)
        Me.Group3.Items.Add(Me.EditBox3)
        Me.Group3.Items.Add(Me.Separator1)
        Me.Group3.Items.Add(Me.Button5)
        Me.Group3.Items.Add(Me.Button6)
        Me.Group3.Items.Add(Me.Button7)
        Me.Group3.Items.Add(Me.Separator2)
        Me.Group3.Items.Add(Me.CheckBox2)
        Me.Group3.Items.Add(Me.CheckBox1)
        Me.Group3.Label = "Solve"
        Me.Group3.Name = "Group3"
        '
        'EditBox1
        '
        Me.EditBox1.Label = "Test: "
        Me.EditBox1.Name = "EditBox1"
        Me.EditBox1.Text = "1"
        Me.EditBox1.Visible = False
        '
        'EditBox2
        '
        Me.EditBox2.Label = "Gen : "
        Me.EditBox2.Name = "EditBox2"
        Me.EditBox2.Text = "100"
        '
        'EditBox3
        '
        Me.EditBox3.Label = "Pop : "
        Me.EditBox3.Name = "EditBox3"
        Me.EditBox3.Text = "20"
        '
        'Separator1
        '
        Me.Separator1.Name = "Separator1"
        '
        'Button5
        '
        Me.Button5.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button5.Label = "Run"
        Me.Button5.Name = "Button5"
        Me.Button5.OfficeImageId = "RecordingPlay"
        Me.Button5.ShowImage = True
        '
        'Button6
        '
        Me.Button6.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button6.Label = "Pause"
        Me.Button6.Name = "Button6"
        Me.Button6.OfficeImageId = "PauseSharedSpace"
        Me.Button6.ShowImage = True
        '
        'Button7
        '
        Me.Button7.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button7.Label = "Stop"
        Me.Button7.Name = "Button7"
        Me.Button7.OfficeImageId = "AppointmentColor1"
        Me.Button7.ShowImage = True
        '
        'Separator2
        '
        Me.Separator2.Name = "Separator2"
        '
        'CheckBox2
        '
        Me.CheckBox2.Label = "Continue"
        Me.CheckBox2.Name = "CheckBox2"
        '
        'CheckBox1
        '
        Me.CheckBox1.Label = "Initial solution"
        Me.CheckBox1.Name = "CheckBox1"
        '
        'Group4
        '
        Me.Group4.Items.Add(Me.Button9)
        Me.Group4.Items.Add(Me.Button10)
        Me.Group4.Items.Add(Me.Button11)
        Me.Group4.Label = "Help"
        Me.Group4.Name = "Group4"
        '
        'Button9
        '
        Me.Button9.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button9.Label = "Documentation"
        Me.Button9.Name = "Button9"
        Me.Button9.OfficeImageId = "Help"
        Me.Button9.ShowImage = True
        '
        'Button10
        '
        Me.Button10.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button10.Label = "Information"
        Me.Button10.Name = "Button10"
        Me.Button10.OfficeImageId = "Info"
        Me.Button10.ShowImage = True
        '
        'Button11
        '
        Me.Button11.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button11.Label = "License"
        Me.Button11.Name = "Button11"
        Me.Button11.OfficeImageId = "GrantUserPermissions"
        Me.Button11.ShowImage = True
        '
        'DEribbon
        '
        Me.Name = "DEribbon"
        Me.RibbonType = "Microsoft.Excel.Workbook"
        Me.Tabs.Add(Me.DE)
        Me.DE.ResumeLayout(False)
        Me.DE.PerformLayout()
        Me.Group1.ResumeLayout(False)
        Me.Group1.PerformLayout()
        Me.Group2.ResumeLayout(False)
        Me.Group2.PerformLayout()
        Me.Group3.ResumeLayout(False)
        Me.Group3.PerformLayout()
        Me.Group4.ResumeLayout(False)
        Me.Group4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents DE As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents Group1 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button1 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button2 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button3 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Group2 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button4 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Group3 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents EditBox1 As Microsoft.Office.Tools.Ribbon.RibbonEditBox
    Friend WithEvents EditBox2 As Microsoft.Office.Tools.Ribbon.RibbonEditBox
    Friend WithEvents EditBox3 As Microsoft.Office.Tools.Ribbon.RibbonEditBox
    Friend WithEvents Separator1 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents Button5 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button6 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button7 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button8 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Group4 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button9 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button10 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator2 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents CheckBox1 As Microsoft.Office.Tools.Ribbon.RibbonCheckBox
    Friend WithEvents CheckBox2 As Microsoft.Office.Tools.Ribbon.RibbonCheckBox
    Friend WithEvents Button11 As Microsoft.Office.Tools.Ribbon.RibbonButton
End Class
