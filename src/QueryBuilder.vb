Option Compare Text

''' <summary>
''' Collects tables, columns, values, conditions, order-by entries and join settings in private
''' state, and BuildSql turns them into one statement based on statementKind and syntax. The row
''' source has three forms that exclude each other: the tables list, a single join pair, or raw
''' fromClause text. AddTable, SetJoin and SetFromClause each clear the other two forms. Columns,
''' values, conditions and orderByColumns are 1-based Collections, while tables, connectors and
''' orderByDescending are 0-based ArrayLists, so indexes shift by one wherever they are paired.
''' </summary>
Public NotInheritable Class QueryBuilder
	Private orderByColumns As Collection
	Private columns As Collection
	Private values As Collection
	Private conditions As Collection
	Private fromClause As String
	Private spareClause As String
	''' <summary>
	''' Holds the two join table names in one string, joined by resource string 320267553, so
	''' BuildStatement and CountSourceTables can split them apart again.
	''' </summary>
	Private joinTables As String
	''' <summary>
	''' Holds the two join fields, joined by the same separator as joinTables. Element 0 belongs to
	''' the left table and element 1 to the right table.
	''' </summary>
	Private joinFields As String
	Private joinOperator As ComparisonOperator
	Private joinKind As JoinType
	Private tables As ArrayList
	''' <summary>
	''' Runs parallel to conditions. The connector at index i decides how condition i+1 is joined to
	''' the condition before it. BuildStatement never reads the connector stored with the first
	''' condition.
	''' </summary>
	Private connectors As ArrayList
	''' <summary>
	''' Runs parallel to orderByColumns. Entry i is the descending flag for column i+1, so
	''' AddOrderBy and ResetOrderBy must keep both lists in step.
	''' </summary>
	Private orderByDescending As ArrayList
	Private statementKind As StatementType
	Private syntax As SqlSyntax
	Private sqlText As String
	''' <summary>
	''' Keeps the order-by text from the last BuildStatement call. It is empty for any statement
	''' type other than SELECT or SELECT DISTINCT.
	''' </summary>
	Private orderClause As String
	Private escapeStrings As Boolean
	Private wrapStrings As Boolean
	Private quoteNames As Boolean
	''' <summary>
	''' Set together with trailingClause by SetTrailingClause. BuildStatement reads only this flag
	''' to decide whether the trailing clause is appended.
	''' </summary>
	Private hasTrailingClause As Boolean
	Private trailingClause As String
	''' <summary>
	''' Contains, BeginsWith and EndsWith all map to the same operator text in GetOperatorText. They
	''' differ only in where AddCriteria places the wildcard string.
	''' </summary>
	Public Enum ComparisonOperator
		Compare_Equal = 0
		Compare_Contains = 1
		Compare_Less = 2
		Compare_Greater = 3
		Compare_LessEqual = 4
		Compare_GreaterEqual = 5
		Compare_NotEqual = 6
		Compare_BeginsWith = 7
		Compare_EndsWith = 8
	End Enum
	''' <summary>
	''' Starts at 1, so a zero joinKind means no kind has been chosen. The range checks in
	''' SetJoinType and BuildStatement use INNER_JOIN through FULL_JOIN as bounds.
	''' </summary>
	Public Enum JoinType
		INNER_JOIN = 1
		LEFT_JOIN = 2
		RIGHT_JOIN = 3
		FULL_JOIN = 4
	End Enum
	''' <summary>
	''' Decides which wildcard string GetWildcard returns, and which join keyword strings
	''' BuildStatement emits for inner and full joins.
	''' </summary>
	Public Enum SqlSyntax
		SERVER_INGRES = 0
		SERVER_SYBASE = 1
	End Enum
	Public Enum ConnectorType
		LOGIC_AND = 0
		LOGIC_OR = 1
	End Enum
	''' <summary>
	''' TYPE_OTHER has no branch in BuildStatement. Its statement stays empty, so no WHERE part is
	''' built and no trailing or order-by part is added.
	''' </summary>
	Public Enum StatementType
		TYPE_SELECT = 0
		TYPE_INSERT = 1
		TYPE_UPDATE = 2
		TYPE_DELETE = 3
		TYPE_OTHER = 4
		TYPE_SELECTDISTINCT = 5
	End Enum
	''' <summary>
	''' The three ArrayLists must exist before Reset runs, because ResetSource and the other reset
	''' methods call Clear on them. Reset leaves the flags and syntax alone, so they are set here
	''' instead.
	''' </summary>
	Public Sub New()
		tables = New ArrayList
		connectors = New ArrayList
		orderByDescending = New ArrayList
		Reset()
		wrapStrings = True
		escapeStrings = True
		syntax = SqlSyntax.SERVER_SYBASE
		quoteNames = True
	End Sub
	''' <summary>
	''' The clause must not be Nothing, because its Length is read. BuildStatement appends it only
	''' for TYPE_SELECT, after the WHERE part and before ORDER BY.
	''' </summary>
	Public Sub SetTrailingClause(ByVal clause As String)
		trailingClause = clause
		If trailingClause.Length > 0 Then
			hasTrailingClause = True
		Else
			hasTrailingClause = False
		End If
	End Sub
	''' <summary>
	''' The condition text is stored as given, with no FormatName or quoting, unlike AddCriteria.
	''' </summary>
	Public Sub AddCondition(ByVal condition As String, ByVal connector As ConnectorType)
		connectors.Add(connector)
		conditions.Add(condition)
	End Sub
	''' <summary>
	''' Len(table) used as a condition is true for any non-empty text, so an empty or Nothing table
	''' gives an unqualified name. For column c and table t, the stored name is FormatName(t), then
	''' separator 320267484, then FormatName(c).
	''' </summary>
	Public Sub AddColumn(ByVal column As String, ByVal table As String)
		Dim name As String
		Dim prefix As String
		prefix = String.Empty
		If Len(table) Then
			prefix = FormatName(table) & ResourceStrings.GetString(320267484)
		End If
		name = FormatName(column)
		name = prefix & name
		columns.Add(name)
	End Sub
	''' <summary>
	''' Names are added without a table prefix. Error 25020 is raised when IsConvertible rejects the
	''' passed array.
	''' </summary>
	Public Sub AddColumns(ByVal names() As Object)
		Dim name As String
		Dim index As Integer
		For index = 0 To names.GetUpperBound(0)
			If Not IsConvertible(names) Then
				Err.Raise(25020, , ResourceStrings.GetString(320267476))
			End If
			name = FormatName(names(index))
			columns.Add(name)
		Next
	End Sub
	''' <summary>
	''' The descending flag is added before the name so both parallel lists grow together. The name
	''' is qualified exactly as in AddColumn.
	''' </summary>
	Public Sub AddOrderBy(ByVal column As String, ByVal descending As Boolean, ByVal table As String)
		Dim name As String
		name = String.Empty
		orderByDescending.Add(descending)
		If Len(table) Then
			name = FormatName(table) & ResourceStrings.GetString(320267484)
		End If
		name = name & FormatName(column)
		orderByColumns.Add(name)
	End Sub
	''' <summary>
	''' Builds one complete condition: the qualified column, string 320267448, the operator text,
	''' string 320267448 again, then the formatted value. It stores the condition and its connector
	''' so both stay at matching positions.
	''' </summary>
	Public Sub AddCriteria(ByVal column As String, ByVal value As Object, ByVal table As String, ByVal comparison As ComparisonOperator, ByVal connector As ConnectorType)
		Dim isText As Boolean
		Dim text As String
		Dim criterion As String
		criterion = String.Empty
		If IsConvertible(value) = False Then
			Err.Raise(25020, , ResourceStrings.GetString(320267476))
		End If
		connectors.Add(connector)
		isText = (VarType(value) = VariantType.String)
		If Len(table) > 0 Then
			criterion = FormatName(table) & ResourceStrings.GetString(320267484)
		End If
		criterion = criterion & FormatName(column)
		' A Contains test on a non-string value becomes Equal, so numbers are compared exactly.
		' BeginsWith and EndsWith are not downgraded, so they still get wildcards and quoting even
		' for non-strings.
		If isText = False And comparison = ComparisonOperator.Compare_Contains Then comparison = ComparisonOperator.Compare_Equal
		criterion = criterion & ResourceStrings.GetString(320267448) & GetOperatorText(comparison)
		text = value
		' The wildcard is added before QuoteString runs, so it ends up inside the quotes. With
		' wrapping and escaping both on, value v becomes QuoteString(wildcard & v & wildcard).
		If comparison = ComparisonOperator.Compare_Contains Then
			If wrapStrings Then
				text = GetWildcard() & text & GetWildcard()
				If escapeStrings Then text = QuoteString(text)
			ElseIf escapeStrings Then
				text = QuoteString(text)
			End If
		ElseIf comparison = ComparisonOperator.Compare_BeginsWith Then
			If wrapStrings Then
				text = text & GetWildcard()
				If escapeStrings Then text = QuoteString(text)
			ElseIf escapeStrings Then
				text = QuoteString(text)
			End If
		ElseIf comparison = ComparisonOperator.Compare_EndsWith Then
			If wrapStrings Then
				text = GetWildcard() & text
				If escapeStrings Then text = QuoteString(text)
			ElseIf escapeStrings Then
				text = QuoteString(text)
			End If
		Else
			' For the remaining operators only string values are quoted. Numbers and other types
			' are inserted as their plain text.
			If escapeStrings And isText Then text = QuoteString(text)
		End If
		text = ResourceStrings.GetString(320267448) & text
		criterion = criterion & text
		conditions.Add(criterion)
	End Sub
	''' <summary>
	''' Names are compared after FormatName, and Option Compare Text makes the comparison ignore
	''' case, so "T" and "t" count as one table. Adding a table makes the list the row source by
	''' clearing any raw FROM text and join.
	''' </summary>
	Public Sub AddTable(ByVal table As String)
		Dim name As String
		name = FormatName(table)
		If Not ContainsTable(name) Then tables.Add(name)
		fromClause = String.Empty
		joinTables = String.Empty
		joinFields = String.Empty
		joinOperator = ComparisonOperator.Compare_Equal
		joinKind = JoinType.INNER_JOIN
	End Sub
	''' <summary>
	''' Stores the value's text, not the object. Strings are quoted only while escaping is on.
	''' </summary>
	Public Sub AddValue(ByVal value As Object)
		If Not IsConvertible(value) Then
			Err.Raise(25020, , ResourceStrings.GetString(320267476))
		End If
		If IsConvertible(value) = True Then
			Dim text As String
			text = CType(value, String)
			If VarType(value) = VariantType.String And escapeStrings Then
				text = QuoteString(text)
			End If
			values.Add(text)
		End If
	End Sub
	''' <summary>
	''' Every item is checked before any is stored, so one rejected item leaves values unchanged.
	''' </summary>
	Public Sub AddValues(ByVal items() As Object)
		Dim index As Integer
		For index = 0 To UBound(items)
			If Not IsConvertible(items(index)) Then Err.Raise(25020, , ResourceStrings.GetString(320267476))
		Next index
		Dim text As String
		For index = 0 To UBound(items)
			text = CStr(items(index))
			If VarType(items(index)) = VariantType.String And escapeStrings Then text = QuoteString(text)
			values.Add(text)
		Next index
	End Sub
	Public Sub ResetSource()
		fromClause = String.Empty
		joinTables = String.Empty
		joinFields = String.Empty
		joinKind = JoinType.INNER_JOIN
		joinOperator = ComparisonOperator.Compare_Equal
		tables.Clear()
	End Sub
	''' <summary>
	''' A new Collection is created rather than clearing the old one. connectors is cleared at the
	''' same time to keep the pairing with conditions.
	''' </summary>
	Public Sub ResetConditions()
		conditions = New Collection
		connectors.Clear()
	End Sub
	Public Sub ResetOrderBy()
		orderByColumns = New Collection
		orderByDescending.Clear()
	End Sub
	Public Sub ResetColumns()
		columns = New Collection
	End Sub
	Public Sub ResetValues()
		values = New Collection
	End Sub
	''' <summary>
	''' Accepts a Collection or an array; anything else raises error 25010. Empty items are skipped,
	''' and non-empty ones are qualified with table the same way as in AddColumn.
	''' </summary>
	Public Sub AddColumnsFrom(ByVal source As Object, ByVal table As String)
		Dim name As String
		Dim index As Long
		Dim item As Object
		Dim isList As Boolean
		Dim isCollection As Boolean
		name = String.Empty
		If TypeOf source Is Collection Then
			isCollection = True
			isList = True
		Else
			isList = IsArray(source)
		End If
		If isList = False Then
			Err.Raise(25010, , ResourceStrings.GetString(320267440))
			Exit Sub
		End If
		If isCollection Then
			For Each item In source
				If IsConvertible(item) = False Then Err.Raise(25030, , ResourceStrings.GetString(320267642))
				If Len(item) <= 0 Then Continue For
				If Len(table) Then
					name = FormatName(table) & ResourceStrings.GetString(320267484)
				End If
				Dim trimmedName As String
				trimmedName = Trim(item)
				name = name & FormatName(trimmedName)
				columns.Add(name)
				' The table prefix is built into name, so name must be emptied before the next
				' item, or the prefixes would pile up.
				name = String.Empty
			Next
		Else
			Dim firstIndex As Long
			' Reading element 0 tests whether the array starts at index 0. If that read fails, the
			' loop starts at 1, which lets arrays with a lower bound of 1 be read.
			On Error Resume Next
			item = source(0)
			firstIndex = IIf(Err.Number = 0, 0, 1)
			Err.Clear()
			On Error GoTo 0
			For index = firstIndex To UBound(source)
				name = String.Empty
				If Not IsConvertible(source(index)) Then Err.Raise(25030, , ResourceStrings.GetString(320267642))
				If Len(source(index)) <= 0 Then Continue For
				If Len(table) Then
					name = name & FormatName(table) & ResourceStrings.GetString(320267484)
				End If
				name = name & FormatName(source(index))
				columns.Add(name)
			Next index
		End If
	End Sub
	''' <summary>
	''' Unlike AddValues, non-string items are stored as the original objects, not as text. Each
	''' item is checked just before it is added, so items before a rejected one stay in values.
	''' </summary>
	Public Sub AddValuesFrom(ByVal source As Object)
		Dim index As Long
		Dim item As Object
		Dim isList As Boolean
		Dim isCollection As Boolean
		If TypeOf source Is Collection Then
			isList = True
			isCollection = True
		Else
			isList = IsArray(source)
		End If
		If isList = False Then
			Err.Raise(25010, , ResourceStrings.GetString(320267440))
			Exit Sub
		End If
		If isCollection Then
			For Each item In source
				If IsConvertible(item) = False Then Err.Raise(25030, , ResourceStrings.GetString(320267642))
				If VarType(item) <> VariantType.String Or escapeStrings = False Then
					values.Add(item)
				Else
					values.Add(QuoteString(item))
				End If
			Next
		Else
			Dim probe As String
			Dim firstIndex As Long
			' The error is cleared first so a leftover error number cannot make the probe look
			' like it failed.
			Err.Clear()
			On Error Resume Next
			probe = source(0)
			firstIndex = IIf(Err.Number = 0, 0, 1)
			Err.Clear()
			On Error GoTo 0
			For index = firstIndex To UBound(source)
				If Not IsConvertible(source(index)) Then Err.Raise(25030, , ResourceStrings.GetString(320267642))
				If VarType(source(index)) <> VariantType.String Or escapeStrings = False Then
					values.Add(source(index))
				Else
					values.Add(QuoteString(source(index)))
				End If
			Next index
		End If
	End Sub
	''' <summary>
	''' Empties every list and the row source and selects TYPE_SELECT. It leaves the quoting flags,
	''' the syntax and the trailing clause as they were.
	''' </summary>
	Public Sub Reset()
		ResetSource()
		ResetConditions()
		ResetOrderBy()
		ResetColumns()
		ResetValues()
		statementKind = StatementType.TYPE_SELECT
	End Sub
	''' <summary>
	''' Formats all four names and stores them as two separator-joined pairs. An out-of-range kind
	''' keeps the current kind, using INNER_JOIN only when the current kind is zero. Under INGRES,
	''' FULL_JOIN also keeps the current kind: with LEFT_JOIN already set and syntax SERVER_INGRES,
	''' the kind stays LEFT_JOIN.
	''' </summary>
	Public Sub SetJoin(ByVal leftTable As String, ByVal leftField As String, ByVal rightTable As String, ByVal rightField As String, ByVal comparison As ComparisonOperator, ByVal kind As JoinType)
		Dim firstField, secondField As String
		Dim firstTable As String = FormatName(leftTable)
		Dim secondTable As String = FormatName(rightTable)
		firstField = FormatName(leftField)
		secondField = FormatName(rightField)
		joinTables = firstTable & ResourceStrings.GetString(320267553) & secondTable
		joinFields = firstField & ResourceStrings.GetString(320267553) & secondField
		joinOperator = comparison
		If kind <= 0 OrElse kind > JoinType.FULL_JOIN Then
			If joinKind = Nothing Then
				joinKind = JoinType.INNER_JOIN
			End If
		ElseIf kind = JoinType.FULL_JOIN Then
			joinKind = IIf(syntax = SqlSyntax.SERVER_SYBASE, JoinType.FULL_JOIN, IIf(joinKind = Nothing, JoinType.INNER_JOIN, joinKind))
		Else
			joinKind = kind
		End If
		' Clearing the tables list and the raw FROM text makes the join the row source used by
		' BuildStatement.
		tables.Clear()
		fromClause = String.Empty
	End Sub
	Public Function IsQuoteNamesEnabled() As Boolean
		Return quoteNames
	End Function
	Public Sub SetQuoteNamesEnabled(ByVal enabled As Boolean)
		quoteNames = enabled
	End Sub
	Public Function IsWrapStringsEnabled() As Boolean
		Return wrapStrings
	End Function
	Public Sub SetWrapStringsEnabled(ByVal enabled As Boolean)
		wrapStrings = enabled
	End Sub
	Public Function IsEscapeStringsEnabled() As Boolean
		Return escapeStrings
	End Function
	Public Sub SetEscapeStringsEnabled(ByVal enabled As Boolean)
		escapeStrings = enabled
	End Sub
	''' <summary>
	''' Returns only text stored by SetFromClause. After AddTable, SetJoin or ResetSource this is
	''' empty.
	''' </summary>
	Public Function GetFromClause() As String
		Return fromClause
	End Function
	Public Sub SetFromClause(ByVal clause As String)
		Dim parts() As String
		Dim trimmed As String
		trimmed = Trim(clause)
		' The test uses the untrimmed clause, so leading spaces prevent the prefix from being
		' stripped. Because of Option Compare Text, the test ignores case. When it matches, only
		' the text after the first occurrence of the prefix is kept, trimmed.
		If Left(clause, 4) = ResourceStrings.GetString(320267574) Then
			parts = Split(trimmed, ResourceStrings.GetString(320267574), 2, CompareMethod.Text)
			fromClause = Trim(parts(1))
		Else
			fromClause = trimmed
		End If
		tables.Clear()
		joinTables = String.Empty
		joinFields = String.Empty
		joinOperator = ComparisonOperator.Compare_Equal
		joinKind = JoinType.INNER_JOIN
	End Sub
	Public Function GetJoinType() As JoinType
		Return joinKind
	End Function
	''' <summary>
	''' Values outside INNER_JOIN to FULL_JOIN are ignored. FULL_JOIN under INGRES becomes
	''' INNER_JOIN only when the current kind is zero; otherwise FULL_JOIN is stored.
	''' </summary>
	Public Sub SetJoinType(ByVal kind As JoinType)
		If kind >= JoinType.INNER_JOIN And kind <= JoinType.FULL_JOIN Then
			If kind = JoinType.FULL_JOIN And syntax = SqlSyntax.SERVER_INGRES And joinKind = Nothing Then
				joinKind = JoinType.INNER_JOIN
			Else
				joinKind = kind
			End If
		End If
	End Sub
	Public Function GetStatementType() As StatementType
		Return statementKind
	End Function
	Public Sub SetStatementType(ByVal kind As StatementType)
		' Any value above TYPE_SELECTDISTINCT falls back to TYPE_SELECT.
		statementKind = IIf(kind <= StatementType.TYPE_SELECTDISTINCT, kind, StatementType.TYPE_SELECT)
	End Sub
	Public Function GetSqlSyntax() As SqlSyntax
		Return syntax
	End Function
	Public Sub SetSqlSyntax(ByVal value As SqlSyntax)
		' Values other than the two defined syntaxes are ignored, so the previous syntax stays.
		If value = SqlSyntax.SERVER_INGRES Or value = SqlSyntax.SERVER_SYBASE Then
			syntax = value
		End If
	End Sub
	''' <summary>
	''' Rebuilds the text on every call. For TYPE_INSERT with no table, it raises error 25000.
	''' </summary>
	Public Function BuildSql() As String
		BuildStatement()
		Return sqlText
	End Function
	''' <summary>
	''' When the tables list is empty, the count comes from parsing the raw FROM text or the join
	''' pair. Without either, it is 0.
	''' </summary>
	Public Function GetTableCount() As Long
		Dim result As Long
		If tables.Count = 0 Then
			result = CountSourceTables()
		Else
			result = tables.Count
		End If
		GetTableCount = result
	End Function
	Private Function GetWildcard() As String
		' Picks one of two wildcard strings based on syntax. AddCriteria is its only caller.
		GetWildcard = IIf(syntax = SqlSyntax.SERVER_INGRES, ResourceStrings.GetString(320267533), ResourceStrings.GetString(320267525))
	End Function
	''' <summary>
	''' Builds the statement for the current type, then adds the WHERE part, the trailing clause and
	''' ORDER BY, in that order. The result goes to sqlText and the order-by part to orderClause.
	''' </summary>
	Private Sub BuildStatement()
		Dim statement As String
		Dim index As Integer
		Dim orderBy As String
		Dim fieldParts() As String
		Dim tableParts() As String
		Dim result As String
		Dim whereClause As String
		Dim trailing As String
		whereClause = String.Empty
		orderBy = String.Empty
		trailing = String.Empty
		statement = String.Empty
		Select Case statementKind
			Case StatementType.TYPE_SELECT
				' A SELECT is produced only when some row source is set. Otherwise statement stays
				' empty and the WHERE part is skipped.
				If tables.Count > 0 Or joinTables <> String.Empty Or fromClause <> String.Empty Then
					statement = ResourceStrings.GetString(320267549)
					' With no columns, string 320267759 stands in for the column list.
					If columns.Count = 0 Then
						statement = statement & ResourceStrings.GetString(320267759)
					Else
						' Columns are read from 1 through Count. The list separator goes after
						' every column but the last, and string 320267448 goes after every column.
						For index = 1 To columns.Count
							statement = statement & columns(index)
							If index <> columns.Count Then statement = statement & ResourceStrings.GetString(320267748)
							statement = statement & ResourceStrings.GetString(320267448)
						Next index
					End If
					statement = statement & ResourceStrings.GetString(320267772)
					' From here on, a failing step is skipped instead of raised. For example, if
					' the join pair has no second part, reading tableParts(1) fails and that piece
					' is left out.
					On Error Resume Next
					' Raw FROM text wins over the tables list, and the tables list wins over the
					' join.
					If Len(fromClause) > 0 Then
						statement = statement & fromClause
					ElseIf tables.Count >= 1 Then
						For index = 0 To tables.Count - 1
							statement = statement & tables(index)
							If index <> tables.Count - 1 Then statement = statement & ResourceStrings.GetString(320267760)
						Next index
					Else
						tableParts = Split(joinTables, ResourceStrings.GetString(320267553), , CompareMethod.Text)
						fieldParts = Split(joinFields, ResourceStrings.GetString(320267553), , CompareMethod.Text)
						statement = statement & tableParts(0)
						statement = statement & ResourceStrings.GetString(320267448)
						' Normalises an unset or out-of-range kind to INNER_JOIN, and writes that
						' back to the field.
						If joinKind < JoinType.INNER_JOIN Or joinKind > JoinType.FULL_JOIN Then joinKind = JoinType.INNER_JOIN
						Select Case joinKind
							Case JoinType.INNER_JOIN
								' Under SYBASE, an inner join adds no keyword text here; only
								' string 320267652 follows.
								If syntax = SqlSyntax.SERVER_INGRES Then
									statement = statement & ResourceStrings.GetString(320267721)
								End If
							Case JoinType.LEFT_JOIN
								statement = statement & ResourceStrings.GetString(320267738)
							Case JoinType.RIGHT_JOIN
								statement = statement & ResourceStrings.GetString(320267695)
							Case JoinType.FULL_JOIN
								statement = statement & IIf(syntax = SqlSyntax.SERVER_INGRES, ResourceStrings.GetString(320267681), ResourceStrings.GetString(320267699))
						End Select
						statement = statement & ResourceStrings.GetString(320267652)
						statement = statement & tableParts(1)
						statement = statement & ResourceStrings.GetString(320267672)
						' A field that already contains separator 320267484 is used as given.
						' Otherwise it is qualified with its own join table, so fields id and id
						' with tables a and b become a.id compared with b.id, using that
						' separator.
						If InStr(fieldParts(0), ResourceStrings.GetString(320267484), CompareMethod.Text) > 0 Then
							statement = statement & fieldParts(0)
						Else
							statement = statement & tableParts(0) & ResourceStrings.GetString(320267484) & fieldParts(0)
						End If
						statement = statement & ResourceStrings.GetString(320267448)
						statement = statement & GetOperatorText(joinOperator)
						statement = statement & ResourceStrings.GetString(320267448)
						If InStr(fieldParts(1), ResourceStrings.GetString(320267484), CompareMethod.Text) > 0 Then
							statement = statement & fieldParts(1)
						Else
							statement = statement & tableParts(1) & ResourceStrings.GetString(320267484) & fieldParts(1)
						End If
					End If
				End If
			' Mirrors the SELECT branch. Only the opening string 320266863 differs.
			Case StatementType.TYPE_SELECTDISTINCT
				If tables.Count > 0 Or joinTables <> String.Empty Or fromClause <> String.Empty Then
					statement = ResourceStrings.GetString(320266863)
					If columns.Count = 0 Then
						statement = statement & ResourceStrings.GetString(320267759)
					Else
						For index = 1 To columns.Count
							statement = statement & columns(index)
							If index <> columns.Count Then statement = statement & ResourceStrings.GetString(320267748)
							statement = statement & ResourceStrings.GetString(320267448)
						Next index
					End If
					statement = statement & ResourceStrings.GetString(320267772)
					On Error Resume Next
					If Len(fromClause) > 0 Then
						statement = statement & fromClause
					ElseIf tables.Count >= 1 Then
						For index = 0 To tables.Count - 1
							statement = statement & tables(index)
							If index <> tables.Count - 1 Then statement = statement & ResourceStrings.GetString(320267760)
						Next index
					Else
						tableParts = Split(joinTables, ResourceStrings.GetString(320267553), , CompareMethod.Text)
						fieldParts = Split(joinFields, ResourceStrings.GetString(320267553), , CompareMethod.Text)
						statement = statement & tableParts(0)
						statement = statement & ResourceStrings.GetString(320267448)
						If joinKind < JoinType.INNER_JOIN Or joinKind > JoinType.FULL_JOIN Then joinKind = JoinType.INNER_JOIN
						Select Case joinKind
							Case JoinType.INNER_JOIN
								If syntax = SqlSyntax.SERVER_INGRES Then
									statement = statement & ResourceStrings.GetString(320267721)
								End If
							Case JoinType.LEFT_JOIN
								statement = statement & ResourceStrings.GetString(320267738)
							Case JoinType.RIGHT_JOIN
								statement = statement & ResourceStrings.GetString(320267695)
							Case JoinType.FULL_JOIN
								statement = statement & IIf(syntax = SqlSyntax.SERVER_INGRES, ResourceStrings.GetString(320267681), ResourceStrings.GetString(320267699))
						End Select
						statement = statement & ResourceStrings.GetString(320267652)
						statement = statement & tableParts(1)
						statement = statement & ResourceStrings.GetString(320267672)
						If InStr(fieldParts(0), ResourceStrings.GetString(320267484), CompareMethod.Text) > 0 Then
							statement = statement & fieldParts(0)
						Else
							statement = statement & tableParts(0) & ResourceStrings.GetString(320267484) & fieldParts(0)
						End If
						statement = statement & ResourceStrings.GetString(320267448)
						statement = statement & GetOperatorText(joinOperator)
						statement = statement & ResourceStrings.GetString(320267448)
						If InStr(fieldParts(1), ResourceStrings.GetString(320267484), CompareMethod.Text) > 0 Then
							statement = statement & fieldParts(1)
						Else
							statement = statement & tableParts(1) & ResourceStrings.GetString(320267484) & fieldParts(1)
						End If
					End If
				End If
			Case StatementType.TYPE_INSERT
				If tables.Count = 0 Then
					Err.Raise(25000, , ResourceStrings.GetString(320266870))
					Exit Sub
				End If
				' Only the first table is used. The column list and the value list are each
				' wrapped in strings 320266815 and 320266804, and their counts are not compared.
				statement = ResourceStrings.GetString(320266832) & tables(0)
				If columns.Count > 0 Then
					statement = statement & ResourceStrings.GetString(320266815)
					For index = 1 To columns.Count
						statement = statement & columns(index)
						If index <> columns.Count Then statement = statement & ResourceStrings.GetString(320267760)
					Next index
					statement = statement & ResourceStrings.GetString(320266804)
				End If
				If values.Count > 0 Then
					statement = statement & ResourceStrings.GetString(320266764)
					For index = 1 To values.Count
						statement = statement & values(index)
						If index <> values.Count Then statement = statement & ResourceStrings.GetString(320267760)
					Next index
					statement = statement & ResourceStrings.GetString(320266804)
				End If
			Case StatementType.TYPE_UPDATE
				' Needs at least one column, one value and a non-empty first table; otherwise
				' statement stays empty.
				If columns.Count > 0 And values.Count > 0 AndAlso tables.Count > 0 AndAlso tables(0) <> String.Empty Then
					Dim pairCount As Long
					' Pairs columns and values by position up to the shorter list. With 3 columns
					' and 2 values, 2 assignments are written and the third column is dropped.
					pairCount = IIf(columns.Count > values.Count, values.Count, columns.Count)
					statement = ResourceStrings.GetString(320266780) & tables(0) & ResourceStrings.GetString(320266990)
					For index = 1 To pairCount
						statement = statement & columns(index) & ResourceStrings.GetString(320266978) & values(index)
						If index <> pairCount Then statement = statement & ResourceStrings.GetString(320267760)
					Next index
				End If
			Case StatementType.TYPE_DELETE
				If tables.Count > 0 Then statement = ResourceStrings.GetString(320267000) & tables(0)
		End Select
		' INSERT never gets a WHERE part, and neither does a statement left empty.
		If statementKind <> StatementType.TYPE_INSERT And statement <> String.Empty Then
			For index = 0 To conditions.Count - 1
				If index = 0 Then
					whereClause = ResourceStrings.GetString(320266951)
				Else
					' Condition index+1 in the 1-based Collection is joined to the previous one by
					' connectors(index) from the 0-based list.
					whereClause = whereClause & IIf(connectors(index) = ConnectorType.LOGIC_AND, ResourceStrings.GetString(320266971), ResourceStrings.GetString(320266926))
				End If
				' Each condition is wrapped in the same pair of strings used around the INSERT
				' lists.
				whereClause = whereClause & ResourceStrings.GetString(320266815) & conditions(index + 1) & ResourceStrings.GetString(320266804)
			Next index
		End If
		If statementKind = StatementType.TYPE_SELECT Then
			' The trailing clause goes only on TYPE_SELECT, not on SELECT DISTINCT.
			If hasTrailingClause Then trailing = ResourceStrings.GetString(320266916) & trailingClause
		End If
		orderBy = String.Empty
		If statementKind = StatementType.TYPE_SELECT Then
			For index = 0 To orderByColumns.Count - 1
				If index = 0 Then
					orderBy = ResourceStrings.GetString(320266933)
				End If
				orderBy = orderBy & orderByColumns(index + 1)
				' The descending flag at 0-based index pairs with column index+1. When set, string
				' 320266885 follows the column.
				If orderByDescending(index) = True Then orderBy = orderBy & ResourceStrings.GetString(320266885)
				If index <> orderByColumns.Count - 1 Then orderBy = orderBy & ResourceStrings.GetString(320267760)
			Next index
		End If
		If statementKind = StatementType.TYPE_SELECTDISTINCT Then
			For index = 0 To orderByColumns.Count - 1
				If index = 0 Then
					orderBy = ResourceStrings.GetString(320266933)
				End If
				orderBy = orderBy & orderByColumns(index + 1)
				If orderByDescending(index) = True Then orderBy = orderBy & ResourceStrings.GetString(320266885)
				If index <> orderByColumns.Count - 1 Then orderBy = orderBy & ResourceStrings.GetString(320267760)
			Next index
		End If
		' Parts are joined in a fixed order: statement, WHERE part, trailing clause, ORDER BY.
		result = statement
		If whereClause.Length > 0 Then result = result & ResourceStrings.GetString(320267448) & whereClause
		If trailing.Length > 0 Then result = result & trailing
		If orderBy.Length > 0 Then result = result & ResourceStrings.GetString(320267448) & orderBy
		orderClause = orderBy
		sqlText = result
	End Sub
	''' <summary>
	''' Adding a key that already exists to a Collection raises an error, so only the first
	''' occurrence of each item is kept. Collection keys ignore case, so {"t","u","T"} gives
	''' {"t","u"}. On Error Resume Next stays active for the whole loop, and each item's error is
	''' cleared after it is checked.
	''' </summary>
	Private Function GetDistinct(ByVal items As Object) As String()
		Dim index As Long
		Dim distinct As ArrayList
		Dim keys As Collection
		Dim lastIndex As Long
		Dim probe As Object
		lastIndex = UBound(items)
		On Error Resume Next
		probe = items(0)
		Dim firstIndex As Long
		firstIndex = IIf(Err.Number = 0, 0, 1) : Err.Clear()
		distinct = New ArrayList
		keys = New Collection
		For index = firstIndex To lastIndex
			keys.Add(0, items(index))
			If Err.Number = 0 Then
				distinct.Add(items(index))
			End If
			Err.Clear()
		Next index
		Return CType(distinct.ToArray(GetType(String)), String())
	End Function
	''' <summary>
	''' A name containing separator 320267484 is handled part by part, and the separators are put
	''' back between parts. A part is wrapped in strings 320266897 and 320267113 only when
	''' quoteNames is on, the part contains 320267448, and it contains none of 320266905, 320266804
	''' or 320266897. Wrapped parts are left untrimmed, while other parts are trimmed.
	''' </summary>
	Private Function FormatName(ByVal name As String) As String
		Dim index As Integer
		Dim formatted As String
		formatted = String.Empty
		If InStr(name, ResourceStrings.GetString(320267484), CompareMethod.Text) Then
			Dim parts() As String
			parts = Split(name, ResourceStrings.GetString(320267484), , CompareMethod.Text)
			For index = 0 To UBound(parts)
				If InStr(parts(index), ResourceStrings.GetString(320267448), CompareMethod.Text) > 0 And InStr(parts(index), ResourceStrings.GetString(320266905), CompareMethod.Text) = 0 _
					And InStr(parts(index), ResourceStrings.GetString(320266804), CompareMethod.Text) = 0 And InStr(parts(index), ResourceStrings.GetString(320266897), CompareMethod.Text) = 0 And quoteNames Then
					formatted = formatted & ResourceStrings.GetString(320266897) & parts(index) & ResourceStrings.GetString(320267113)
				Else
					formatted = formatted & Trim(parts(index))
				End If

				If index < UBound(parts) Then
					formatted = formatted & ResourceStrings.GetString(320267484)
				End If
			Next index
		Else
			' An unqualified name is trimmed first. It is then wrapped under the same rule, except
			' that the check is whether it starts with 320266897 rather than whether it contains
			' it anywhere.
			formatted = Trim(name)
			If InStr(formatted, ResourceStrings.GetString(320267448), CompareMethod.Text) > 0 And InStr(formatted, ResourceStrings.GetString(320266905), CompareMethod.Text) = 0 _
				And Left(formatted, 1) <> ResourceStrings.GetString(320266897) And quoteNames Then formatted = ResourceStrings.GetString(320266897) & formatted & ResourceStrings.GetString(320267113)
		End If
		Return formatted
	End Function
	Private Function QuoteString(ByVal text As String) As String
		Dim result As String
		' Each occurrence of string 320267105 inside the text is replaced by 320267129 before the
		' text is wrapped in 320267105 on both sides.
		result = Replace(text, ResourceStrings.GetString(320267105), ResourceStrings.GetString(320267129))
		result = ResourceStrings.GetString(320267105) & result & ResourceStrings.GetString(320267105)
		QuoteString = result
	End Function
	Private Function CountSourceTables() As Long
		Dim parts() As String
		Dim index As Integer
		Dim names As ArrayList
		names = New ArrayList
		Dim distinct() As Object
		Dim count As Long
		' With raw FROM text, the first word before 320267448 is counted as a table, plus the
		' first word of each segment after 320267086. These Split calls pass no compare method, so
		' they default to binary, case-sensitive matching.
		If fromClause <> String.Empty Then
			parts = Split(fromClause, ResourceStrings.GetString(320267448))
			names.Add(parts(0))
			parts = Split(fromClause, ResourceStrings.GetString(320267086))
			For index = 1 To UBound(parts)
				Dim words() As String
				words = Split(Trim(parts(index)), ResourceStrings.GetString(320267448))
				names.Add(words(0))
			Next index
			' Duplicates are removed by GetDistinct, so a table named twice counts once, ignoring
			' case.
			distinct = GetDistinct(names.ToArray())
			count = UBound(distinct) + 1
		Else
			If Trim(joinTables) <> String.Empty Then
				parts = Split(joinTables, ResourceStrings.GetString(320267553))
				distinct = GetDistinct(parts)
				count = UBound(distinct) + 1
			End If
		End If
		Return count
	End Function
	''' <summary>
	''' An empty list returns False without looping. Option Compare Text makes the name comparison
	''' ignore case.
	''' </summary>
	Private Function ContainsTable(ByVal name As String) As Boolean
		Dim found As Boolean
		Dim index As Integer
		Dim result As Boolean
		If tables.Count Then
			For index = 0 To tables.Count - 1
				If name = tables(index) Then found = True
			Next index
			result = found
		End If
		ContainsTable = result
	End Function
	''' <summary>
	''' Any value outside the enum gets the same text as Compare_Equal.
	''' </summary>
	Private Function GetOperatorText(ByVal comparison As ComparisonOperator) As String
		Dim text As String
		Select Case comparison
			Case ComparisonOperator.Compare_Equal
				text = ResourceStrings.GetString(320267077)
			Case ComparisonOperator.Compare_Contains, ComparisonOperator.Compare_BeginsWith, ComparisonOperator.Compare_EndsWith
				text = ResourceStrings.GetString(320267101)
			Case ComparisonOperator.Compare_Less
				text = ResourceStrings.GetString(320267088)
			Case ComparisonOperator.Compare_Greater
				text = ResourceStrings.GetString(320267048)
			Case ComparisonOperator.Compare_LessEqual
				text = ResourceStrings.GetString(320267040)
			Case ComparisonOperator.Compare_GreaterEqual
				text = ResourceStrings.GetString(320267065)
			Case ComparisonOperator.Compare_NotEqual
				text = ResourceStrings.GetString(320267022)
			Case Else
				text = ResourceStrings.GetString(320267077)
		End Select
		GetOperatorText = text
	End Function
	''' <summary>
	''' Returns True only when each element can be assigned to a String without raising. For
	''' collections and arrays this covers every element; otherwise it covers the value itself.
	''' Array bounds for the first dimension are read through late-bound calls named by resource
	''' strings 320267015 and 320267027.
	''' </summary>
	Private Function IsConvertible(ByVal value As Object) As Boolean
		Dim result As Boolean
		result = True
		Dim index As Integer
		If TypeOf value Is Collection Then
			Try
				Dim item As Object
				For Each item In value
					Dim text As String
					text = item
				Next
			Catch : result = False
			End Try
		ElseIf IsArray(value) Then
			Try
				For index = CallByName(value, ResourceStrings.GetString(320267015), CallType.Get, 0) To CallByName(value, ResourceStrings.GetString(320267027), CallType.Get, 0)
					Dim text As String
					text = value(index)
				Next
			Catch : result = False
			End Try
		Else
			Try
				Dim text As String
				text = value
			Catch : result = False
			End Try
		End If
		Return result
	End Function
End Class
