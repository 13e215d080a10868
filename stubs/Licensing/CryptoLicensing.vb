' A stand-in for the LogicNP.CryptoLicensing library and its licence server, which no registry here serves.
' The licence service always refuses: no code is ever Valid (nor BlackListed, which the program lets
' pass), none is an evaluation licence, no feature is present and Deactivate gives no code. Save keeps
' the last code in one store that Load finds whatever storage mode or key it is asked with.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Namespace LogicNP.CryptoLicensing

    Public Enum LicenseStorageMode
        ToFile = 0
        ToRegistry = 1
    End Enum

    Public Enum LicenseFeatures
        Feature3 = 4
    End Enum

    ''' <summary>
    ''' Why a licence is not in force; Valid (0) when it is. The program names its other values by number;
    ''' only those this stand-in answers, and BlackListed, which the program tests, have names here.
    ''' </summary>
    Public Enum LicenseStatus
        Valid = 0
        NoCode = 1
        ServiceRefused = 16
        BlackListed = 4096
    End Enum

    Public Class CryptoLicense
        Private ReadOnly _mode As LicenseStorageMode
        Private ReadOnly _key As String

        Public Sub New(mode As LicenseStorageMode, key As String)
            _mode = mode
            _key = key
        End Sub

        Public Property LicenseServiceURL As String
        Public Property LicenseCode As String = String.Empty

        ''' <summary>The one place every stored code goes, whatever mode and key.</summary>
        Private Shared ReadOnly Property StorePath As String
            Get
                Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "CryptoLicensing", "license.code")
            End Get
        End Property

        ''' <summary>Reads the stored code; False when none was saved.</summary>
        Public Function Load() As Boolean
            If Not File.Exists(StorePath) Then Return False
            LicenseCode = File.ReadAllText(StorePath)
            Return True
        End Function

        Public Sub Save()
            Directory.CreateDirectory(Path.GetDirectoryName(StorePath))
            File.WriteAllText(StorePath, If(LicenseCode, String.Empty))
        End Sub

        ''' <summary>The service's answer for this code: it refuses every code.</summary>
        Public ReadOnly Property Status As LicenseStatus
            Get
                If String.IsNullOrEmpty(LicenseCode) Then Return LicenseStatus.NoCode
                Return LicenseStatus.ServiceRefused
            End Get
        End Property

        Public Function GetStatusException(status As LicenseStatus) As Exception
            If status <> Me.Status Then Return Nothing
            If status = LicenseStatus.NoCode Then Return New InvalidOperationException("No licence code is given.")
            Return New InvalidOperationException("The licence service refused this code.")
        End Function

        Public Function IsEvaluationLicense() As Boolean
            Return False
        End Function

        Public Function IsEvaluationExpired() As Boolean
            Return False
        End Function

        Public ReadOnly Property RemainingUsageDays As Integer
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property MaxUsageDays As Integer
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property HasUserData As Boolean
            Get
                Return False
            End Get
        End Property

        Public Function ParseUserData(separator As String) As Hashtable
            Return New Hashtable()
        End Function

        Public Function IsFeaturePresent(feature As LicenseFeatures, ignoreValidity As Boolean) As Boolean
            Return False
        End Function

        ''' <summary>The service refuses: no deactivation code is given.</summary>
        Public Function Deactivate() As String
            Return String.Empty
        End Function

        ''' <summary>A code for this computer: a hash of its name and system, in groups of four hex digits.</summary>
        Public Function GetLocalMachineCodeAsString() As String
            Using sha As SHA1 = SHA1.Create()
                Dim hash = sha.ComputeHash(Encoding.UTF8.GetBytes(Environment.MachineName & "|" & Environment.OSVersion.VersionString))
                Dim hex = BitConverter.ToString(hash, 0, 8).Replace("-", "")
                Return String.Join("-", Enumerable.Range(0, 4).Select(Function(i) hex.Substring(i * 4, 4)))
            End Using
        End Function
    End Class

End Namespace
