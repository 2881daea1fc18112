''' <summary>
''' Checks that Licenser stays unlicensed for a missing file, a key it does not accept, and a file
''' for another product, while still reading a file's fields into KeyData.
''' </summary>
Public Class LicenserTests

    <Fact>
    Public Sub NoFileAWrongKeyOrAnotherProductIsNotLicensed()
        Dim licFile As String = Path.GetTempFileName
        ' GetTempFileName creates the file, so deleting it leaves a path with no licence file
        ' behind.
        File.Delete(licFile)
        Assert.False(New Licenser(19, licFile).Licensed)

        File.WriteAllLines(licFile, {"Name1=Someone", "ProductID=19", "Serial=7", "VersionMajor=11", "Key=0000ABCD"})
        Dim wrongKey As New Licenser(19, licFile)
        Assert.Equal("Someone", wrongKey.KeyData.Name1)
        Assert.Equal(11, wrongKey.KeyData.VersionMajor)
        Assert.False(wrongKey.Licensed)
        ' A rejected key still leaves KeyNotValid False.
        Assert.False(wrongKey.KeyNotValid)

        File.WriteAllLines(licFile, {"Name1=Someone", "ProductID=20", "Key=0000ABCD"})
        Assert.False(New Licenser(19, licFile).Licensed)
    End Sub

End Class
