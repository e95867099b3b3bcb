''' <summary>
''' Creates the licence that DeletePagesActivity checks before it changes anything, and that LicenseDialog
''' shows.
''' </summary>
Public Module LicenseModule
    Public Function CreateLicense() As LogicNP.CryptoLicensing.CryptoLicense
        Return New LogicNP.CryptoLicensing.CryptoLicense()
    End Function
End Module
