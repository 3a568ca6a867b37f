' STAND-IN for the Office ribbon (Microsoft.Office.Core and the Office tools' ribbon designer
' types), which are not to be had here. It holds what DEribbon.Designer.vb and DEribbon.vb call;
' the host stand-in draws the tab and plays the user's clicks and edits through the Perform*
' methods. As in Office, an edit box raises TextChanged only when the user commits an edit, never
' when code sets Text, and a check box raises Click after its Checked has changed.
Imports System.ComponentModel

Namespace Core
    Public Enum RibbonControlSize
        RibbonControlSizeRegular = 0
        RibbonControlSizeLarge = 1
    End Enum
End Namespace

Namespace Tools.Ribbon

    Public Enum RibbonControlIdType
        Custom = 0
        Office = 1
    End Enum

    Public Class RibbonControlId
        Public Property ControlIdType As RibbonControlIdType
    End Class

    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonControlEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>What every ribbon part has. Layout is the host's, so the layout calls do nothing.</summary>
    Public Class RibbonControl
        Public Property Name As String
        Public Property Label As String
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True

        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(performLayout As Boolean)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    Public Class RibbonTab
        Inherits RibbonControl
        Public ReadOnly Property ControlId As New RibbonControlId
        Public ReadOnly Property Groups As New List(Of RibbonGroup)
    End Class

    Public Class RibbonGroup
        Inherits RibbonControl
        Public ReadOnly Property Items As New List(Of RibbonControl)
    End Class

    Public Class RibbonButton
        Inherits RibbonControl
        Public Property ControlSize As Core.RibbonControlSize
        Public Property OfficeImageId As String
        Public Property ShowImage As Boolean
        Public Event Click(sender As Object, e As RibbonControlEventArgs)

        ''' <summary>The user clicks the button.</summary>
        Public Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs)
        End Sub
    End Class

    Public Class RibbonCheckBox
        Inherits RibbonControl
        Public Property Checked As Boolean
        Public Event Click(sender As Object, e As RibbonControlEventArgs)

        ''' <summary>The user clicks the box: Checked flips, then Click is raised.</summary>
        Public Sub PerformClick()
            Checked = Not Checked
            RaiseEvent Click(Me, New RibbonControlEventArgs)
        End Sub
    End Class

    Public Class RibbonEditBox
        Inherits RibbonControl
        Public Property Text As String
        Public Event TextChanged(sender As Object, e As RibbonControlEventArgs)

        ''' <summary>The user types text into the box and commits it.</summary>
        Public Sub PerformEdit(text As String)
            Me.Text = text
            RaiseEvent TextChanged(Me, New RibbonControlEventArgs)
        End Sub
    End Class

    Public Class RibbonSeparator
        Inherits RibbonControl
    End Class

    Public Class RibbonFactory
        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab
        End Function

        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup
        End Function

        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton
        End Function

        Public Function CreateRibbonEditBox() As RibbonEditBox
            Return New RibbonEditBox
        End Function

        Public Function CreateRibbonCheckBox() As RibbonCheckBox
            Return New RibbonCheckBox
        End Function

        Public Function CreateRibbonSeparator() As RibbonSeparator
            Return New RibbonSeparator
        End Function
    End Class

    ''' <summary>A ribbon of an add-in: its tabs, built by the add-in's designer code.</summary>
    Public Class RibbonBase
        Inherits Component

        Public ReadOnly Property Factory As RibbonFactory
        Public ReadOnly Property Tabs As New List(Of RibbonTab)
        Public Property Name As String
        Public Property RibbonType As String
        Public Event Load(sender As Object, e As RibbonUIEventArgs)

        Protected Sub New(factory As RibbonFactory)
            Me.Factory = factory
        End Sub

        ''' <summary>The host has shown the ribbon.</summary>
        Public Sub PerformLoad()
            RaiseEvent Load(Me, New RibbonUIEventArgs)
        End Sub

        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(performLayout As Boolean)
        End Sub
    End Class

End Namespace
