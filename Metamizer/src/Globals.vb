''' <summary>
''' What the Office tools generate for an add-in, in its shortest form: the running add-in, its
''' ribbon and the factory that builds the ribbon's controls.
''' </summary>
Public NotInheritable Class Globals
    Public Shared ThisAddIn As ThisAddIn
    Public Shared ReadOnly Ribbons As New ThisRibbonCollection
    Public Shared ReadOnly Factory As New Microsoft.Office.Tools.Factory

    Public Class ThisRibbonCollection
        ' Ribbon1 is DEribbon's older name.
        Public Ribbon1 As DEribbon
    End Class
End Class
