''' <summary>
''' The program's images. The artwork is not part of this source: each image is a blank placeholder.
''' </summary>
Public NotInheritable Class ImageResources

    ''' <summary>
    ''' Each call builds a separate 16 by 16 bitmap, so no two members below share an instance.
    ''' </summary>
    Private Shared Function Placeholder() As Bitmap
        Return New Bitmap(16, 16)
    End Function

    ''' <summary>
    ''' Shared property initializers run once for the type, before it is first used, so each
    ''' property returns the same bitmap object on every read.
    ''' </summary>
    Public Shared ReadOnly Property Background As Bitmap = Placeholder()
    Public Shared ReadOnly Property alpha As Bitmap = Placeholder()
    Public Shared ReadOnly Property cross_stitch As Bitmap = Placeholder()
    Public Shared ReadOnly Property Ring1 As Bitmap = Placeholder()
    Public Shared ReadOnly Property Ring2 As Bitmap = Placeholder()
    Public Shared ReadOnly Property LogoImage As Bitmap = Placeholder()
    Public Shared ReadOnly Property ArtImage As Bitmap = Placeholder()
    Public Shared ReadOnly Property WaveImage As Bitmap = Placeholder()
    Public Shared ReadOnly Property BrowserButtonImage As Bitmap = Placeholder()
    Public Shared ReadOnly Property FolderImage As Bitmap = Placeholder()
    Public Shared ReadOnly Property PlaylistsImage As Bitmap = Placeholder()
    Public Shared ReadOnly Property SearchImage As Bitmap = Placeholder()
    Public Shared ReadOnly Property HistoryImage As Bitmap = Placeholder()
    Public Shared ReadOnly Property ReloadImage As Bitmap = Placeholder()
    Public Shared ReadOnly Property RepeatImage As Bitmap = Placeholder()
    Public Shared ReadOnly Property ShuffleImage As Bitmap = Placeholder()
    Public Shared ReadOnly Property ImportImage As Bitmap = Placeholder()
    Public Shared ReadOnly Property TrackImage As Bitmap = Placeholder()
    Public Shared ReadOnly Property TabImage As Bitmap = Placeholder()
    Public Shared ReadOnly Property WaveMenuImage As Bitmap = Placeholder()
    Public Shared ReadOnly Property PreviousImage As Bitmap = Placeholder()
    Public Shared ReadOnly Property RipImage As Bitmap = Placeholder()
    Public Shared ReadOnly Property ScanImage As Bitmap = Placeholder()
    Public Shared ReadOnly Property btn_eject As Bitmap = Placeholder()
    Public Shared ReadOnly Property btn_eject_black As Bitmap = Placeholder()
    Public Shared ReadOnly Property btn_full_screen As Bitmap = Placeholder()
    Public Shared ReadOnly Property btn_full_screen_black As Bitmap = Placeholder()
    Public Shared ReadOnly Property btn_pause As Bitmap = Placeholder()
    Public Shared ReadOnly Property btn_pause_enabled As Bitmap = Placeholder()
    Public Shared ReadOnly Property btn_play As Bitmap = Placeholder()
    Public Shared ReadOnly Property btn_play_black As Bitmap = Placeholder()
    Public Shared ReadOnly Property btn_play_enabled As Bitmap = Placeholder()
    Public Shared ReadOnly Property btn_sync As Bitmap = Placeholder()
    Public Shared ReadOnly Property btn_sync_black As Bitmap = Placeholder()
    Public Shared ReadOnly Property LFMToken As Bitmap = Placeholder()

    ''' <summary>
    ''' Unlike the properties above, this creates a new bitmap on every call instead of returning a
    ''' stored one, so repeated calls give distinct objects.
    ''' </summary>
    Public Shared Function GetFileMissingImage() As Bitmap
        Return Placeholder()
    End Function

End Class
