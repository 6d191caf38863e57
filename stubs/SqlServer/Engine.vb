' Runs T-SQL batches on the SQLite database: splits a batch into statements, rewrites the T-SQL
' that SQLite lacks, binds the parameters and types the result columns as SQL Server would.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

''' <summary>A result column, described by its TDS type.</summary>
Public Class Column
    Public Name As String
    ''' <summary>INTN 26, DECIMALN 6A, MONEYN 6E, BITN 68, FLTN 6D, DATETIMEN 6F or NVARCHAR E7.</summary>
    Public Type As Byte
    ''' <summary>Length in bytes; NVARCHAR: 8000, or FFFF for nvarchar(max).</summary>
    Public Size As Integer
    Public Prec As Byte
    Public Scale As Byte
End Class

''' <summary>The outcome of one statement.</summary>
Public Class Result
    ''' <summary>Nothing when the statement returns no result set.</summary>
    Public Columns As List(Of Column)
    Public Rows As New List(Of Object())
    ''' <summary>The DONE token's CurCmd: SELECT C1, INSERT C3, DELETE C4, UPDATE C5, others 0.</summary>
    Public Cmd As Integer
    Public Count As Long
End Class

Public Class Engine
    Implements IDisposable

    Const DateFormat As String = "yyyy-MM-dd HH:mm:ss.fff"
    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private ReadOnly conn As SqliteConnection

    Public Sub New(path As String)
        conn = New SqliteConnection("Data Source=" & path)
        conn.Open()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        conn.Dispose()
    End Sub

    ''' <summary>
    ''' Returns SQLite's own error code for SQLite failures and 50000 for any other exception,
    ''' unlike SQL Server, which reports its own error numbers.
    ''' </summary>
    Public Shared Function ErrorNumber(ex As Exception) As Integer
        Dim sqlite = TryCast(ex, SqliteException)
        Return If(sqlite Is Nothing, 50000, sqlite.SqliteErrorCode)
    End Function

    ''' <summary>Runs each statement of the batch, adding its result; stops at the first error by throwing.</summary>
    Public Sub Run(sql As String, params As List(Of KeyValuePair(Of String, Object)), results As List(Of Result))
        For Each statement In SplitStatements(sql)
            Dim first = FirstWord(statement)
            ' Batch separators, USE, SET options and CREATE DATABASE are dropped without running
            ' and without adding a result, where SQL Server would execute them.
            If first = "" OrElse first = "GO" OrElse first = "USE" OrElse first = "SET" OrElse
                Regex.IsMatch(statement, "^\s*CREATE\s+DATABASE\b", RegexOptions.IgnoreCase) Then Continue For
            results.Add(Execute(statement, first, params))
        Next
    End Sub

    Private Function Execute(statement As String, first As String, params As List(Of KeyValuePair(Of String, Object))) As Result
        ' SELECT [DISTINCT] TOP n ... becomes SELECT [DISTINCT] ... LIMIT n.
        Dim top = Regex.Match(statement, "^(\s*SELECT\s+(?:DISTINCT\s+)?)TOP\s*\(?\s*(\d+)\s*\)?", RegexOptions.IgnoreCase)
        ' Only a literal TOP count at the very start of the statement is rewritten; a TOP with a
        ' variable count, or one inside a subquery, reaches SQLite unchanged.
        If top.Success Then statement = top.Groups(1).Value & statement.Substring(top.Length) & " LIMIT " & top.Groups(2).Value
        Dim result As New Result
        Using cmd = conn.CreateCommand()
            cmd.CommandText = statement
            If params IsNot Nothing Then
                For Each p In params
                    cmd.Parameters.AddWithValue(p.Key, ToSqlite(p.Value))
                Next
            End If
            Using reader = cmd.ExecuteReader()
                If reader.FieldCount = 0 Then
                    result.Cmd = If(first = "INSERT", &HC3, If(first = "DELETE", &HC4, If(first = "UPDATE", &HC5, 0)))
                    result.Count = Math.Max(0, reader.RecordsAffected)
                    Return result
                End If
                While reader.Read()
                    Dim row(reader.FieldCount - 1) As Object
                    reader.GetValues(row)
                    result.Rows.Add(row)
                End While
                result.Columns = Describe(reader, result.Rows)
            End Using
        End Using
        For Each row In result.Rows
            For i = 0 To row.Length - 1
                row(i) = FromSqlite(row(i), result.Columns(i))
            Next
        Next
        result.Cmd = &HC1
        result.Count = result.Rows.Count
        Return result
    End Function

    ' A column's type comes from its declared type in the table, or else from its first non-NULL value.
    Private Function Describe(reader As SqliteDataReader, rows As List(Of Object())) As List(Of Column)
        Dim schema = reader.GetSchemaTable()
        Dim columns As New List(Of Column)
        For i = 0 To reader.FieldCount - 1
            Dim decl As String = Nothing
            Dim table = TryCast(schema.Rows(i)("BaseTableName"), String)
            Dim name = TryCast(schema.Rows(i)("BaseColumnName"), String)
            If Not String.IsNullOrEmpty(table) AndAlso Not String.IsNullOrEmpty(name) Then
                Dim dataType As String = Nothing, collation As String = Nothing
                Dim notNull, primaryKey, autoIncrement As Integer
                If SQLitePCL.raw.sqlite3_table_column_metadata(conn.Handle, Nothing, table, name, dataType, collation, notNull, primaryKey, autoIncrement) = 0 Then decl = dataType
            End If
            If String.IsNullOrEmpty(decl) Then
                Dim ordinal = i
                Dim sample = rows.Select(Function(r) r(ordinal)).FirstOrDefault(Function(v) Not IsDBNull(v))
                ' A column with no declared type, such as a computed one, gets bigint,
                ' decimal(38,4) or nvarchar from its first non-NULL value, and int when every
                ' value is NULL or there are no rows. SQL Server would type it from the expression
                ' itself.
                decl = If(TypeOf sample Is Long, "bigint", If(TypeOf sample Is Double, "decimal(38,4)", If(sample Is Nothing, "int", "nvarchar")))
            End If
            columns.Add(MapType(reader.GetName(i), decl))
        Next
        Return columns
    End Function

    ' SQLite gives "[decimal](18, 2)" back as "decimal](18, 2", so the brackets are optional.
    Private Shared Function MapType(name As String, decl As String) As Column
        Dim m = Regex.Match(decl, "^\s*\[?(\w*)\]?\s*\(?\s*(-?\d+|max)?\s*(?:,\s*(\d+))?", RegexOptions.IgnoreCase)
        Dim c As New Column With {.Name = name}
        Select Case m.Groups(1).Value.ToLowerInvariant()
            Case "int", "integer"
                c.Type = &H26 : c.Size = 4
            Case "bigint"
                c.Type = &H26 : c.Size = 8
            Case "smallint"
                c.Type = &H26 : c.Size = 2
            Case "tinyint"
                c.Type = &H26 : c.Size = 1
            Case "decimal", "numeric"
                c.Type = &H6A
                c.Prec = CByte(If(m.Groups(2).Success, Integer.Parse(m.Groups(2).Value), 18))
                c.Scale = CByte(If(m.Groups(3).Success, Integer.Parse(m.Groups(3).Value), 0))
                c.Size = If(c.Prec <= 9, 5, If(c.Prec <= 19, 9, If(c.Prec <= 28, 13, 17)))
            Case "money", "smallmoney"
                c.Type = &H6E : c.Size = 8
            Case "bit"
                c.Type = &H68 : c.Size = 1
            Case "datetime", "date", "smalldatetime", "datetime2"
                c.Type = &H6F : c.Size = 8
            Case "float", "real"
                c.Type = &H6D : c.Size = 8
            Case Else
                Dim isMax = m.Groups(2).Value = "-1" OrElse m.Groups(2).Value.ToLowerInvariant() = "max" OrElse
                    m.Groups(1).Value.ToLowerInvariant().EndsWith("text")
                c.Type = &HE7 : c.Size = If(isMax, &HFFFF, 8000)
        End Select
        Return c
    End Function

    ' Values from SQLite (Long, Double, String, Byte()) as the column's CLR type.
    Private Shared Function FromSqlite(v As Object, c As Column) As Object
        If IsDBNull(v) Then Return v
        Select Case c.Type
            Case &H26 : Return Convert.ToInt64(v, Inv)
            Case &H6A, &H6E : Return If(TypeOf v Is String, Decimal.Parse(CStr(v), NumberStyles.Float, Inv), Convert.ToDecimal(v, Inv))
            Case &H68 : Return If(TypeOf v Is String, CStr(v) = "1" OrElse CStr(v).ToLowerInvariant() = "true", Convert.ToDouble(v) <> 0)
            Case &H6D : Return Convert.ToDouble(v, Inv)
            ' A datetime that SQLite holds as a number rather than as text comes back as NULL
            ' here, unlike SQL Server.
            Case &H6F : Return If(TypeOf v Is String, DateTime.Parse(CStr(v), Inv), DBNull.Value)
            Case Else : Return If(TypeOf v Is Byte(), BitConverter.ToString(CType(v, Byte())).Replace("-", ""), Convert.ToString(v, Inv))
        End Select
    End Function

    ' Parameter values from TDS as SQLite stores them: decimals as numbers, datetimes as text.
    Private Shared Function ToSqlite(v As Object) As Object
        If v Is Nothing Then Return DBNull.Value
        If TypeOf v Is Decimal Then
            Dim d = CDec(v)
            ' A decimal parameter with a fraction is bound as a Double, so digits beyond a
            ' Double's precision are lost, unlike SQL Server's exact decimal.
            Return If(d = Decimal.Truncate(d) AndAlso Math.Abs(d) <= Long.MaxValue, CObj(CLng(d)), CObj(CDbl(d)))
        End If
        If TypeOf v Is DateTime Then Return CDate(v).ToString(DateFormat, Inv)
        If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
        Return v
    End Function

    Private Shared Function FirstWord(s As String) As String
        Return Regex.Match(s, "^\s*(\w*)").Groups(1).Value.ToUpperInvariant()
    End Function

    ' Splits at ; and at line starts that begin a new statement, outside strings, names, comments
    ' and parentheses. Code outside string literals is rewritten; N'...' loses its N.
    Public Shared Function SplitStatements(sql As String) As List(Of String)
        Dim statements As New List(Of String)
        Dim done As New StringBuilder()
        Dim code As New StringBuilder()
        Dim depth = 0
        Dim i = 0
        While i < sql.Length
            Dim c = sql(i)
            If c = "'"c Then
                If code.Length > 0 AndAlso Char.ToUpperInvariant(code(code.Length - 1)) = "N"c AndAlso
                    (code.Length = 1 OrElse Not (Char.IsLetterOrDigit(code(code.Length - 2)) OrElse code(code.Length - 2) = "_"c)) Then code.Length -= 1
                Dim j = i + 1
                While j < sql.Length AndAlso Not (sql(j) = "'"c AndAlso (j + 1 >= sql.Length OrElse sql(j + 1) <> "'"c))
                    j += If(sql(j) = "'"c, 2, 1)
                End While
                done.Append(Rewrite(code.ToString())).Append(sql, i, Math.Min(j + 1, sql.Length) - i)
                code.Clear()
                i = j + 1
                Continue While
            ElseIf c = "["c OrElse c = """"c Then
                Dim j = sql.IndexOf(If(c = "["c, "]"c, """"c), i + 1)
                If j < 0 Then j = sql.Length - 1
                code.Append(sql, i, j - i + 1)
                i = j + 1
                Continue While
            ElseIf c = "-"c AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "-"c Then
                While i < sql.Length AndAlso sql(i) <> vbLf
                    i += 1
                End While
                Continue While
            ElseIf c = "/"c AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "*"c Then
                Dim j = sql.IndexOf("*/", i + 2, StringComparison.Ordinal)
                i = If(j < 0, sql.Length, j + 2)
                Continue While
            ElseIf c = "("c Then
                depth += 1
            ElseIf c = ")"c Then
                depth -= 1
            ElseIf c = ";"c AndAlso depth <= 0 Then
                statements.Add(done.Append(Rewrite(code.ToString())).ToString())
                done.Clear() : code.Clear()
                i += 1
                Continue While
            ElseIf c = vbLf AndAlso depth <= 0 AndAlso StartsStatement(done.ToString() & code.ToString(), sql.Substring(i + 1)) Then
                statements.Add(done.Append(Rewrite(code.ToString())).ToString())
                done.Clear() : code.Clear()
            End If
            code.Append(c)
            i += 1
        End While
        statements.Add(done.Append(Rewrite(code.ToString())).ToString())
        Return statements.Where(Function(s) s.Trim() <> "").ToList()
    End Function

    ' Whether a line beginning with rest starts a new statement after the statement so far.
    Private Shared Function StartsStatement(current As String, rest As String) As Boolean
        If current.Trim() = "" Then Return False
        Dim last = Regex.Match(current, "(\w*)\s*$").Groups(1).Value.ToUpperInvariant()
        If {"ON", "UNION", "ALL", "EXCEPT", "INTERSECT", "AS", "THEN", "ELSE"}.Contains(last) Then Return False
        Dim first = FirstWord(current)
        Select Case FirstWord(rest)
            Case "CREATE", "DROP", "ALTER", "INSERT", "DELETE", "UPDATE", "USE", "GO"
                Return True
            Case "SELECT"
                Return first <> "CREATE" AndAlso (first <> "INSERT" OrElse Regex.IsMatch(current, "\bVALUES\b", RegexOptions.IgnoreCase))
            Case "SET"
                Return first <> "UPDATE"
            Case Else
                Return False
        End Select
    End Function

    Private Shared Function Rewrite(code As String) As String
        Const Opt = RegexOptions.IgnoreCase
        code = Regex.Replace(code, "\bSCOPE_IDENTITY\s*\(\s*\)|@@IDENTITY\b", "last_insert_rowid()", Opt)
        code = Regex.Replace(code, "\bGETDATE\s*\(\s*\)", "strftime('%Y-%m-%d %H:%M:%f','now','localtime')", Opt)
        code = Regex.Replace(code, "\bISNULL\s*\(", "IFNULL(", Opt)
        code = Regex.Replace(code, "\b(n?varchar|varbinary)(\]?)\s*\(\s*max\s*\)", "$1$2(-1)", Opt)
        ' The seed and increment of IDENTITY(seed, increment) are dropped, so numbering starts at
        ' 1 and steps by 1 whatever they were. The column also becomes the table's primary key.
        code = Regex.Replace(code, "(\[\w+\]|\b\w+)(\s*\(\s*\d+\s*(,\s*\d+\s*)?\))?\s+IDENTITY\b\s*(\(\s*\d+\s*,\s*\d+\s*\))?(\s+NOT\s+NULL)?(\s+PRIMARY\s+KEY)?",
                             "INTEGER PRIMARY KEY AUTOINCREMENT", Opt)
        Return code
    End Function

End Class
