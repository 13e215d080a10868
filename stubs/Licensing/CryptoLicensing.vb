' A stand-in for the LogicNP.CryptoLicensing library and its licence server, which no registry here serves.
Namespace LogicNP.CryptoLicensing
    Public Class CryptoLicense
    End Class
End Namespace
