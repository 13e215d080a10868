' Data classes that Newtonsoft.Json fills from a music web service's JSON replies. A search reply
' is wrapped in SearchEnvelope, which holds a status and an array of song summaries. A
' track-analysis reply is wrapped in AnalysisEnvelope, which holds the track and its audio
' summary. Property names follow the JSON keys, except where an attribute renames them.
Imports Newtonsoft.Json

Public NotInheritable Class SearchEnvelope

    Public Property response() As SearchResponse

End Class

Public NotInheritable Class AnalysisEnvelope

    Public Property response() As AnalysisResponse

End Class

Public NotInheritable Class SongSummary

    Public Property artist_id() As String
    ''' <summary>
    ''' The JSON key "id" binds here through the attribute, so the property can be renamed freely
    ''' but the attribute text cannot.
    ''' </summary>
    <JsonProperty("id")>
    Public Property SongId() As String
    Public Property artist_name() As String
    Public Property title() As String

End Class

Public NotInheritable Class SearchResponse

    Public Property status() As ResponseStatus
    Public Property songs() As SongSummary()

End Class

Public NotInheritable Class AudioSummary

    ''' <summary>
    ''' The JSON key "key" is mapped to MusicalKey by the attribute.
    ''' </summary>
    <JsonProperty("key")>
    Public Property MusicalKey() As Integer
    Public Property analysis_url() As String
    Public Property energy() As Double
    Public Property liveness() As Double
    Public Property tempo() As Double
    Public Property speechiness() As Double
    Public Property acousticness() As Double
    Public Property instrumentalness() As Double
    ''' <summary>
    ''' This binds to a lowercase "mode" key because Newtonsoft matches property names
    ''' case-insensitively by default.
    ''' </summary>
    Public Property Mode() As Integer
    Public Property time_signature() As Integer
    Public Property duration() As Double
    Public Property loudness() As Double
    Public Property audio_md5() As String
    Public Property valence() As Double
    Public Property danceability() As Double

End Class

Public NotInheritable Class ResponseStatus

    Public Property version() As String
    ''' <summary>
    ''' This matches a "code" key through the same case-insensitive matching.
    ''' </summary>
    Public Property Code() As Integer
    Public Property message() As String

End Class

Public NotInheritable Class AnalyzedTrack

    Public Property artist_id() As String
    Public Property artist_name() As String
    <JsonProperty("id")>
    Public Property SongId() As String
    Public Property audio_summary() As AudioSummary
    Public Property title() As String

End Class
