' Stand-in for SQL Server (not the real product): one session's T-SQL interpreter. Control flow, variables,
' procedures, functions, cursors and transactions run here; queries and data changes run in SQLite.
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite
Imports Microsoft.SqlServer.TransactSql.ScriptDom

Public Class Variable
    Public Type As SqlType, Value As Object = DBNull.Value
End Class

Public Class ColDef
    Public Name As String, Type As SqlType, Identity As Boolean, DefaultSql As String
End Class

Public Class ModuleDef
    Public Name As String, Kind As String, Text As String
    Public Params As IList(Of ProcedureParameter)
    Public Body As StatementList
    Public ReturnType As SqlType
    Public Inline As QueryExpression
    Public TableDef As DeclareTableVariableBody
    Public TypeDef As TableDefinition
End Class

Public Class ProcArg
    Public Name As String, Value As Object, IsOutput As Boolean, IsDefault As Boolean
End Class

Public Class CursorState
    Public Query As SelectStatement, Rows As List(Of Object()), Pos As Integer
End Class

Public Enum Flow
    Normal
    Break
    [Continue]
    [Return]
End Enum

Public Class Scope
    Public Vars As New Dictionary(Of String, Variable)(StringComparer.OrdinalIgnoreCase)
    Public TableVars As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public Cursors As New Dictionary(Of String, CursorState)(StringComparer.OrdinalIgnoreCase)
    Public Subst As Dictionary(Of String, String)
    Public InProc As Boolean, IsFunction As Boolean
    Public ReturnValue As Integer = 0
    Public ReturnObj As Object = DBNull.Value
    Public Errors As New Stack(Of SqlError)

    Public Function GetVar(name As String) As Variable
        Dim v As Variable = Nothing
        If Vars.TryGetValue(name, v) Then Return v
        Throw New SqlError(137, "Must declare the scalar variable """ & name & """.", 15)
    End Function
    Public Function TableVar(name As String) As String
        Dim v As String = Nothing
        If TableVars.TryGetValue(name, v) Then Return v
        Throw New SqlError(1087, "Must declare the table variable """ & name & """.", 15)
    End Function
End Class

Public Class Engine
    Public Out As TdsWriter
    Public Conn As SqliteConnection
    Public DbName As String, User As String, Host As String
    Public TranCount As Integer, XactAbort As Boolean, NoCount As Boolean
    Public RowCount As Long, ScopeIdentity As Object = DBNull.Value, LastIdentity As Object = DBNull.Value
    Public FetchStatus As Integer = -1
    Private TranId As Long = 0
    Private SeqNo As Integer = 0
    Private Capture As List(Of ResultSet)
    Private ReadOnly TempDefs As New Dictionary(Of String, List(Of ColDef))(StringComparer.OrdinalIgnoreCase)
    Private ColCache As New Dictionary(Of String, List(Of ColDef))(StringComparer.OrdinalIgnoreCase)
    Private CacheVersion As Long = -1
    Private ReadOnly Modules As New Dictionary(Of String, ModuleDef)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Udfs As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Private CurrentErrors As Scope
    Private Shared ReadOnly FileLock As New Object

    Public Sub New(user As String, host As String)
        Me.User = user : Me.Host = If(String.IsNullOrEmpty(host), Environment.MachineName, host)
    End Sub

    Public Function Seq() As Integer
        SeqNo += 1 : Return SeqNo
    End Function

    ' ================= databases =================
    Private Shared Function DbFile(name As String) As String
        Dim dir = Program.Config.DataDir
        For Each f In Directory.GetFiles(dir, "*.db")
            If Path.GetFileNameWithoutExtension(f).Equals(name, StringComparison.OrdinalIgnoreCase) Then Return f
        Next
        Return Nothing
    End Function

    Public Shared Function DatabaseNames() As List(Of String)
        Dim names = Directory.GetFiles(Program.Config.DataDir, "*.db").Select(Function(f) Path.GetFileNameWithoutExtension(f)).Where(Function(n) Not n.Equals("msdb", StringComparison.OrdinalIgnoreCase)).ToList()
        If Not names.Contains("master", StringComparer.OrdinalIgnoreCase) Then names.Add("master")
        names.Add("msdb") : names.Add("tempdb")
        Return names.OrderBy(Function(n) n, StringComparer.OrdinalIgnoreCase).ToList()
    End Function

    Private Shared Function OpenFile(file As String) As SqliteConnection
        Dim c As New SqliteConnection("Data Source=" & file & ";Pooling=False;Default Timeout=60")
        c.Open()
        Using cmd = c.CreateCommand()
            cmd.CommandText = "PRAGMA journal_mode=WAL; PRAGMA busy_timeout=60000; " &
                "CREATE TABLE IF NOT EXISTS __cols (tbl TEXT COLLATE NOCASE, col TEXT COLLATE NOCASE, ord INTEGER, type TEXT, ident INTEGER, dflt TEXT); " &
                "CREATE TABLE IF NOT EXISTS __procs (name TEXT PRIMARY KEY COLLATE NOCASE, kind TEXT, text TEXT);"
            cmd.ExecuteNonQuery()
        End Using
        Return c
    End Function

    Public Sub UseDatabase(name As String)
        Dim file = DbFile(name)
        If file Is Nothing AndAlso (name.Equals("master", StringComparison.OrdinalIgnoreCase) OrElse name.Equals("tempdb", StringComparison.OrdinalIgnoreCase)) Then
            file = Path.Combine(Program.Config.DataDir, name.ToLowerInvariant() & ".db")
        End If
        If file Is Nothing Then Throw New SqlError(911, "Database '" & name & "' does not exist. Make sure that the name is entered correctly.", 16)
        If TranCount > 0 Then Throw New SqlError(226, "USE is not allowed inside a transaction.")
        Dim c As SqliteConnection
        SyncLock FileLock
            c = OpenFile(file)
        End SyncLock
        If Conn IsNot Nothing Then Conn.Dispose()
        Conn = c
        DbName = Path.GetFileNameWithoutExtension(file)
        TsqlFunctions.Register(Conn, Me)
        Udfs.Clear() : Modules.Clear() : TempDefs.Clear() : CacheVersion = -1
    End Sub

    Public Sub Reset(db As String)
        If TranCount > 0 Then
            TranCount = 0
            Exec("ROLLBACK")
        End If
        NoCount = False : XactAbort = False
        If Not DbName.Equals(db, StringComparison.OrdinalIgnoreCase) Then
            UseDatabase(db)
        Else
            For Each t In Rows("SELECT name FROM sqlite_temp_master WHERE type='table'").Select(Function(r) CStr(r(0))).ToList()
                Exec("DROP TABLE temp." & Gen.Q(t))
            Next
            TempDefs.Clear()
        End If
    End Sub

    Public Sub Close()
        Try
            If TranCount > 0 Then Exec("ROLLBACK")
            Conn?.Dispose()
        Catch
        End Try
    End Sub

    ' ================= SQLite access =================
    Private Function Cmd(sql As String, ps As Dictionary(Of String, Object)) As SqliteCommand
        Dim c = Conn.CreateCommand()
        c.CommandText = sql
        c.CommandTimeout = 60
        If ps IsNot Nothing Then
            For Each kv In ps
                If sql.IndexOf(kv.Key, StringComparison.Ordinal) >= 0 Then c.Parameters.AddWithValue(kv.Key, kv.Value)
            Next
        End If
        Return c
    End Function

    Public Function Exec(sql As String, Optional ps As Dictionary(Of String, Object) = Nothing) As Integer
        Trace(sql)
        Try
            Using c = Cmd(sql, ps)
                Return c.ExecuteNonQuery()
            End Using
        Catch ex As SqliteException
            Throw Translate(ex)
        End Try
    End Function

    Public Function Rows(sql As String, Optional ps As Dictionary(Of String, Object) = Nothing) As List(Of Object())
        Trace(sql)
        Dim list As New List(Of Object())
        Try
            Using c = Cmd(sql, ps), r = c.ExecuteReader()
                While r.Read()
                    Dim vals(r.FieldCount - 1) As Object
                    r.GetValues(vals)
                    list.Add(vals)
                End While
            End Using
        Catch ex As SqliteException
            Throw Translate(ex)
        End Try
        Return list
    End Function

    Public Function Scalar(sql As String, Optional ps As Dictionary(Of String, Object) = Nothing) As Object
        Dim r = Rows(sql, ps)
        If r.Count = 0 OrElse r(0).Length = 0 Then Return DBNull.Value
        Return r(0)(0)
    End Function

    Private Shared Sub Trace(sql As String)
        If Environment.GetEnvironmentVariable("SQLSTANDIN_DEBUG") <> "" Then Console.Error.WriteLine("sqlite> " & sql)
    End Sub

    Private Shared Function Translate(ex As SqliteException) As SqlError
        Dim m = ex.Message, fe = TsqlFunctions.LastError
        TsqlFunctions.LastError = Nothing
        If fe IsNot Nothing AndAlso m.Contains(fe.Message) Then Return fe
        Dim i = m.IndexOf("'"c)
        Dim detail = If(i >= 0, m.Substring(i + 1).TrimEnd("."c, "'"c), m)
        Select Case True
            Case m.Contains("constraint failed: ")
                Dim tc = detail.Substring(detail.IndexOf(": ") + 2).Split(","c)(0).Trim().Split("."c)
                If m.Contains("NOT NULL") Then Return New SqlError(515, "Cannot insert the value NULL into column '" & tc.Last() & "', table 'dbo." & tc(0) & "'; column does not allow nulls. INSERT fails.", 16)
                Return New SqlError(2627, "Violation of PRIMARY KEY or UNIQUE KEY constraint. Cannot insert duplicate key in object 'dbo." & tc(0) & "' (" & detail.Substring(detail.IndexOf(": ") + 2) & ").", 14)
            Case m.Contains("no such table") : Return New SqlError(208, "Invalid object name '" & m.Substring(m.IndexOf("no such table") + 15).TrimEnd("."c, "'"c) & "'.", 16)
            Case m.Contains("no such column") : Return New SqlError(207, "Invalid column name '" & m.Substring(m.IndexOf("no such column") + 16).TrimEnd("."c, "'"c) & "'.", 16)
            Case m.Contains("database is locked") : Return New SqlError(1222, "Lock request time out period exceeded.", 16)
            Case Else : Return New SqlError(8001, "SQLite: " & detail, 16)
        End Select
    End Function

    ' ================= schema =================
    Private Sub CheckCache()
        Dim v = CLng(Scalar("PRAGMA schema_version"))
        If v <> CacheVersion Then ColCache.Clear() : CacheVersion = v
    End Sub

    Public Function ColDefs(table As String) As List(Of ColDef)
        Dim defs As List(Of ColDef) = Nothing
        If TempDefs.TryGetValue(table, defs) Then Return defs
        CheckCache()
        If ColCache.TryGetValue(table, defs) Then Return defs
        defs = New List(Of ColDef)
        For Each r In Rows("SELECT col, type, ident, dflt FROM __cols WHERE tbl = @t ORDER BY ord", New Dictionary(Of String, Object) From {{"@t", table}})
            defs.Add(New ColDef With {.Name = CStr(r(0)), .Type = SqlType.Parse(CStr(r(1))), .Identity = CLng(r(2)) <> 0, .DefaultSql = If(IsNull(r(3)), Nothing, CStr(r(3)))})
        Next
        If defs.Count = 0 Then
            For Each r In Rows("SELECT name, type FROM pragma_table_info(@t)", New Dictionary(Of String, Object) From {{"@t", table}})
                defs.Add(New ColDef With {.Name = CStr(r(0)), .Type = If(CStr(r(1)) = "", Nothing, SqlType.Parse(CStr(r(1))))})
            Next
        End If
        ColCache(table) = defs
        Return defs
    End Function

    Public Function TableColumns(table As String) As List(Of ColumnInfo)
        Return ColDefs(table).Select(Function(d) New ColumnInfo(d.Name, d.Type)).ToList()
    End Function

    Public Function ResolveTable(name As String) As String
        Return name
    End Function

    Private Shared Function ObjName(name As String) As String
        If name Is Nothing Then Return Nothing
        Dim parts = name.Split("."c)
        Return parts.Last().Trim().Trim("["c, "]"c, """"c)
    End Function

    Private Shared Function Hash(name As String) As Long
        Dim h As ULong = 2166136261UL
        For Each ch In name.ToLowerInvariant()
            h = ((h Xor CULng(AscW(ch))) * 16777619UL) And &HFFFFFFFFUL
        Next
        ' Object ids come from a hash of the lower-cased name, folded into 1 to 2^30, so a name
        ' keeps the same id in every database and after it is dropped and re-created; SQL Server
        ' assigns each object its own id.
        Return CLng(h And &H3FFFFFFFUL) + 1
    End Function

    Public Function ObjectId(name As String, type As String) As Object
        Dim n = ObjName(name)
        If n Is Nothing Then Return DBNull.Value
        type = If(type, "").Trim().ToUpperInvariant()
        Dim ps As New Dictionary(Of String, Object) From {{"@n", n}}
        If n.StartsWith("#") Then Return If(IsNull(Scalar("SELECT 1 FROM sqlite_temp_master WHERE type='table' AND name = @n COLLATE NOCASE", ps)), DBNull.Value, CObj(Hash(n)))
        If type = "" OrElse type = "U" OrElse type = "V" Then
            If Not IsNull(Scalar("SELECT 1 FROM sqlite_master WHERE type IN ('table','view') AND name = @n COLLATE NOCASE AND name NOT LIKE '\_\_%' ESCAPE '\'", ps)) Then Return Hash(n)
        End If
        If type <> "U" AndAlso type <> "V" Then
            Dim k = Scalar("SELECT kind FROM __procs WHERE name = @n", ps)
            If Not IsNull(k) AndAlso ((type = "" AndAlso CStr(k) <> "TT") OrElse type = CStr(k)) Then Return Hash(n)
        End If
        Return DBNull.Value
    End Function

    Public Function ColLength(table As String, col As String) As Object
        Dim t = ObjName(table)
        If t Is Nothing OrElse IsNull(ObjectId(t, "U")) Then Return DBNull.Value
        Dim d = ColDefs(t).FirstOrDefault(Function(x) x.Name.Equals(col, StringComparison.OrdinalIgnoreCase))
        If d Is Nothing Then Return DBNull.Value
        Return CLng(If(d.Type Is Nothing, 8, d.Type.ByteLength()))
    End Function

    Public Function ColumnProperty(id As Object, col As String, prop As String) As Object
        If IsNull(id) Then Return DBNull.Value
        For Each r In Rows("SELECT name FROM sqlite_master WHERE type='table'")
            If Hash(CStr(r(0))) = CLng(id) Then
                Dim d = ColDefs(CStr(r(0))).FirstOrDefault(Function(x) x.Name.Equals(col, StringComparison.OrdinalIgnoreCase))
                If d Is Nothing Then Return DBNull.Value
                Select Case prop.ToLowerInvariant()
                    Case "isidentity" : Return If(d.Identity, 1L, 0L)
                    ' Only IsIdentity is answered; every other property gives 0 here, where SQL
                    ' Server returns the column's real setting, or NULL for a property it does not
                    ' know.
                    Case Else : Return 0L
                End Select
            End If
        Next
        Return DBNull.Value
    End Function

    Public Function ServerProperty(name As String) As Object
        Select Case If(name, "").ToLowerInvariant()
            Case "machinename", "servername" : Return Environment.MachineName
            Case "engineedition" : Return 4L
            Case "edition" : Return "Express Edition (64-bit)"
            ' The edition and version are fixed strings here, not values read from a running
            ' server.
            Case "productversion" : Return "15.0.2000.5"
            Case "collation" : Return "SQL_Latin1_General_CP1_CI_AS"
            Case "instancedefaultbackuppath"
                Dim d = Path.Combine(Program.Config.DataDir, "backup")
                Directory.CreateDirectory(d)
                Return d
            Case Else : Return DBNull.Value
        End Select
    End Function

    Public Function GlobalVar(name As String) As Object
        Select Case name.ToUpperInvariant()
            Case "@@ROWCOUNT" : Return RowCount
            Case "@@IDENTITY" : Return LastIdentity
            Case "@@FETCH_STATUS" : Return CLng(FetchStatus)
            Case "@@TRANCOUNT" : Return CLng(TranCount)
            ' @@ERROR is always 0 in this stub; SQL Server gives the number of the error raised by
            ' the previous statement.
            Case "@@ERROR" : Return 0L
            ' Every session gets the same @@SPID here; SQL Server gives each session its own id.
            Case "@@SPID" : Return 51L
            Case "@@SERVERNAME" : Return Environment.MachineName
            Case "@@VERSION" : Return "Microsoft SQL Server 2019 (stand-in over SQLite)"
            ' @@DATEFIRST is fixed at 7; SQL Server reports the value set by the session's SET
            ' DATEFIRST.
            Case "@@DATEFIRST" : Return 7L
            Case "@@LANGUAGE" : Return "us_english"
            Case Else : Return DBNull.Value
        End Select
    End Function

    Public Function ErrorPart(name As String) As Object
        If CurrentErrors Is Nothing OrElse CurrentErrors.Errors.Count = 0 Then Return DBNull.Value
        Dim e = CurrentErrors.Errors.Peek()
        Select Case name
            Case "ERROR_MESSAGE" : Return e.Message
            Case "ERROR_NUMBER" : Return CLng(e.Number)
            Case "ERROR_SEVERITY" : Return CLng(e.Severity)
            Case "ERROR_STATE" : Return CLng(e.State)
            ' ERROR_LINE is always 1 here; SQL Server gives the line where the error was raised.
            Case "ERROR_LINE" : Return 1L
            Case Else : Return DBNull.Value
        End Select
    End Function

    Public Function IdentCurrent(table As String) As Object
        Dim t = ObjName(table)
        Dim d = ColDefs(t).FirstOrDefault(Function(x) x.Identity)
        If d Is Nothing Then Return DBNull.Value
        ' IDENT_CURRENT is computed as the column's current maximum, so it drops when the rows
        ' holding the top values are deleted. SQL Server returns the last identity value generated
        ' for the table, whatever was deleted since.
        Return Scalar("SELECT max(" & Gen.Q(d.Name) & ") FROM " & Gen.Q(t))
    End Function

    ''' <summary>System views the code reads: sys.*, INFORMATION_SCHEMA.*, msdb.dbo.backupset.</summary>
    Public Function Virtual(n As SchemaObjectName) As Emitted
        Dim db = n.DatabaseIdentifier?.Value, sch = n.SchemaIdentifier?.Value, name = n.BaseIdentifier.Value.ToLowerInvariant()
        Dim e As New Emitted
        Dim AddColumn = Sub(cn As String, t As String) e.Columns.Add(New ColumnInfo(cn, SqlType.Parse(t)))
        Const UserTables = "SELECT name FROM sqlite_master WHERE type='table' AND name NOT LIKE '\_\_%' ESCAPE '\' AND name NOT LIKE 'sqlite\_%' ESCAPE '\'"
        If db IsNot Nothing AndAlso db.Equals("msdb", StringComparison.OrdinalIgnoreCase) AndAlso name = "backupset" Then
            AttachMsdb()
            e.Sql = "SELECT database_name, backup_start_date, backup_finish_date, backup_size, compressed_backup_size, type, physical_device_name FROM msdb.backupset"
            AddColumn("database_name", "nvarchar(128)") : AddColumn("backup_start_date", "datetime") : AddColumn("backup_finish_date", "datetime")
            AddColumn("backup_size", "numeric(20,0)") : AddColumn("compressed_backup_size", "numeric(20,0)") : AddColumn("type", "char(1)") : AddColumn("physical_device_name", "nvarchar(260)")
            Return e
        End If
        If sch Is Nothing Then Return Nothing
        Select Case sch.ToLowerInvariant() & "." & name
            Case "sys.databases"
                ' Every database is reported ONLINE, and database_id is its position in the sorted
                ' name list, so ids shift when a database is added. SQL Server keeps a fixed id
                ' per database.
                e.Sql = String.Join(" UNION ALL ", DatabaseNames().Select(Function(d, i) "SELECT " & Gen.Lit(d) & " AS name, " & (i + 1) & " AS database_id, 'ONLINE' AS state_desc, 0 AS state"))
                AddColumn("name", "nvarchar(128)") : AddColumn("database_id", "int") : AddColumn("state_desc", "nvarchar(60)") : AddColumn("state", "tinyint")
            Case "sys.tables", "sys.objects", "sys.procedures", "sys.all_objects"
                Dim src = "SELECT name, 'U' AS type FROM (" & UserTables & ") UNION ALL SELECT name, 'V' FROM sqlite_master WHERE type='view' UNION ALL SELECT name, kind FROM __procs"
                Dim filter = If(name = "tables", " WHERE type = 'U'", If(name = "procedures", " WHERE type = 'P'", ""))
                e.Sql = "SELECT name, tsql_object_id(name) AS object_id, type, CASE type WHEN 'U' THEN 'USER_TABLE' WHEN 'P' THEN 'SQL_STORED_PROCEDURE' WHEN 'V' THEN 'VIEW' ELSE 'SQL_FUNCTION' END AS type_desc, 1 AS schema_id FROM (" & src & ")" & filter
                AddColumn("name", "nvarchar(128)") : AddColumn("object_id", "int") : AddColumn("type", "char(2)") : AddColumn("type_desc", "nvarchar(60)") : AddColumn("schema_id", "int")
            Case "sys.columns", "sys.all_columns"
                ' is_nullable is 1 for every column here; SQL Server reports each column's real
                ' nullability.
                e.Sql = "SELECT tsql_object_id(tbl) AS object_id, col AS name, ord AS column_id, ident AS is_identity, 1 AS is_nullable FROM __cols"
                AddColumn("object_id", "int") : AddColumn("name", "nvarchar(128)") : AddColumn("column_id", "int") : AddColumn("is_identity", "bit") : AddColumn("is_nullable", "bit")
            Case "sys.indexes"
                e.Sql = "SELECT substr(name, instr(name, '__') + 2) AS name, tsql_object_id(tbl_name) AS object_id FROM sqlite_master WHERE type='index' AND name LIKE '%\_\_%' ESCAPE '\'"
                AddColumn("name", "nvarchar(128)") : AddColumn("object_id", "int")
            Case "sys.schemas"
                e.Sql = "SELECT 'dbo' AS name, 1 AS schema_id"
                AddColumn("name", "nvarchar(128)") : AddColumn("schema_id", "int")
            Case "information_schema.tables"
                e.Sql = "SELECT " & Gen.Lit(DbName) & " AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, name AS TABLE_NAME, 'BASE TABLE' AS TABLE_TYPE FROM (" & UserTables & ")"
                AddColumn("TABLE_CATALOG", "nvarchar(128)") : AddColumn("TABLE_SCHEMA", "nvarchar(128)") : AddColumn("TABLE_NAME", "nvarchar(128)") : AddColumn("TABLE_TYPE", "varchar(10)")
            Case "information_schema.columns"
                e.Sql = "SELECT 'dbo' AS TABLE_SCHEMA, tbl AS TABLE_NAME, col AS COLUMN_NAME, ord AS ORDINAL_POSITION, type AS DATA_TYPE FROM __cols"
                AddColumn("TABLE_SCHEMA", "nvarchar(128)") : AddColumn("TABLE_NAME", "nvarchar(128)") : AddColumn("COLUMN_NAME", "nvarchar(128)") : AddColumn("ORDINAL_POSITION", "int") : AddColumn("DATA_TYPE", "nvarchar(128)")
            Case "information_schema.routines"
                e.Sql = "SELECT 'dbo' AS ROUTINE_SCHEMA, name AS ROUTINE_NAME, CASE kind WHEN 'P' THEN 'PROCEDURE' ELSE 'FUNCTION' END AS ROUTINE_TYPE FROM __procs"
                AddColumn("ROUTINE_SCHEMA", "nvarchar(128)") : AddColumn("ROUTINE_NAME", "nvarchar(128)") : AddColumn("ROUTINE_TYPE", "nvarchar(20)")
            Case Else : Return Nothing
        End Select
        Return e
    End Function

    Private Sub AttachMsdb()
        If Rows("PRAGMA database_list").Any(Function(r) CStr(r(1)).Equals("msdb", StringComparison.OrdinalIgnoreCase)) Then Return
        Exec("ATTACH DATABASE " & Gen.Lit(Path.Combine(Program.Config.DataDir, "msdb.db")) & " AS msdb")
        Exec("CREATE TABLE IF NOT EXISTS msdb.backupset (database_name TEXT, backup_start_date TEXT, backup_finish_date TEXT, backup_size REAL, compressed_backup_size REAL, type TEXT, physical_device_name TEXT)")
    End Sub

    ' ================= modules (procedures, functions) =================
    Public Function GetModule(name As String) As ModuleDef
        name = ObjName(name)
        Dim r = Rows("SELECT kind, text FROM __procs WHERE name = @n", New Dictionary(Of String, Object) From {{"@n", name}})
        If r.Count = 0 Then Return Nothing
        Dim text = CStr(r(0)(1))
        Dim m As ModuleDef = Nothing
        If Modules.TryGetValue(name, m) AndAlso m.Text = text Then Return m
        m = New ModuleDef With {.Name = name, .Kind = CStr(r(0)(0)), .Text = text}
        Dim st = Parse(text).Batches(0).Statements(0)
        If TypeOf st Is CreateTypeTableStatement Then m.TypeDef = CType(st, CreateTypeTableStatement).Definition
        If TypeOf st Is ProcedureStatementBody Then
            Dim p = CType(st, ProcedureStatementBody)
            m.Params = p.Parameters : m.Body = p.StatementList
        ElseIf TypeOf st Is FunctionStatementBody Then
            Dim f = CType(st, FunctionStatementBody)
            m.Params = f.Parameters : m.Body = f.StatementList
            If TypeOf f.ReturnType Is ScalarFunctionReturnType Then m.ReturnType = Gen.TypeOfData(CType(f.ReturnType, ScalarFunctionReturnType).DataType)
            If TypeOf f.ReturnType Is SelectFunctionReturnType Then m.Inline = CType(f.ReturnType, SelectFunctionReturnType).SelectStatement.QueryExpression
            If TypeOf f.ReturnType Is TableValuedFunctionReturnType Then m.TableDef = CType(f.ReturnType, TableValuedFunctionReturnType).DeclareTableVariableBody
        End If
        Modules(name) = m
        Return m
    End Function

    Public Sub EnsureUdf(name As String)
        If Udfs.Contains(name) Then Return
        Dim m = GetModule(name)
        If m Is Nothing OrElse m.Kind <> "FN" Then Throw New SqlError(4121, "Cannot find either column ""dbo"" or the user-defined function or aggregate ""dbo." & name & """, or the name is ambiguous.", 16)
        Dim fname = m.Name
        Conn.CreateFunction(Of Object)(fname, Function(args As Object()) If(CallScalar(fname, args), DBNull.Value), False)
        Udfs.Add(name)
    End Sub

    Public Function UdfType(name As String) As SqlType
        Dim m = GetModule(name)
        Return If(m Is Nothing, Nothing, m.ReturnType)
    End Function

    Private Function CallScalar(name As String, args As Object()) As Object
        Dim m = GetModule(name)
        Dim sc As New Scope With {.InProc = True, .IsFunction = True}
        For i = 0 To m.Params.Count - 1
            Dim p = m.Params(i)
            Dim t = Gen.TypeOfData(p.DataType)
            sc.Vars(p.VariableName.Value) = New Variable With {.Type = t, .Value = Coerce(If(i < args.Length, If(args(i), DBNull.Value), DBNull.Value), t)}
        Next
        Try
            ExecList(m.Body.Statements, sc)
        Finally
            DropScope(sc)
        End Try
        Return Coerce(sc.ReturnObj, m.ReturnType)
    End Function

    Public Function TableFunction(name As String, args As List(Of String), g As Gen) As Emitted
        Dim m = GetModule(name)
        If m Is Nothing OrElse (m.Inline Is Nothing AndAlso m.TableDef Is Nothing) Then Throw New SqlError(208, "Invalid object name '" & name & "'.")
        If m.Inline IsNot Nothing Then
            Dim sc As New Scope With {.Subst = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)}
            For i = 0 To m.Params.Count - 1
                sc.Subst(m.Params(i).VariableName.Value) = If(i < args.Count AndAlso args(i) <> "DEFAULT", args(i), If(m.Params(i).Value Is Nothing, "NULL", New Gen(Me, New Scope).Expr(m.Params(i).Value)))
            Next
            Dim inner As New Gen(Me, sc) With {.Params = g.Params}
            Return inner.Query(m.Inline, True)
        End If
        Dim fsc As New Scope With {.InProc = True, .IsFunction = True}
        For i = 0 To m.Params.Count - 1
            Dim t = Gen.TypeOfData(m.Params(i).DataType)
            Dim v = If(i < args.Count AndAlso args(i) <> "DEFAULT", Scalar("SELECT " & args(i), g.Params), If(m.Params(i).Value Is Nothing, DBNull.Value, Eval(m.Params(i).Value, New Scope)))
            fsc.Vars(m.Params(i).VariableName.Value) = New Variable With {.Type = t, .Value = Coerce(v, t)}
        Next
        Dim real = CreateTableVar(m.TableDef.VariableName.Value, m.TableDef.Definition, fsc)
        ExecList(m.Body.Statements, fsc)
        Return New Emitted With {.Sql = "SELECT * FROM " & Gen.Q(real), .Columns = TableColumns(real)}
    End Function

    ' ================= running =================
    Public Shared Function Parse(text As String) As TSqlScript
        Dim p As New TSql160Parser(True)
        Dim errs As IList(Of ParseError) = Nothing
        Dim f = p.Parse(New StringReader(text), errs)
        If errs IsNot Nothing AndAlso errs.Count > 0 Then
            Throw New SqlError(102, "Incorrect syntax: " & errs(0).Message & " (line " & errs(0).Line & ")", 15)
        End If
        Return CType(f, TSqlScript)
    End Function

    Public Sub ReportError(e As SqlError)
        Out.ErrorToken(e)
    End Sub

    Public Sub RunBatch(text As String)
        Dim sc As New Scope
        ' CommandBehavior.KeyInfo (SqlCommandBuilder) sends SET NO_BROWSETABLE ON before its query.
        BrowseMode = Regex.IsMatch(text, "\bSET\s+NO_BROWSETABLE\s+ON\b", RegexOptions.IgnoreCase)
        RunText(text, sc)
        Out.Done(&HFD, 0, 0)
    End Sub

    Private Sub RunText(text As String, sc As Scope)
        Try
            Dim script = Parse(text)
            For Each b In script.Batches
                If ExecList(b.Statements, sc) = Flow.Return Then Exit For
            Next
        Catch ex As SqlError
            OnError()
            Throw
        Finally
            DropScope(sc)
        End Try
    End Sub

    Private Sub OnError()
        If XactAbort AndAlso TranCount > 0 Then RollbackTran()
    End Sub

    Private Sub DropScope(sc As Scope)
        For Each t In sc.TableVars.Values
            Try
                Exec("DROP TABLE IF EXISTS temp." & Gen.Q(t))
            Catch
            End Try
            TempDefs.Remove(t)
        Next
        sc.TableVars.Clear()
    End Sub

    Public Function ExecList(list As IList(Of TSqlStatement), sc As Scope) As Flow
        For Each s In list
            Dim f = ExecStatement(s, sc)
            If f <> Flow.Normal Then Return f
        Next
        Return Flow.Normal
    End Function

    Private Function Eval(e As ScalarExpression, sc As Scope) As Object
        Dim g As New Gen(Me, sc)
        Return Scalar("SELECT " & g.Expr(e), g.Params)
    End Function
    Public Function EvalConst(e As ScalarExpression, sc As Scope) As Object
        Return Eval(e, sc)
    End Function
    Private Function EvalBool(b As BooleanExpression, sc As Scope) As Boolean
        Dim g As New Gen(Me, sc)
        Return CLng(Scalar("SELECT CASE WHEN " & g.Bool(b) & " THEN 1 ELSE 0 END", g.Params)) = 1
    End Function

    Private Sub DoneFor(sc As Scope, count As Long, Optional curCmd As Integer = &HC1)
        If Capture IsNot Nothing Then Return
        Out.Done(If(sc.InProc, &HFF, &HFD), TdsWriter.DoneMore Or If(NoCount, 0, TdsWriter.DoneCount), count, curCmd)
    End Sub

    Private Function RunQuery(e As Emitted, ps As Dictionary(Of String, Object)) As ResultSet
        Dim rs As New ResultSet
        rs.Rows = Rows(e.Sql, ps)
        For i = 0 To e.Columns.Count - 1
            Dim t = e.Columns(i).Type
            Dim maxLen = 0
            For Each r In rs.Rows
                Dim v = r(i)
                If IsNull(v) Then Continue For
                If t Is Nothing Then t = TypeOfValue(v)
                If TypeOf v Is String Then maxLen = Math.Max(maxLen, CStr(v).Length)
                If TypeOf v Is Byte() Then maxLen = Math.Max(maxLen, CType(v, Byte()).Length)
            Next
            If t Is Nothing Then t = SqlType.Of("int")
            If (t.Wire = "string" OrElse t.Wire = "binary") AndAlso t.Length >= 0 AndAlso (maxLen > t.Length OrElse t.Length = 0) Then
                Dim lim = If(t.Wire = "string", 4000, 8000)
                t = New SqlType(t.Name) With {.Length = If(maxLen > lim, -1, Math.Max(maxLen, Math.Min(Math.Max(t.Length, 1), lim)))}
            End If
            rs.Columns.Add(New ColumnInfo(e.Columns(i).Name, t))
        Next
        Return rs
    End Function

    Private Sub Send(rs As ResultSet, sc As Scope)
        RowCount = rs.Rows.Count
        If Capture IsNot Nothing Then Capture.Add(rs) : Return
        Out.ColMetadata(rs.Columns)
        If rs.BrowseTable IsNot Nothing Then Out.BrowseInfo(rs.BrowseTable, rs.Columns)
        For Each r In rs.Rows
            Out.Row(rs.Columns, r)
        Next
        DoneFor(sc, rs.Rows.Count)
    End Sub

    Private Sub Assign(sc As Scope, name As String, value As Object, Optional kind As AssignmentKind = AssignmentKind.Equals)
        Dim v = sc.GetVar(name)
        If kind = AssignmentKind.AddEquals Then value = AddValues(v.Value, value)
        If kind = AssignmentKind.SubtractEquals Then value = AsDouble(v.Value) - AsDouble(value)
        v.Value = Coerce(value, v.Type)
    End Sub

    ' ================= statements =================
    Private Function ExecStatement(s As TSqlStatement, sc As Scope) As Flow
        Select Case True
            Case TypeOf s Is SelectStatement : DoSelect(CType(s, SelectStatement), sc)
            Case TypeOf s Is InsertStatement : DoInsert(CType(s, InsertStatement).InsertSpecification, sc)
            Case TypeOf s Is UpdateStatement : DoUpdate(CType(s, UpdateStatement).UpdateSpecification, sc)
            Case TypeOf s Is DeleteStatement : DoDelete(CType(s, DeleteStatement).DeleteSpecification, sc)
            Case TypeOf s Is MergeStatement : DoMerge(CType(s, MergeStatement).MergeSpecification, sc)
            Case TypeOf s Is DeclareVariableStatement
                For Each d In CType(s, DeclareVariableStatement).Declarations
                    Dim t = Gen.TypeOfData(d.DataType)
                    sc.Vars(d.VariableName.Value) = New Variable With {.Type = t, .Value = If(d.Value Is Nothing, DBNull.Value, Coerce(Eval(d.Value, sc), t))}
                Next
            Case TypeOf s Is DeclareTableVariableStatement
                Dim b = CType(s, DeclareTableVariableStatement).Body
                CreateTableVar(b.VariableName.Value, b.Definition, sc)
            Case TypeOf s Is SetVariableStatement
                Dim v = CType(s, SetVariableStatement)
                Assign(sc, v.Variable.Name, Eval(v.Expression, sc), v.AssignmentKind)
                RowCount = 1
            Case TypeOf s Is PredicateSetStatement
                Dim p = CType(s, PredicateSetStatement)
                If (p.Options And SetOptions.NoCount) <> 0 Then NoCount = p.IsOn
                If (p.Options And SetOptions.XactAbort) <> 0 Then XactAbort = p.IsOn
            ' These SET statements are accepted and do nothing here. In SQL Server, SET ROWCOUNT
            ' caps the rows affected, IDENTITY_INSERT must be ON before explicit identity values
            ' can be inserted, and the isolation level changes locking.
            Case TypeOf s Is SetIdentityInsertStatement, TypeOf s Is SetTransactionIsolationLevelStatement, TypeOf s Is SetCommandStatement, TypeOf s Is SetRowCountStatement
            Case TypeOf s Is IfStatement
                Dim i = CType(s, IfStatement)
                If EvalBool(i.Predicate, sc) Then Return ExecStatement(i.ThenStatement, sc)
                If i.ElseStatement IsNot Nothing Then Return ExecStatement(i.ElseStatement, sc)
            Case TypeOf s Is WhileStatement
                Dim w = CType(s, WhileStatement)
                While EvalBool(w.Predicate, sc)
                    Dim f = ExecStatement(w.Statement, sc)
                    If f = Flow.Break Then Exit While
                    If f = Flow.Return Then Return f
                End While
            Case TypeOf s Is BreakStatement : Return Flow.Break
            Case TypeOf s Is ContinueStatement : Return Flow.Continue
            Case TypeOf s Is BeginEndBlockStatement : Return ExecList(CType(s, BeginEndBlockStatement).StatementList.Statements, sc)
            Case TypeOf s Is ReturnStatement
                Dim r = CType(s, ReturnStatement)
                If r.Expression IsNot Nothing Then
                    Dim v = Eval(r.Expression, sc)
                    If sc.IsFunction Then sc.ReturnObj = v Else sc.ReturnValue = CInt(AsDouble(If(IsNull(v), 0L, v)))
                End If
                Return Flow.Return
            Case TypeOf s Is ThrowStatement
                Dim t = CType(s, ThrowStatement)
                If t.ErrorNumber Is Nothing Then
                    If sc.Errors.Count > 0 Then Throw sc.Errors.Peek()
                    Throw New SqlError(10704, "To rethrow an error, a THROW statement must be used inside a CATCH block.", 15)
                End If
                Throw New SqlError(CInt(AsDouble(Eval(t.ErrorNumber, sc))), AsText(Eval(t.Message, sc)), 16, CInt(AsDouble(Eval(t.State, sc))))
            Case TypeOf s Is RaiseErrorStatement : DoRaiseError(CType(s, RaiseErrorStatement), sc)
            Case TypeOf s Is PrintStatement
                If Capture Is Nothing Then Out.ErrorToken(New SqlError(0, AsText(Eval(CType(s, PrintStatement).Expression, sc)), 0), True)
            Case TypeOf s Is TryCatchStatement
                Dim t = CType(s, TryCatchStatement)
                Try
                    Return ExecList(t.TryStatements.Statements, sc)
                Catch ex As SqlError
                    sc.Errors.Push(ex)
                    Dim saved = CurrentErrors
                    CurrentErrors = sc
                    Try
                        Return ExecList(t.CatchStatements.Statements, sc)
                    Finally
                        sc.Errors.Pop()
                        CurrentErrors = saved
                    End Try
                End Try
            Case TypeOf s Is ExecuteStatement : DoExecute(CType(s, ExecuteStatement).ExecuteSpecification, sc)
            Case TypeOf s Is ProcedureStatementBody, TypeOf s Is FunctionStatementBody : DoCreateModule(s)
            Case TypeOf s Is CreateViewStatement, TypeOf s Is AlterViewStatement, TypeOf s Is CreateOrAlterViewStatement : DoCreateView(CType(s, ViewStatementBody), sc)
            Case TypeOf s Is CreateTableStatement : DoCreateTable(CType(s, CreateTableStatement), sc)
            Case TypeOf s Is CreateIndexStatement : DoCreateIndex(CType(s, CreateIndexStatement), sc)
            Case TypeOf s Is AlterTableAddTableElementStatement : DoAlterAdd(CType(s, AlterTableAddTableElementStatement), sc)
            Case TypeOf s Is AlterTableDropTableElementStatement : DoAlterDrop(CType(s, AlterTableDropTableElementStatement))
            Case TypeOf s Is AlterTableAlterColumnStatement
                Dim a = CType(s, AlterTableAlterColumnStatement)
                ' ALTER COLUMN only rewrites the type recorded in __cols, and the SQLite column
                ' and its stored values stay as they were. SQL Server converts the existing data
                ' and fails when a value does not fit.
                Exec("UPDATE __cols SET type = @t WHERE tbl = @n AND col = @c", New Dictionary(Of String, Object) From {{"@t", Gen.TypeOfData(a.DataType).ToString()}, {"@n", a.SchemaObjectName.BaseIdentifier.Value}, {"@c", a.ColumnIdentifier.Value}})
                ColCache.Clear()
            ' Constraint changes and ALTER TABLE SET are accepted without effect; SQL Server adds,
            ' drops, enables or checks the constraints.
            Case TypeOf s Is AlterTableConstraintModificationStatement, TypeOf s Is AlterTableSetStatement
            Case TypeOf s Is DropTableStatement
                Dim d = CType(s, DropTableStatement)
                For Each o In d.Objects
                    DropTable(o.BaseIdentifier.Value, d.IsIfExists)
                Next
            Case TypeOf s Is DropProcedureStatement, TypeOf s Is DropFunctionStatement, TypeOf s Is DropViewStatement
                Dim d = CType(s, DropObjectsStatement)
                For Each o In d.Objects
                    Dim n = o.BaseIdentifier.Value
                    If TypeOf s Is DropViewStatement Then
                        Exec("DROP VIEW IF EXISTS " & Gen.Q(n))
                        Exec("DELETE FROM __cols WHERE tbl = @n", New Dictionary(Of String, Object) From {{"@n", n}})
                    ElseIf Exec("DELETE FROM __procs WHERE name = @n", New Dictionary(Of String, Object) From {{"@n", n}}) = 0 AndAlso Not d.IsIfExists Then
                        Throw New SqlError(3701, "Cannot drop the object '" & n & "', because it does not exist or you do not have permission.")
                    End If
                Next
            Case TypeOf s Is DropIndexStatement
                For Each c In CType(s, DropIndexStatement).DropIndexClauses.OfType(Of DropIndexClause)()
                    Exec("DROP INDEX IF EXISTS " & Gen.Q(c.Object.BaseIdentifier.Value & "__" & c.Index.Value))
                Next
            Case TypeOf s Is TruncateTableStatement
                Dim n = CType(s, TruncateTableStatement).TableName.BaseIdentifier.Value
                Exec("DELETE FROM " & Gen.Q(n))
                If Not IsNull(Scalar("SELECT 1 FROM sqlite_master WHERE name='sqlite_sequence'")) Then Exec("DELETE FROM sqlite_sequence WHERE name = @n", New Dictionary(Of String, Object) From {{"@n", n}})
            Case TypeOf s Is BeginTransactionStatement : BeginTran()
            Case TypeOf s Is CommitTransactionStatement : CommitTran(True)
            ' Every ROLLBACK, including one that names a savepoint, rolls back the whole
            ' transaction here; SQL Server rolls back only to the named savepoint.
            Case TypeOf s Is RollbackTransactionStatement : RollbackTran(True)
            ' SAVE TRANSACTION sets no savepoint in this stub.
            Case TypeOf s Is SaveTransactionStatement
            Case TypeOf s Is UseStatement
                Dim old = DbName
                UseDatabase(CType(s, UseStatement).DatabaseName.Value)
                If Capture Is Nothing Then Out.EnvChange(1, DbName, old)
            Case TypeOf s Is CreateDatabaseStatement : CreateDatabase(CType(s, CreateDatabaseStatement).DatabaseName.Value)
            Case TypeOf s Is BackupDatabaseStatement : DoBackup(CType(s, BackupDatabaseStatement), sc)
            Case TypeOf s Is RestoreStatement : DoRestore(CType(s, RestoreStatement), sc)
            Case TypeOf s Is DeclareCursorStatement
                Dim d = CType(s, DeclareCursorStatement)
                sc.Cursors(d.Name.Value) = New CursorState With {.Query = d.CursorDefinition.Select}
            Case TypeOf s Is OpenCursorStatement
                Dim c = GetCursor(sc, CType(s, OpenCursorStatement).Cursor)
                Dim g As New Gen(Me, sc)
                c.Rows = Rows(g.Query(c.Query.QueryExpression).Sql, g.Params) : c.Pos = 0
            Case TypeOf s Is FetchCursorStatement
                Dim f = CType(s, FetchCursorStatement)
                Dim c = GetCursor(sc, f.Cursor)
                ' Every FETCH takes the next row. FIRST, LAST, PRIOR, ABSOLUTE and RELATIVE are
                ' not honoured as they are in SQL Server.
                If c.Rows IsNot Nothing AndAlso c.Pos < c.Rows.Count Then
                    For i = 0 To f.IntoVariables.Count - 1
                        Assign(sc, f.IntoVariables(i).Name, c.Rows(c.Pos)(i))
                    Next
                    c.Pos += 1 : FetchStatus = 0
                Else
                    FetchStatus = -1
                End If
            Case TypeOf s Is CloseCursorStatement
                GetCursor(sc, CType(s, CloseCursorStatement).Cursor).Rows = Nothing
            Case TypeOf s Is DeallocateCursorStatement
                sc.Cursors.Remove(CType(s, DeallocateCursorStatement).Cursor.Name.Value)
            Case TypeOf s Is CreateTypeTableStatement
                Dim t = CType(s, CreateTypeTableStatement)
                Exec("INSERT OR REPLACE INTO __procs (name, kind, text) VALUES (@n, 'TT', @t)", New Dictionary(Of String, Object) From {{"@n", t.Name.BaseIdentifier.Value}, {"@t", FragmentText(t)}})
            Case Else
                ' Statement kinds not handled above raise error 8000 here, even where SQL Server
                ' would run them.
                Throw New SqlError(8000, "statement " & s.GetType().Name & " is not supported by the stand-in")
        End Select
        Return Flow.Normal
    End Function

    Private Function GetCursor(sc As Scope, c As CursorId) As CursorState
        Dim st As CursorState = Nothing
        If sc.Cursors.TryGetValue(c.Name.Value, st) Then Return st
        Throw New SqlError(16916, "A cursor with the name '" & c.Name.Value & "' does not exist.")
    End Function

    Private Shared Function FragmentText(f As TSqlFragment) As String
        Dim sb As New StringBuilder
        For i = f.FirstTokenIndex To f.LastTokenIndex
            sb.Append(f.ScriptTokenStream(i).Text)
        Next
        Return sb.ToString()
    End Function

    Private Sub DoRaiseError(r As RaiseErrorStatement, sc As Scope)
        Dim first = Eval(r.FirstParameter, sc)
        Dim sev = CInt(AsDouble(Eval(r.SecondParameter, sc))), state = CInt(AsDouble(Eval(r.ThirdParameter, sc)))
        Dim number = 50000
        Dim msg As String
        If TypeOf first Is Long Then
            ' A numeric message id gives the text "Error n" here. SQL Server looks the id up in
            ' sys.messages and raises error 2732 when it is not there.
            number = CInt(CLng(first)) : msg = "Error " & number
        Else
            msg = AsText(first)
            Dim args = r.OptionalParameters.Select(Function(p) Eval(p, sc)).ToList()
            Dim k = 0
            ' Each placeholder is replaced by the plain text of the next argument, so width,
            ' precision and flags are dropped and x, X and o print the value in decimal. This
            ' differs from SQL Server's printf-style formatting.
            msg = Regex.Replace(msg, "%[-+ 0#]*\d*(\.\d+)?(I64)?[sdiuxXo]", Function(m)
                                                                              If k >= args.Count Then Return m.Value
                                                                              k += 1
                                                                              Return If(AsText(args(k - 1)), "(null)")
                                                                          End Function)
        End If
        Dim e As New SqlError(number, msg, sev, state)
        If sev < 11 Then
            If Capture Is Nothing Then Out.ErrorToken(e, True)
            Return
        End If
        Throw e
    End Sub

    ' ---------- SELECT ----------
    Private Sub DoSelect(s As SelectStatement, sc As Scope)
        Dim g As New Gen(Me, sc)
        Dim e = g.Query(s.QueryExpression)
        If e.Assign.Count > 0 Then
            Dim rows = Me.Rows(e.Sql, g.Params)
            If rows.Count > 0 Then
                Dim last = rows.Last()
                For i = 0 To e.Assign.Count - 1
                    Assign(sc, e.Assign(i).Variable.Name, last(i), e.Assign(i).AssignmentKind)
                Next
            End If
            RowCount = rows.Count
            Return
        End If
        Dim rs = RunQuery(e, g.Params)
        If s.Into IsNot Nothing Then
            Dim name = s.Into.BaseIdentifier.Value
            Dim defs = rs.Columns.Select(Function(c) New ColDef With {.Name = c.Name, .Type = c.Type}).ToList()
            CreateTableFromDefs(name, defs, name.StartsWith("#"))
            InsertRows(name, rs)
            RowCount = rs.Rows.Count
            DoneFor(sc, rs.Rows.Count, &HC3)
            Return
        End If
        If BrowseMode Then SetBrowseInfo(s, rs)
        Send(rs, sc)
    End Sub

    ' Browse-mode info of a SELECT from one table (what SqlCommandBuilder reads): the base table,
    ' its primary-key and identity columns.
    Private BrowseMode As Boolean
    Private Sub SetBrowseInfo(s As SelectStatement, rs As ResultSet)
        Dim q = TryCast(s.QueryExpression, QuerySpecification)
        If q Is Nothing OrElse q.FromClause Is Nothing OrElse q.FromClause.TableReferences.Count <> 1 Then Return
        Dim t = TryCast(q.FromClause.TableReferences(0), NamedTableReference)
        If t Is Nothing OrElse t.SchemaObject.BaseIdentifier.Value.StartsWith("#") Then Return
        Dim name = t.SchemaObject.BaseIdentifier.Value
        Dim keys = Rows("SELECT name FROM pragma_table_info(@t) WHERE pk > 0", New Dictionary(Of String, Object) From {{"@t", name}}).Select(Function(r) CStr(r(0))).ToList()
        Dim defs = ColDefs(name)
        rs.BrowseTable = name
        For Each c In rs.Columns
            Dim d = defs.FirstOrDefault(Function(x) x.Name.Equals(c.Name, StringComparison.OrdinalIgnoreCase))
            If d Is Nothing Then Continue For
            c.BaseColumn = d.Name : c.Identity = d.Identity
            c.IsKey = keys.Any(Function(k) k.Equals(d.Name, StringComparison.OrdinalIgnoreCase))
        Next
    End Sub

    Private Sub InsertRows(table As String, rs As ResultSet, Optional cols As List(Of String) = Nothing)
        cols = If(cols, rs.Columns.Select(Function(c) c.Name).ToList())
        Dim sql = "INSERT INTO " & Gen.Q(table) & " (" & String.Join(", ", cols.Select(Function(c) Gen.Q(c))) & ") VALUES (" & String.Join(", ", cols.Select(Function(c, i) "@p" & i)) & ")"
        For Each r In rs.Rows
            Dim ps As New Dictionary(Of String, Object)
            For i = 0 To cols.Count - 1 : ps("@p" & i) = If(i < r.Length, r(i), DBNull.Value) : Next
            Exec(sql, ps)
        Next
    End Sub

    ' ---------- INSERT / UPDATE / DELETE / MERGE ----------
    Private Function TargetName(t As TableReference, sc As Scope) As String
        If TypeOf t Is VariableTableReference Then Return sc.TableVar(CType(t, VariableTableReference).Variable.Name)
        If TypeOf t Is NamedTableReference Then Return CType(t, NamedTableReference).SchemaObject.BaseIdentifier.Value
        Throw New SqlError(8000, "this data-change target is not supported by the stand-in")
    End Function

    Private Shared Function NeedsCoerce(t As SqlType) As Boolean
        Return t IsNot Nothing AndAlso Not t.IsString AndAlso t.Wire <> "binary" AndAlso t.Wire <> "float"
    End Function
    Private Shared Function Wrap(sql As String, d As ColDef) As String
        If d Is Nothing OrElse Not NeedsCoerce(d.Type) Then Return sql
        Return "tsql_cast(" & sql & ", " & Gen.Lit(d.Type.ToString()) & ", 0)"
    End Function

    Private Sub AfterInsert(table As String, n As Integer)
        Dim idc = ColDefs(table).FirstOrDefault(Function(d) d.Identity)
        If idc IsNot Nothing AndAlso n > 0 Then
            ScopeIdentity = Scalar("SELECT " & Gen.Q(idc.Name) & " FROM " & Gen.Q(table) & " WHERE rowid = last_insert_rowid()")
            LastIdentity = ScopeIdentity
        End If
        RowCount = n
    End Sub

    Private Sub DoInsert(spec As InsertSpecification, sc As Scope)
        Dim table = TargetName(spec.Target, sc)
        Dim defs = ColDefs(table)
        If defs.Count = 0 Then Throw New SqlError(208, "Invalid object name '" & table & "'.")
        Dim Def = Function(n As String) defs.FirstOrDefault(Function(d) d.Name.Equals(n, StringComparison.OrdinalIgnoreCase))
        Dim cols = If(spec.Columns.Count > 0, spec.Columns.Select(Function(c) c.MultiPartIdentifier.Identifiers.Last().Value).ToList(),
                      defs.Where(Function(d) Not d.Identity).Select(Function(d) d.Name).ToList())
        Dim extra = defs.Where(Function(d) d.DefaultSql IsNot Nothing AndAlso Not cols.Contains(d.Name, StringComparer.OrdinalIgnoreCase)).ToList()
        Dim allCols = cols.Concat(extra.Select(Function(d) d.Name)).ToList()
        Dim head = "INSERT INTO " & Gen.Q(table) & If(allCols.Count > 0, " (" & String.Join(", ", allCols.Select(Function(c) Gen.Q(c))) & ")", "")
        Dim g As New Gen(Me, sc)
        Dim sql As String
        Select Case True
            Case TypeOf spec.InsertSource Is ValuesInsertSource
                Dim v = CType(spec.InsertSource, ValuesInsertSource)
                If v.IsDefaultValues Then
                    sql = If(extra.Count = 0, "INSERT INTO " & Gen.Q(table) & " DEFAULT VALUES", head & " VALUES (" & String.Join(", ", extra.Select(Function(d) d.DefaultSql)) & ")")
                Else
                    sql = head & " VALUES " & String.Join(", ", v.RowValues.Select(Function(r)
                                                                                        Dim vals = r.ColumnValues.Select(Function(x, i)
                                                                                                                             Dim d = Def(cols(i))
                                                                                                                             If TypeOf x Is DefaultLiteral Then Return If(d?.DefaultSql, "NULL")
                                                                                                                             Return Wrap(g.Expr(x), d)
                                                                                                                         End Function).ToList()
                                                                                        vals.AddRange(extra.Select(Function(d) d.DefaultSql))
                                                                                        Return "(" & String.Join(", ", vals) & ")"
                                                                                    End Function))
                End If
            Case TypeOf spec.InsertSource Is SelectInsertSource
                Dim e = g.Query(CType(spec.InsertSource, SelectInsertSource).Select, True)
                Dim sel = e.SqlNames.Select(Function(n, i) Wrap(Gen.Q(n), If(i < cols.Count, Def(cols(i)), Nothing))).Concat(extra.Select(Function(d) d.DefaultSql))
                sql = head & " SELECT " & String.Join(", ", sel) & " FROM (" & e.Sql & ")"
            Case TypeOf spec.InsertSource Is ExecuteInsertSource
                Dim saved = Capture
                Capture = New List(Of ResultSet)
                Dim got As List(Of ResultSet)
                Try
                    DoExecute(CType(spec.InsertSource, ExecuteInsertSource).Execute, sc)
                    got = Capture
                Finally
                    Capture = saved
                End Try
                Dim n = 0
                For Each rs In got
                    InsertRows(table, rs, cols) : n += rs.Rows.Count
                Next
                AfterInsert(table, n) : DoneFor(sc, n, &HC3)
                Return
            Case Else
                Throw New SqlError(8000, "this INSERT source is not supported by the stand-in")
        End Select
        Dim count = Exec(sql, g.Params)
        AfterInsert(table, count)
        DoneFor(sc, count, &HC3)
    End Sub

    Private Function SetList(clauses As IList(Of SetClause), table As String, g As Gen, sc As Scope, valueOf As Func(Of String, String)) As String
        Dim defs = ColDefs(table)
        Dim parts As New List(Of String)
        For Each c In clauses
            Dim a = TryCast(c, AssignmentSetClause)
            If a Is Nothing OrElse a.Column Is Nothing Then Throw New SqlError(8000, "this SET form is not supported by the stand-in")
            Dim col = a.Column.MultiPartIdentifier.Identifiers.Last().Value
            Dim d = defs.FirstOrDefault(Function(x) x.Name.Equals(col, StringComparison.OrdinalIgnoreCase))
            Dim v = g.Expr(a.NewValue)
            Select Case a.AssignmentKind
                Case AssignmentKind.AddEquals : v = "tsql_add(" & Gen.Q(col) & ", " & v & ")"
                Case AssignmentKind.SubtractEquals : v = "(" & Gen.Q(col) & " - " & v & ")"
                Case AssignmentKind.MultiplyEquals : v = "(" & Gen.Q(col) & " * " & v & ")"
            End Select
            parts.Add(Gen.Q(col) & " = " & valueOf(Wrap(v, d)))
        Next
        Return String.Join(", ", parts)
    End Function

    ''' <summary>For UPDATE/DELETE with FROM: the real table and the alias it has in the FROM clause.</summary>
    Private Function FindTarget(target As TableReference, from As FromClause, sc As Scope, ByRef als As String) As String
        Dim name = TargetName(target, sc)
        If TypeOf target Is VariableTableReference Then als = CType(target, VariableTableReference).Variable.Name
        als = If(als, name)
        Dim found As String = Nothing
        Dim walk As Action(Of TableReference) = Nothing
        walk = Sub(t As TableReference)
                   If TypeOf t Is JoinTableReference Then
                       walk(CType(t, JoinTableReference).FirstTableReference) : walk(CType(t, JoinTableReference).SecondTableReference)
                   ElseIf TypeOf t Is JoinParenthesisTableReference Then
                       walk(CType(t, JoinParenthesisTableReference).Join)
                   ElseIf TypeOf t Is NamedTableReference Then
                       Dim n = CType(t, NamedTableReference)
                       If found Is Nothing AndAlso (If(n.Alias?.Value, "").Equals(name, StringComparison.OrdinalIgnoreCase) OrElse (n.Alias Is Nothing AndAlso n.SchemaObject.BaseIdentifier.Value.Equals(name, StringComparison.OrdinalIgnoreCase))) Then found = n.SchemaObject.BaseIdentifier.Value
                   ElseIf TypeOf t Is VariableTableReference Then
                       Dim v = CType(t, VariableTableReference)
                       If found Is Nothing AndAlso If(v.Alias?.Value, "").Equals(name, StringComparison.OrdinalIgnoreCase) Then found = sc.TableVar(v.Variable.Name)
                   End If
               End Sub
        For Each t In from.TableReferences : walk(t) : Next
        If found Is Nothing Then Return name
        If Not found.Equals(name, StringComparison.OrdinalIgnoreCase) Then als = name
        Return found
    End Function

    Private Sub DoUpdate(spec As UpdateSpecification, sc As Scope)
        Dim g As New Gen(Me, sc)
        Dim sql As String
        Dim table As String
        If spec.FromClause Is Nothing Then
            table = TargetName(spec.Target, sc)
            g.PushFrame()
            g.AddSource(table, table, TableColumns(table))
            Dim where = If(spec.WhereClause Is Nothing, "", " WHERE " & g.Bool(spec.WhereClause.SearchCondition))
            sql = "UPDATE " & Gen.Q(table) & " SET " & SetList(spec.SetClauses, table, g, sc, Function(v) v)
            If spec.TopRowFilter IsNot Nothing Then
                where = " WHERE rowid IN (SELECT rowid FROM " & Gen.Q(table) & where & " LIMIT " & g.Expr(spec.TopRowFilter.Expression) & ")"
            End If
            sql &= where
        Else
            Dim als As String = Nothing
            table = FindTarget(spec.Target, spec.FromClause, sc, als)
            g.PushFrame()
            Dim from = String.Join(", ", spec.FromClause.TableReferences.Select(Function(t) g.TableRef(t)))
            Dim conds As New List(Of String)
            If spec.WhereClause IsNot Nothing Then conds.Add(g.Bool(spec.WhereClause.SearchCondition))
            conds.AddRange(g.WhereExtras())
            Dim where = If(conds.Count = 0, "", " WHERE " & String.Join(" AND ", conds.Select(Function(c) "(" & c & ")")))
            Dim key = Gen.Q(als) & ".rowid"
            Dim corr = If(conds.Count = 0, " WHERE ", where & " AND ") & key & " = __u.rowid"
            sql = "UPDATE " & Gen.Q(table) & " AS __u SET " & SetList(spec.SetClauses, table, g, sc, Function(v) "(SELECT " & v & " FROM " & from & corr & " LIMIT 1)") &
                  " WHERE __u.rowid IN (SELECT " & key & " FROM " & from & where & If(spec.TopRowFilter Is Nothing, "", " LIMIT " & g.Expr(spec.TopRowFilter.Expression)) & ")"
        End If
        Dim n = Exec(sql, g.Params)
        RowCount = n
        DoneFor(sc, n, &HC5)
    End Sub

    Private Sub DoDelete(spec As DeleteSpecification, sc As Scope)
        Dim g As New Gen(Me, sc)
        Dim sql As String
        If spec.FromClause Is Nothing Then
            Dim table = TargetName(spec.Target, sc)
            g.PushFrame()
            g.AddSource(table, table, TableColumns(table))
            Dim where = If(spec.WhereClause Is Nothing, "", " WHERE " & g.Bool(spec.WhereClause.SearchCondition))
            If spec.TopRowFilter IsNot Nothing Then where = " WHERE rowid IN (SELECT rowid FROM " & Gen.Q(table) & where & " LIMIT " & g.Expr(spec.TopRowFilter.Expression) & ")"
            sql = "DELETE FROM " & Gen.Q(table) & where
        Else
            Dim als As String = Nothing
            Dim table = FindTarget(spec.Target, spec.FromClause, sc, als)
            g.PushFrame()
            Dim from = String.Join(", ", spec.FromClause.TableReferences.Select(Function(t) g.TableRef(t)))
            Dim conds As New List(Of String)
            If spec.WhereClause IsNot Nothing Then conds.Add(g.Bool(spec.WhereClause.SearchCondition))
            conds.AddRange(g.WhereExtras())
            Dim where = If(conds.Count = 0, "", " WHERE " & String.Join(" AND ", conds.Select(Function(c) "(" & c & ")")))
            sql = "DELETE FROM " & Gen.Q(table) & " WHERE rowid IN (SELECT " & Gen.Q(als) & ".rowid FROM " & from & where & ")"
        End If
        Dim n = Exec(sql, g.Params)
        RowCount = n
        DoneFor(sc, n, &HC4)
    End Sub

    Private Sub DoMerge(m As MergeSpecification, sc As Scope)
        Dim g As New Gen(Me, sc)
        Dim table = TargetName(m.Target, sc)
        Dim talias = If(m.TableAlias?.Value, If(TryCast(m.Target, NamedTableReference)?.Alias?.Value, table))
        ' the source is copied to a temporary table, so it is read once, before any change
        Dim src = "__msrc" & Seq()
        g.PushFrame()
        Dim srcSql = g.TableRef(m.TableReference)
        Dim salias = g.SourceAliases().Last()
        Dim scols = g.SourceColumns(salias)
        Exec("CREATE TEMP TABLE " & Gen.Q(src) & " AS SELECT " & Gen.Q(salias) & ".*, 0 AS __matched FROM " & srcSql, g.Params)
        TempDefs(src) = scols.Select(Function(c) New ColDef With {.Name = c.Name, .Type = c.Type}).ToList()
        Dim total = 0
        Try
            Dim g2 As New Gen(Me, sc)
            g2.PushFrame()
            g2.AddSource(talias, table, TableColumns(table))
            g2.AddSource(salias, src, TableColumns(src))
            Dim onSql = g2.Bool(m.SearchCondition)
            Dim pair = " FROM " & Gen.Q(table) & " AS " & Gen.Q(talias) & ", " & Gen.Q(src) & " AS " & Gen.Q(salias) & " WHERE " & onSql
            Exec("UPDATE " & Gen.Q(src) & " SET __matched = 1 WHERE rowid IN (SELECT " & Gen.Q(salias) & ".rowid" & pair & ")")
            For Each a In m.ActionClauses
                Dim cond = If(a.SearchCondition Is Nothing, "", " AND " & g2.Bool(a.SearchCondition))
                Select Case a.Condition
                    Case MergeCondition.Matched
                        Dim corr = pair & cond & " AND " & Gen.Q(talias) & ".rowid = __u.rowid"
                        If TypeOf a.Action Is UpdateMergeAction Then
                            total += Exec("UPDATE " & Gen.Q(table) & " AS __u SET " & SetList(CType(a.Action, UpdateMergeAction).SetClauses, table, g2, sc, Function(v) "(SELECT " & v & corr & " LIMIT 1)") &
                                          " WHERE __u.rowid IN (SELECT " & Gen.Q(talias) & ".rowid" & pair & cond & ")", g2.Params)
                        Else
                            total += Exec("DELETE FROM " & Gen.Q(table) & " WHERE rowid IN (SELECT " & Gen.Q(talias) & ".rowid" & pair & cond & ")", g2.Params)
                        End If
                    Case MergeCondition.NotMatched, MergeCondition.NotMatchedByTarget
                        Dim ins = CType(a.Action, InsertMergeAction)
                        Dim defs = ColDefs(table)
                        Dim cols = ins.Columns.Select(Function(c) c.MultiPartIdentifier.Identifiers.Last().Value).ToList()
                        Dim g3 As New Gen(Me, sc) With {.Params = g2.Params}
                        g3.PushFrame()
                        g3.AddSource(salias, src, TableColumns(src))
                        Dim vals = CType(ins.Source, ValuesInsertSource).RowValues(0).ColumnValues.Select(Function(x, i) Wrap(g3.Expr(x), defs.FirstOrDefault(Function(d) d.Name.Equals(cols(i), StringComparison.OrdinalIgnoreCase)))).ToList()
                        Dim extra = defs.Where(Function(d) d.DefaultSql IsNot Nothing AndAlso Not cols.Contains(d.Name, StringComparer.OrdinalIgnoreCase)).ToList()
                        cols.AddRange(extra.Select(Function(d) d.Name)) : vals.AddRange(extra.Select(Function(d) d.DefaultSql))
                        Dim c3 = If(a.SearchCondition Is Nothing, "", " AND " & g3.Bool(a.SearchCondition))
                        Dim n = Exec("INSERT INTO " & Gen.Q(table) & " (" & String.Join(", ", cols.Select(Function(c) Gen.Q(c))) & ") SELECT " & String.Join(", ", vals) &
                                     " FROM " & Gen.Q(src) & " AS " & Gen.Q(salias) & " WHERE __matched = 0" & c3, g3.Params)
                        AfterInsert(table, n)
                        total += n
                    Case MergeCondition.NotMatchedBySource
                        Dim g4 As New Gen(Me, sc) With {.Params = g2.Params}
                        g4.PushFrame()
                        g4.AddSource(talias, table, TableColumns(table))
                        Dim c4 = If(a.SearchCondition Is Nothing, "", " AND " & g4.Bool(a.SearchCondition))
                        Dim keep = "NOT EXISTS (SELECT 1 FROM " & Gen.Q(src) & " AS " & Gen.Q(salias) & " WHERE " & onSql & ")"
                        Dim rowsSql = "SELECT " & Gen.Q(talias) & ".rowid FROM " & Gen.Q(table) & " AS " & Gen.Q(talias) & " WHERE " & keep & c4
                        If TypeOf a.Action Is DeleteMergeAction Then
                            total += Exec("DELETE FROM " & Gen.Q(table) & " WHERE rowid IN (" & rowsSql & ")", g4.Params)
                        Else
                            total += Exec("UPDATE " & Gen.Q(table) & " AS " & Gen.Q(talias) & " SET " & SetList(CType(a.Action, UpdateMergeAction).SetClauses, table, g4, sc, Function(v) v) & " WHERE rowid IN (" & rowsSql & ")", g4.Params)
                        End If
                End Select
            Next
        Finally
            Exec("DROP TABLE IF EXISTS temp." & Gen.Q(src))
            TempDefs.Remove(src)
        End Try
        RowCount = total
        DoneFor(sc, total, &HC5)
    End Sub

    ' ---------- EXEC ----------
    Private Sub DoExecute(spec As ExecuteSpecification, sc As Scope)
        If TypeOf spec.ExecutableEntity Is ExecutableStringList Then
            Dim l = CType(spec.ExecutableEntity, ExecutableStringList)
            Dim text = String.Concat(l.Strings.Select(Function(x) AsText(Eval(x, sc))))
            RunText(text, New Scope With {.InProc = sc.InProc})
            Return
        End If
        Dim p = CType(spec.ExecutableEntity, ExecutableProcedureReference)
        Dim name = If(p.ProcedureReference.ProcedureReference IsNot Nothing, p.ProcedureReference.ProcedureReference.Name.BaseIdentifier.Value, AsText(Eval(p.ProcedureReference.ProcedureVariable, sc)))
        Dim args As New List(Of ProcArg)
        For Each x In p.Parameters
            Dim a As New ProcArg With {.Name = x.Variable?.Name, .IsOutput = x.IsOutput, .IsDefault = TypeOf x.ParameterValue Is DefaultLiteral}
            If Not a.IsDefault Then a.Value = Eval(x.ParameterValue, sc)
            args.Add(a)
        Next
        Dim rv = RunProc(name, args)
        For i = 0 To args.Count - 1
            If args(i).IsOutput AndAlso TypeOf p.Parameters(i).ParameterValue Is VariableReference Then Assign(sc, CType(p.Parameters(i).ParameterValue, VariableReference).Name, args(i).Value)
        Next
        If spec.Variable IsNot Nothing Then Assign(sc, spec.Variable.Name, CLng(rv))
    End Sub

    ''' <summary>A parameter of a user table type becomes a table variable filled with the rows passed.</summary>
    Private Function BindTableParam(name As String, type As DataTypeReference, value As Object, sc As Scope) As Boolean
        Dim u = TryCast(type, UserDataTypeReference)
        If u Is Nothing Then Return False
        Dim tt = GetModule(u.Name.BaseIdentifier.Value)
        If tt Is Nothing OrElse tt.TypeDef Is Nothing Then Return False
        Dim real = CreateTableVar(name, tt.TypeDef, sc)
        Dim rows = TryCast(value, List(Of Object()))
        If rows IsNot Nothing Then
            Dim rs As New ResultSet With {.Rows = rows}
            InsertRows(real, rs, tt.TypeDef.ColumnDefinitions.Select(Function(c) c.ColumnIdentifier.Value).Take(If(rows.Count > 0, rows(0).Length, 0)).ToList())
        End If
        Return True
    End Function

    Public Function RunProc(name As String, args As List(Of ProcArg)) As Integer
        name = ObjName(name)
        Select Case name.ToLowerInvariant()
            Case "sp_executesql" : Return ExecuteSql(args)
            ' These procedures do nothing and return 0 here; SQL Server takes and releases
            ' application locks, stores session context and resets the connection.
            Case "sp_getapplock", "sp_releaseapplock", "sp_set_session_context", "sp_reset_connection" : Return 0
        End Select
        Dim m = GetModule(name)
        If m Is Nothing OrElse m.Kind <> "P" Then Throw New SqlError(2812, "Could not find stored procedure '" & name & "'.", 16)
        Dim sc As New Scope With {.InProc = True}
        Dim positional = 0
        Dim bound As New Dictionary(Of String, ProcArg)(StringComparer.OrdinalIgnoreCase)
        For Each a In args
            If String.IsNullOrEmpty(a.Name) Then
                If positional < m.Params.Count Then bound(m.Params(positional).VariableName.Value) = a
                positional += 1
            Else
                If Not m.Params.Any(Function(p) p.VariableName.Value.Equals(a.Name, StringComparison.OrdinalIgnoreCase)) Then
                    Throw New SqlError(8145, a.Name & " is not a parameter for procedure " & name & ".", 16)
                End If
                bound(a.Name) = a
            End If
        Next
        For Each p In m.Params
            Dim t = Gen.TypeOfData(p.DataType)
            Dim a As ProcArg = Nothing
            Dim v As Object
            bound.TryGetValue(p.VariableName.Value, a)
            If BindTableParam(p.VariableName.Value, p.DataType, a?.Value, sc) Then Continue For
            If a IsNot Nothing AndAlso Not a.IsDefault Then
                v = a.Value
            ElseIf p.Value IsNot Nothing Then
                v = Eval(p.Value, sc)
            ElseIf p.Modifier = ParameterModifier.Output AndAlso a IsNot Nothing Then
                v = DBNull.Value
            Else
                Throw New SqlError(201, "Procedure or function '" & name & "' expects parameter '" & p.VariableName.Value & "', which was not supplied.", 16)
            End If
            sc.Vars(p.VariableName.Value) = New Variable With {.Type = t, .Value = Coerce(v, t)}
        Next
        Dim saved = (NoCount, XactAbort)
        Try
            ExecList(m.Body.Statements, sc)
        Catch ex As SqlError When XactAbort AndAlso TranCount > 0
            RollbackTran()
            Throw
        Finally
            DropScope(sc)
            NoCount = saved.Item1 : XactAbort = saved.Item2
        End Try
        For Each kv In bound
            If kv.Value.IsOutput Then kv.Value.Value = sc.Vars(kv.Key).Value
        Next
        Return sc.ReturnValue
    End Function

    Private Function ExecuteSql(args As List(Of ProcArg)) As Integer
        Dim stmt = AsText(args(0).Value)
        Dim sc As New Scope With {.InProc = True}
        Dim names As New List(Of String)
        If args.Count > 1 AndAlso Not IsNull(args(1).Value) AndAlso AsText(args(1).Value).Trim() <> "" Then
            Dim decl = Regex.Replace(AsText(args(1).Value), "\b(OUTPUT|OUT|READONLY)\b", "", RegexOptions.IgnoreCase)
            Dim d = CType(Parse("DECLARE " & decl).Batches(0).Statements(0), DeclareVariableStatement)
            For Each x In d.Declarations
                names.Add(x.VariableName.Value)
                Dim n = x.VariableName.Value
                Dim a = args.Skip(2).FirstOrDefault(Function(y) n.Equals(y.Name, StringComparison.OrdinalIgnoreCase))
                If BindTableParam(n, x.DataType, a?.Value, sc) Then Continue For
                sc.Vars(n) = New Variable With {.Type = Gen.TypeOfData(x.DataType)}
            Next
        End If
        For i = 2 To args.Count - 1
            Dim a = args(i)
            Dim n = If(String.IsNullOrEmpty(a.Name), If(i - 2 < names.Count, names(i - 2), Nothing), a.Name)
            If n Is Nothing OrElse Not sc.Vars.ContainsKey(n) Then Continue For
            If Not a.IsDefault Then sc.Vars(n).Value = Coerce(a.Value, sc.Vars(n).Type)
            a.Name = n
        Next
        RunText(stmt, sc)
        For Each a In args.Skip(2)
            If a.IsOutput AndAlso a.Name IsNot Nothing AndAlso sc.Vars.ContainsKey(a.Name) Then a.Value = sc.Vars(a.Name).Value
        Next
        Return 0
    End Function

    Public Sub RunRpc(name As String, ps As List(Of RpcParam))
        Dim args = ps.Select(Function(p) New ProcArg With {.Name = If(p.Name.Trim() = "", Nothing, p.Name.Trim()), .Value = ToDb(p.Value), .IsOutput = p.IsOutput, .IsDefault = p.IsDefault}).ToList()
        Dim rv As Integer
        Try
            rv = RunProc(name, args)
        Catch ex As SqlError
            OnError()
            Throw
        End Try
        Out.ReturnStatus(rv)
        For i = 0 To ps.Count - 1
            If ps(i).IsOutput Then Out.ReturnValue(i, ps(i).Name, ps(i).Type, args(i).Value)
        Next
        Out.Done(&HFE, 0, 0)
    End Sub

    ' ---------- transactions ----------
    Private Function Descriptor() As Byte()
        Return BitConverter.GetBytes(TranId)
    End Function
    Public Sub BeginTran()
        TranCount += 1
        If TranCount = 1 Then
            ' BEGIN IMMEDIATE takes SQLite's write lock on the whole database file at once.
            ' Another session's BEGIN then waits up to the 60-second busy timeout and fails as
            ' error 1222, whereas SQL Server locks only what the statements touch.
            Exec("BEGIN IMMEDIATE")
            TranId += 1
            Out?.EnvChangeBytes(8, Descriptor(), Array.Empty(Of Byte)())
        End If
    End Sub
    Public Sub CommitTran(Optional strict As Boolean = False)
        If TranCount = 0 Then
            If strict Then Throw New SqlError(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.", 16)
            Return
        End If
        TranCount -= 1
        If TranCount = 0 Then
            Exec("COMMIT")
            Out?.EnvChangeBytes(9, Array.Empty(Of Byte)(), Descriptor())
        End If
    End Sub
    Public Sub RollbackTran(Optional strict As Boolean = False)
        If TranCount = 0 Then
            If strict Then Throw New SqlError(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.", 16)
            Return
        End If
        TranCount = 0
        Exec("ROLLBACK")
        Out?.EnvChangeBytes(10, Array.Empty(Of Byte)(), Descriptor())
    End Sub

    ' ---------- DDL ----------
    Private Function CreateTableVar(name As String, def As TableDefinition, sc As Scope) As String
        Dim real = "__tv" & Seq() & "_" & name.TrimStart("@"c)
        CreateTable(real, def, sc, True)
        sc.TableVars(name) = real
        Return real
    End Function

    Private Sub DoCreateTable(s As CreateTableStatement, sc As Scope)
        Dim name = s.SchemaObjectName.BaseIdentifier.Value
        If Not IsNull(ObjectId(name, "U")) Then Throw New SqlError(2714, "There is already an object named '" & name & "' in the database.", 16)
        CreateTable(name, s.Definition, sc, name.StartsWith("#"))
    End Sub

    Private Function DefaultOf(c As ColumnDefinition, sc As Scope) As String
        If c.DefaultConstraint IsNot Nothing Then Return New Gen(Me, sc).Expr(c.DefaultConstraint.Expression)
        Return Nothing
    End Function

    Private Sub CreateTable(name As String, def As TableDefinition, sc As Scope, temp As Boolean)
        Dim defs As New List(Of ColDef)
        Dim pk As List(Of String) = Nothing
        Dim uniques As New List(Of List(Of String))
        For Each tc In def.TableConstraints.OfType(Of UniqueConstraintDefinition)()
            Dim cols = tc.Columns.Select(Function(c) c.Column.MultiPartIdentifier.Identifiers.Last().Value).ToList()
            If tc.IsPrimaryKey Then pk = cols Else uniques.Add(cols)
        Next
        Dim parts As New List(Of String)
        Dim rowidIdentity As String = Nothing
        For Each c In def.ColumnDefinitions
            Dim d As New ColDef With {.Name = c.ColumnIdentifier.Value, .Identity = c.IdentityOptions IsNot Nothing, .DefaultSql = DefaultOf(c, sc)}
            If c.ComputedColumnExpression IsNot Nothing Then
                Dim g As New Gen(Me, sc)
                g.PushFrame() : g.AddSource(name, name, defs.Select(Function(x) New ColumnInfo(x.Name, x.Type)).ToList())
                Dim ex = g.Expr(c.ComputedColumnExpression)
                d.Type = If(g.TypeOfExpr(c.ComputedColumnExpression), SqlType.Of("nvarchar", 4000))
                defs.Add(d)
                parts.Add(Gen.Q(d.Name) & " " & d.Type.ToString() & " AS (" & ex & ") VIRTUAL")
                Continue For
            End If
            d.Type = Gen.TypeOfData(c.DataType)
            defs.Add(d)
            Dim notNull = c.Constraints.OfType(Of NullableConstraintDefinition)().Any(Function(n) Not n.Nullable)
            Dim isPk = c.Constraints.OfType(Of UniqueConstraintDefinition)().Any(Function(u) u.IsPrimaryKey) OrElse (pk IsNot Nothing AndAlso pk.Count = 1 AndAlso pk(0).Equals(d.Name, StringComparison.OrdinalIgnoreCase))
            Dim isUnique = c.Constraints.OfType(Of UniqueConstraintDefinition)().Any(Function(u) Not u.IsPrimaryKey)
            Dim sb As New StringBuilder(Gen.Q(d.Name))
            If d.Identity AndAlso isPk AndAlso d.Type.Wire = "int" Then
                sb.Append(" INTEGER PRIMARY KEY AUTOINCREMENT")
                rowidIdentity = d.Name
                If pk IsNot Nothing AndAlso pk.Count = 1 Then pk = Nothing
            Else
                sb.Append(" ").Append(d.Type.ToString().Replace("(max)", ""))
                If notNull AndAlso Not d.Identity Then sb.Append(" NOT NULL")
                If isPk AndAlso (pk Is Nothing OrElse pk.Count <> 1) Then sb.Append(" PRIMARY KEY")
                If isPk AndAlso pk IsNot Nothing AndAlso pk.Count = 1 Then sb.Append(" PRIMARY KEY") : pk = Nothing
                If isUnique Then sb.Append(" UNIQUE")
                If d.Type.IsString Then sb.Append(" COLLATE NOCASE")
            End If
            parts.Add(sb.ToString())
        Next
        If pk IsNot Nothing Then parts.Add("PRIMARY KEY (" & String.Join(", ", pk.Select(Function(x) Gen.Q(x))) & ")")
        For Each u In uniques : parts.Add("UNIQUE (" & String.Join(", ", u.Select(Function(x) Gen.Q(x))) & ")") : Next
        Exec("CREATE " & If(temp, "TEMP ", "") & "TABLE " & Gen.Q(name) & " (" & String.Join(", ", parts) & ")")
        For Each c In def.ColumnDefinitions.Where(Function(x) x.IdentityOptions IsNot Nothing)
            If c.ColumnIdentifier.Value = rowidIdentity Then
                ' For a rowid identity only the seed is used, stored as seq = seed - 1, so values
                ' always rise by 1. SQL Server also applies the identity increment.
                Dim seed = If(c.IdentityOptions.IdentitySeed Is Nothing, 1L, CLng(AsDouble(Eval(c.IdentityOptions.IdentitySeed, sc))))
                If seed <> 1 Then Exec("INSERT INTO " & If(temp, "temp.", "") & "sqlite_sequence (name, seq) VALUES (@n, @s)", New Dictionary(Of String, Object) From {{"@n", name}, {"@s", seed - 1}})
            Else
                Dim q = Gen.Q(c.ColumnIdentifier.Value)
                ' Other identity columns get max + 1 from a trigger, which ignores seed and
                ' increment and reuses values once the top rows are deleted. SQL Server keeps
                ' counting on from the last value it generated.
                Exec("CREATE " & If(temp, "TEMP ", "") & "TRIGGER " & Gen.Q("__id_" & name) & " AFTER INSERT ON " & Gen.Q(name) & " WHEN NEW." & q & " IS NULL BEGIN UPDATE " & Gen.Q(name) &
                     " SET " & q & " = (SELECT ifnull(max(" & q & "), 0) + 1 FROM " & Gen.Q(name) & ") WHERE rowid = NEW.rowid; END")
            End If
        Next
        SaveDefs(name, defs, temp)
    End Sub

    Private Sub CreateTableFromDefs(name As String, defs As List(Of ColDef), temp As Boolean)
        Exec("CREATE " & If(temp, "TEMP ", "") & "TABLE " & Gen.Q(name) & " (" & String.Join(", ", defs.Select(Function(d) Gen.Q(d.Name) & " " & d.Type.ToString().Replace("(max)", "") & If(d.Type.IsString, " COLLATE NOCASE", ""))) & ")")
        SaveDefs(name, defs, temp)
    End Sub

    Private Sub SaveDefs(name As String, defs As List(Of ColDef), temp As Boolean)
        If temp Then TempDefs(name) = defs : Return
        Exec("DELETE FROM __cols WHERE tbl = @t", New Dictionary(Of String, Object) From {{"@t", name}})
        For i = 0 To defs.Count - 1
            Exec("INSERT INTO __cols (tbl, col, ord, type, ident, dflt) VALUES (@t, @c, @o, @y, @i, @d)", New Dictionary(Of String, Object) From {
                 {"@t", name}, {"@c", defs(i).Name}, {"@o", i + 1}, {"@y", defs(i).Type.ToString()}, {"@i", If(defs(i).Identity, 1, 0)}, {"@d", If(CObj(defs(i).DefaultSql), DBNull.Value)}})
        Next
        ColCache.Clear()
    End Sub

    Private Sub DropTable(name As String, ifExists As Boolean)
        If IsNull(ObjectId(name, "U")) Then
            If ifExists Then Return
            Throw New SqlError(3701, "Cannot drop the table '" & name & "', because it does not exist or you do not have permission.")
        End If
        Exec("DROP TABLE " & Gen.Q(name))
        If name.StartsWith("#") Then TempDefs.Remove(name) Else Exec("DELETE FROM __cols WHERE tbl = @t", New Dictionary(Of String, Object) From {{"@t", name}})
        ColCache.Clear()
    End Sub

    Private Sub DoCreateIndex(s As CreateIndexStatement, sc As Scope)
        Dim t = s.OnName.BaseIdentifier.Value
        Dim where = ""
        If s.FilterPredicate IsNot Nothing Then
            Dim g As New Gen(Me, sc)
            g.PushFrame() : g.AddSource(t, t, TableColumns(t))
            where = " WHERE " & g.Bool(s.FilterPredicate)
        End If
        Exec("CREATE " & If(s.Unique, "UNIQUE ", "") & "INDEX " & Gen.Q(t & "__" & s.Name.Value) & " ON " & Gen.Q(t) & " (" &
             String.Join(", ", s.Columns.Select(Function(c) Gen.Q(c.Column.MultiPartIdentifier.Identifiers.Last().Value))) & ")" & where)
    End Sub

    Private Sub DoAlterAdd(s As AlterTableAddTableElementStatement, sc As Scope)
        Dim t = s.SchemaObjectName.BaseIdentifier.Value
        Dim defs = ColDefs(t).ToList()
        For Each c In s.Definition.ColumnDefinitions
            Dim d As New ColDef With {.Name = c.ColumnIdentifier.Value, .Type = Gen.TypeOfData(c.DataType), .Identity = c.IdentityOptions IsNot Nothing, .DefaultSql = DefaultOf(c, sc)}
            Exec("ALTER TABLE " & Gen.Q(t) & " ADD COLUMN " & Gen.Q(d.Name) & " " & d.Type.ToString().Replace("(max)", "") & If(d.Type.IsString, " COLLATE NOCASE", ""))
            Dim notNull = c.Constraints.OfType(Of NullableConstraintDefinition)().Any(Function(n) Not n.Nullable)
            If d.DefaultSql IsNot Nothing AndAlso (notNull OrElse s.Definition.ColumnDefinitions.Count > 0) Then
                If notNull OrElse (c.DefaultConstraint IsNot Nothing AndAlso c.DefaultConstraint.WithValues) Then Exec("UPDATE " & Gen.Q(t) & " SET " & Gen.Q(d.Name) & " = " & d.DefaultSql)
            End If
            ' A newly added identity column numbers the existing rows 1, 2, 3 and so on in rowid
            ' order, ignoring seed and increment, which SQL Server applies.
            If d.Identity Then Exec("UPDATE " & Gen.Q(t) & " SET " & Gen.Q(d.Name) & " = (SELECT COUNT(*) FROM " & Gen.Q(t) & " AS n WHERE n.rowid <= " & Gen.Q(t) & ".rowid)")
            If c.Constraints.OfType(Of UniqueConstraintDefinition)().Any() Then Exec("CREATE UNIQUE INDEX " & Gen.Q(t & "__uq_" & d.Name) & " ON " & Gen.Q(t) & " (" & Gen.Q(d.Name) & ")")
            defs.Add(d)
        Next
        For Each k In s.Definition.TableConstraints
            If TypeOf k Is DefaultConstraintDefinition Then
                Dim dc = CType(k, DefaultConstraintDefinition)
                Dim d = defs.FirstOrDefault(Function(x) x.Name.Equals(dc.Column.Value, StringComparison.OrdinalIgnoreCase))
                If d IsNot Nothing Then d.DefaultSql = New Gen(Me, sc).Expr(dc.Expression)
            ElseIf TypeOf k Is UniqueConstraintDefinition Then
                Dim u = CType(k, UniqueConstraintDefinition)
                Exec("CREATE UNIQUE INDEX " & Gen.Q(t & "__" & If(u.ConstraintIdentifier?.Value, "uq" & Seq())) & " ON " & Gen.Q(t) & " (" & String.Join(", ", u.Columns.Select(Function(c) Gen.Q(c.Column.MultiPartIdentifier.Identifiers.Last().Value))) & ")")
            End If
        Next
        SaveDefs(t, defs, t.StartsWith("#"))
    End Sub

    Private Sub DoAlterDrop(s As AlterTableDropTableElementStatement)
        Dim t = s.SchemaObjectName.BaseIdentifier.Value
        Dim defs = ColDefs(t).ToList()
        For Each e In s.AlterTableDropTableElements
            If e.TableElementType = TableElementType.Column Then
                For Each ix In Rows("SELECT name FROM sqlite_master WHERE type='index' AND tbl_name = @t AND sql LIKE @c", New Dictionary(Of String, Object) From {{"@t", t}, {"@c", "%[" & e.Name.Value & "]%"}})
                    Exec("DROP INDEX " & Gen.Q(CStr(ix(0))))
                Next
                Exec("ALTER TABLE " & Gen.Q(t) & " DROP COLUMN " & Gen.Q(e.Name.Value))
                defs.RemoveAll(Function(d) d.Name.Equals(e.Name.Value, StringComparison.OrdinalIgnoreCase))
            End If
        Next
        SaveDefs(t, defs, t.StartsWith("#"))
    End Sub

    Private Sub DoCreateModule(s As TSqlStatement)
        Dim kind As String, name As String
        If TypeOf s Is ProcedureStatementBody Then
            kind = "P" : name = CType(s, ProcedureStatementBody).ProcedureReference.Name.BaseIdentifier.Value
        Else
            Dim f = CType(s, FunctionStatementBody)
            name = f.Name.BaseIdentifier.Value
            kind = If(TypeOf f.ReturnType Is ScalarFunctionReturnType, "FN", If(TypeOf f.ReturnType Is SelectFunctionReturnType, "IF", "TF"))
        End If
        Dim exists = Not IsNull(Scalar("SELECT 1 FROM __procs WHERE name = @n", New Dictionary(Of String, Object) From {{"@n", name}}))
        Dim isCreate = TypeOf s Is CreateProcedureStatement OrElse TypeOf s Is CreateFunctionStatement
        Dim isAlter = TypeOf s Is AlterProcedureStatement OrElse TypeOf s Is AlterFunctionStatement
        If isCreate AndAlso exists Then Throw New SqlError(2714, "There is already an object named '" & name & "' in the database.", 16)
        If isAlter AndAlso Not exists Then Throw New SqlError(208, "Invalid object name '" & name & "'.", 16)
        Exec("INSERT OR REPLACE INTO __procs (name, kind, text) VALUES (@n, @k, @t)", New Dictionary(Of String, Object) From {{"@n", name}, {"@k", kind}, {"@t", FragmentText(s)}})
        Modules.Remove(name) : Udfs.Remove(name)
        If kind = "FN" Then EnsureUdf(name)
    End Sub

    Private Sub DoCreateView(v As ViewStatementBody, sc As Scope)
        Dim name = v.SchemaObjectName.BaseIdentifier.Value
        Dim g As New Gen(Me, sc)
        Dim e = g.Query(v.SelectStatement.QueryExpression, True)
        If Not TypeOf v Is CreateViewStatement Then Exec("DROP VIEW IF EXISTS " & Gen.Q(name))
        Exec("CREATE VIEW " & Gen.Q(name) & " AS " & e.Sql)
        Dim names = If(v.Columns.Count > 0, v.Columns.Select(Function(c) c.Value).ToList(), e.SqlNames)
        SaveDefs(name, e.Columns.Select(Function(c, i) New ColDef With {.Name = names(i), .Type = If(c.Type, SqlType.Of("nvarchar", 4000))}).ToList(), False)
    End Sub

    ' ---------- databases, backup ----------
    ' Creates the database at start-up when it is missing (the --database option).
    Public Shared Sub EnsureDatabase(name As String)
        SyncLock FileLock
            If DbFile(name) Is Nothing Then OpenFile(Path.Combine(Program.Config.DataDir, name & ".db")).Dispose()
        End SyncLock
    End Sub

    Private Sub CreateDatabase(name As String)
        If DbFile(name) IsNot Nothing OrElse {"master", "msdb", "tempdb"}.Contains(name.ToLowerInvariant()) Then
            Throw New SqlError(1801, "Database '" & name & "' already exists. Choose a different database name.", 16)
        End If
        SyncLock FileLock
            OpenFile(Path.Combine(Program.Config.DataDir, name & ".db")).Dispose()
        End SyncLock
    End Sub

    Private Function DevicePath(devs As IList(Of DeviceInfo), sc As Scope) As String
        If devs.Count = 0 OrElse devs(0).PhysicalDevice Is Nothing Then Throw New SqlError(3201, "Cannot open backup device: only DISK = 'path' is supported by the stand-in.")
        Dim file = AsText(Eval(devs(0).PhysicalDevice, sc))
        If String.IsNullOrEmpty(file) Then Throw New SqlError(3201, "Cannot open backup device ''. Operating system error 2(The system cannot find the file specified.).", 16)
        If Path.DirectorySeparatorChar = "/"c Then file = file.Replace("\"c, "/"c)
        Return file
    End Function

    Private Sub DoBackup(s As BackupDatabaseStatement, sc As Scope)
        Dim db = If(s.DatabaseName.Identifier IsNot Nothing, s.DatabaseName.Identifier.Value, AsText(Eval(s.DatabaseName.ValueExpression, sc)))
        Dim file = DevicePath(s.Devices, sc)
        Dim srcFile = DbFile(db)
        If srcFile Is Nothing Then Throw New SqlError(911, "Database '" & db & "' does not exist. Make sure that the name is entered correctly.")
        Dim dir = Path.GetDirectoryName(Path.GetFullPath(file))
        If Not Directory.Exists(dir) Then Throw New SqlError(3201, "Cannot open backup device '" & file & "'. Operating system error 3(The system cannot find the path specified.).", 16)
        Dim started = DateTime.Now
        If IO.File.Exists(file) Then IO.File.Delete(file)
        Using src = New SqliteConnection("Data Source=" & srcFile & ";Pooling=False"), dst = New SqliteConnection("Data Source=" & file & ";Pooling=False")
            src.Open() : dst.Open()
            ' The backup file is a copy of the SQLite database, not a SQL Server backup, and SQL
            ' Server's RESTORE cannot read it.
            src.BackupDatabase(dst)
            Using c = dst.CreateCommand()
                c.CommandText = "PRAGMA journal_mode=DELETE"
                c.ExecuteNonQuery()
            End Using
        End Using
        Dim size = New FileInfo(file).Length
        AttachMsdb()
        Exec("INSERT INTO msdb.backupset (database_name, backup_start_date, backup_finish_date, backup_size, compressed_backup_size, type, physical_device_name) VALUES (@d, @s, @f, @z, @z, 'D', @p)",
             New Dictionary(Of String, Object) From {{"@d", db}, {"@s", DateText(started)}, {"@f", DateText(DateTime.Now)}, {"@z", size}, {"@p", file}})
        If Capture Is Nothing Then Out.ErrorToken(New SqlError(4035, "Processed pages for database '" & db & "'. BACKUP DATABASE successfully processed.", 0), True)
    End Sub

    Private Sub DoRestore(s As RestoreStatement, sc As Scope)
        Dim file = DevicePath(s.Devices, sc)
        If Not IO.File.Exists(file) Then Throw New SqlError(3201, "Cannot open backup device '" & file & "'. Operating system error 2(The system cannot find the file specified.).", 16)
        Dim ok = False
        Try
            Using c = New SqliteConnection("Data Source=" & file & ";Mode=ReadOnly;Pooling=False")
                c.Open()
                Using cmd = c.CreateCommand()
                    ' The file is checked with SQLite's integrity_check rather than by reading a
                    ' backup header. A file that fails the check, or is not a SQLite database,
                    ' gives error 3013.
                    cmd.CommandText = "PRAGMA integrity_check"
                    ok = CStr(cmd.ExecuteScalar()) = "ok"
                End Using
            End Using
        Catch
            ok = False
        End Try
        If Not ok Then Throw New SqlError(3013, "VERIFY DATABASE is terminating abnormally.", 16)
        If s.Kind = RestoreStatementKind.VerifyOnly Then
            If Capture Is Nothing Then Out.ErrorToken(New SqlError(3262, "The backup set on file 1 is valid.", 0), True)
            Return
        End If
        Dim db = If(s.DatabaseName.Identifier IsNot Nothing, s.DatabaseName.Identifier.Value, AsText(Eval(s.DatabaseName.ValueExpression, sc)))
        ' Only this session's current database is refused here; SQL Server refuses with error 3101
        ' when any session is using the database.
        If db.Equals(DbName, StringComparison.OrdinalIgnoreCase) Then Throw New SqlError(3101, "Exclusive access could not be obtained because the database is in use.")
        Dim target = If(DbFile(db), Path.Combine(Program.Config.DataDir, db & ".db"))
        SyncLock FileLock
            For Each ext In {"-wal", "-shm"}
                If IO.File.Exists(target & ext) Then IO.File.Delete(target & ext)
            Next
            ' The file is copied over the target database, and no WITH option of the RESTORE
            ' statement, such as MOVE or REPLACE, is read.
            IO.File.Copy(file, target, True)
        End SyncLock
    End Sub
End Class
