Imports System.IO
Imports System.Data.SqlClient
Imports PointOfSale_System

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Starts the SQL Server stand-in of stubs/SqlServer on a free port with a fresh data folder, for
' the tests that reach the database through the program's own classes. The program then finds it
' through GeneralApp's saved connection (Connection.AddToMySettings), as a user's manual setting.
Public Class SqlStandIn
    Implements IDisposable

    Public Const Password As String = "StandIn#2024"
    Public ReadOnly Port As Integer
    Public ReadOnly DataDir As String
    Private ReadOnly _process As Process

    Public Shared ReadOnly Property RepoRoot As String
        Get
            Dim dir = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            While dir IsNot Nothing AndAlso Not File.Exists(Path.Combine(dir.FullName, "DeepPOS.sln"))
                dir = dir.Parent
            End While
            Return dir.FullName
        End Get
    End Property

    Public Sub New()
        DataDir = Path.Combine(Path.GetTempPath(), "sqlstandin-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(DataDir)
        Dim dll = {"Release", "Debug"}.Select(Function(c) Path.Combine(RepoRoot, "stubs", "SqlServer", "bin", c, "net10.0", "SqlServer.dll")).
                  Where(AddressOf File.Exists).OrderByDescending(Function(f) File.GetLastWriteTimeUtc(f)).First()
        Dim info As New ProcessStartInfo("dotnet", """" & dll & """ --port 0 --data """ & DataDir & """ --user sa --password """ & Password & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        _process = Process.Start(info)
        Dim line = _process.StandardOutput.ReadLine()
        If line Is Nothing OrElse Not line.StartsWith("listening on 127.0.0.1:") Then
            Throw New InvalidOperationException("SQL Server stand-in did not start: " & line & _process.StandardError.ReadToEnd())
        End If
        Port = CInt(line.Substring(line.LastIndexOf(":"c) + 1))
    End Sub

    Public Function ConnectionString(database As String) As String
        Return "Data Source=127.0.0.1," & Port & ";Initial Catalog=" & database & ";User ID=sa;Password=" & Password & ";"
    End Function

    ''' <summary>Creates an empty database and makes it the program's connection.</summary>
    Public Function UseNewDatabase(name As String) As String
        Using con As New SqlConnection(ConnectionString("master") & "Pooling=false;")
            con.Open()
            Using cmd As New SqlCommand("CREATE DATABASE [" & name & "]", con)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        GeneralApp.Connection.UseManualConnection = False
        GeneralApp.Connection.AddToMySettings(ConnectionString(name))
        Return ConnectionString(name)
    End Function

    ''' <summary>Makes the named database the program's connection: made, migrated and seeded when cs is
    ''' still Nothing (the class's first test), and only made the connection again afterwards.</summary>
    Public Sub UseMigratedDatabase(name As String, ByRef cs As String, Optional seed As Action = Nothing)
        ' The program's own lookup cache is not keyed by database: a table cached by an earlier test class would be read here.
        PointOfSale_System.LookupCache.Clear()
        If cs Is Nothing Then
            cs = UseNewDatabase(name)
            Dim r = DatabaseUpgrader.Run(cs, DatabaseUpgrader.EmbeddedMigrations(), Nothing)
            Assert.True(r.Success, r.Message)
            seed?.Invoke()
        Else
            GeneralApp.Connection.UseManualConnection = False
            GeneralApp.Connection.AddToMySettings(cs)
        End If
    End Sub

    ''' <summary>Runs one statement on the database cs, with args as @p0, @p1, ..., and gives its first value.</summary>
    Public Shared Function Scalar(cs As String, sqlText As String, ParamArray args() As Object) As Object
        Using con As New SqlConnection(cs), cmd As New SqlCommand(sqlText, con)
            For i = 0 To args.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, args(i))
            Next
            con.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Not _process.HasExited Then _process.Kill()
            _process.WaitForExit(5000)
            Directory.Delete(DataDir, True)
        Catch
        End Try
    End Sub
End Class

<CollectionDefinition("Database")>
Public Class DatabaseCollection
    Implements ICollectionFixture(Of SqlStandIn)
End Class
