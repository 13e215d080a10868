Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "11.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End If
#End Region

        Public Shared ReadOnly Property [Default]() As MySettings
            Get

#If _MyType = "WindowsForms" Then
                If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property ApplicationVersion() As String
            Get
                Return CType(Me("ApplicationVersion"), String)
            End Get
            Set(value As String)
                Me("ApplicationVersion") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property UpdateCronExpression() As String
            Get
                Return CType(Me("UpdateCronExpression"), String)
            End Get
            Set(value As String)
                Me("UpdateCronExpression") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property UpdateBaseDirectory() As String
            Get
                Return CType(Me("UpdateBaseDirectory"), String)
            End Get
            Set(value As String)
                Me("UpdateBaseDirectory") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property SyncFolderList() As String
            Get
                Return CType(Me("SyncFolderList"), String)
            End Get
            Set(value As String)
                Me("SyncFolderList") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property defaultAudioPath() As String
            Get
                Return CType(Me("defaultAudioPath"), String)
            End Get
            Set(value As String)
                Me("defaultAudioPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8731/")> _
        Public Property SongLookupAddress() As String
            Get
                Return CType(Me("SongLookupAddress"), String)
            End Get
            Set(value As String)
                Me("SongLookupAddress") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8732/search?numRecords=10&action=SubmitQuery&query={0}&autoGrab=1&format-internal=application%2Fxml&output.xml.gzip=0")> _
        Public Property CddbSearchAddress() As String
            Get
                Return CType(Me("CddbSearchAddress"), String)
            End Get
            Set(value As String)
                Me("CddbSearchAddress") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property rippingFormat() As String
            Get
                Return CType(Me("rippingFormat"), String)
            End Get
            Set(value As String)
                Me("rippingFormat") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("192")> _
        Public Property rippingBitrate() As String
            Get
                Return CType(Me("rippingBitrate"), String)
            End Get
            Set(value As String)
                Me("rippingBitrate") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("30")> _
        Public Property AlertAmberFlag() As Integer
            Get
                Return CType(Me("AlertAmberFlag"), Integer)
            End Get
            Set(value As Integer)
                Me("AlertAmberFlag") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property AlertRedFlag() As Integer
            Get
                Return CType(Me("AlertRedFlag"), Integer)
            End Get
            Set(value As Integer)
                Me("AlertRedFlag") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("60")> _
        Public Property AlertCartRecentPlayMinutes() As Integer
            Get
                Return CType(Me("AlertCartRecentPlayMinutes"), Integer)
            End Get
            Set(value As Integer)
                Me("AlertCartRecentPlayMinutes") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Output_Type() As Integer
            Get
                Return CType(Me("Output_Type"), Integer)
            End Get
            Set(value As Integer)
                Me("Output_Type") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Player1Device() As Integer
            Get
                Return CType(Me("Player1Device"), Integer)
            End Get
            Set(value As Integer)
                Me("Player1Device") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Player2Device() As Integer
            Get
                Return CType(Me("Player2Device"), Integer)
            End Get
            Set(value As Integer)
                Me("Player2Device") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property PlayerPreviewDevice() As Integer
            Get
                Return CType(Me("PlayerPreviewDevice"), Integer)
            End Get
            Set(value As Integer)
                Me("PlayerPreviewDevice") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property QBDevice() As Integer
            Get
                Return CType(Me("QBDevice"), Integer)
            End Get
            Set(value As Integer)
                Me("QBDevice") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Player_1_Flags() As Integer
            Get
                Return CType(Me("Player_1_Flags"), Integer)
            End Get
            Set(value As Integer)
                Me("Player_1_Flags") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Player_2_Flags() As Integer
            Get
                Return CType(Me("Player_2_Flags"), Integer)
            End Get
            Set(value As Integer)
                Me("Player_2_Flags") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Preview_Flags() As Integer
            Get
                Return CType(Me("Preview_Flags"), Integer)
            End Get
            Set(value As Integer)
                Me("Preview_Flags") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Palette_Flags() As Integer
            Get
                Return CType(Me("Palette_Flags"), Integer)
            End Get
            Set(value As Integer)
                Me("Palette_Flags") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property OnEjectPutToTop() As Integer
            Get
                Return CType(Me("OnEjectPutToTop"), Integer)
            End Get
            Set(value As Integer)
                Me("OnEjectPutToTop") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("300")> _
        Public Property form_QBwidth() As Integer
            Get
                Return CType(Me("form_QBwidth"), Integer)
            End Get
            Set(value As Integer)
                Me("form_QBwidth") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("400")> _
        Public Property form_Playlist_width() As Integer
            Get
                Return CType(Me("form_Playlist_width"), Integer)
            End Get
            Set(value As Integer)
                Me("form_Playlist_width") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("2000")> _
        Public Property fadingTime() As Integer
            Get
                Return CType(Me("fadingTime"), Integer)
            End Get
            Set(value As Integer)
                Me("fadingTime") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property turnPlayerRedSeconds() As Integer
            Get
                Return CType(Me("turnPlayerRedSeconds"), Integer)
            End Get
            Set(value As Integer)
                Me("turnPlayerRedSeconds") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("60")> _
        Public Property BPM_Minimum() As Integer
            Get
                Return CType(Me("BPM_Minimum"), Integer)
            End Get
            Set(value As Integer)
                Me("BPM_Minimum") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("180")> _
        Public Property BPM_Maximum() As Integer
            Get
                Return CType(Me("BPM_Maximum"), Integer)
            End Get
            Set(value As Integer)
                Me("BPM_Maximum") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property importFilenameFilterMethod() As Integer
            Get
                Return CType(Me("importFilenameFilterMethod"), Integer)
            End Get
            Set(value As Integer)
                Me("importFilenameFilterMethod") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("-30")> _
        Public Property startMarkerThreshold() As Double
            Get
                Return CType(Me("startMarkerThreshold"), Double)
            End Get
            Set(value As Double)
                Me("startMarkerThreshold") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("-12")> _
        Public Property mixMarkerThreshold() As Double
            Get
                Return CType(Me("mixMarkerThreshold"), Double)
            End Get
            Set(value As Double)
                Me("mixMarkerThreshold") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0.5")> _
        Public Property jogSpan() As Double
            Get
                Return CType(Me("jogSpan"), Double)
            End Get
            Set(value As Double)
                Me("jogSpan") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ImportCDs() As Boolean
            Get
                Return CType(Me("ImportCDs"), Boolean)
            End Get
            Set(value As Boolean)
                Me("ImportCDs") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ImportRemoveableMedia() As Boolean
            Get
                Return CType(Me("ImportRemoveableMedia"), Boolean)
            End Get
            Set(value As Boolean)
                Me("ImportRemoveableMedia") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property PaletteUseWaveform() As Boolean
            Get
                Return CType(Me("PaletteUseWaveform"), Boolean)
            End Get
            Set(value As Boolean)
                Me("PaletteUseWaveform") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property quickButtonShowTime() As Boolean
            Get
                Return CType(Me("quickButtonShowTime"), Boolean)
            End Get
            Set(value As Boolean)
                Me("quickButtonShowTime") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property flashBackgroundOnFinal10seconds() As Boolean
            Get
                Return CType(Me("flashBackgroundOnFinal10seconds"), Boolean)
            End Get
            Set(value As Boolean)
                Me("flashBackgroundOnFinal10seconds") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("00000000-0000-0000-0000-000000000000")> _
        Public Property EndPointCode() As Global.System.Guid
            Get
                Return CType(Me("EndPointCode"), Global.System.Guid)
            End Get
            Set(value As Global.System.Guid)
                Me("EndPointCode") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("LightGreen")> _
        Public Property QBPlayingBG() As Global.System.Drawing.Color
            Get
                Return CType(Me("QBPlayingBG"), Global.System.Drawing.Color)
            End Get
            Set(value As Global.System.Drawing.Color)
                Me("QBPlayingBG") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("SteelBlue")> _
        Public Property QBProgressBG() As Global.System.Drawing.Color
            Get
                Return CType(Me("QBProgressBG"), Global.System.Drawing.Color)
            End Get
            Set(value As Global.System.Drawing.Color)
                Me("QBProgressBG") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Silver")> _
        Public Property quickButtonC1() As Global.System.Drawing.Color
            Get
                Return CType(Me("quickButtonC1"), Global.System.Drawing.Color)
            End Get
            Set(value As Global.System.Drawing.Color)
                Me("quickButtonC1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Black")> _
        Public Property quickButtonTimeBackgroundColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("quickButtonTimeBackgroundColor"), Global.System.Drawing.Color)
            End Get
            Set(value As Global.System.Drawing.Color)
                Me("quickButtonTimeBackgroundColor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("White")> _
        Public Property quickButtonTimeForegroundColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("quickButtonTimeForegroundColor"), Global.System.Drawing.Color)
            End Get
            Set(value As Global.System.Drawing.Color)
                Me("quickButtonTimeForegroundColor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Lime")> _
        Public Property playerWaveformColour1() As Global.System.Drawing.Color
            Get
                Return CType(Me("playerWaveformColour1"), Global.System.Drawing.Color)
            End Get
            Set(value As Global.System.Drawing.Color)
                Me("playerWaveformColour1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Gray")> _
        Public Property playerPausedColour() As Global.System.Drawing.Color
            Get
                Return CType(Me("playerPausedColour"), Global.System.Drawing.Color)
            End Get
            Set(value As Global.System.Drawing.Color)
                Me("playerPausedColour") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Red")> _
        Public Property playerFinal10SecondColour() As Global.System.Drawing.Color
            Get
                Return CType(Me("playerFinal10SecondColour"), Global.System.Drawing.Color)
            End Get
            Set(value As Global.System.Drawing.Color)
                Me("playerFinal10SecondColour") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Microsoft Sans Serif, 8.25pt")> _
        Public Property quickbuttonFont() As Global.System.Drawing.Font
            Get
                Return CType(Me("quickbuttonFont"), Global.System.Drawing.Font)
            End Get
            Set(value As Global.System.Drawing.Font)
                Me("quickbuttonFont") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Microsoft Sans Serif, 8.25pt")> _
        Public Property gridFonts() As Global.System.Drawing.Font
            Get
                Return CType(Me("gridFonts"), Global.System.Drawing.Font)
            End Get
            Set(value As Global.System.Drawing.Font)
                Me("gridFonts") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Microsoft Sans Serif, 12pt")> _
        Public Property playerFont() As Global.System.Drawing.Font
            Get
                Return CType(Me("playerFont"), Global.System.Drawing.Font)
            End Get
            Set(value As Global.System.Drawing.Font)
                Me("playerFont") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.PelsaNix.My.MySettings
            Get
                Return Global.PelsaNix.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
