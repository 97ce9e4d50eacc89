' The ChiroWrite test fixture: starts the SQL Server stand-in (stubs/SqlServerStandIn) on a free port with a fresh
' database from 001_melralin/src/Database, and points the kiosk's two connections at it as the start does.
' Every kiosk test class joins the collection "Kiosk" (the kiosk's globals are shared, so they run one at a time).
Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports melralin.solutions.globals
Imports melralin.solutions.worxflow

<CollectionDefinition("Kiosk")>
Public Class KioskCollection
    Implements ICollectionFixture(Of KioskFixture)
End Class

Public Class KioskFixture
    Implements IDisposable

    Private _server As Process
    Private _dbFile As String
    Public ReadOnly Property ConnectionString As String

    Public Shared ReadOnly Property RepoRoot As String
        Get
            Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
            While Not File.Exists(Path.Combine(dir, "Kiosk.slnx"))
                dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar))
            End While
            Return dir
        End Get
    End Property

    Public Sub New()
        FreshDatabase()
    End Sub

    ' Starts the stand-in anew on a fresh copy of the shipped database, opens the kiosk's connections to it and
    ' loads the practice settings, as the kiosk's start does.
    Public Sub FreshDatabase()
        StopServer()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Dim standIn As String = Directory.GetFiles(Path.Combine(RepoRoot, "stubs", "SqlServerStandIn", "bin"), "SqlServerStandIn.dll", SearchOption.AllDirectories)(0)
        _dbFile = Path.Combine(Path.GetTempPath(), "chirowrite-test-" & port & ".db")
        Dim info As New ProcessStartInfo("dotnet", """" & standIn & """ --port " & port & " --db """ & _dbFile & """ --init """ & Path.Combine(RepoRoot, "001_melralin", "src", "Database") & """")
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        _server = Process.Start(info)
        Dim line As String = _server.StandardOutput.ReadLine()
        If line Is Nothing OrElse Not line.StartsWith("listening") Then Throw New InvalidOperationException("SQL Server stand-in did not start: " & line)
        _ConnectionString = "Data Source=127.0.0.1," & port & ";Initial Catalog=ChiroWrite;User ID=kiosk;Password=kiosk;Encrypt=false;Pooling=false"
        KioskMain.OpenDatabase(ConnectionString)
        KioskMain.LoadPracticeSettings()
    End Sub

    ' Runs SQL on a connection of the test's own.
    Public Function Execute(ByVal sql As String) As Integer
        Using conn As New SqlConnection(ConnectionString)
            conn.Open()
            Return New SqlCommand(sql, conn).ExecuteNonQuery()
        End Using
    End Function

    ' The first column of the first row, Nothing when there is none.
    Public Function Scalar(ByVal sql As String) As Object
        Using conn As New SqlConnection(ConnectionString)
            conn.Open()
            Dim value As Object = New SqlCommand(sql, conn).ExecuteScalar()
            Return If(IsDBNull(value), Nothing, value)
        End Using
    End Function

    Private Sub StopServer()
        If gDBConnection1 IsNot Nothing Then gDBConnection1.Close()
        If gDBConnection2 IsNot Nothing Then gDBConnection2.Close()
        If _server IsNot Nothing AndAlso Not _server.HasExited Then
            _server.Kill()
            _server.WaitForExit()
        End If
        _server = Nothing
        If _dbFile IsNot Nothing Then File.Delete(_dbFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        StopServer()
    End Sub
End Class
