Imports System.Reflection
Imports System.Runtime.Serialization
Imports PelsaNix.DataRoutines

''' <summary>
''' Stores Song objects. SaveSong writes a song as JSON next to its audio file. Load reads
''' binary-serialized objects one after another from a single stream until it finds a Song, while
''' SongBinder limits which types the deserializer may create. If the file is missing or holds no
''' Song, Load returns Nothing.
''' </summary>
Module SongStorage

    Private Function Load(ByVal psFilename As String) As Song
        Dim lfs As System.IO.FileStream
        If IO.File.Exists(psFilename) = True Then
            lfs = New System.IO.FileStream(psFilename, IO.FileMode.Open)
            Try
                Dim loGraph As Object

                ' Each pass deserializes the next object from the current position and skips it if
                ' it is not a Song; the loop continues while at least two bytes remain.
                Do
                    Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                    bf.Binder = New SongBinder()
                    loGraph = bf.Deserialize(lfs)

                    If loGraph.GetType() Is GetType(Song) Then
                        Return CType(loGraph, Song)
                    End If
                Loop While (lfs.Position < lfs.Length - 1)
            Finally
                lfs.Close()
            End Try
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Save the file in the json format
    ''' </summary>
    Public Sub SaveSong(ByVal poSong As Song)

        ' The file name keeps the song's folder and swaps its extension, e.g. C:\Music\track.mp3
        ' gives C:\Music\track.json.
        Dim solFilename As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(poSong.Filename), System.IO.Path.GetFileNameWithoutExtension(poSong.Filename) & ".json")

        ' An existing JSON file with this name is overwritten.
        Dim sw As New IO.StreamWriter(solFilename)
        Try
            sw.Write(Newtonsoft.Json.JsonConvert.SerializeObject(poSong))
        Finally
            sw.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Accepts a type only if its assembly is Song's own, mscorlib or System, and only if the
    ''' resolved type also passes IsAllowedType; in every other case it throws
    ''' SerializationException, which aborts Load.
    ''' </summary>
    Private NotInheritable Class SongBinder
        Inherits SerializationBinder

        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            Dim lsName As String = New AssemblyName(assemblyName).Name
            If lsName <> GetType(Song).Assembly.GetName().Name AndAlso lsName <> "mscorlib" AndAlso lsName <> "System" Then
                Throw New SerializationException("Type not allowed: " & typeName)
            End If
            ' With throwOnError set to False, an unknown name returns Nothing, and that is
            ' rejected just like a disallowed type.
            Dim loType As Type = Type.GetType(typeName & ", " & assemblyName, False)
            If loType Is Nothing OrElse Not IsAllowedType(loType) Then
                Throw New SerializationException("Type not allowed: " & typeName)
            End If
            Return loType
        End Function

        ''' <summary>
        ''' Recursively allows types from Song's assembly, arrays of allowed types, primitives,
        ''' enums, String, Decimal, DateTime, TimeSpan, Guid, and System.Collections.Generic
        ''' generics whose type arguments are all allowed; e.g. List(Of String) passes, but List(Of
        ''' Object) fails.
        ''' </summary>
        Private Shared Function IsAllowedType(ByVal poType As Type) As Boolean
            If poType.Assembly Is GetType(Song).Assembly Then Return True
            If poType.IsArray Then Return IsAllowedType(poType.GetElementType())
            If poType.IsPrimitive OrElse poType.IsEnum OrElse poType Is GetType(String) OrElse poType Is GetType(Decimal) OrElse poType Is GetType(DateTime) OrElse poType Is GetType(TimeSpan) OrElse poType Is GetType(Guid) Then Return True
            If poType.IsGenericType AndAlso poType.Namespace = "System.Collections.Generic" AndAlso Not GetType([Delegate]).IsAssignableFrom(poType) Then
                For Each loArg As Type In poType.GetGenericArguments()
                    If Not IsAllowedType(loArg) Then Return False
                Next
                Return True
            End If
            Return False
        End Function
    End Class

End Module
