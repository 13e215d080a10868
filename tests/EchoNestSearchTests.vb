Imports Newtonsoft.Json

Public Class EchoNestSearchTests

    <Fact>
    Public Sub ASearchAnswerFillsStatusAndSongs()
        Dim answer = JsonConvert.DeserializeObject(Of SearchEnvelope)(
            "{""response"": {""status"": {""version"": ""4.2"", ""code"": 0, ""message"": ""Success""}, ""songs"": [{""artist_id"": ""AR1"", ""id"": ""SO1"", ""artist_name"": ""Band"", ""title"": ""Tune""}]}}")
        Assert.Equal("Success", answer.response.status.message)
        Assert.Equal("SO1", answer.response.songs(0).SongId)
        Assert.Equal("Band", answer.response.songs(0).artist_name)
    End Sub

    <Fact>
    Public Sub AnAnalysisAnswerFillsTheAudioSummary()
        Dim answer = JsonConvert.DeserializeObject(Of AnalysisEnvelope)(
            "{""response"": {""status"": {""code"": 5}, ""songs"": [{""id"": ""SO2"", ""title"": ""Tune"", ""audio_summary"": {""key"": 7, ""mode"": 1, ""tempo"": 128.5, ""energy"": 0.8}}]}}")
        Assert.Equal(5, answer.response.status.Code)
        Dim summary As AudioSummary = answer.response.songs(0).audio_summary
        Assert.Equal(7, summary.MusicalKey)
        Assert.Equal(1, summary.Mode)
        Assert.Equal(128.5, summary.tempo)
        Assert.Equal(0.0, summary.duration)
    End Sub

End Class
