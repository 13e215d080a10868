' The SQL words and marks QueryBuilder puts together are hidden texts; K(n) is the same opaque text
' the program uses, so these tests check how the pieces are put together, not the words.
Public Class QueryBuilderTests

    ''' <summary>
    ''' Returns the same opaque resource text the builder uses for the given id, so each expected
    ''' statement is assembled from the builder's own pieces and holds whatever those texts are.
    ''' </summary>
    Private Shared Function K(ByVal id As Integer) As String
        Return ResourceStrings.GetString(id)
    End Function

    ''' <summary>
    ''' Text values appear between two copies of K(320267105); the numbers in these tests (120)
    ''' appear without it.
    ''' </summary>
    Private Shared Function Quote(ByVal text As String) As String
        Return K(320267105) & text & K(320267105)
    End Function

    <Fact>
    Public Sub SelectJoinsColumnsCriteriaAndOrder()
        Dim q As New QueryBuilder
        q.SetStatementType(QueryBuilder.StatementType.TYPE_SELECT)
        q.AddTable("song")
        q.AddColumn("title", String.Empty)
        q.AddColumn("artist", String.Empty)
        ' Each criterion lies between K(320266815) and K(320266804). The first one starts with
        ' K(320266951) whatever its connector; each later one starts with its connector's text,
        ' here K(320266926) for LOGIC_OR.
        q.AddCriteria("title", "abc", String.Empty, QueryBuilder.ComparisonOperator.Compare_Contains, QueryBuilder.ConnectorType.LOGIC_OR)
        q.AddCriteria("artist", "abc", String.Empty, QueryBuilder.ComparisonOperator.Compare_Contains, QueryBuilder.ConnectorType.LOGIC_OR)
        q.AddOrderBy("title", True, String.Empty)
        ' Contains puts K(320267525) on both sides of the value inside the quotes; below,
        ' BeginsWith puts it only after the value and EndsWith only before.
        Dim matchIn As String = K(320267448) & K(320267101) & K(320267448) & Quote(K(320267525) & "abc" & K(320267525))
        Dim expected As String = K(320267549) & "title" & K(320267748) & K(320267448) & "artist" & K(320267448) & K(320267772) & "song" &
            K(320267448) & K(320266951) & K(320266815) & "title" & matchIn & K(320266804) &
            K(320266926) & K(320266815) & "artist" & matchIn & K(320266804) &
            K(320267448) & K(320266933) & "title" & K(320266885)
        Assert.Equal(expected, q.BuildSql())
    End Sub

    <Fact>
    Public Sub CriteriaWrapTextForBeginsAndEndsWithAndLeaveNumbersUnquoted()
        Dim q As New QueryBuilder
        q.AddTable("song")
        q.AddCriteria("title", "ab", String.Empty, QueryBuilder.ComparisonOperator.Compare_BeginsWith, QueryBuilder.ConnectorType.LOGIC_AND)
        q.AddCriteria("artist", "cd", String.Empty, QueryBuilder.ComparisonOperator.Compare_EndsWith, QueryBuilder.ConnectorType.LOGIC_AND)
        ' A numeric value stays unquoted, and Contains on it gives K(320267077), the same text the
        ' join test's Compare_Equal gives. The "s" argument qualifies the field as s,
        ' K(320267484), bpm.
        q.AddCriteria("bpm", 120, "s", QueryBuilder.ComparisonOperator.Compare_Contains, QueryBuilder.ConnectorType.LOGIC_AND)
        Dim where As String = K(320266951) & K(320266815) & "title" & K(320267448) & K(320267101) & K(320267448) & Quote("ab" & K(320267525)) & K(320266804) &
            K(320266971) & K(320266815) & "artist" & K(320267448) & K(320267101) & K(320267448) & Quote(K(320267525) & "cd") & K(320266804) &
            K(320266971) & K(320266815) & "s" & K(320267484) & "bpm" & K(320267448) & K(320267077) & K(320267448) & "120" & K(320266804)
        ' Without SetStatementType the builder makes the select form, and with no columns added
        ' K(320267759) takes the column list's place.
        Assert.Equal(K(320267549) & K(320267759) & K(320267772) & "song" & K(320267448) & where, q.BuildSql())
    End Sub

    <Fact>
    Public Sub InsertListsColumnsAndQuotesOnlyTextValues()
        Dim q As New QueryBuilder
        q.SetStatementType(QueryBuilder.StatementType.TYPE_INSERT)
        q.AddTable("song")
        q.AddColumn("title", String.Empty)
        q.AddColumn("bpm", String.Empty)
        q.AddValues(New Object() {"Tune", 120})
        ' An insert ignores conditions, so "never used" appears nowhere in the expected text.
        q.AddCondition("never used", QueryBuilder.ConnectorType.LOGIC_AND)
        Assert.Equal(K(320266832) & "song" & K(320266815) & "title" & K(320267760) & "bpm" & K(320266804) &
                     K(320266764) & Quote("Tune") & K(320267760) & "120" & K(320266804), q.BuildSql())
        ' With values but no columns, the column list is left out and the table is followed
        ' directly by K(320266764).
        Dim one As New QueryBuilder
        one.SetStatementType(QueryBuilder.StatementType.TYPE_INSERT)
        one.AddTable("song")
        one.AddValue("Tune")
        one.AddValue(120)
        Assert.Equal(K(320266832) & "song" & K(320266764) & Quote("Tune") & K(320267760) & "120" & K(320266804), one.BuildSql())
    End Sub

    <Fact>
    Public Sub UpdateSetsOnlyAsManyPairsAsThereAreValuesAndDeleteTakesTheCondition()
        Dim q As New QueryBuilder
        q.SetStatementType(QueryBuilder.StatementType.TYPE_UPDATE)
        q.AddTable("song")
        q.AddColumn("title", String.Empty)
        q.AddColumn("artist", String.Empty)
        ' Two columns but one value gives only the title pair; artist is dropped.
        q.AddValues(New Object() {"New"})
        q.AddCondition("songID = 3", QueryBuilder.ConnectorType.LOGIC_AND)
        Dim where As String = K(320267448) & K(320266951) & K(320266815) & "songID = 3" & K(320266804)
        Assert.Equal(K(320266780) & "song" & K(320266990) & "title" & K(320266978) & Quote("New") & where, q.BuildSql())
        ' The same builder switched to delete keeps its table and condition and leaves out the
        ' columns and values.
        q.SetStatementType(QueryBuilder.StatementType.TYPE_DELETE)
        Assert.Equal(K(320267000) & "song" & where, q.BuildSql())
    End Sub

    <Fact>
    Public Sub JoinNamesBothTablesAndQualifiesTheFields()
        Dim q As New QueryBuilder
        ' With no AddTable, SetJoin's first table becomes the FROM table, LEFT_JOIN gives
        ' K(320267738), and both fields are qualified by their tables.
        q.SetJoin("song", "songID", "songgrouping", "songID", QueryBuilder.ComparisonOperator.Compare_Equal, QueryBuilder.JoinType.LEFT_JOIN)
        Assert.Equal(K(320267549) & K(320267759) & K(320267772) & "song" & K(320267448) & K(320267738) & K(320267652) & "songgrouping" & K(320267672) &
                     "song" & K(320267484) & "songID" & K(320267448) & K(320267077) & K(320267448) & "songgrouping" & K(320267484) & "songID", q.BuildSql())
    End Sub

    <Fact>
    Public Sub FullJoinFallsBackToInnerJoinUnderIngres()
        Dim q As New QueryBuilder
        ' The syntax is set before SetJoin; under it a FULL_JOIN is stored as INNER_JOIN and
        ' written with K(320267721).
        q.SetSqlSyntax(QueryBuilder.SqlSyntax.SERVER_INGRES)
        q.SetJoin("a", "id", "b", "id", QueryBuilder.ComparisonOperator.Compare_Equal, QueryBuilder.JoinType.FULL_JOIN)
        Assert.Equal(QueryBuilder.JoinType.INNER_JOIN, q.GetJoinType())
        Assert.Contains("a" & K(320267448) & K(320267721) & K(320267652) & "b", q.BuildSql())
    End Sub

    <Fact>
    Public Sub InsertWithoutATableAndCriteriaOnANonTextValueRaiseErrors()
        Dim q As New QueryBuilder
        q.SetStatementType(QueryBuilder.StatementType.TYPE_INSERT)
        ' An insert with no table fails when it is built, while a criterion whose value is a plain
        ' Object fails at once in AddCriteria.
        Assert.ThrowsAny(Of Exception)(Sub() q.BuildSql())
        Assert.ThrowsAny(Of Exception)(Sub() q.AddCriteria("title", New Object(), String.Empty, QueryBuilder.ComparisonOperator.Compare_Equal, QueryBuilder.ConnectorType.LOGIC_AND))
    End Sub

End Class
