' Stand-in for System.ServiceProcess.ServiceController: Mono's throws NotImplementedException, and
' the Windows service manager it talks to is the host, which is not rebuilt here. It knows the
' service ServiceName as "<ServiceName>.exe" in the program's folder: Start runs it with
' mono-service and the lock file "<ServiceName>.lock" there, which holds the service's PID; the
' status comes from that process in /proc; Stop sends it SIGTERM, on which mono-service runs
' OnStop and removes the lock file.
Imports System.Diagnostics
Imports System.IO
Imports System.Linq

Namespace Global.System.ServiceProcess

    Public Enum ServiceControllerStatus
        Stopped = 1
        StartPending = 2
        Running = 4
    End Enum

    Public Class ServiceController
        Private _Status As ServiceControllerStatus
        Private _Known As Boolean

        Public Property ServiceName As String

        ''' <summary>
        ''' Read once and then kept, as Windows does, until Refresh.
        ''' </summary>
        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                If Not _Known Then Refresh()
                Return _Status
            End Get
        End Property

        ''' <summary>
        ''' Running once mono-service catches SIGTERM (signal 15, bit 14 of SigCgt), which it does when
        ''' it is ready to stop the service; before that the service is still starting.
        ''' </summary>
        Public Sub Refresh()
            Dim pid As String = ServicePid()
            Dim procStatus As String = "/proc/" & pid & "/status"
            If String.IsNullOrEmpty(pid) OrElse Not File.Exists(procStatus) Then
                _Status = ServiceControllerStatus.Stopped
            Else
                Dim caught As String = File.ReadAllLines(procStatus).First(Function(l) l.StartsWith("SigCgt:")).Substring(7).Trim()
                _Status = If((Convert.ToUInt64(caught, 16) And (1UL << 14)) <> 0, ServiceControllerStatus.Running, ServiceControllerStatus.StartPending)
            End If
            _Known = True
        End Sub

        Public Sub Start()
            Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
            Dim info As New ProcessStartInfo("mono-service", "-l:""" & LockFile() & """ """ & Path.Combine(folder, ServiceName & ".exe") & """")
            info.UseShellExecute = False
            info.WorkingDirectory = folder
            Process.Start(info)
        End Sub

        Public Sub [Stop]()
            Dim pid As String = ServicePid()
            If String.IsNullOrEmpty(pid) Then Throw New InvalidOperationException("Cannot stop " & ServiceName & ": it is not running.")
            Process.Start("kill", pid).WaitForExit()
        End Sub

        Private Function LockFile() As String
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ServiceName & ".lock")
        End Function

        Private Function ServicePid() As String
            If Not File.Exists(LockFile()) Then Return Nothing
            Return File.ReadAllText(LockFile()).Trim()
        End Function
    End Class

End Namespace
