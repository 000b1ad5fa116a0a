' Stands in for SQL Server: turns the T-SQL the project sends into SQLite SQL, only as far as the project needs.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Module SqlTranslator
    Private Const Opt As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline
    Private ReadOnly Identity As New Regex("\[?(\w+)\]?\s+(BIG)?INT\s+(?:NOT\s+NULL\s+)?IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)(?:\s+NOT\s+NULL)?(?:\s+PRIMARY\s+KEY)?", Opt)
    Private ReadOnly Rules As String(,) = {
        {"\[dbo\]\.|\bdbo\.", ""},
        {"\s+(?:NON)?CLUSTERED\b", ""},
        {"\bCREATE\s+TABLE\s+(?!IF\b)", "CREATE TABLE IF NOT EXISTS "},
        {"\bCREATE\s+(UNIQUE\s+)?INDEX\s+(?!IF\b)", "CREATE $1INDEX IF NOT EXISTS "},
        {"\(\s*MAX\s*\)", ""},
        {"\bN'", "'"},
        {"\bGETDATE\s*\(\s*\)", "(strftime('%Y-%m-%d %H:%M:%f','now','localtime'))"},
        {"\bSCOPE_IDENTITY\s*\(\s*\)|@@IDENTITY\b", "last_insert_rowid()"},
        {"\bISNULL\s*\(", "IFNULL("},
        {"\bSELECT\s+TOP\s*\(?\s*(\d+)\s*\)?\s+([^;]*)", "SELECT $2 LIMIT $1"}}

    Function Translate(sql As String) As String
        ' SQLite needs INTEGER for an identity; a BIGINT one keeps its type in a comment of the stored CREATE TABLE.
        sql = Identity.Replace(sql, Function(m) m.Groups(1).Value & If(m.Groups(2).Success, " INTEGER /*BIGINT*/", " INTEGER") & " PRIMARY KEY AUTOINCREMENT")
        For i = 0 To Rules.GetLength(0) - 1
            sql = Regex.Replace(sql, Rules(i, 0), Rules(i, 1), Opt)
        Next
        Return sql
    End Function

    ''' <summary>The declared type of a result column; INTEGER (an identity) becomes INT or BIGINT again.</summary>
    Function DeclaredType(db As SqliteConnection, r As SqliteDataReader, c As Integer) As String
        Dim d = If(r.GetDataTypeName(c), "").ToUpperInvariant()
        If d <> "INTEGER" Then Return d
        Dim info = r.GetSchemaTable().Rows(c)
        Using cmd As New SqliteCommand("SELECT sql FROM sqlite_master WHERE type = 'table' AND name = @t", db)
            cmd.Parameters.Add(New SqliteParameter("@t") With {.Value = info("BaseTableName")})
            Dim create = TryCast(cmd.ExecuteScalar(), String)
            Dim big = create IsNot Nothing AndAlso Regex.IsMatch(create, "\b" & Regex.Escape(CStr(info("BaseColumnName"))) & "\]?\s+INTEGER\s*/\*BIGINT\*/", RegexOptions.IgnoreCase)
            Return If(big, "BIGINT", "INT")
        End Using
    End Function

    ''' <summary>TDS column type for a result column, from its declared type, else from its values.</summary>
    Function ColumnKind(declared As String, values As IEnumerable(Of Object)) As String
        Dim p = declared.IndexOf("("c)
        Select Case If(p >= 0, declared.Substring(0, p).Trim(), declared)
            Case "BIGINT" : Return "I8"
            Case "INT", "INTEGER" : Return "I4"
            Case "SMALLINT" : Return "I2"
            Case "TINYINT" : Return "I1"
            Case "BIT" : Return "BIT"
            Case "FLOAT", "REAL", "DOUBLE", "DECIMAL", "NUMERIC", "MONEY" : Return "FLT"
            Case "DATETIME", "DATETIME2", "SMALLDATETIME", "DATE" : Return "DT"
            Case "VARBINARY", "BINARY", "IMAGE", "BLOB" : Return "BIN"
            Case "" ' an expression: go by its values
            Case Else : Return "STR"
        End Select
        Dim v = values.FirstOrDefault(Function(x) x IsNot DBNull.Value)
        If TypeOf v Is Long Then Return If(values.All(Function(x) x Is DBNull.Value OrElse (CLng(x) >= Integer.MinValue AndAlso CLng(x) <= Integer.MaxValue)), "I4", "I8")
        If TypeOf v Is Double Then Return "FLT"
        If TypeOf v Is Byte() Then Return "BIN"
        If TypeOf v Is Date Then Return "DT"
        If TypeOf v Is Boolean Then Return "BIT"
        Return "STR"
    End Function
End Module
