Imports LogicNP.CryptoLicensing

''' <summary>
''' Decides at startup whether the program may run, using a CryptoLicense stored in the registry
''' under "license.proxy". If no stored license loads, CheckLicense saves a built-in code first, and
''' it shows the license dialog for any invalid license that is not blacklisted and for any
''' evaluation license. IsFeatureLicensed loads the same stored license again and reports whether
''' Feature3 is present.
''' </summary>
Module LicenseChecker
    Public Function CheckLicense() As Boolean
        Dim crlic As New CryptoLicense(LicenseStorageMode.ToRegistry, "license.proxy")

        If My.Computer.Network.IsAvailable = True Then
            crlic.LicenseServiceURL = "http://licensing.example/licservice.svc"
        End If

        ' When nothing can be loaded, the built-in code is assigned and saved to the registry
        ' before its status is checked.
        If crlic.Load() = False Then
            crlic.LicenseCode = "<LICENSE_CODE>"
            crlic.Save()
        End If

        If (crlic.Status <> LicenseStatus.Valid) Then
            If (crlic.Status = LicenseStatus.BlackListed) Then
                Return True
            End If
            ' Only the dialog's result decides here: OK lets the program start, and any other
            ' result stops it.
            If ShowLicenseDialog(crlic) = False Then
                Return False
            End If
        ElseIf (crlic.IsEvaluationLicense()) Then
            If ShowLicenseDialog(crlic) = False Then
                Return False
            End If
        End If
        Return True
    End Function

    Private Function ShowLicenseDialog(ByVal poLicense As CryptoLicense) As Boolean
        Dim lfrm As New PelsaNix.DialogLicenseInfo()
        If lfrm.ShowDialog() = DialogResult.OK Then
            Return True
        Else
            Return False
        End If
    End Function


    Public Function IsFeatureLicensed() As Boolean
        Dim crlic As New CryptoLicense(LicenseStorageMode.ToRegistry, "license.proxy")
        If crlic.Load() = True Then
            Return crlic.IsFeaturePresent(LicenseFeatures.Feature3, False)
        Else
            Return False
        End If

    End Function

End Module
