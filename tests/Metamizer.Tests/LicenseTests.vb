Imports LanbeDex

Public Class LicenseTests

    <Fact>
    Public Sub InfoWithoutLicenceFileGivesTheFreeLines()
        ' With no licence file, Info yields seven lines, of which only the first four are checked
        ' exactly.
        Dim lines = cLicense.Info()
        Assert.Equal({"Metamizer", "for Excel", "----------------", "License Type: FREE"}, lines.Take(4))
        Assert.Equal(7, lines.Length)
    End Sub

    <Fact>
    Public Sub CheckIsFalseWithoutLicenceFile()
        Assert.False(cLicense.check().Result)
    End Sub

    <Fact>
    Public Sub RegisterWithWrongProductIdSaysSo()
        Using boxes As New MessageBoxes
            ' MessageBoxes closes each box register opens and keeps its text, so Wait cannot block
            ' on it.
            cLicense.register("1234", "1001", "SERIAL").Wait()
            Assert.Equal({"The product ID is incorrect."}, boxes.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub RegisterWithRightProductIdIsRefusedByTheServer()
        Using boxes As New MessageBoxes
            cLicense.register("3851", "1001", "SERIAL").Wait()
            Assert.Single(boxes.Texts)
            Assert.StartsWith("Registration error", boxes.Texts(0))
        End Using
    End Sub

    <Fact>
    Public Sub HardwareIdIsStableAndNeverHangs()
        ' On a worker task a hang fails after ten seconds instead of stalling the run.
        Dim first = Task.Run(AddressOf license.getHardware)
        Assert.True(first.Wait(10000), "getHardware hangs")
        Assert.NotEmpty(first.Result)
        Assert.Equal(first.Result, license.getHardware())
    End Sub

End Class
