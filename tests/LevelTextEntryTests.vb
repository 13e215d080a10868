Imports System.Runtime.Serialization.Formatters.Binary

Public Class LevelTextEntryTests

    <Fact>
    Public Sub AnEntryKeepsItsLevelAndTextThroughBinarySerialization()
        Dim formatter As New BinaryFormatter
        Using stream As New MemoryStream
            formatter.Serialize(stream, New UI.LevelTextEntry(3277.0, "-20"))
            ' The stream is rewound so Deserialize reads from the start rather than from where
            ' Serialize stopped.
            stream.Position = 0
            Dim copy As UI.LevelTextEntry = CType(formatter.Deserialize(stream), UI.LevelTextEntry)
            Assert.Equal(3277.0, copy.Level)
            ' The text comes back through GetText, the same as the constructor was given.
            Assert.Equal("-20", copy.GetText())
        End Using
    End Sub

End Class
