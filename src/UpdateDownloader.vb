Imports System.IO
Imports Amazon
Imports Amazon.S3.Transfer
Imports NLog

Module UpdateDownloader

    Private l As Logger = LogManager.GetLogger(ResourceStrings.GetString(320267391))


#Region "Credentials"

    Private _Part1 As String
    Private _Part2 As String
    Private _Part3 As String
    Private srcObject As PelsaNix.GalmedexLibraryService.GalmedexLibrarySoapClient

    ''' <summary>
    ''' Credentials are requested again on every download.
    ''' </summary>
    Private Sub GetCredentials()

        l.Debug(ResourceStrings.GetString(320267340))

        srcObject = New PelsaNix.GalmedexLibraryService.GalmedexLibrarySoapClient

        Dim SiteGuid As Guid = srcObject.Request_SiteID_FromHash(TripleDesCipher.Encrypt(AppSettings.CurrentEndPoint.EndPointCode.ToString))

        Dim cred As New PelsaNix.GalmedexLibraryService.Credential

        cred = srcObject.Request_Credentials(SiteGuid)

        _Part1 = TripleDesCipher.Decrypt(cred.Part1).Trim()
        _Part2 = TripleDesCipher.Decrypt(cred.Part2).Trim()
        _Part3 = TripleDesCipher.Decrypt(cred.Part3).Trim()
        srcObject = Nothing

    End Sub

#End Region


    Public Function DownloadFile(packagename As String) As Boolean

        l.Debug(ResourceStrings.GetString(320267353))

        GetCredentials()

        l.Debug(ResourceStrings.GetString(320267323))


        ' _Part1 and _Part2 are the access key and secret key; the region is fixed.
        Dim S3Client As TransferUtility = New TransferUtility(_Part1, _Part2, RegionEndpoint.EUWest1)

        Try

            ' Per the TransferUtility.Download signature, _Part3 is the bucket, and packagename is
            ' both the object key and the local file name.
            S3Client.Download(Path.Combine(AppSettings.CurrentEndPoint.UpdateBaseDirectory, packagename), _Part3, packagename)

        Catch ex As Exception
            l.InfoException(ResourceStrings.GetString(320267286) + ex.Message, ex)
            Return False
        End Try

        l.Debug(ResourceStrings.GetString(320267508))


        Dim filename As String = Path.Combine(AppSettings.CurrentEndPoint.UpdateBaseDirectory, packagename)

        ' Runs only after a successful download. On failure the method has already returned False
        ' without touching the file.
        TripleDesCipher.InvertFileBits(filename)


        Return True

    End Function
End Module
