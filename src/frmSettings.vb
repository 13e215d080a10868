' Edits the application's stored settings on a tabbed form. On load it fills the choice lists,
' copies values from the AppSettings singleton into the controls, builds and fills the users grid
' from SQLite, and shows the license state read through CryptoLicensing. The close button copies
' control values back in three steps, and only the last step calls AppSettings.Save, so the device
' and color steps must run before it. Choosing an output type rebinds the device lists from BASS
' WASAPI or ASIO, and under ASIO each device choice rebuilds its paired channel list. The sync tab
' drives a SongUpdater whose events update the apply button through a reflection-based setter that
' moves onto the UI thread when needed.
Imports LogicNP.CryptoLicensing
Imports System.Reflection

Public Class frmSettings
    ''' <summary>
    ''' One updater lives for the life of the form and is reused by every apply click; WithEvents is
    ''' what binds the mSongUpdater_* handlers below to its events.
    ''' </summary>
    Private WithEvents mSongUpdater As SongUpdater = New SongUpdater

    ''' <summary>
    ''' Database row ID of the user last clicked in the grid, or -1 until a row is clicked; the save
    ''' handler sends it as the row to update.
    ''' </summary>
    Private gridSelectedRowID As Integer = -1

    Sub New()
        InitializeComponent()
    End Sub

#Region "Events"
    ''' <summary>
    ''' The choice lists must be filled before the loaders run, because the loaders select entries
    ''' in them by index or by item.
    ''' </summary>
    Private Sub frmSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Without the feature license both tabs leave the tab strip, but their controls still
        ' exist, so the loaders and the close-time save still read and write them.
        If LicenseChecker.IsFeatureLicensed() = False Then
            MainTabs.TabPages.Remove(TabPageSync)
            MainTabs.TabPages.Remove(TabPageDevices)
        End If

        ' Output types
        OutputTypeBox.Items.Add(ResourceStrings.GetString(320253680))
        OutputTypeBox.Items.Add(ResourceStrings.GetString(320253637))

        ' Ripping options
        RippingFormatBox.Items.Add(ResourceStrings.GetString(320253656))
        RippingFormatBox.Items.Add(ResourceStrings.GetString(320253614))
        RippingFormatBox.Items.Add(ResourceStrings.GetString(320253604))

        RippingBitrateBox.Items.Add(ResourceStrings.GetString(320253626))
        RippingBitrateBox.Items.Add(ResourceStrings.GetString(320253619))
        RippingBitrateBox.Items.Add(ResourceStrings.GetString(320253576))
        RippingBitrateBox.Items.Add(ResourceStrings.GetString(320253598))
        RippingBitrateBox.Items.Add(ResourceStrings.GetString(320253588))

        ' Eject options
        OnEjectBox.Items.Add(ResourceStrings.GetString(320253802))
        ' Three choices, so the stored OnEjectPutToTop index that is applied later must lie
        ' between 0 and 2.
        OnEjectBox.Items.Add(ResourceStrings.GetString(320253823))
        OnEjectBox.Items.Add(ResourceStrings.GetString(320253813))


        ' The combo items added above must exist before these loaders set SelectedIndex or
        ' SelectedItem on them. SetUpUsersGrid defines the grid columns, so it must run before
        ' LoadUsers fills the grid.
        Call LoadSettingsIntoDevices()
        Call LoadSettingsIntoColors()
        Call LoadSettingsIntoAutomix()
        Call SetUpUsersGrid()
        Call LoadUsers()


        ' The license text stays empty when the file does not load; a loaded evaluation license
        ' shows its remaining days and hides deactivation, and any other loaded license shows as
        ' activated.
        Dim l As CryptoLicense = New CryptoLicense(LicenseStorageMode.ToFile, ResourceStrings.GetString(320259787))
        ' Starts as an empty table, so the Nothing check further down can only fail if
        ' ParseUserData returns Nothing.
        Dim userdata As Hashtable = New Hashtable()
        If l.Load() Then
            If l.HasUserData Then
                userdata = l.ParseUserData(ResourceStrings.GetString(320260000))
            End If

            If l.IsEvaluationLicense Then
                LicenseInfoBox.Text = "PelsaNix " & String.Format(ResourceStrings.GetString(320253702), My.Application.Info.Version.Major, My.Application.Info.Version.Minor) & vbNewLine & "This is an evaluation copy and has " & l.RemainingUsageDays & " of " & l.MaxUsageDays & " days remaining."

                Me.DeactivateButton.Visible = False
            Else
                Me.DeactivateButton.Visible = True
                LicenseInfoBox.Text = "PelsaNix " & String.Format(ResourceStrings.GetString(320253702), My.Application.Info.Version.Major, My.Application.Info.Version.Minor) & vbNewLine & "Activated copy."
                ' The registered name is added only when the parsed user data contains the key
                ' named by this resource string.
                If Not userdata Is Nothing Then
                    If userdata.ContainsKey(ResourceStrings.GetString(320260024)) Then
                        LicenseInfoBox.Text &= vbNewLine & "Registered to: " & userdata(ResourceStrings.GetString(320260024)).ToString
                    End If
                End If
            End If
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Sets up the columns of the users grid
    ''' </summary>
    Private Sub SetUpUsersGrid()
        ' Four columns are added, and only the second is shown. The hidden ones carry the values
        ' GridUsers_CellClick reads back by these same keys, so the keys must stay in step with
        ' that handler and with the columns the user query returns.
        With UsersGrid
            Dim newCol As TenTec.Windows.iGridLib.iGCol
            newCol = .Cols.Add()
            newCol.Key = ResourceStrings.GetString(320253028)
            newCol.Visible = False
            newCol = Nothing

            newCol = .Cols.Add
            newCol.Key = ResourceStrings.GetString(320265479)
            newCol.Text = "Username"
            newCol.Visible = True
            ' The one visible column takes the whole grid width, because the header is hidden
            ' below and nothing else is shown.
            newCol.Width = UsersGrid.Width
            newCol = Nothing

            newCol = .Cols.Add()
            newCol.Key = ResourceStrings.GetString(320253005)
            newCol.Visible = False
            newCol = Nothing

            newCol = .Cols.Add()
            newCol.Key = ResourceStrings.GetString(320253019)
            newCol.Visible = False
            newCol = Nothing

            ' Row mode makes a click select the whole row, so CellClick's row index identifies the
            ' user whatever cell was hit.
            .RowMode = True
            .Header.Visible = False
        End With
    End Sub

    ''' <summary>
    ''' Loads the users from the database into the grid
    ''' </summary>
    Private Sub LoadUsers()

        ' Load from DB
        Dim ds As DataSet
        ds = New DataSet()
        ' Runs again after every insert or update so the grid mirrors the table; the adapter and
        ' data set are disposed once the grid holds the data.
        Dim da As New SQLite.SQLiteDataAdapter(ResourceStrings.GetString(320265505), DataRoutines.Connection)
        da.Fill(ds)
        UsersGrid.FillWithData(ds.Tables(0), True)
        da.Dispose()
        ds.Dispose()


    End Sub

    ''' <summary>
    ''' Copies the font, timing, marker, sync, ripping and BPM settings into their controls;
    ''' SaveSettingsFromAutomix reverses each assignment.
    ''' </summary>
    Private Sub LoadSettingsIntoAutomix()
        RedTurnSpin.Value = AppSettings.GetInstance.turnPlayerRedSeconds
        FadingTimeSpin.Value = AppSettings.GetInstance.fadingTime
        PlayerFontButton.Font = AppSettings.GetInstance.playerFont
        GridFontButton.Font = AppSettings.GetInstance.gridFonts
        QuickFontButton.Font = AppSettings.GetInstance.quickbuttonFont
        QuickShowTimeCheck.Checked = AppSettings.GetInstance.quickButtonShowTime
        AlertRedSpin.Value = AppSettings.GetInstance.AlertRedFlag
        AlertAmberSpin.Value = AppSettings.GetInstance.AlertAmberFlag


        StartMarkerSpin.Value = AppSettings.GetInstance.startMarkerThreshold
        MixMarkerSpin.Value = AppSettings.GetInstance.mixMarkerThreshold


        WaveformCheck.Checked = AppSettings.GetInstance.PaletteUseWaveform

        ' Setting the cron text raises CronExpressionBox_TextChanged, so the description label is
        ' filled at load too.
        Me.BaseDirectoryBox.Text = AppSettings.GetInstance.UpdateBaseDirectory
        EndPointCodeBox.Text = AppSettings.GetInstance.EndPointCode.ToString
        Me.CronExpressionBox.Text = AppSettings.GetInstance.UpdateCronExpression

        OnEjectBox.SelectedIndex = AppSettings.GetInstance.OnEjectPutToTop

        SyncFolderList.Items.Clear()
        ' Folders are stored as one string joined with '|', a character Windows paths cannot
        ' contain. Empty pieces are skipped, so an empty setting yields no entries and
        ' "C:\a||C:\b" yields two.
        Dim cols() As String = AppSettings.GetInstance.SyncFolderList.Split("|"c)
        For Each s As String In cols
            If s.Length <> 0 Then SyncFolderList.Items.Add(s)
        Next

        ' Format and bitrate are matched as items against the strings added in the load handler,
        ' not by index.
        RippingFormatBox.SelectedItem = AppSettings.GetInstance.rippingFormat
        RippingBitrateBox.SelectedItem = AppSettings.GetInstance.rippingBitrate
        ImportRemovableCheck.Checked = AppSettings.GetInstance.ImportRemoveableMedia
        ImportCdsCheck.Checked = AppSettings.GetInstance.ImportCDs

        ' The range control takes a single TrackBarRange value built from the stored minimum and
        ' maximum; the save reads both bounds back from it.
        BpmRangeTrack.Value = New DevExpress.XtraEditors.Repository.TrackBarRange(AppSettings.GetInstance.BPM_Minimum, AppSettings.GetInstance.BPM_Maximum)

    End Sub

    ''' <summary>
    ''' After the stored colors are applied, each button's text color is recomputed so its label
    ''' stays readable on the new background.
    ''' </summary>
    Private Sub LoadSettingsIntoColors()
        FlashFinalCheck.Checked = AppSettings.GetInstance.flashBackgroundOnFinal10seconds
        QuickTimeBackButton.BackColor = AppSettings.GetInstance.quickButtonTimeBackgroundColor
        QuickTimeForeButton.BackColor = AppSettings.GetInstance.quickButtonTimeForegroundColor
        QuickColorButton.BackColor = AppSettings.GetInstance.quickButtonC1
        QuickPlayingButton.BackColor = AppSettings.GetInstance.QBPlayingBG
        QuickProgressButton.BackColor = AppSettings.GetInstance.QBProgressBG
        WaveformColorButton.BackColor = AppSettings.GetInstance.playerWaveformColour1

        SetForeColorFromBackColor(WaveformColorButton)
        SetForeColorFromBackColor(QuickTimeBackButton)
        SetForeColorFromBackColor(QuickTimeForeButton)
        SetForeColorFromBackColor(QuickColorButton)
        SetForeColorFromBackColor(QuickPlayingButton)
        SetForeColorFromBackColor(QuickProgressButton)
    End Sub

    ''' <summary>
    ''' Only writes the values into the settings object; nothing is persisted until
    ''' SaveSettingsFromAutomix calls Save.
    ''' </summary>
    Private Sub SaveSettingsFromColor()
        AppSettings.GetInstance.flashBackgroundOnFinal10seconds = FlashFinalCheck.Checked
        AppSettings.GetInstance.quickButtonTimeBackgroundColor = QuickTimeBackButton.BackColor
        AppSettings.GetInstance.quickButtonTimeForegroundColor = QuickTimeForeButton.BackColor
        AppSettings.GetInstance.quickButtonC1 = QuickColorButton.BackColor
        AppSettings.GetInstance.QBPlayingBG = QuickPlayingButton.BackColor
        AppSettings.GetInstance.QBProgressBG = QuickProgressButton.BackColor
        AppSettings.GetInstance.playerWaveformColour1 = WaveformColorButton.BackColor

    End Sub

    ''' <summary>
    ''' Order matters here. Setting OutputTypeBox's index raises its change handler, which binds the
    ''' device lists. Setting each device value then raises that box's change handler, which under
    ''' ASIO fills the matching channel box before its value is set below.
    ''' </summary>
    Private Sub LoadSettingsIntoDevices()

        OutputTypeBox.SelectedIndex = AppSettings.GetInstance.Output_Type
        Player1DeviceBox.SelectedValue = AppSettings.GetInstance.Player1Device
        Player2DeviceBox.SelectedValue = AppSettings.GetInstance.Player2Device
        QuickButtonDeviceBox.SelectedValue = AppSettings.GetInstance.QBDevice
        PreviewDeviceBox.SelectedValue = AppSettings.GetInstance.PlayerPreviewDevice

        ' The flags boxes hold ASIO channel keys; under WASAPI they are hidden and saved as 0.
        Player1FlagsBox.SelectedValue = AppSettings.GetInstance.Player_1_Flags
        Player2FlagsBox.SelectedValue = AppSettings.GetInstance.Player_2_Flags
        PaletteFlagsBox.SelectedValue = AppSettings.GetInstance.Palette_Flags
        PreviewFlagsBox.SelectedValue = AppSettings.GetInstance.Preview_Flags

    End Sub

    ''' <summary>
    ''' Changes foreColor in place only when its brightness differs from the background by less than
    ''' prefContrastLevel. Brightness is then moved that far above a dark background or below a
    ''' light one, clamped to 0–1, while hue, saturation and alpha are kept.
    ''' </summary>
    Public Shared Sub AdjustForeColorBrightnessForBackColor(ByRef foreColor As Color, backColor As Color, prefContrastLevel As Single)
        Dim backBrightness, brightnessDiff As Single
        Dim foreBrightness As Single = foreColor.GetBrightness()
        backBrightness = backColor.GetBrightness()
        brightnessDiff = foreBrightness - backBrightness
        Convert.ToSingle(Math.Abs(brightnessDiff))
        Dim b, g, r As Single
        ' Brightness values lie in 0–1, so a contrast level above 1, like the 3 passed by
        ' SetForeColorFromBackColor, always takes this branch and always clamps: back 0.3 gives
        ' 3.3, clamped to 1.
        If Convert.ToSingle(Math.Abs(brightnessDiff)) < prefContrastLevel Then
            If backBrightness < 0.5F Then
                foreBrightness = backBrightness + prefContrastLevel
                If foreBrightness > 1.0F Then
                    foreBrightness = 1.0F
                End If
            Else
                foreBrightness = backBrightness - prefContrastLevel
                If foreBrightness < 0.0F Then
                    foreBrightness = 0.0F
                End If
            End If
            ' Black has saturation 0, so starting from black the conversion returns grey at the
            ' new brightness, which is white at 1 and black at 0.
            ConvertHSBToRGB(foreColor.GetHue(), foreColor.GetSaturation(), foreBrightness, r, g, b)
            ' Each channel 0–1 is scaled by 255 and floored, so 1.0 maps to 255 and 0.999 to 254.
            foreColor = Color.FromArgb(foreColor.A, CInt(Fix(Math.Floor(r * 255.0F))), CInt(Fix(Math.Floor(g * 255.0F))), CInt(Fix(Math.Floor(b * 255.0F))))
        End If
    End Sub

    ''' <summary>
    ''' Hue in degrees (0–360) plus saturation and value in 0–1 give RGB components in 0–1 through
    ''' the ByRef outputs. Zero saturation gives grey at level v.
    ''' </summary>
    Public Shared Sub ConvertHSBToRGB(h As Single, s As Single, v As Single, ByRef r As Single, ByRef g As Single, ByRef b As Single)
        If s = 0.0F Then
            r = v
            g = v
            b = v
        Else
            Dim p As Single
            Dim sectorPos As Single = Convert.ToSingle(h)
            ' A hue of 360 is the same as 0; without this, 360/60 would give sector 6 and fall
            ' into the all-black Case Else.
            If h = 360.0F Then
                sectorPos = 0.0F
            End If
            sectorPos /= 60.0F
            Dim q, t, fractionalSector As Single
            ' Each 60-degree sector picks which channel is v, which is p and which rises or falls.
            ' For example h=120, s=1, v=1 gives sector 2 and fraction 0, so p=0, t=0 and the
            ' result is r=0, g=1, b=0.
            Dim sectorNumber As Integer = CInt(Fix(Math.Floor(Convert.ToDouble(sectorPos))))
            fractionalSector = sectorPos - sectorNumber
            p = v * (1.0F - s)
            q = v * (1.0F - s * fractionalSector)
            t = v * (1.0F - s * (1.0F - fractionalSector))
            Select Case sectorNumber
                Case 0
                    r = v
                    g = t
                    b = p
                Case 1
                    r = q
                    g = v
                    b = p
                Case 2
                    r = p
                    g = v
                    b = t
                Case 3
                    r = p
                    g = q
                    b = v
                Case 4
                    r = t
                    g = p
                    b = v
                Case 5
                    r = v
                    g = p
                    b = q
                ' Hues below 0 or above 360 land here and yield black.
                Case Else
                    r = 0.0F
                    g = 0.0F
                    b = 0.0F
            End Select
        End If
    End Sub

#Region "Save/Reset"

    ''' <summary>
    ''' Saves the current settings into the config
    ''' </summary>
    Private Sub SaveSettingsFromDevices()

        ' Device values are the BASS device indexes used as keys by PopulateDevices, not positions
        ' in the lists.
        AppSettings.GetInstance.Output_Type = OutputTypeBox.SelectedIndex
        AppSettings.GetInstance.Player1Device = Player1DeviceBox.SelectedValue
        AppSettings.GetInstance.Player2Device = Player2DeviceBox.SelectedValue
        AppSettings.GetInstance.QBDevice = QuickButtonDeviceBox.SelectedValue
        AppSettings.GetInstance.PlayerPreviewDevice = PreviewDeviceBox.SelectedValue

        ' Index 1 is ASIO, the only output type whose channel choices are kept; every other type
        ' stores 0 for all four.
        If OutputTypeBox.SelectedIndex = 1 Then

            AppSettings.GetInstance.Player_1_Flags = Player1FlagsBox.SelectedValue
            AppSettings.GetInstance.Player_2_Flags = Player2FlagsBox.SelectedValue
            AppSettings.GetInstance.Palette_Flags = PaletteFlagsBox.SelectedValue
            AppSettings.GetInstance.Preview_Flags = PreviewFlagsBox.SelectedValue

        Else

            AppSettings.GetInstance.Player_1_Flags = 0
            AppSettings.GetInstance.Player_2_Flags = 0
            AppSettings.GetInstance.Palette_Flags = 0
            AppSettings.GetInstance.Preview_Flags = 0

        End If

    End Sub

    ''' <summary>
    ''' Runs last from CloseButton_Click because its Save call also persists the values the device
    ''' and color steps have just set.
    ''' </summary>
    Private Sub SaveSettingsFromAutomix()
        AppSettings.GetInstance.turnPlayerRedSeconds = RedTurnSpin.Value
        AppSettings.GetInstance.fadingTime = FadingTimeSpin.Value
        AppSettings.GetInstance.playerFont = PlayerFontButton.Font
        AppSettings.GetInstance.gridFonts = GridFontButton.Font
        AppSettings.GetInstance.quickbuttonFont = QuickFontButton.Font
        AppSettings.GetInstance.quickButtonShowTime = QuickShowTimeCheck.Checked

        AppSettings.GetInstance.AlertRedFlag = AlertRedSpin.Value
        AppSettings.GetInstance.AlertAmberFlag = AlertAmberSpin.Value

        AppSettings.GetInstance.startMarkerThreshold = StartMarkerSpin.Text
        AppSettings.GetInstance.mixMarkerThreshold = MixMarkerSpin.Text

        AppSettings.GetInstance.PaletteUseWaveform = WaveformCheck.Checked

        AppSettings.GetInstance.OnEjectPutToTop = OnEjectBox.SelectedIndex

        ' Both bounds come from the one range value, so minimum never exceeds maximum as the
        ' control shows them.
        AppSettings.GetInstance.BPM_Minimum = BpmRangeTrack.Value.Minimum
        AppSettings.GetInstance.BPM_Maximum = BpmRangeTrack.Value.Maximum

        Dim collist As ArrayList = New ArrayList
        For Each col As String In SyncFolderList.Items
            collist.Add(col)
        Next
        ' Joined with '|' to match the split in LoadSettingsIntoAutomix; an empty list stores an
        ' empty string.
        AppSettings.GetInstance.SyncFolderList = String.Join("|", collist.ToArray)

        Dim value As Guid
        AppSettings.GetInstance.UpdateBaseDirectory = BaseDirectoryBox.Text
        ' A code that does not parse as a GUID is saved as Guid.Empty. ApplyEndPointButton_Click instead
        ' refuses to start a sync with it.
        If Guid.TryParse(Me.EndPointCodeBox.Text, value) Then
            AppSettings.GetInstance.EndPointCode = value
        Else
            AppSettings.GetInstance.EndPointCode = Guid.Empty
        End If
        AppSettings.GetInstance.UpdateCronExpression = CronExpressionBox.Text

        AppSettings.GetInstance.rippingFormat = RippingFormatBox.SelectedItem
        AppSettings.GetInstance.rippingBitrate = RippingBitrateBox.SelectedItem

        AppSettings.GetInstance.ImportRemoveableMedia = ImportRemovableCheck.Checked
        AppSettings.GetInstance.ImportCDs = ImportCdsCheck.Checked

        ' The only point in this form where settings are written out.
        AppSettings.GetInstance.Save()

    End Sub

#End Region

    ''' <summary>
    ''' Builds a list of the current outputs for the device
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PopulateDevices()

        ' Clear the sources
        Player1DeviceBox.DataSource = Nothing
        ' All four lists are unbound first, so if no device is found they stay empty rather than
        ' showing another output type's devices.
        Player2DeviceBox.DataSource = Nothing
        QuickButtonDeviceBox.DataSource = Nothing
        PreviewDeviceBox.DataSource = Nothing

        ' Build list of devices
        Dim devicelist As New SortedList

        ' Wasapi?
        If OutputTypeBox.SelectedIndex = 0 Then
            ' Index 0 is WASAPI; one info structure is refilled for each device index.
            Dim dev As New Un4seen.BassWasapi.BASS_WASAPI_DEVICEINFO

            For i As Integer = 0 To Un4seen.BassWasapi.BassWasapi.BASS_WASAPI_GetDeviceCount() - 1
                Un4seen.BassWasapi.BassWasapi.BASS_WASAPI_SetDevice(i)
                If Un4seen.BassWasapi.BassWasapi.BASS_WASAPI_GetDeviceInfo(i, dev) Then
                    If dev.IsInput = False Then
                        If dev.IsDisabled = False Then
                            If dev.IsEnabled = True Then
                                ' Only enabled output devices that are not disabled are listed,
                                ' keyed by their BASS index, so gaps in the keys are normal and
                                ' SortedList keeps them in index order.
                                devicelist.Add(i, dev.name)
                            End If
                        End If
                    End If
                End If
            Next

            ' Asio?
        ElseIf OutputTypeBox.SelectedIndex = 1 Then
            ' Under ASIO every reported device is listed, keyed by its index.
            For i As Integer = 0 To Un4seen.BassAsio.BassAsio.BASS_ASIO_GetDeviceCount() - 1
                Dim dev As Un4seen.BassAsio.BASS_ASIO_DEVICEINFO = Un4seen.BassAsio.BassAsio.BASS_ASIO_GetDeviceInfo(i)
                devicelist.Add(i, dev.name)
            Next

        End If

        ' If we couldn't find any devices, skip
        If devicelist.Count = 0 Then Exit Sub

        ' Set the values for the comboboxes

        Player1DeviceBox.DataSource = New BindingSource(devicelist, Nothing)
        ' Each list gets its own BindingSource over the shared list, so the four selections move
        ' independently; Value is shown and Key becomes SelectedValue.
        Player1DeviceBox.DisplayMember = "Value"
        Player1DeviceBox.ValueMember = "Key"
        Player1DeviceBox.Enabled = True

        Player2DeviceBox.DataSource = New BindingSource(devicelist, Nothing)
        Player2DeviceBox.DisplayMember = "Value"
        Player2DeviceBox.ValueMember = "Key"
        Player2DeviceBox.Enabled = True

        QuickButtonDeviceBox.DataSource = New BindingSource(devicelist, Nothing)
        QuickButtonDeviceBox.DisplayMember = "Value"
        QuickButtonDeviceBox.ValueMember = "Key"
        QuickButtonDeviceBox.Enabled = True

        PreviewDeviceBox.DataSource = New BindingSource(devicelist, Nothing)
        PreviewDeviceBox.DisplayMember = "Value"
        PreviewDeviceBox.ValueMember = "Key"
        PreviewDeviceBox.Enabled = True

    End Sub

#Region "Buttons"

    Private Sub PlayerFontButton_Click(sender As Object, e As EventArgs) Handles PlayerFontButton.Click
        ' The dialog starts at the button's font, so when it is cancelled, copying FontDialog.Font
        ' back leaves the button unchanged.
        FontDialog.Font = PlayerFontButton.Font
        FontDialog.FontMustExist = True
        FontDialog.ShowDialog()
        PlayerFontButton.Font = FontDialog.Font

    End Sub

    Private Sub GridFontButton_Click(sender As Object, e As EventArgs) Handles GridFontButton.Click
        FontDialog.Font = GridFontButton.Font
        FontDialog.FontMustExist = True
        FontDialog.ShowDialog()
        GridFontButton.Font = FontDialog.Font

    End Sub

    Private Sub QuickFontButton_Click(sender As Object, e As EventArgs) Handles QuickFontButton.Click
        FontDialog.Font = QuickFontButton.Font
        FontDialog.FontMustExist = True
        FontDialog.ShowDialog()
        QuickFontButton.Font = FontDialog.Font

    End Sub

    ''' <summary>
    ''' Adjusts colors on a button for HC
    ''' </summary>
    Private Sub SetForeColorFromBackColor(button)
        ' The parameter is untyped, so BackColor and ForeColor are reached by late binding and any
        ' control with those properties works.
        Dim expectedForeColor As Color = Color.Black
        Dim CurrentBackColor As Color = button.BackColor
        ' A target contrast of 3 always forces the text to pure white on a background of
        ' brightness below 0.5 and pure black on anything brighter.
        AdjustForeColorBrightnessForBackColor(expectedForeColor, CurrentBackColor, 3)
        button.ForeColor = expectedForeColor
    End Sub

    Private Sub QuickTimeBackButton_Click(sender As Object, e As EventArgs) Handles QuickTimeBackButton.Click
        ColorDialog.Color = QuickTimeBackButton.BackColor
        If ColorDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            QuickTimeBackButton.BackColor = ColorDialog.Color
        End If
        ' sender is the clicked button; its text color is recomputed even when the dialog is
        ' cancelled, which is harmless because the background is unchanged.
        SetForeColorFromBackColor(sender)
    End Sub

    Private Sub QuickTimeForeButton_Click(sender As Object, e As EventArgs) Handles QuickTimeForeButton.Click
        ColorDialog.Color = QuickTimeForeButton.BackColor
        If ColorDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            QuickTimeForeButton.BackColor = ColorDialog.Color
        End If
        SetForeColorFromBackColor(sender)
    End Sub

    Private Sub QuickColorButton_Click(sender As Object, e As EventArgs) Handles QuickColorButton.Click
        ColorDialog.Color = QuickColorButton.BackColor
        If ColorDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            QuickColorButton.BackColor = ColorDialog.Color
        End If
        SetForeColorFromBackColor(sender)
    End Sub

    Private Sub QuickPlayingButton_Click(sender As Object, e As EventArgs) Handles QuickPlayingButton.Click
        ColorDialog.Color = QuickPlayingButton.BackColor
        If ColorDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            QuickPlayingButton.BackColor = ColorDialog.Color
        End If
        SetForeColorFromBackColor(sender)

    End Sub

    Private Sub TabPageQuickButtons_Click(sender As Object, e As EventArgs) Handles TabPageQuickButtons.Click

    End Sub

    Private Sub QuickProgressButton_Click(sender As Object, e As EventArgs) Handles QuickProgressButton.Click
        ColorDialog.Color = QuickProgressButton.BackColor
        If ColorDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            QuickProgressButton.BackColor = ColorDialog.Color
        End If
        SetForeColorFromBackColor(sender)

    End Sub

    Private Sub DeactivateButton_Click(sender As Object, e As EventArgs) Handles DeactivateButton.Click
        ' Only Yes continues; No and Cancel both leave the license untouched.
        If MsgBox(ResourceStrings.GetString(320253164), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, ResourceStrings.GetString(320253136)) = MsgBoxResult.Yes Then
            Dim licFile As CryptoLicense = New CryptoLicense(LicenseStorageMode.ToFile, ResourceStrings.GetString(320259787))
            licFile.LicenseServiceURL = ResourceStrings.GetString(320259850)
            If licFile.Load Then
                Dim frm As DialogDeactivate
                ' The deactivation code is taken before the changed license is saved and is then
                ' handed to the dialog for display.
                Dim code = licFile.Deactivate
                licFile.Save()
                frm = New DialogDeactivate
                frm.DeactivationCode = code
                ' After the dialog closes, End stops the whole application at once, so no settings
                ' from this form are saved.
                frm.ShowDialog()
                End
            End If
        End If
    End Sub

    Private Sub BrowseBaseDirectoryButton_Click(sender As Object, e As EventArgs) Handles BrowseBaseDirectoryButton.Click
        FolderBrowser.Description = "Select directory"
        ' The browser is seeded with the current directory, so an unchanged selection writes back
        ' the same text.
        If BaseDirectoryBox.Text.Length > 0 Then
            FolderBrowser.SelectedPath = BaseDirectoryBox.Text
        End If
        FolderBrowser.ShowDialog()
        If FolderBrowser.SelectedPath.Length > 0 Then
            BaseDirectoryBox.Text = FolderBrowser.SelectedPath
        End If
    End Sub

    Private Sub ApplyEndPointButton_Click(sender As Object, e As EventArgs) Handles ApplyEndPointButton.Click

        ' The directory and site hash must be set before Start; the box text is used as typed, not
        ' the saved setting.
        mSongUpdater.LibraryDirectory = BaseDirectoryBox.Text
        Dim ep As Guid
        If (Guid.TryParse(EndPointCodeBox.Text, ep)) Then
            mSongUpdater.SiteHash = ep

            mSongUpdater.Start()
        Else
            MsgBox("The Endpoint code is incorrect. This must be a valid GUID in the format {XXXXXXXX-XXXX-XXXX-XXXX-XXXXXXXXXXXX}", MsgBoxStyle.Exclamation)

        End If

    End Sub

#End Region

    Private Sub mSongUpdater_ErrorRaised(code As Integer, message As String) Handles mSongUpdater.ErrorRaised
        ' The property named by this resource string receives the error message; StatusChanged and
        ' SyncCompleted write status text into the same property.
        ControlText(ApplyEndPointButton, ResourceStrings.GetString(320253303), message)
    End Sub

    Private Sub mSongUpdater_SyncCompleted() Handles mSongUpdater.SyncCompleted
        ' SyncStarted sets this Boolean property on the button to False and completion sets it
        ' back to True, bracketing each run.
        ControlText(ApplyEndPointButton, ResourceStrings.GetString(320253258), True)
        ControlText(ApplyEndPointButton, ResourceStrings.GetString(320253303), ResourceStrings.GetString(320253276))
    End Sub

    Private Sub mSongUpdater_StatusChanged(status As String) Handles mSongUpdater.StatusChanged
        ControlText(ApplyEndPointButton, ResourceStrings.GetString(320253303), status)
    End Sub

    Private Sub mSongUpdater_SyncStarted() Handles mSongUpdater.SyncStarted
        ControlText(ApplyEndPointButton, ResourceStrings.GetString(320253258), False)
    End Sub

    Private Sub ControlText(control As Control, propertyName As String, value As Object)
        ' Updater events may arrive on another thread; in that case the call is re-run through the
        ' control's own thread with the same arguments.
        If control.InvokeRequired Then
            control.Invoke(New ControlPropertySetter(AddressOf ControlText), control, propertyName, value)
        Else
            Dim t As Type = control.[GetType]()
            Dim properties As PropertyInfo() = t.GetProperties()
            For Each prop As PropertyInfo In properties
                ' Properties are matched by name without regard to case, and the value is assigned
                ' as given, so it must suit the property's type.
                If prop.Name.ToUpper = propertyName.ToUpper Then prop.SetValue(control, value, Nothing)
            Next
        End If
    End Sub

    Private Sub GridUsers_CellClick(sender As Object, e As TenTec.Windows.iGridLib.iGCellClickEventArgs) Handles UsersGrid.CellClick
        ' The hidden name cell holds encrypted text; it is decrypted for editing and encrypted
        ' again when saved.
        UserNameBox.Text = TripleDesCipher.DecryptAlternate(UsersGrid.Rows(e.RowIndex).Cells(ResourceStrings.GetString(320253019)).Value)
        ' Remembers which row to update when a save button is clicked.
        gridSelectedRowID = UsersGrid.Rows(e.RowIndex).Cells(ResourceStrings.GetString(320253028)).Value

        ' The hidden rights cell holds the stored bit set that drives the checked list.
        UpdateUserRightsBox(UsersGrid.Rows(e.RowIndex).Cells(ResourceStrings.GetString(320253005)).Value)
    End Sub

    Public Sub UpdateUserRightsBox(Rights As Integer)

        ' Negative rights are treated as 0 before conversion to an unsigned value, so every box is
        ' cleared.
        If Rights < 0 Then
            Rights = 0
        End If
        Dim r As BitFlags = New BitFlags(0)
        r.SetBits(CULng(Rights))
        ' Flags Bit01 to Bit07 drive items 0 to 6, so RightsList must hold at least seven items.
        RightsList.SetItemChecked(0, r.HasAnyFlag(BitFlags.BitFlag.Bit01))
        RightsList.SetItemChecked(1, r.HasAnyFlag(BitFlags.BitFlag.Bit02))
        RightsList.SetItemChecked(2, r.HasAnyFlag(BitFlags.BitFlag.Bit03))
        RightsList.SetItemChecked(3, r.HasAnyFlag(BitFlags.BitFlag.Bit04))
        RightsList.SetItemChecked(4, r.HasAnyFlag(BitFlags.BitFlag.Bit05))
        RightsList.SetItemChecked(5, r.HasAnyFlag(BitFlags.BitFlag.Bit06))
        RightsList.SetItemChecked(6, r.HasAnyFlag(BitFlags.BitFlag.Bit07))

    End Sub

    Private Sub btnSaveUserDetails_Click(sender As Object, e As EventArgs) Handles SaveRightsButton.Click, UserButton.Click
        ' Both the rights and user save buttons run this handler, and each saves name and rights
        ' together.
        Dim Rights = New BitFlags(0)
        For x = 0 To RightsList.Items.Count - 1
            If RightsList.GetItemChecked(x) Then
                ' Item x maps to bit position x+1, the same one-based numbering
                ' UpdateUserRightsBox reads with Bit01 to Bit07.
                Rights.SetFlag(BitFlags.FromBitPosition(x + 1))
            Else
                Rights.ClearFlag(BitFlags.FromBitPosition(x + 1))
            End If
        Next
        Dim sqlCN = New SQLite.SQLiteCommand(ResourceStrings.GetString(320253229), DataRoutines.Connection)
        sqlCN.Parameters.Add(New SQLite.SQLiteParameter(ResourceStrings.GetString(320253439), TripleDesCipher.EncryptAlternate(UserNameBox.Text)))
        ' Convert.ToInt16 throws if the text from ToDisplayString is not a whole number within the
        ' Int16 range.
        sqlCN.Parameters.Add(New SQLite.SQLiteParameter(ResourceStrings.GetString(320253391), Convert.ToInt16(Rights.ToDisplayString)))
        ' If no row has been clicked, the value sent is -1.
        sqlCN.Parameters.Add(New SQLite.SQLiteParameter(ResourceStrings.GetString(320262798), gridSelectedRowID))
        sqlCN.ExecuteNonQuery()
        LoadUsers()
    End Sub

    Private Sub btnAddNewUser_Click(sender As Object, e As EventArgs) Handles AddUserButton.Click
        ' InputBox returns an empty string on cancel, so cancelling and leaving the box empty both
        ' get the message below.
        Dim sPassword As String = InputBox(" Type desired password ", "Password", String.Empty)
        If sPassword = String.Empty Then
            MsgBox("Password cannot be empty", MsgBoxStyle.Exclamation, ResourceStrings.GetString(320252530))
            Exit Sub
        End If

        ' The new row gets the typed text as its password parameter and an empty user name; the
        ' grid is reloaded so it appears.
        Dim sqlCN = New SQLite.SQLiteCommand(ResourceStrings.GetString(320252480), DataRoutines.Connection)
        sqlCN.Parameters.Add(New SQLite.SQLiteParameter(ResourceStrings.GetString(320252649), sPassword))
        sqlCN.Parameters.Add(New SQLite.SQLiteParameter(ResourceStrings.GetString(320253439), String.Empty))
        sqlCN.ExecuteNonQuery()
        LoadUsers()
    End Sub

    Private Sub CronExpressionBox_TextChanged(sender As Object, e As EventArgs) Handles CronExpressionBox.TextChanged
        Dim descript As CronExpressionDescriptor.Options = New CronExpressionDescriptor.Options()
        ' Parse errors throw, so an invalid expression shows the parser's error message in the
        ' label instead of a description.
        descript.ThrowExceptionOnParseError = True
        Try
            CronDescriptionLabel.Text = CronExpressionDescriptor.ExpressionDescriptor.GetDescription(Me.CronExpressionBox.Text, descript)
        Catch ex As Exception
            CronDescriptionLabel.Text = ex.Message
        End Try
    End Sub

    Private Sub WaveformColorButton_Click(sender As Object, e As EventArgs) Handles WaveformColorButton.Click
        ColorDialog.Color = WaveformColorButton.BackColor
        If ColorDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            WaveformColorButton.BackColor = ColorDialog.Color
        End If
        SetForeColorFromBackColor(sender)
    End Sub

    Private Sub PreviewFlagsBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles PreviewFlagsBox.SelectedIndexChanged

    End Sub

    Private Sub cbOutputType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles OutputTypeBox.SelectedIndexChanged
        ' Index 0 is WASAPI, which has no channel choice, so the flags boxes are hidden; any other
        ' choice shows them.
        If OutputTypeBox.SelectedIndex = 0 Then
            Player1FlagsBox.Visible = False
            Player2FlagsBox.Visible = False
            PaletteFlagsBox.Visible = False
            PreviewFlagsBox.Visible = False
        Else
            Player1FlagsBox.Visible = True
            Player2FlagsBox.Visible = True
            PaletteFlagsBox.Visible = True
            PreviewFlagsBox.Visible = True

        End If
        ' Every change of output type rebuilds the device lists from that type's devices.
        PopulateDevices()
    End Sub

    Private Sub PopulateChannelComboBox(deviceIndex As Integer, cbChannel As ComboBox)
        ' A list with no selection reports -1; nothing is changed in that case.
        If deviceIndex < 0 Then Exit Sub

        ' The old channel list is dropped first, so when none are found the box stays empty.
        cbChannel.DataSource = Nothing

        ' Build list of devices
        Dim channellist As New SortedList

        Dim wasinitialised As Boolean = False
        ' Selecting a device fails when it has not been initialised; it is then initialised just
        ' for this query and freed below, so the ASIO state ends as it began.
        If Un4seen.BassAsio.BassAsio.BASS_ASIO_SetDevice(deviceIndex) = False Then
            ' Asio not initialised - Do it!
            Un4seen.BassAsio.BassAsio.BASS_ASIO_Init(deviceIndex, Un4seen.BassAsio.BASSASIOInit.BASS_ASIO_THREAD)
            wasinitialised = True
        End If

        Dim info As Un4seen.BassAsio.BASS_ASIO_INFO = Un4seen.BassAsio.BassAsio.BASS_ASIO_GetInfo()
        If Not IsNothing(info) Then
            ' One entry per output pair. With 8 outputs, i runs 1 to 4, giving keys 16777216 to
            ' 67108864 labelled "1 / 2" through "4 / 5".
            For i As Integer = 1 To info.outputs / 2
                ' 2^24 is the first stereo channel
                channellist.Add(16777216 * i, String.Format("{0} / {1}", i, i + 1))
            Next
        End If

        ' Frees only a device this method initialised itself.
        If wasinitialised Then Un4seen.BassAsio.BassAsio.BASS_ASIO_Free()

        If channellist.Count = 0 Then Exit Sub

        ' Set the values for the comboboxes

        cbChannel.DataSource = New BindingSource(channellist, Nothing)
        cbChannel.DisplayMember = "Value"
        cbChannel.ValueMember = "Key"
        cbChannel.Enabled = True

    End Sub

    Private Sub cbPlayer1Device_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Player1DeviceBox.SelectedIndexChanged
        ' Channel lists exist only for ASIO, index 1; the device's list position is used as its
        ' ASIO index.
        If OutputTypeBox.SelectedIndex = 1 Then
            PopulateChannelComboBox(Player1DeviceBox.SelectedIndex, Player1FlagsBox)
        End If
    End Sub

    Private Sub cbPlayer2Device_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Player2DeviceBox.SelectedIndexChanged
        If OutputTypeBox.SelectedIndex = 1 Then
            PopulateChannelComboBox(Player2DeviceBox.SelectedIndex, Player2FlagsBox)
        End If
    End Sub

    Private Sub cbQuickButtonDevice_SelectedIndexChanged(sender As Object, e As EventArgs) Handles QuickButtonDeviceBox.SelectedIndexChanged
        If OutputTypeBox.SelectedIndex = 1 Then
            ' The quick-button device pairs with the palette channel box, matching the QBDevice
            ' and Palette_Flags pair in the load and save steps.
            PopulateChannelComboBox(QuickButtonDeviceBox.SelectedIndex, PaletteFlagsBox)
        End If
    End Sub

    Private Sub cbPreviewDevice_SelectedIndexChanged(sender As Object, e As EventArgs) Handles PreviewDeviceBox.SelectedIndexChanged
        If OutputTypeBox.SelectedIndex = 1 Then
            PopulateChannelComboBox(PreviewDeviceBox.SelectedIndex, PreviewFlagsBox)
        End If
    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        ' Order matters: the third step persists everything, including what the first two have
        ' just set.
        SaveSettingsFromDevices()
        SaveSettingsFromColor()
        SaveSettingsFromAutomix()
        Me.Close()

    End Sub

    Private Sub AddFolderButton_Click(sender As Object, e As EventArgs) Handles AddFolderButton.Click

        ' The same browser serves the base-directory button, so its last selected path carries
        ' over between the two.
        FolderBrowser.Description = "Please Select the Folder to Synchronise"

        FolderBrowser.ShowDialog()
        If (FolderBrowser.SelectedPath.Length > 0) Then

            ' Duplicates are found by exact string equality, so paths differing only in letter
            ' case are both kept.
            If SyncFolderList.Items.Contains(FolderBrowser.SelectedPath) = False Then
                SyncFolderList.Items.Add(FolderBrowser.SelectedPath)
            Else
                MsgBox("Directory already listed")
            End If

        End If
    End Sub

    Private Sub RemoveFolderButton_Click(sender As Object, e As EventArgs) Handles RemoveFolderButton.Click
        ' Removes by index only when an item is selected, so clicking with no selection does
        ' nothing.
        If SyncFolderList.SelectedItem IsNot Nothing Then
            SyncFolderList.Items.RemoveAt(SyncFolderList.SelectedIndex)
        End If
    End Sub

#Region "Delegates"
    ''' <summary>
    ''' Its signature matches ControlText, so ControlText can re-invoke itself through
    ''' Control.Invoke.
    ''' </summary>
    Delegate Sub ControlPropertySetter(control As Control, propertyName As String, value As Object)
#End Region


End Class
