Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.IO

''' <summary>
''' Starts the SQL Server stand-in on a free loopback port with a new database made from the schema
''' (and any further scripts), and stops it on Dispose.
''' </summary>
Public Class StandInServer
    Implements IDisposable

    ''' <summary>
    ''' Found once, by walking up from the test assembly's folder to the folder holding
    ''' calbeVel.sln.
    ''' </summary>
    Public Shared ReadOnly Root As String = FindRoot()
    Private ReadOnly server As Process
    ''' <summary>
    ''' GetTempFileName creates the empty file, and Dispose deletes it.
    ''' </summary>
    Private ReadOnly databaseFile As String = Path.GetTempFileName()
    Public ReadOnly ConnectionString As String

    Public Sub New(ByVal ParamArray scripts() As String)
        ' The arguments are the server executable, a port of 0 so that the server picks a free
        ' one, the database file, the schema, then any extra scripts, all resolved against Root.
        Dim arguments = {Path.Combine(Root, "stubs/SqlServer/bin/Debug/net48/SqlServer.exe"), "0", databaseFile, Path.Combine(Root, "001_calbeVel/sql/schema.sql")}.Concat(scripts.Select(Function(s) Path.Combine(Root, s)))
        ' Each argument is quoted so that paths with spaces stay whole. Standard output is
        ' redirected so its first line can be read.
        server = Process.Start(New ProcessStartInfo("mono", String.Join(" ", arguments.Select(Function(a) """" & a & """"))) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' This blocks until the server writes its first line, and whatever follows the last colon
        ' is taken as the port.
        Dim line = server.StandardOutput.ReadLine()
        ConnectionString = "Data Source=127.0.0.1," & line.Substring(line.LastIndexOf(":"c) + 1) & ";Initial Catalog=calbeVel;User ID=calbeVel;Password=calbeVel;Encrypt=False"
    End Sub

    Public Function NewModel(Optional ByVal method As Databinding.DataBindingMethods = Databinding.DataBindingMethods.InMemory) As objSELLEREXObjects
        Return New objSELLEREXObjects(Databinding.ConnectionTypes.SQLDatabase, method, ConnectionString)
    End Function

    Public Function LoadedModel(Optional ByVal method As Databinding.DataBindingMethods = Databinding.DataBindingMethods.InMemory) As objSELLEREXObjects
        Dim model = NewModel(method)
        model.LoadAllData()
        Return model
    End Function

    Private Shared Function FindRoot() As String
        Dim folder = Path.GetDirectoryName(GetType(StandInServer).Assembly.Location)
        While Not File.Exists(Path.Combine(folder, "calbeVel.sln"))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        End While
        Return folder
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Pooled connections are dropped before the kill, so no later connection reuses one to
        ' this process.
        SqlConnection.ClearAllPools()
        server.Kill()
        ' Waiting for exit lets the process let go of the file before it is deleted.
        server.WaitForExit()
        File.Delete(databaseFile)
    End Sub

End Class
