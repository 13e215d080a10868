Partial Public Structure BitFlags

#Region "Constructors"

    Public Sub New(ByVal value As BitFlag)
        Me.m_value = CULng(value)
    End Sub

#End Region

#Region "Getters and Setters"

    Public Function GetBits() As ULong
        Return Me.m_value
    End Function

    Public Sub SetBits(ByVal value As ULong)
        Me.m_value = value
    End Sub

#End Region

#Region "Methods"

    '*****************************************************************************
    'Turns all bits off.
    '*****************************************************************************
    Public Sub Clear()
        Me.SetValue(CType(0UL, BitFlag))
    End Sub

    '*****************************************************************************
    'Turns all bits on.
    '*****************************************************************************
    Public Sub SetAll()
        ' ULong.MaxValue has all 64 bits set.
        Me.SetValue(CType(ULong.MaxValue, BitFlag))
    End Sub

    '*****************************************************************************
    'Method used for performing bitwise assignment on a custom type.
    ' Basic Set
    '*****************************************************************************
    Private Sub SetValue(ByVal value As BitFlag)
        Me.SetBits(CULng(value))
    End Sub

    '*****************************************************************************
    'Method used for performing bitwise or assignment on a custom type.
    'Basic OR
    '*****************************************************************************
    Public Sub SetFlag(ByVal value As BitFlag)
        Me.SetBits(Me.GetBits() Or CULng(value))
    End Sub

    '*****************************************************************************
    'Method used for unsetting bits in bitwise or assignment on a custom type.
    'Basic AND NOT
    '*****************************************************************************
    Public Sub ClearFlag(ByVal value As BitFlag)
        ' Only the bits in the mask are turned off, e.g. bits 1011 with mask 0010 give 1001.
        Me.SetBits(Me.GetBits() And Not CULng(value))
    End Sub

    '*****************************************************************************
    'Method used for toggling bits in bitwise or assignment on a custom type.
    'Basic XOR
    '*****************************************************************************
    Public Sub ToggleFlag(ByVal value As BitFlag)
        ' Each bit in the mask flips, e.g. bits 1001 with mask 0011 give 1010.
        Me.SetBits(Me.GetBits() Xor CULng(value))
    End Sub

    '*****************************************************************************
    ' Method used for performing bitwise comparison of enumerated bits in a unsigned 64
    ' bit custom type.
    ' Returns true if any bit is set in both values when ANDED together; false otherwise.
    '*****************************************************************************
    Public Function HasAnyFlag(ByVal value As BitFlag) As Boolean
        ' A zero mask always gives False.
        Return (Me.GetBits() And CULng(value)) <> 0
    End Function

    '*****************************************************************************
    ' Method used for performing bitwise comparison of enumerated bits in a unsigned 64
    ' bit custom type.
    ' Returns true if all bits of the value are set; false otherwise.
    '*****************************************************************************
    Public Function HasAllFlags(ByVal value As BitFlag) As Boolean
        ' A zero mask always gives True. With bits 0110, mask 0100 gives True and mask 0101 gives
        ' False.
        Return (Me.GetBits() And CULng(value)) = CULng(value)
    End Function

    '*****************************************************************************
    ' Method used for performing bitwise comparison of enumerated bits in a unsigned 64
    ' bit custom type.
    ' Returns true if all bits are equal in both values; false otherwise.
    '*****************************************************************************
    Public Function HasExactly(ByVal value As BitFlag) As Boolean
        ' Every bit must match, including the bits outside any flag.
        Return Me.GetBits() = CULng(value)
    End Function

    '*****************************************************************************
    ' Method for turning a bit position (1 to 64) into the enumerated bit in a
    ' unsigned 64bit custom type.
    ' Returns 0 if the position is out of range.
    '*****************************************************************************
    Public Shared Function FromBitPosition(ByVal position As Decimal) As BitFlag
        Dim wholePosition As Byte
        Dim returnVal As ULong = 0UL

        FromBitPosition = CType(0UL, BitFlag)
        Try
            ' Truncate drops the fraction, so 3.9 becomes 3. Values above 255 or below zero make
            ' ToByte throw OverflowException, and the result then stays zero.
            wholePosition = Convert.ToByte(Math.Truncate(position))
            ' Zero or really high values are invalid as they exceed the scope of unsigned long
            If wholePosition > 0 AndAlso wholePosition <= 64 Then
                ' Position 1 gives 1, and position 64 gives 1UL << 63, the top bit.
                returnVal = 1UL << (wholePosition - 1)
            End If

            FromBitPosition = CType(returnVal, BitFlag)

        Catch ex As OverflowException
            Console.WriteLine(ResourceStrings.GetString(320274061), ex.ToString())
        End Try
    End Function

    '*****************************************************************************
    '  Method for printing the custom data type's information in decimal format.
    ' Instead of displaying the decimal baser value we can print it how ever we 
    ' want as well as add customized text.
    '*****************************************************************************
    Public Function ToDisplayString() As String
        Dim returnVal As String = String.Empty

        Try
            ' If formatting fails, the empty string is returned.
            returnVal = String.Format(ResourceStrings.GetString(320274272), Me.GetBits())
        Catch ex As ArgumentNullException
            Console.WriteLine(ResourceStrings.GetString(320274294), ex.ToString())
        Catch ex As FormatException
            Console.WriteLine(ResourceStrings.GetString(320274294), ex.ToString())
        End Try
        Return returnVal
    End Function

    '*****************************************************************************
    '  Method for printing the custom data type's information in hexadecimal format.
    ' Instead of displaying the hexadecimal baser value we can print it how ever we 
    ' want as well as add customized text.
    '*****************************************************************************
    Public Function ToAlternateDisplayString() As String
        Dim returnVal As String = String.Empty
        Try
            returnVal = String.Format(ResourceStrings.GetString(320274221), Me.GetBits())
        Catch ex As ArgumentNullException
            Console.WriteLine(ResourceStrings.GetString(320274238), ex.ToString())
        Catch ex As FormatException
            Console.WriteLine(ResourceStrings.GetString(320274238), ex.ToString())
        End Try
        Return returnVal
    End Function

    '*****************************************************************************
    '  Method for printing the custom data type's information in binary format.
    ' Instead of displaying the base 2 value we can print it how ever we 
    ' want as well as add customized text.
    '*****************************************************************************
    Public Function ToBinaryString() As String
        Dim returnVal As String = String.Empty
        Try
            ' Convert.ToString takes a base only for signed types, hence the same 64 bits read as
            ' a Long, so the top bit gives 64 digits. The text has no leading zeros, so 5 gives
            ' "101". On failure the empty string is returned.
            returnVal = Convert.ToString(BitConverter.ToInt64(BitConverter.GetBytes(Me.GetBits()), 0), 2)
        Catch ex As InvalidCastException
            Console.WriteLine(ResourceStrings.GetString(320274061), ex.ToString())
        Catch ex As OverflowException
            Console.WriteLine(ResourceStrings.GetString(320274061), ex.ToString())
        Catch ex As ArgumentNullException
            Console.WriteLine(ResourceStrings.GetString(320274061), ex.ToString())
        Catch ex As FormatException
            Console.WriteLine(ResourceStrings.GetString(320274061), ex.ToString())
        End Try
        Return returnVal
    End Function

#End Region

#Region "Members"

    Private m_value As ULong

#End Region

End Structure
