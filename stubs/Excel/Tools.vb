' STAND-IN for the Office tools runtime's factory and custom task panes, which are not to be had
' here. A task pane is an ordinary window holding the add-in's control.
Namespace Tools

    Public Class Factory
        Private ReadOnly ribbonFactory As New Ribbon.RibbonFactory

        Public Function GetRibbonFactory() As Ribbon.RibbonFactory
            Return ribbonFactory
        End Function
    End Class

    Public Class CustomTaskPaneCollection
        Public Function Add(control As UserControl, title As String) As CustomTaskPane
            Return New CustomTaskPane(control, title)
        End Function
    End Class

    Public Class CustomTaskPane
        Private ReadOnly window As New Form With {.Width = 360, .Height = 520}

        Friend Sub New(control As UserControl, title As String)
            window.Text = title
            control.Dock = DockStyle.Fill
            window.Controls.Add(control)
            ' Closing the pane hides it, as in Office.
            AddHandler window.FormClosing, Sub(sender, e)
                                               If e.CloseReason = CloseReason.UserClosing Then
                                                   e.Cancel = True
                                                   window.Hide()
                                               End If
                                           End Sub
        End Sub

        Public Property Visible As Boolean
            Get
                Return window.Visible
            End Get
            Set(value As Boolean)
                window.Visible = value
            End Set
        End Property
    End Class

End Namespace
