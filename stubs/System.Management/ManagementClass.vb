' STAND-IN for System.Management (WMI). WMI is a Windows host service; Mono ships only an empty
' shell of this assembly, whose ManagementClass throws. This stand-in holds only the members that
' LanbeDex's license.getHardware calls and answers its three classes from this machine's own
' identifiers. A property whose source the machine lacks (or lets only root read) is Nothing, as
' WMI gives a null property.
Imports System.IO

Public Class ManagementClass

    ' WMI class -> {property, file on this machine that holds its value}
    Private Shared ReadOnly sources As New Dictionary(Of String, String()) From {
        {"Win32_Processor", {"ProcessorId", "/etc/machine-id"}},
        {"Win32_BaseBoard", {"SerialNumber", "/sys/class/dmi/id/board_serial"}},
        {"Win32_BIOS", {"SerialNumber", "/sys/class/dmi/id/product_serial"}}}

    Private ReadOnly className As String

    Public Sub New(path As String)
        className = path
    End Sub

    ''' <summary>One instance for a known class, none for any other.</summary>
    Public Function GetInstances() As ManagementObjectCollection
        Dim instances As New List(Of ManagementObject)
        Dim source As String() = Nothing
        If sources.TryGetValue(className, source) Then
            Dim instance As New ManagementObject
            instance.Properties.Add(source(0), ReadIdentifier(source(1)))
            instances.Add(instance)
        End If
        Return New ManagementObjectCollection(instances)
    End Function

    Private Shared Function ReadIdentifier(file As String) As String
        Try
            Dim text = System.IO.File.ReadAllText(file).Trim()
            Return If(text = "", Nothing, text)
        Catch ex As IOException
            Return Nothing
        Catch ex As UnauthorizedAccessException
            Return Nothing
        End Try
    End Function

End Class

Public Class ManagementObject
    Public ReadOnly Property Properties As New PropertyDataCollection
End Class

Public Class PropertyDataCollection
    Private ReadOnly items As New Dictionary(Of String, PropertyData)

    Default Public ReadOnly Property Item(propertyName As String) As PropertyData
        Get
            Return items(propertyName)
        End Get
    End Property

    Friend Sub Add(propertyName As String, value As Object)
        items(propertyName) = New PropertyData With {.Value = value}
    End Sub
End Class

Public Class PropertyData
    Public Property Value As Object
End Class

Public Class ManagementObjectCollection
    Private ReadOnly instances As List(Of ManagementObject)

    Friend Sub New(instances As List(Of ManagementObject))
        Me.instances = instances
    End Sub

    Public Function GetEnumerator() As ManagementObjectEnumerator
        Return New ManagementObjectEnumerator(instances)
    End Function

    Public Class ManagementObjectEnumerator
        Implements IDisposable

        Private ReadOnly instances As List(Of ManagementObject)
        Private position As Integer = -1

        Friend Sub New(instances As List(Of ManagementObject))
            Me.instances = instances
        End Sub

        Public Function MoveNext() As Boolean
            If position < instances.Count Then position += 1
            Return position < instances.Count
        End Function

        Public ReadOnly Property Current As ManagementObject
            Get
                Return instances(position)
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Class
