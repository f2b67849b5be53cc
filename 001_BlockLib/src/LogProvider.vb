Imports System.IO

''' <summary>
''' Appends dated entries to the log file in Einstellungsmanager.GetBasePath(). It creates no
''' Einstellungsmanager, because Einstellungsmanager holds a LogProvider itself.
''' </summary>
Public Class LogProvider

    Public Const Logfilename As String = "RDP-Guard.log"

    ''' <summary>
    ''' A file that cannot be opened, such as one another thread is writing, drops the message.
    ''' </summary>
    Public Sub Log(ByVal strMessage As String)
        Try
            File.AppendAllText(Einstellungsmanager.GetBasePath() & Logfilename, _
                               Date.Now.ToString() & " - " & strMessage & Environment.NewLine)
        Catch ex As Exception
        End Try
    End Sub

End Class
