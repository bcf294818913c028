''' <summary>
''' Checks that registering the licence key is refused with a LicenseException whose message names
''' the key resource.
''' </summary>
Public Class LicensingTests

    <Fact>
    Public Sub RegisterKey_WithoutShippedKey_IsRefused()
        Dim ex = Assert.Throws(Of LicenseException)(Function() Licensing.RegisterKey())
        Assert.Contains("HiQuadOPCWPF.Key-Permanent-ShareIt-1999322259-20190401.bin", ex.Message)
    End Sub

End Class
