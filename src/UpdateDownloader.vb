' Downloads an update package from an S3 bucket into the current endpoint's update directory.
' DownloadFile calls GetCredentials, which gets a site ID and then an encrypted access key, secret
' key and bucket name from a SOAP service into module fields. It then downloads the package with
' TransferUtility and runs TripleDesCipher.InvertFileBits on the saved file.
Imports System.IO
Imports Amazon
Imports Amazon.S3.Transfer
Imports NLog

Module UpdateDownloader

    Private log As Logger = LogManager.GetLogger(ResourceStrings.GetString(320267391))


#Region "Credentials"

    Private _accessKey As String
    Private _secretKey As String
    Private _bucketName As String
    Private client As PelsaNix.GalmedexLibraryService.GalmedexLibrarySoapClient

    Private Sub GetCredentials()

        log.Debug(ResourceStrings.GetString(320267340))

        client = New PelsaNix.GalmedexLibraryService.GalmedexLibrarySoapClient

        ' The endpoint code is encrypted before it is sent, and the returned site ID keys the
        ' credential request.
        Dim SiteGuid As Guid = client.Request_SiteID_FromHash(TripleDesCipher.Encrypt(AppSettings.CurrentEndPoint.EndPointCode.ToString))

        Dim cred As New PelsaNix.GalmedexLibraryService.Credential

        cred = client.Request_Credentials(SiteGuid)

        _accessKey = TripleDesCipher.Decrypt(cred.Part1).Trim()
        _secretKey = TripleDesCipher.Decrypt(cred.Part2).Trim()
        _bucketName = TripleDesCipher.Decrypt(cred.Part3).Trim()
        client = Nothing

    End Sub

#End Region


    Public Function DownloadFile(packagename As String) As Boolean

        log.Debug(ResourceStrings.GetString(320267353))

        GetCredentials()

        log.Debug(ResourceStrings.GetString(320267323))


        ' The region is fixed.
        Dim S3Client As TransferUtility = New TransferUtility(_accessKey, _secretKey, RegionEndpoint.EUWest1)

        Try

            ' Per the TransferUtility.Download signature, packagename is both the object key and the
            ' local file name.
            S3Client.Download(Path.Combine(AppSettings.CurrentEndPoint.UpdateBaseDirectory, packagename), _bucketName, packagename)

        Catch ex As Exception
            log.InfoException(ResourceStrings.GetString(320267286) + ex.Message, ex)
            ' A download failure is logged and returns False, which skips InvertFileBits;
            ' exceptions from GetCredentials are not caught here.
            Return False
        End Try

        log.Debug(ResourceStrings.GetString(320267508))


        Dim filename As String = Path.Combine(AppSettings.CurrentEndPoint.UpdateBaseDirectory, packagename)

        ' Runs only after a successful download, on the same path the file was saved to.
        TripleDesCipher.InvertFileBits(filename)


        Return True

    End Function
End Module
