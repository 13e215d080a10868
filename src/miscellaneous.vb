Imports System.Security.Cryptography

Public NotInheritable Class AnalysisResponse
    Public Property status As ResponseStatus
    Public Property songs As AnalyzedTrack()
End Class

''' <summary>
''' Builds a random string by visiting four character groups in a shuffled order. Characters within
''' a group are not repeated until that group has been used up, and then the group is refilled.
''' </summary>
Public NotInheritable Class RandomStringGenerator

    Private Shared defaultLengthMin As Integer = 8
    Private Shared defaultLengthMax As Integer = 10

    Private Shared characters_LowerCase As String = ResourceStrings.GetString(320244013)
    Private Shared characters_UpperCase As String = ResourceStrings.GetString(320243982)
    Private Shared characters_Numeric As String = ResourceStrings.GetString(320243987)
    Private Shared characters_All As String = ResourceStrings.GetString(320244194)


    Public Shared Function GenerateRandomString() As String

        Return GenerateRandomStringInRange(defaultLengthMin, defaultLengthMax)
    End Function

    Public Shared Function GenerateRandomStringOfLength(ByVal length As Integer) As String

        Return GenerateRandomStringInRange(length, length)
    End Function

    Public Shared Function GenerateRandomStringInRange(ByVal minLength As Integer, ByVal maxLength As Integer) As String

        Dim characterGroupsUsed As Integer()

        ' Minimum and maximum length of the generated string
        If minLength <= 0 Or
            maxLength <= 0 Or
            minLength > maxLength Then
            ' Returns Nothing rather than an empty string for a non-positive or inverted length
            ' range, so callers must check the result.
            Return Nothing
        End If

        Dim charGroups As Char()() = New Char(3)() {}

        charGroups(0) = characters_LowerCase.ToCharArray()
        charGroups(1) = characters_UpperCase.ToCharArray()
        charGroups(2) = characters_Numeric.ToCharArray()
        charGroups(3) = characters_All.ToCharArray()

        ' Create an array of counters that count 
        ' number of chars remaining in each group
        Dim charsLeftInGroup As Integer() = New Integer(charGroups.Length - 1) {}

        For i As Integer = 0 To charsLeftInGroup.Length - 1 Step 1
            charsLeftInGroup(i) = charGroups(i).Length
        Next i

        ' Create an array the elements of which specify 
        ' the order in which character 
        ' groups are selected. The sequence will be 
        ' randomly mixed so that group type can not be 
        ' easily guessed
        characterGroupsUsed = New Integer(charGroups.Length - 1) {}

        For i As Integer = 0 To characterGroupsUsed.Length - 1 Step 1
            characterGroupsUsed(i) = i
        Next i

        ' Four bytes for each draw: at most one for the length and two for each character.
        Dim randomBytes As Byte() = New Byte(8 * maxLength + 3) {}


        Dim rng As New RNGCryptoServiceProvider()
        rng.GetBytes(randomBytes)

        ' Every draw takes the next four bytes from the cryptographic generator, from low up to
        ' but not including high; for ranges this small the remainder is as good as uniform.
        Dim drawn As Integer = 0
        Dim random As Func(Of Integer, Integer, Integer) = Function(low As Integer, high As Integer)
                                                               drawn += 4
                                                               Return low + CInt(BitConverter.ToUInt32(randomBytes, drawn - 4) Mod CUInt(high - low))
                                                           End Function

        Dim password As Char() = Nothing
        If minLength < maxLength Then
            ' The array bound is drawn from min-1 to max-1, so the length falls between min and
            ' max. For example, min 8 and max 10 give random(7, 10), which is 7 to 9, so the length
            ' is 8 to 10.
            password = New Char(random(minLength - 1, maxLength)) {}
        Else
            password = New Char(minLength - 1) {}
        End If
        Dim nextOrder As Integer = characterGroupsUsed.Length - 1
        Dim nextGroup As Integer

        For i As Integer = 0 To password.Length - 1 Step 1

            If nextOrder = 0 Then
                nextGroup = 0
            Else
                nextGroup = random(0, nextOrder)
            End If

            ' A chosen group is swapped to the tail of the unused region below, so it is not
            ' picked again until every group has had a turn.
            Dim groupIndex As Integer = characterGroupsUsed(nextGroup)

            Dim nextSpace As Integer = charsLeftInGroup(groupIndex) - 1

            Dim nextChar As Integer
            If nextSpace = 0 Then
                nextChar = 0
            Else
                nextChar = random(0, nextSpace + 1)
            End If

            ' Selected the next character
            password(i) = charGroups(groupIndex)(nextChar)

            ' This group had one character left; after taking it, the counter resets so the whole
            ' group is available again.
            If nextSpace = 0 Then
                charsLeftInGroup(groupIndex) = charGroups(groupIndex).Length
            Else
                ' if there are some more characters left
                ' in a group so remove 
                If nextSpace <> nextChar Then
                    ' Moves the used character past the end of the unused region so it cannot be
                    ' drawn again before the group is refilled.
                    Dim temp As Char = charGroups(groupIndex)(nextSpace)
                    charGroups(groupIndex)(nextSpace) = charGroups(groupIndex)(nextChar)
                    charGroups(groupIndex)(nextChar) = temp
                End If
                charsLeftInGroup(groupIndex) = charsLeftInGroup(groupIndex) - 1
            End If

            If nextOrder = 0 Then
                ' Every group has had a turn in this round, so a new round starts over all four.
                nextOrder = characterGroupsUsed.Length - 1
            Else
                ' if there are some more groups left 
                ' use them for next character
                If nextOrder <> nextGroup Then
                    Dim temp As Integer = characterGroupsUsed(nextOrder)
                    characterGroupsUsed(nextOrder) = characterGroupsUsed(nextGroup)
                    characterGroupsUsed(nextGroup) = temp
                End If
                nextOrder = nextOrder - 1
            End If
        Next i

        rng.Dispose()

        ' Convert password characters into a string and return the result.
        Return New String(password)
    End Function

End Class
