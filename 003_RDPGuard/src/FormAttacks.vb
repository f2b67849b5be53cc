' Lists failed logon attempts from the Windows Security event log in a grid. The EventLog is
' opened in the constructor and disposed when the form is disposed. On Load it is read once
' through LoadFromEventlog, and any exception is shown in a message box. Only FailureAudit entries
' are kept, and each becomes a row with remote IP, port, time, logon name and a text dump of all
' entry fields.
Imports System.Data
Public Class FormAttacks


    Private WithEvents _LogReader As EventLog

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        _LogReader = New EventLog("Security")
        ' With events off, the grid reflects the log only as it was when LoadFromEventlog last
        ' ran.
        _LogReader.EnableRaisingEvents = False

    End Sub

    Private Sub FormAttacks_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        _LogReader.Dispose()
    End Sub

    Private Sub FormAttacks_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadFromEventlog()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Sub LoadFromEventlog()

        Dim dt As New DataTable
        dt.Columns.Add("IP")
        dt.Columns.Add("Port")
        ' Datum is typed as DateTime; the other columns default to string.
        dt.Columns.Add("Datum", GetType(DateTime))
        dt.Columns.Add("Anmeldename")
        dt.Columns.Add("Replacements")

        ' The whole log is scanned on each call, and a fresh table is built and bound, replacing
        ' any earlier result.
        For Each Entr As EventLogEntry In _LogReader.Entries
            If Entr.EntryType = EventLogEntryType.FailureAudit Then
                Dim RemoteIP As String = ""
                Dim RemotePort As String = ""
                Dim Datum As DateTime = Entr.TimeGenerated
                Dim Anmeldename As String = ""
                Dim sys As New BlockLib.SystemUtility

                ' When GetOSVersion returns 5, IP, port and name come from indices 11, 12 and 0;
                ' otherwise from 19, 20 and 5. Each read is guarded by the array length, so a
                ' shorter array leaves that value empty.
                If sys.GetOSVersion = 5 Then

                    If Entr.ReplacementStrings.Length > 11 Then
                        RemoteIP = Entr.ReplacementStrings(11)
                    End If

                    If Entr.ReplacementStrings.Length > 12 Then
                        RemotePort = Entr.ReplacementStrings(12)
                    End If
                    If Entr.ReplacementStrings.Length > 0 Then
                        Anmeldename = Entr.ReplacementStrings(0)
                    End If

                Else

                    If Entr.ReplacementStrings.Length > 19 Then
                        RemoteIP = Entr.ReplacementStrings(19)
                    End If

                    If Entr.ReplacementStrings.Length > 20 Then
                        RemotePort = Entr.ReplacementStrings(20)
                    End If
                    If Entr.ReplacementStrings.Length > 5 Then
                        Anmeldename = Entr.ReplacementStrings(5)
                    End If

                End If

                'complete replacestring
                Dim ReplaceString As String = ""
                ' For an entry with replacement strings "a" and "b", the text ends "… Source:x //
                ' 0:a // 1:b // ", exposing every index for inspection.
                ReplaceString = ReplaceString & "Kategorie:" & Entr.Category & " // "
                ReplaceString = ReplaceString & "KategorieNummer:" & Entr.CategoryNumber & " // "
                ReplaceString = ReplaceString & "Index:" & Entr.Index & " // "
                ReplaceString = ReplaceString & "Source:" & Entr.Source & " // "
                If Entr.ReplacementStrings.Length > 0 Then
                    For i As Integer = 0 To (Entr.ReplacementStrings.Length - 1)
                        ReplaceString = ReplaceString & i & ":"
                        ReplaceString = ReplaceString & Entr.ReplacementStrings(i) & " // "
                    Next
                End If

                Dim r As System.Data.DataRow = dt.NewRow()
                r("IP") = RemoteIP
                r("Port") = RemotePort
                r("Datum") = Datum
                r("Anmeldename") = Anmeldename
                r("Replacements") = ReplaceString
                dt.Rows.Add(r)
            End If

        Next
        ' Binding builds the grid columns from the table's five columns.
        DataGridView1.DataSource = dt
        DataGridView1.Refresh()
    End Sub

End Class
