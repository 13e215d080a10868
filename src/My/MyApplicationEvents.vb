Imports System.Reflection
Imports NLog

Namespace My

    Partial Class MyApplication
        ''' <summary>
        ''' The logger.
        ''' </summary>
        Dim logger As Logger = LogManager.GetLogger("MyApp")

        Public _isStarted As Boolean = False

        ''' <summary>
        ''' Uses Windows authentication, allows several instances, saves settings on exit and ends
        ''' the application when the main form closes.
        ''' </summary>
        Public Sub New()
            MyBase.New(ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Private Sub MyApplication_Shutdown(sender As Object, e As EventArgs) Handles Me.Shutdown
        End Sub

        ''' <summary>
        ''' Steps run in order: license check, then audio engine setup, then the settings upgrade,
        ''' so a failed license check stops the program before anything else is initialised.
        ''' </summary>
        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            logger.Info("Startup event handling")
            logger.Info("Going to check license")
            ' End terminates the process at once, so none of the steps below run.
            If LicenseChecker.CheckLicense() = False Then
                End
            End If

            logger.Info("Going to initialize backup profile ")
            BassEngine.InitializeBass()

            logger.Info("Going to check the upgrade")
            Try
                Dim loAssembly As Assembly = System.Reflection.Assembly.GetExecutingAssembly
                Dim vinfo As Version = loAssembly.GetName.Version()
                Dim svinfo As String = vinfo.ToString()
                If My.Settings.ApplicationVersion <> vinfo.ToString() Then
                    My.Settings.Upgrade()
                    My.Settings.ApplicationVersion = svinfo
                End If
            Catch ex As Exception
                logger.ErrorException(ex.Message, ex)
            End Try
            logger.Debug("Initialization completed")

        End Sub

        Private Sub MyApplication_UnhandledException(sender As Object, e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            logger.ErrorException(e.Exception.Message, e.Exception)
            ' Setting ExitApplication to False keeps the program running after the exception has
            ' been logged.
            e.ExitApplication = False
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.PelsaNix.My.Forms.frmAutoplusDJ
        End Sub

        Protected Overrides Sub OnCreateSplashScreen()
            Me.SplashScreen = Global.PelsaNix.My.Forms.SplashScreen
        End Sub

    End Class

End Namespace
