Imports System.Data.SqlServerCe
Imports System.IO

' The tests share one database, one config, one event log and one netsh state, so they run one
' after the other.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Puts the pieces the tests share back into a known state.
''' </summary>
Public Module TestEnvironment

    Public ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly ConfigFile As String = Path.Combine(Folder, "RDP-Guard.exe.config")
    Private ReadOnly BuiltConfig As String = File.ReadAllText(ConfigFile)
    Private ReadOnly NetshState As String = Path.Combine(Folder, "netsh.state")

    ''' <summary>
    ''' Turns BlockLib's IsTestEnvironment on, so that the database, the log and the licence file
    ''' are those in the tests' folder (Mono's settings provider does not read the test assembly's
    ''' config). Then it puts back the settings as built (and drops Einstellungsmanager's shared
    ''' instance, which holds them), removes a licence file and resets the database and the netsh
    ''' state.
    ''' </summary>
    Public Sub Prepare()
        Dim settings As Object = Type.GetType("BlockLib.My.MySettings, BlockLib").GetProperty("Default").GetValue(Nothing)
        settings("IsTestEnvironment") = True
        File.WriteAllText(ConfigFile, BuiltConfig)
        GetType(BlockLib.Einstellungsmanager).GetField("_Einstellungsmanager", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Nothing)
        File.Delete(Path.Combine(Folder, BlockLib.Einstellungsmanager.Licencefilename))
        ResetDatabase()
        ResetNetsh()
    End Sub

    ''' <summary>
    ''' Makes the database where BaseClass looks for it anew from the library's schema.
    ''' </summary>
    Private Sub ResetDatabase()
        Dim connectionString As String = New BlockLib.DataAccess.Attacks().ConnectionString
        File.Delete(connectionString.Substring(connectionString.IndexOf("="c) + 1).Replace("\", "/"))

        Dim connection As New SqlCeConnection(connectionString)
        Dim command As New SqlCeCommand
        command.Connection = connection
        command.CommandText = File.ReadAllText(Path.Combine(Folder, "Data", "IPBlocker.sql"))
        connection.Open()
        command.ExecuteNonQuery()
        connection.Close()
    End Sub

    ''' <summary>
    ''' Points netsh.exe at an empty state file of the tests' own.
    ''' </summary>
    Private Sub ResetNetsh()
        File.Delete(NetshState)
        Environment.SetEnvironmentVariable("NETSH_STATE", NetshState)
    End Sub

    ''' <summary>
    ''' The addresses netsh holds filters for.
    ''' </summary>
    Public Function NetshFilters() As List(Of String)
        If Not File.Exists(NetshState) Then Return New List(Of String)
        Return File.ReadAllLines(NetshState).Where(Function(l) l.StartsWith("filter" & vbTab)).Select(Function(l) l.Split(vbTab)(2)).ToList()
    End Function

    ''' <summary>
    ''' Empties the Security log, making it first where the host has none yet.
    ''' </summary>
    Public Sub ClearSecurityLog()
        If Not EventLog.SourceExists("LSA") Then EventLog.CreateEventSource("LSA", "Security")
        Using log As New EventLog("Security")
            log.Clear()
        End Using
    End Sub

    ''' <summary>
    ''' Waits up to 20 seconds for what another thread or process does.
    ''' </summary>
    Public Sub WaitFor(ByVal condition As Func(Of Boolean))
        For attempt As Integer = 1 To 100
            If condition() Then Return
            Threading.Thread.Sleep(200)
        Next
        Assert.True(condition())
    End Sub

    Public Function LogText() As String
        Dim log As String = Path.Combine(Folder, BlockLib.LogProvider.Logfilename)
        Return If(File.Exists(log), File.ReadAllText(log), "")
    End Function

End Module
