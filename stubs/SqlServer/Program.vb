' Stand-in for SQL Server (not the real product): command line, settings and the TCP listener.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class Settings
    Public Port As Integer = 14330
    Public DataDir As String = Path.Combine(".data", "sql")
    Public User As String = "sa"
    Public Password As String = "StandIn#2024"
    ' A database created at start when missing, so a fresh data folder serves the program at once.
    Public Database As String = ""
End Class

Module Program
    Public Config As New Settings

    Function Main(args As String()) As Integer
        ' Defaults may come from SqlServer.settings (key=value lines) beside the program; the command line wins.
        Dim file = Path.Combine(AppContext.BaseDirectory, "SqlServer.settings")
        If IO.File.Exists(file) Then
            For Each line In IO.File.ReadAllLines(file)
                Dim i = line.IndexOf("="c)
                If i > 0 AndAlso Not line.TrimStart().StartsWith("#") Then SetOption(line.Substring(0, i).Trim(), line.Substring(i + 1).Trim())
            Next
        End If
        For i = 0 To args.Length - 2 Step 2
            SetOption(args(i).TrimStart("-"c), args(i + 1))
        Next
        Config.DataDir = Path.GetFullPath(Config.DataDir)
        Directory.CreateDirectory(Config.DataDir)
        SQLitePCL.Batteries_V2.Init()
        If Config.Database <> "" Then Engine.EnsureDatabase(Config.Database)
        SeedDatabases()
        Dim listener As New TcpListener(IPAddress.Loopback, Config.Port)
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port)
        Console.Out.Flush()
        Do
            Dim client = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() RunClient(client)) With {.IsBackground = True}
            t.Start()
        Loop
    End Function

    ' Each seed/NAME.sql beside the program makes database NAME when it is missing (stubs/AccountingDb: the
    ' outside accounting program's database that the POS reaches through ConnectionStrAcc).
    Private Sub SeedDatabases()
        Dim dir = Path.Combine(AppContext.BaseDirectory, "seed")
        If Not Directory.Exists(dir) Then Return
        For Each file In Directory.GetFiles(dir, "*.sql")
            Dim name = Path.GetFileNameWithoutExtension(file)
            If Engine.DatabaseNames().Contains(name, StringComparer.OrdinalIgnoreCase) Then Continue For
            Engine.EnsureDatabase(name)
            Dim eng As New Engine(Config.User, "seed") With {.Out = New TdsWriter()}
            eng.UseDatabase(name)
            eng.RunBatch(IO.File.ReadAllText(file))
            eng.Close()
        Next
    End Sub

    Private Sub SetOption(name As String, value As String)
        Select Case name.ToLowerInvariant()
            Case "port" : Config.Port = CInt(value)
            Case "data" : Config.DataDir = value
            Case "user" : Config.User = value
            Case "password" : Config.Password = value
            Case "database" : Config.Database = value
        End Select
    End Sub

    Private Sub RunClient(client As TcpClient)
        Try
            client.NoDelay = True
            Using client
                Dim s As New TdsSession(client.GetStream())
                s.Run()
            End Using
        Catch ex As Exception
            If Environment.GetEnvironmentVariable("SQLSTANDIN_DEBUG") <> "" Then Console.Error.WriteLine("session: " & ex.ToString())
        End Try
    End Sub
End Module
