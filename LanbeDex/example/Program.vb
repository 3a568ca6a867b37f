' Example: the LanbeDex licence library from a console.
' Usage: mono LanbeDexExample.exe PRODUCT_ID ORDER_NUMBER SERIAL
Imports LanbeDex

Module Program

    Sub Main(args As String())
        For Each line In cLicense.Info()
            Console.WriteLine(line)
        Next
        Console.WriteLine("Licence valid: " & cLicense.check().Result)
        Console.WriteLine("Hardware id: " & license.getHardware())
        If args.Length = 3 Then
            Console.WriteLine("Registering product " & args(0) & ", order " & args(1) & " ...")
            cLicense.register(args(0), args(1), args(2)).Wait()
        End If
    End Sub

End Module
