' A stand-in for the CronExpressionDescriptor library, which no registry here serves.
' Describes each field of a Quartz cron expression (seconds minutes hours day-of-month month
' day-of-week [year]) in words; a malformed expression gives a FormatException when
' ThrowExceptionOnParseError is set, else the error's message as the description.
Imports System.Text.RegularExpressions

Namespace CronExpressionDescriptor

    Public Class Options
        Public Property ThrowExceptionOnParseError As Boolean = True
    End Class

    Public NotInheritable Class ExpressionDescriptor
        Private Shared ReadOnly Units As String() = {"second", "minute", "hour", "day of the month", "month", "day of the week", "year"}
        Private Shared ReadOnly Low As Integer() = {0, 0, 0, 1, 1, 1, 1970}
        Private Shared ReadOnly High As Integer() = {59, 59, 23, 31, 12, 7, 2099}
        Private Shared ReadOnly MonthNames As String() = {"JAN", "FEB", "MAR", "APR", "MAY", "JUN", "JUL", "AUG", "SEP", "OCT", "NOV", "DEC"}
        Private Shared ReadOnly DayNames As String() = {"SUN", "MON", "TUE", "WED", "THU", "FRI", "SAT"}

        Private Sub New()
        End Sub

        Public Shared Function GetDescription(expression As String, options As Options) As String
            Try
                Return Describe(expression)
            Catch ex As FormatException When Not options.ThrowExceptionOnParseError
                Return ex.Message
            End Try
        End Function

        Private Shared Function Describe(expression As String) As String
            Dim fields = If(expression, "").Trim().Split({" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If fields.Length = 5 Then fields = {"0"}.Concat(fields).ToArray()
            If fields.Length < 6 OrElse fields.Length > 7 Then
                Throw New FormatException(String.Format("Error: expression has {0} parts; 6 or 7 (seconds to year) are needed.", fields.Length))
            End If
            ' Each field is phrased on its own and the phrases are joined with commas. For
            ' example, 0 30 10 * * ? gives "At second 0, at minute 30, at hour 10": the day, month
            ' and weekday fields return Nothing and are dropped. The library itself merges the
            ' time into one phrase such as "At 10:30 AM".
            Dim parts As New List(Of String)
            For i = 0 To fields.Length - 1
                Dim part = DescribeField(fields(i).ToUpperInvariant(), i)
                If part IsNot Nothing Then parts.Add(part)
            Next
            Dim text = String.Join(", ", parts)
            Return Char.ToUpperInvariant(text(0)) & text.Substring(1)
        End Function

        ''' <summary>Words for one field; Nothing for a day, month or year field that leaves it open.</summary>
        Private Shared Function DescribeField(field As String, index As Integer) As String
            Dim unit = Units(index)
            If field = "*" OrElse field = "?" Then
                Return If(index <= 2, "every " & unit, Nothing)
            End If
            If (field = "L" OrElse field.EndsWith("W") OrElse field.EndsWith("L") OrElse field.Contains("#")) AndAlso (index = 3 OrElse index = 5) Then
                Dim m = Regex.Match(field, "^(L|LW|(\d+)W|(\w+)L|(\w+)#([1-5]))$")
                If Not m.Success Then Throw Bad(field, unit)
                Return "on " & unit & " " & field
            End If
            Dim slash = field.Split("/"c)
            If slash.Length = 2 Then
                Dim stepValue As Integer
                If Not Integer.TryParse(slash(1), stepValue) OrElse stepValue <= 0 Then Throw Bad(field, unit)
                Dim start = If(slash(0) = "*" OrElse slash(0) = "?", "", ", starting at " & unit & " " & Name(slash(0), index))
                Return String.Format("every {0} {1}s{2}", stepValue, unit, start)
            ElseIf slash.Length > 2 Then
                Throw Bad(field, unit)
            End If
            Dim items = field.Split(","c).Select(Function(item)
                                                     Dim range = item.Split("-"c)
                                                     If range.Length = 2 Then Return Name(range(0), index) & " through " & Name(range(1), index)
                                                     If range.Length > 2 Then Throw Bad(field, unit)
                                                     Return Name(item, index)
                                                 End Function).ToList()
            If items.Count = 1 Then Return "at " & unit & " " & items(0)
            Return "at " & unit & "s " & String.Join(", ", items.Take(items.Count - 1)) & " and " & items.Last()
        End Function

        ''' <summary>Checks one value of a field and gives it as written (month and day names kept).</summary>
        Private Shared Function Name(value As String, index As Integer) As String
            Dim n As Integer
            If Integer.TryParse(value, n) Then
                If n < Low(index) OrElse n > High(index) Then
                    Throw New FormatException(String.Format("Error: {0} {1} is outside {2}-{3}.", Units(index), n, Low(index), High(index)))
                End If
                Return n.ToString()
            End If
            If (index = 4 AndAlso MonthNames.Contains(value)) OrElse (index = 5 AndAlso DayNames.Contains(value)) Then Return value
            Throw Bad(value, Units(index))
        End Function

        Private Shared Function Bad(value As String, unit As String) As FormatException
            Return New FormatException(String.Format("Error: '{0}' is not a valid {1} value.", value, unit))
        End Function
    End Class

End Namespace
