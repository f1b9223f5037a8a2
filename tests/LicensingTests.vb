Imports Initialization2020

Public Class LicensingTests

    ''' <summary>
    ''' Path of the license file that CheckLicense is expected to read. The test deletes it first
    ''' and again in the Finally, so a file left behind by an earlier run cannot change the outcome.
    ''' </summary>
    Private Shared ReadOnly LicenseFile As String = Path.Combine(Application.CommonAppDataPath, "spc.xml")

    <Fact>
    Public Sub CheckLicense_IsFalse_WithoutAndWithALicenceFile()
        File.Delete(LicenseFile)
        Licensing.SetKeys("SN1", "00:11:22:33:44:55")
        Assert.False(Licensing.CheckLicense())
        Assert.Equal("NotValidated", Licensing.GetLicenseFailure())

        ' With a License element present but not accepted, the expected failure moves from
        ' NotValidated to InvalidSignature. This shows the file is read and then rejected.
        File.WriteAllText(LicenseFile, "<Initialization2020><License>AAAA</License></Initialization2020>")
        Try
            Assert.False(Licensing.CheckLicense())
            Assert.Equal("InvalidSignature", Licensing.GetLicenseFailure())
        Finally
            File.Delete(LicenseFile)
        End Try
    End Sub

    <Fact>
    Public Sub ActivationNumber_DependsOnTheKeys()
        Licensing.SetKeys("SN1", "00:11:22:33:44:55")
        ' Read before the keys change, so the comparison is between the numbers produced for two
        ' different serial and MAC pairs.
        Dim First = Licensing.ActivationNumber
        Licensing.SetKeys("SN2", "66:77:88:99:AA:BB")
        Assert.NotEqual(First, Licensing.ActivationNumber)
    End Sub

End Class
