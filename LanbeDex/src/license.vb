' Builds a hardware identifier string by querying WMI for the processor ID, baseboard serial
' number and BIOS serial number, and joining them in that order. The shared getHardware neither
' reads nor sets the license record properties, which all default to empty strings.
Imports System
Imports System.Management

Public Class license
    Property FullName As String = ""
    Property DeviceName As String = ""
    Property DeviceID As String = ""
    Property Uuid As String = ""
    Property email As String = ""
    Property LicStatus As String = ""
    Property LicType As String = ""
    Property TimeStart As String = ""
    Property TimeEnd As String = ""
    Property TimeCheck As String = ""

    Public Shared Function getHardware() As String
        Dim myCollection As ManagementObjectCollection
        Dim [myClass] As ManagementClass
        Dim myEnumerator As ManagementObjectCollection.ManagementObjectEnumerator
        Dim myObject As ManagementObject
        Dim result As String = Nothing

        Dim getAll As String = ""
        ' Any failing statement, such as ToString on a property whose value is Nothing, is skipped
        ' and execution goes on, so the method returns whatever it gathered instead of throwing.
        On Error Resume Next
        [myClass] = New ManagementClass("Win32_Processor")
        myCollection = [myClass].GetInstances()
        myEnumerator = myCollection.GetEnumerator()
        ' Each instance overwrites result, so with two processors only the last one's ProcessorId
        ' is kept.
        While myEnumerator.MoveNext()
            myObject = myEnumerator.Current
            result = myObject.Properties("ProcessorId").Value.ToString()

        End While
        myEnumerator.Dispose()
        ' result is not reset between queries, so a class that returns no instances repeats the
        ' previous value.
        getAll += result

        [myClass] = New ManagementClass("Win32_BaseBoard")
        myCollection = [myClass].GetInstances()
        myEnumerator = myCollection.GetEnumerator()
        While myEnumerator.MoveNext()
            myObject = myEnumerator.Current
            result = myObject.Properties("SerialNumber").Value.ToString()

        End While
        myEnumerator.Dispose()
        getAll += result

        [myClass] = New ManagementClass("Win32_BIOS")
        myCollection = [myClass].GetInstances()
        myEnumerator = myCollection.GetEnumerator()
        While myEnumerator.MoveNext()
            myObject = myEnumerator.Current
            result = myObject.Properties("SerialNumber").Value.ToString()

        End While
        myEnumerator.Dispose()

        getAll += result


        Return getAll
    End Function

End Class
