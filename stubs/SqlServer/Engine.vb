' Stand-in for SQL Server, used because no SQL Server can be had on this machine.
' The database side: each database is a SQLite file <dataDir>/<name>.db, opened through
' Microsoft.Data.Sqlite; T-SQL is translated where SQLite needs it. Procedures made by
' CREATE PROCEDURE are kept in the table __procedures of their database and run with their
' parameters bound by name. sysobjects/syscolumns are temporary views over sqlite_master.
' Every table is in schema dbo (id 1), so a dbo. qualifier is dropped before SQLite sees it.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

''' <summary>What one statement gave: a result set (Names set) or a row count (Count >= 0).</summary>
Public Class StatementResult
    Public Names As String()
    Public DeclTypes As String()
    Public Rows As New List(Of Object())
    Public Count As Long = -1
    Public Cmd As Integer  ' TDS CurCmd: &HC1 SELECT, &HC3 INSERT, &HC4 DELETE, &HC5 UPDATE, &HC6 other
End Class

''' <summary>An error that SQL Server itself would raise, with its error number.</summary>
Public Class SqlError
    Inherits Exception
    Public ReadOnly Number As Integer
    Public Sub New(number As Integer, message As String)
        MyBase.New(message)
        Me.Number = number
    End Sub
End Class

Public Class Database
    Public ReadOnly Name As String
    Private ReadOnly conn As SqliteConnection
    Public InTransaction As Boolean

    Private Shared ReadOnly CreateProc As New Regex(
        "^\s*CREATE\s+PROC(?:EDURE)?\s+((?:\[[^\]]+\]|\w+)(?:\.(?:\[[^\]]+\]|\w+))?)(.*?)(?<![@\w])AS\b(.*)$",
        RegexOptions.IgnoreCase Or RegexOptions.Singleline)
    Private Shared ReadOnly ParamDecl As New Regex(
        "@(\w+)\s+\w+(?:\s*\([^)]*\))?(?:\s*=\s*('(?:[^']|'')*'|[^\s,)]+))?", RegexOptions.IgnoreCase)
    ' A column definition's character type (after "(" or "," and the column name).
    Private Shared ReadOnly CharColumn As New Regex(
        "((?:\(|,)\s*(?:\[[^\]]+\]|""[^""]+""|\w+)\s+)(n?(?:var)?char|n?text)\b(\s*\(\s*(?:\d+|max)\s*\))?(?!\s*collate)",
        RegexOptions.IgnoreCase)

    ''' <summary>The stored name of database <paramref name="name"/> (matched ignoring case), or Nothing.</summary>
    Public Shared Function Resolve(dataDir As String, name As String) As String
        If String.IsNullOrEmpty(name) OrElse name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 OrElse
           name.StartsWith(".") OrElse Not Directory.Exists(dataDir) Then Return Nothing
        For Each f In Directory.GetFiles(dataDir, "*.db")
            Dim n = Path.GetFileNameWithoutExtension(f)
            If String.Equals(n, name, StringComparison.OrdinalIgnoreCase) Then Return n
        Next
        Return Nothing
    End Function

    ''' <summary>Opens (creating if missing) the SQLite file of a database.</summary>
    Public Sub New(dataDir As String, name As String)
        Me.Name = name
        Dim cs As New SqliteConnectionStringBuilder With {.DataSource = Path.Combine(dataDir, name & ".db"), .Pooling = False}
        conn = New SqliteConnection(cs.ToString())
        conn.Open()
        Run("CREATE TABLE IF NOT EXISTS __procedures (name TEXT PRIMARY KEY COLLATE NOCASE, params TEXT, body TEXT)")
        ' SCHEMA_NAME gives dbo for id 1 and Nothing for every other id, unlike SQL Server, where
        ' other schema ids such as that of sys also have names.
        conn.CreateFunction("SCHEMA_NAME", Function(id As Long) If(id = 1, "dbo", Nothing))
        ' This sysobjects lists only user tables, each with xtype U and uid 1, unlike SQL
        ' Server's, which also lists procedures, views, constraints and other objects.
        Run("CREATE TEMP VIEW IF NOT EXISTS sysobjects AS SELECT CAST(rowid AS INTEGER) AS id, name, 'U' AS xtype, 1 AS uid " &
            "FROM main.sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite%' AND name <> '__procedures'")
        ' This syscolumns has only the columns id and name, unlike SQL Server's, which also has
        ' type, length and many more.
        Run("CREATE TEMP VIEW IF NOT EXISTS syscolumns AS SELECT o.id AS id, c.name AS name " &
            "FROM sysobjects o JOIN pragma_table_info(o.name, 'main') c")
    End Sub

    Private Sub Run(sql As String)
        Using cmd = conn.CreateCommand()
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Sub BeginTran()
        Run("BEGIN")
        InTransaction = True
    End Sub

    Public Sub CommitTran()
        Run("COMMIT")
        InTransaction = False
    End Sub

    Public Sub RollbackTran()
        InTransaction = False
        If Not conn.Handle Is Nothing AndAlso SQLitePCL.raw.sqlite3_get_autocommit(conn.Handle) = 0 Then Run("ROLLBACK")
    End Sub

    ''' <summary>Stops the running statement (called from another thread on an attention).</summary>
    Public Sub Interrupt()
        Try
            If conn.Handle IsNot Nothing Then SQLitePCL.raw.sqlite3_interrupt(conn.Handle)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Close()
        Try
            If InTransaction Then RollbackTran()
        Finally
            conn.Dispose()
        End Try
    End Sub

    ''' <summary>Runs one T-SQL batch; each statement's result is added to results.</summary>
    Public Sub Execute(sql As String, params As IDictionary(Of String, Object), results As List(Of StatementResult))
        Dim statements = SplitStatements(sql)
        Dim m = CreateProc.Match(String.Join(";" & vbLf, statements))
        ' A CREATE PROCEDURE batch is stored as text without checking its body, so a syntax error
        ' shows only when the procedure runs; SQL Server parses the body at CREATE time and
        ' rejects it then.
        If m.Success Then
            Dim procParams = m.Groups(2).Value.Trim()
            If procParams.StartsWith("(") AndAlso procParams.EndsWith(")") Then procParams = procParams.Substring(1, procParams.Length - 2)
            Using cmd = conn.CreateCommand()
                cmd.CommandText = "INSERT INTO __procedures (name, params, body) VALUES (@n, @p, @b)"
                cmd.Parameters.AddWithValue("@n", BareName(m.Groups(1).Value))
                cmd.Parameters.AddWithValue("@p", procParams)
                cmd.Parameters.AddWithValue("@b", m.Groups(3).Value.Trim())
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As SqliteException When ex.SqliteErrorCode = 19
                    Throw New SqlError(2714, $"There is already an object named '{BareName(m.Groups(1).Value)}' in the database.")
                End Try
            End Using
            results.Add(New StatementResult With {.Cmd = &HC6})
            Return
        End If
        For Each s In statements
            results.Add(RunStatement(Translate(s), params))
        Next
    End Sub

    ''' <summary>Runs a stored procedure with its parameters (name "" for ones given by position).</summary>
    Public Sub RunProc(procName As String, args As List(Of KeyValuePair(Of String, Object)), results As List(Of StatementResult))
        Dim name = BareName(procName), decl As String = Nothing, body As String = Nothing
        Using cmd = conn.CreateCommand()
            cmd.CommandText = "SELECT name, params, body FROM __procedures WHERE name = @n"
            cmd.Parameters.AddWithValue("@n", name)
            Using r = cmd.ExecuteReader()
                If Not r.Read() Then Throw New SqlError(2812, $"Could not find stored procedure '{procName}'.")
                name = r.GetString(0) : decl = r.GetString(1) : body = r.GetString(2)
            End Using
        End Using
        Dim bound As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Dim given As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Dim declared = ParamDecl.Matches(decl).Cast(Of Match)().ToList()
        For i = 0 To args.Count - 1
            Dim key = args(i).Key
            If key = "" AndAlso i < declared.Count Then key = "@" & declared(i).Groups(1).Value
            If Not declared.Any(Function(d) String.Equals("@" & d.Groups(1).Value, key, StringComparison.OrdinalIgnoreCase)) Then
                Throw New SqlError(8145, $"{key} is not a parameter for procedure {name}.")
            End If
            given(key) = args(i).Value
        Next
        For Each d In declared
            Dim key = "@" & d.Groups(1).Value
            If given.ContainsKey(key) Then
                bound(key) = given(key)
            ElseIf d.Groups(2).Success Then
                bound(key) = Literal(d.Groups(2).Value)
            Else
                Throw New SqlError(201, $"Procedure or function '{name}' expects parameter '{key}', which was not supplied.")
            End If
        Next
        Execute(body, bound, results)
    End Sub

    Private Function RunStatement(sql As String, params As IDictionary(Of String, Object)) As StatementResult
        Dim verb = Regex.Match(sql, "^\s*(\w+)").Groups(1).Value.ToUpperInvariant()
        Dim res As New StatementResult
        Select Case verb
            Case "SELECT", "WITH", "VALUES", "PRAGMA" : res.Cmd = &HC1
            Case "INSERT", "REPLACE" : res.Cmd = &HC3
            Case "DELETE" : res.Cmd = &HC4
            Case "UPDATE" : res.Cmd = &HC5
            Case Else : res.Cmd = &HC6
        End Select
        Using cmd = conn.CreateCommand()
            cmd.CommandText = sql
            If params IsNot Nothing Then
                For Each kv In params
                    cmd.Parameters.AddWithValue(kv.Key, If(kv.Value, DBNull.Value))
                Next
            End If
            Try
                Using r = cmd.ExecuteReader()
                    If r.FieldCount > 0 Then
                        Dim n = r.FieldCount
                        res.Names = New String(n - 1) {}
                        res.DeclTypes = New String(n - 1) {}
                        For i = 0 To n - 1
                            res.Names(i) = r.GetName(i)
                            res.DeclTypes(i) = r.GetDataTypeName(i)
                        Next
                        While r.Read()
                            Dim row(n - 1) As Object
                            r.GetValues(row)
                            res.Rows.Add(row)
                        End While
                        res.Count = res.Rows.Count
                    ElseIf res.Cmd <> &HC6 Then
                        res.Count = Math.Max(r.RecordsAffected, 0)
                    End If
                End Using
            Catch ex As InvalidOperationException When ex.Message.StartsWith("Must add values")
                Throw New SqlError(137, "Must declare the scalar variable """ & ex.Message.Split(":"c).Last().Trim().Split(","c)(0) & """.")
            End Try
        End Using
        Return res
    End Function

    ''' <summary>Drops dbo. qualifiers and makes T-SQL table definitions fit SQLite: text columns
    ''' compare ignoring case as under the server's _CI_ collation, and (max) sizes go.</summary>
    Private Shared Function Translate(sql As String) As String
        sql = Regex.Replace(sql, "(?:\[dbo\]|\bdbo)\.(?=[\[\w])", "", RegexOptions.IgnoreCase)
        If Not Regex.IsMatch(sql, "^\s*CREATE\s+TABLE\b", RegexOptions.IgnoreCase) Then Return sql
        sql = Regex.Replace(sql, "\bCOLLATE\s+\w+_CI_\w*", "COLLATE NOCASE", RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "\bCOLLATE\s+\w+_(CS|BIN\d?)\w*", "COLLATE BINARY", RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "\(\s*max\s*\)", "", RegexOptions.IgnoreCase)
        ' Every character column without its own COLLATE is made case-insensitive here, whereas
        ' SQL Server gives such a column the database's default collation, which may be
        ' case-sensitive.
        Return CharColumn.Replace(sql, "$1$2$3 COLLATE NOCASE")
    End Function

    ''' <summary>Splits a batch on semicolons, dropping comments and the N of N'...' literals,
    ''' leaving quoted text and [names] whole; empty statements are left out.</summary>
    Public Shared Function SplitStatements(sql As String) As List(Of String)
        Dim list As New List(Of String), sb As New StringBuilder, i = 0
        While i < sql.Length
            Dim c = sql(i)
            If c = "'"c OrElse c = """"c OrElse c = "["c Then
                If c = "'"c AndAlso sb.Length > 0 AndAlso Char.ToUpperInvariant(sb(sb.Length - 1)) = "N"c AndAlso
                   (sb.Length = 1 OrElse Not (Char.IsLetterOrDigit(sb(sb.Length - 2)) OrElse sb(sb.Length - 2) = "_"c)) Then
                    sb.Length -= 1
                End If
                Dim close = If(c = "["c, "]"c, c), j = i + 1
                While j < sql.Length
                    If sql(j) = close Then
                        If j + 1 < sql.Length AndAlso sql(j + 1) = close Then j += 2 : Continue While
                        Exit While
                    End If
                    j += 1
                End While
                j = Math.Min(j, sql.Length - 1)
                sb.Append(sql, i, j - i + 1)
                i = j + 1
            ElseIf c = "-"c AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "-"c Then
                While i < sql.Length AndAlso sql(i) <> ControlChars.Lf : i += 1 : End While
            ElseIf c = "/"c AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "*"c Then
                Dim j = sql.IndexOf("*/", i + 2, StringComparison.Ordinal)
                i = If(j < 0, sql.Length, j + 2)
                sb.Append(" "c)
            ElseIf c = ";"c Then
                list.Add(sb.ToString()) : sb.Clear() : i += 1
            Else
                sb.Append(c) : i += 1
            End If
        End While
        list.Add(sb.ToString())
        Return list.Select(Function(s) s.Trim()).Where(Function(s) s <> "").ToList()
    End Function

    ''' <summary>dbo.[name] -> name.</summary>
    Private Shared Function BareName(name As String) As String
        Return name.Split("."c).Last().Trim("["c, "]"c, " "c)
    End Function

    Private Shared Function Literal(text As String) As Object
        If text.StartsWith("'") Then Return text.Substring(1, text.Length - 2).Replace("''", "'")
        If text.Equals("NULL", StringComparison.OrdinalIgnoreCase) Then Return Nothing
        Dim l As Long, d As Double
        If Long.TryParse(text, l) Then Return l
        If Double.TryParse(text, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d) Then Return d
        Return text
    End Function

    ''' <summary>A SQL Server error number for a SQLite error message.</summary>
    Public Shared Function ErrorNumber(message As String) As Integer
        If message.Contains("UNIQUE constraint failed") Then Return 2627
        If message.Contains("NOT NULL constraint failed") Then Return 515
        If message.Contains("no such table") Then Return 208
        If message.Contains("no such column") Then Return 207
        If message.Contains("syntax error") Then Return 102
        ' Any SQLite message not matched above gives 50000, the number SQL Server uses for user
        ' errors raised with a message only, not the number SQL Server itself would raise for that
        ' fault.
        Return 50000
    End Function
End Class
