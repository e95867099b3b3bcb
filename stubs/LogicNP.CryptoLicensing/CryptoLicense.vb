' Stand-in for the LogicNP.CryptoLicensing licensing library, which can't be had here. It refuses every
' licence: no key, setting, file or date makes Status Valid.

Public Enum LicenseStatus
    Valid
    NotLicensed
End Enum

Public Class CryptoLicense
    Implements IDisposable

    Public ReadOnly Property Status As LicenseStatus
        Get
            Return LicenseStatus.NotLicensed
        End Get
    End Property

    ''' <summary>
    ''' A refused licence is no evaluation licence either.
    ''' </summary>
    Public ReadOnly Property IsEvaluationLicense As Boolean
        Get
            Return False
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Holds nothing to release.
    End Sub
End Class
