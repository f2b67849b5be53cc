' A Windows Forms window whose buttons drive an IP blocking setup for logon attempts and run
' diagnostic checks. One EventLog reader for the local Security log is created in the constructor
' and shared by the import handler and WriteEventToLog. Entries that
' BlockLib.EventToAttackConverter turns into attacks are stored through the Attacks data-access
' class. Filter installation, clearing and status checks go through BlockLib.IPSecWrapper, while a
' set of helper subs call netsh.exe directly to add or remove the IPsec pieces named IP_Blacklist,
' RDP-IP-Block and Regel1. Other buttons show system details, test the database connection and
' send the minimized window to a tray icon.
Imports BlockLib.DataAccess
Imports System.ServiceProcess

Public Class FormOld

    ''' <summary>
    ''' Reader for the Security log, shared by every handler that scans entries and disposed
    ''' together with the form.
    ''' </summary>
    Private WithEvents _LogReader As EventLog


    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        _LogReader = New EventLog("Security")
        ' With raising off, the WithEvents field never fires EntryWritten, so entries are read
        ' only when a handler iterates Entries.
        _LogReader.EnableRaisingEvents = False

    End Sub
    Private Sub FormOld_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Releases the log handle held since the constructor.
        _LogReader.Dispose()
    End Sub
    Private Sub btnInstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstall.Click
        Dim objWrapper As BlockLib.IPSecWrapper
        objWrapper = New BlockLib.IPSecWrapper
        Dim blnInstall As Boolean
        ' The Boolean returned by IP_FilterInstallieren only chooses which message box appears;
        ' nothing else depends on it.
        blnInstall = objWrapper.IP_FilterInstallieren()
        If blnInstall = True Then
            MsgBox("Der IPFilter wurde erfolgreich installiert!")
        Else
            MsgBox("Der IPFilter konnte nicht installiert werden!")
        End If
    End Sub
    Private Sub btnBlockIPFromEvents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBlockIPFromEvents.Click


        ' Each click walks every entry currently in the Security log, so a second click hands the
        ' same entries to InsertAttack again; whether duplicates are stored is up to InsertAttack.
        For Each entry As EventLogEntry In _LogReader.Entries

            Dim converter As New BlockLib.EventToAttackConverter
            ' GetAttackFromEvent returns Nothing for entries it does not turn into an attack, and
            ' those are skipped.
            Dim att As BlockLib.Attack = converter.GetAttackFromEvent(entry)

            If att Is Nothing Then
                Continue For
            End If

            ' A new Attacks instance is created per attack and given workstation name, IP, target
            ' account and date in that order.
            Dim db As New Attacks()
            db.InsertAttack(att._WorkstationName, att._IP, att._AimAccountName, att._Date)


        Next
    End Sub

    Private Sub btnShowAttacks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowAttacks.Click

        Dim frmAttac As New FormAttacks()
        frmAttac.Show()

    End Sub

    Private Sub btnIPListeLeeren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIPListeLeeren.Click
        Dim objWrapper As BlockLib.IPSecWrapper
        objWrapper = New BlockLib.IPSecWrapper
        Dim blnInstall As Boolean
        ' The result is only used to pick the success or failure message.
        blnInstall = objWrapper.IPFilterlisteLöschen()
        If blnInstall = True Then
            MsgBox("Die IP-Filterliste wurde erfolgreich geleert!")
        Else
            MsgBox("Die IP-Filterliste konnte nicht geleert werden")
        End If
    End Sub
    ''' <summary>
    ''' Runs netsh to delete rule Regel1 from policy IP_Blacklist, showing any error or normal
    ''' output in message boxes.
    ''' </summary>
    Sub IPFilter_RegelLöschen()


        Dim p As New Process
        Dim netshProzess As String = "netsh.exe"
        p.StartInfo.Arguments = "ipsec static delete rule name=""Regel1"" policy=""IP_Blacklist"""
        p.StartInfo.FileName = netshProzess
        ' Redirecting standard output and error requires UseShellExecute to be False; otherwise
        ' Start throws.
        p.StartInfo.UseShellExecute = False
        p.StartInfo.RedirectStandardOutput = True
        p.StartInfo.RedirectStandardError = True
        p.StartInfo.CreateNoWindow = False
        p.Start()
        Dim s As String = ""
        If p.StandardError IsNot Nothing Then
            ' ReadToEnd blocks until netsh closes its error stream, and standard output is read
            ' only after that.
            s = p.StandardError.ReadToEnd()
        End If
        Dim so As String = ""
        If p.StandardOutput IsNot Nothing Then
            so = p.StandardOutput.ReadToEnd()
        End If
        If Not String.IsNullOrEmpty(s) Then
            MsgBox(s)
        End If
        If Not String.IsNullOrEmpty(so) Then
            MsgBox(so)
        End If
        ' The process is waited for only after both streams are read, then disposed to release its
        ' handle.
        p.WaitForExit()
        p.Dispose()
    End Sub
    ''' <summary>
    ''' Runs netsh to delete the filter list RDP-IP-Block, using the same start, read, show and wait
    ''' steps as IPFilter_RegelLöschen.
    ''' </summary>
    Sub IPFilter_FilterlistLöschen()
        Dim p As New Process
        Dim netshProzess As String = "netsh.exe"
        p.StartInfo.Arguments = "ipsec static delete filterlist name=""RDP-IP-Block"""
        p.StartInfo.FileName = netshProzess
        p.StartInfo.UseShellExecute = False
        p.StartInfo.RedirectStandardOutput = True
        p.StartInfo.RedirectStandardError = True
        p.StartInfo.CreateNoWindow = False
        p.Start()
        Dim s As String = ""
        If p.StandardError IsNot Nothing Then
            s = p.StandardError.ReadToEnd()
        End If
        Dim so As String = ""
        If p.StandardOutput IsNot Nothing Then
            so = p.StandardOutput.ReadToEnd()
        End If
        If Not String.IsNullOrEmpty(s) Then
            MsgBox(s)
        End If
        If Not String.IsNullOrEmpty(so) Then
            MsgBox(so)
        End If
        p.WaitForExit()
        p.Dispose()
    End Sub


    ''' <summary>
    ''' Runs netsh to create the filter list RDP-IP-Block that the filter and rule commands below
    ''' refer to by name.
    ''' </summary>
    Sub IPFilter_FilterlisteErstellen()
        Dim p As New Process
        Dim netshProzess As String = "netsh.exe"
        p.StartInfo.Arguments = "ipsec static add filterlist name=""RDP-IP-Block"" description=""Automatische erstellte RDP-Blacklist"""
        p.StartInfo.FileName = netshProzess
        p.StartInfo.UseShellExecute = False
        p.StartInfo.RedirectStandardOutput = True
        p.StartInfo.RedirectStandardError = True
        p.StartInfo.CreateNoWindow = False
        p.Start()
        Dim s As String = ""
        If p.StandardError IsNot Nothing Then
            s = p.StandardError.ReadToEnd()
        End If
        Dim so As String = ""
        If p.StandardOutput IsNot Nothing Then
            so = p.StandardOutput.ReadToEnd()
        End If
        If Not String.IsNullOrEmpty(s) Then
            MsgBox(s)
        End If
        If Not String.IsNullOrEmpty(so) Then
            MsgBox(so)
        End If
        p.WaitForExit()
        p.Dispose()
    End Sub
    ''' <summary>
    ''' Runs netsh to add one filter to RDP-IP-Block matching the given source address against any
    ''' destination.
    ''' </summary>
    Sub IPFilter_FilterErstellen(ByVal strIPToBlock As String)
        Dim p As New Process
        Dim netshProzess As String = "netsh.exe"
        Dim strParam As String = "ipsec static add filter filterlist=""RDP-IP-Block"" srcaddr=""" + Replace(strIPToBlock, """", "") + """ dstaddr=any description=""" + Date.Now.ToShortDateString + " - RDP Einbruchsversuch"""
        p.StartInfo.Arguments = strParam
        p.StartInfo.FileName = netshProzess
        p.StartInfo.UseShellExecute = False
        p.StartInfo.RedirectStandardOutput = True
        p.StartInfo.RedirectStandardError = True
        p.StartInfo.CreateNoWindow = False
        p.Start()
        ' The full argument string is shown in a modal box, so reading netsh output waits until
        ' that box is closed.
        MsgBox(strParam)
        Dim s As String = ""
        If p.StandardError IsNot Nothing Then
            s = p.StandardError.ReadToEnd()
        End If
        Dim so As String = ""
        If p.StandardOutput IsNot Nothing Then
            so = p.StandardOutput.ReadToEnd()
        End If
        If Not String.IsNullOrEmpty(s) Then
            MsgBox(s)
        End If
        If Not String.IsNullOrEmpty(so) Then
            MsgBox(so)
        End If
        p.WaitForExit()
        p.Dispose()
    End Sub
    ''' <summary>
    ''' Runs netsh to add rule Regel1 to policy IP_Blacklist, joining filter list RDP-IP-Block with
    ''' filter action Block and activating it.
    ''' </summary>
    Sub IPFilter_RegelErstellen()
        Dim p As New Process
        Dim netshProzess As String = "netsh.exe"
        p.StartInfo.Arguments = "ipsec static add rule name=""Regel1"" policy=""IP_Blacklist"" filterlist=""RDP-IP-Block"" filteraction=""Block"" activate=yes"""
        p.StartInfo.FileName = netshProzess
        p.StartInfo.UseShellExecute = False
        p.StartInfo.RedirectStandardOutput = True
        p.StartInfo.RedirectStandardError = True
        p.StartInfo.CreateNoWindow = False
        p.Start()
        Dim s As String = ""
        If p.StandardError IsNot Nothing Then
            s = p.StandardError.ReadToEnd()
        End If
        Dim so As String = ""
        If p.StandardOutput IsNot Nothing Then
            so = p.StandardOutput.ReadToEnd()
        End If
        If Not String.IsNullOrEmpty(s) Then
            MsgBox(s)
        End If
        If Not String.IsNullOrEmpty(so) Then
            MsgBox(so)
        End If
        p.WaitForExit()
        p.Dispose()
    End Sub
    ''' <summary>
    ''' Runs netsh to set policy IP_Blacklist as assigned, with the same output handling as the
    ''' other helpers.
    ''' </summary>
    Sub IPFilter_PolicyAktivieren()
        Dim p As New Process
        Dim netshProzess As String = "netsh.exe"
        p.StartInfo.Arguments = "ipsec static set policy name=""IP_Blacklist"" assign=yes"""
        p.StartInfo.FileName = netshProzess
        p.StartInfo.UseShellExecute = False
        p.StartInfo.RedirectStandardOutput = True
        p.StartInfo.RedirectStandardError = True
        p.StartInfo.CreateNoWindow = False
        p.Start()
        Dim s As String = ""
        If p.StandardError IsNot Nothing Then
            s = p.StandardError.ReadToEnd()
        End If
        Dim so As String = ""
        If p.StandardOutput IsNot Nothing Then
            so = p.StandardOutput.ReadToEnd()
        End If
        If Not String.IsNullOrEmpty(s) Then
            MsgBox(s)
        End If
        If Not String.IsNullOrEmpty(so) Then
            MsgBox(so)
        End If
        p.WaitForExit()
        p.Dispose()
    End Sub

    Private Sub btnCheckConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckConnection.Click
        ' Attacks is used here only for its ConnectionString, which is shown before the open
        ' attempt so it is visible even when opening fails.
        Dim attack As New Attacks

        MsgBox(attack.ConnectionString)

        Try
            ' Opening and closing a SQL Server Compact connection is the whole test; any exception
            ' is reported by message instead of propagating.
            Dim con As New System.Data.SqlServerCe.SqlCeConnection(attack.ConnectionString)
            con.Open()
            con.Close()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub NotifyIcon1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyIcon1.DoubleClick
        ' Brings back a window that the LocationChanged handler hid while minimized.
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        Me.Focus()
    End Sub

    Private Sub FormOld_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LocationChanged
        ' Hiding the minimized form keeps it off the taskbar, so the tray icon double-click is the
        ' way back.
        If WindowState = FormWindowState.Minimized Then
            Hide()
        End If
    End Sub

    Private Sub btnCheckPolicy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckPolicy.Click
        Dim objWrapper As BlockLib.IPSecWrapper
        objWrapper = New BlockLib.IPSecWrapper
        Dim blnIsInstall As Boolean
        ' Each status button creates a fresh wrapper and maps one Boolean property to a fixed
        ' German message; the buttons below follow the same shape.
        blnIsInstall = objWrapper.IsPolicyInstalled
        If blnIsInstall = True Then
            MsgBox("Policy ist installiert")
        Else
            MsgBox("Policy nicht installiert")
        End If

    End Sub

    Private Sub btnCheckPolAsigned_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckPolAsigned.Click
        Dim objWrapper As BlockLib.IPSecWrapper
        objWrapper = New BlockLib.IPSecWrapper
        Dim blnIsInstall As Boolean
        blnIsInstall = objWrapper.IsPolicyAsigned
        If blnIsInstall = True Then
            MsgBox("Policy ist zugewiesen")
        Else
            MsgBox("Policy nicht zugewiesen")
        End If
    End Sub

    Private Sub btnCheckRuleinstalled_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckRuleinstalled.Click
        Dim objWrapper As BlockLib.IPSecWrapper
        objWrapper = New BlockLib.IPSecWrapper
        Dim blnIsInstall As Boolean
        blnIsInstall = objWrapper.IsRuleInstalled
        If blnIsInstall = True Then
            MsgBox("Rule ist installiert")
        Else
            MsgBox("Rule nicht installiert")
        End If
    End Sub

    Private Sub btnCheckFilterlist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckFilterlist.Click
        Dim objWrapper As BlockLib.IPSecWrapper
        objWrapper = New BlockLib.IPSecWrapper
        Dim blnIsInstall As Boolean
        blnIsInstall = objWrapper.IsFilterlistInstalled
        If blnIsInstall = True Then
            MsgBox("Filterlist ist installiert")
        Else
            MsgBox("Filterlist nicht installiert")
        End If
    End Sub

    Private Sub btnCheckFilterActionInstalled_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckFilterActionInstalled.Click
        Dim objWrapper As BlockLib.IPSecWrapper
        objWrapper = New BlockLib.IPSecWrapper
        Dim blnIsInstall As Boolean
        blnIsInstall = objWrapper.IsFilterActionInstalled
        If blnIsInstall = True Then
            MsgBox("FilterAction ist installiert")
        Else
            MsgBox("FilterAction nicht installiert")
        End If
    End Sub

    Private Sub btnEnshureIPSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnshureIPSec.Click
        Dim objWrapper As BlockLib.IPSecWrapper
        objWrapper = New BlockLib.IPSecWrapper
        Dim blnIsInstall As Boolean
        ' EnsurePolicyWorking returns a Boolean that selects the message shown.
        blnIsInstall = objWrapper.EnsurePolicyWorking
        If blnIsInstall = True Then
            MsgBox("Policy working")
        Else
            MsgBox("Policy not working")
        End If
    End Sub

    Private Sub btnHDDRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHDDRead.Click
        Dim su As New BlockLib.SystemUtility
        ' Index 0 is passed to GetHDDSerial and its result is shown as returned.
        MsgBox(su.GetHDDSerial(0))
    End Sub

    Private Sub btnOSVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOSVersion.Click
        Dim su As New BlockLib.SystemUtility
        MsgBox(su.GetOSVersionString)
    End Sub


    Private Sub btnMAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMAC.Click
        Dim su As New BlockLib.SystemUtility
        MsgBox(su.Get_MACAddress)
    End Sub

    Private Sub btnOSName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOSName.Click
        Dim su As New BlockLib.SystemUtility
        MsgBox(su.GetOSName)
    End Sub

    ''' <summary>
    ''' Writes a start line, then one log record per Security log entry that passes every filter
    ''' below; the record holds the write time and each replacement string with its index.
    ''' </summary>
    Public Sub WriteEventToLog()

        Dim logWriter As New BlockLib.LogProvider

        logWriter.Log("Logging Dorvarix events now!")

        For Each entry As EventLogEntry In _LogReader.Entries

            ' Only success audits are kept; the checks that follow are case-sensitive substring
            ' tests on the message text, and an entry must pass all of them to be logged.
            If Not entry.EntryType = EventLogEntryType.SuccessAudit Then
                Continue For
            End If

            If Not entry.Message.Contains("Neue Anmeldung") Then
                Continue For
            End If

            If Not entry.Message.Contains("winlogon.exe") Then
                Continue For
            End If

            If Not entry.Message.Contains("Quellnetzwerkadresse") Then
                Continue For
            End If

            If Not entry.Message.Contains("host01") Then
                Continue For
            End If

            Dim message As New Text.StringBuilder

            ' The write time is appended directly after the label, with no separator.
            message.AppendLine("Eventtime" & entry.TimeWritten.ToString)

            ' Replacement strings are the event's insertion values; an entry with three of them
            ' produces lines starting "0: ", "1: " and "2: ".
            For i As Integer = 0 To entry.ReplacementStrings.Length - 1

                message.AppendLine(i & ": " & entry.ReplacementStrings(i))


            Next


            ' The whole record goes to the log provider in a single Log call per entry.
            logWriter.Log(message.ToString)

        Next

    End Sub

    Private Sub btnDorvarix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDorvarix.Click
        WriteEventToLog()
    End Sub

    Private Sub btnEncrypt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEncrypt.Click
        Dim encr As New BlockLib.Encryptor()
        ' Encrypt2 is called with no arguments, and no result is read here.
        encr.Encrypt2()
    End Sub

    Private Sub btnIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIP.Click
        MsgBox(GetOwnIPAddress())
    End Sub

    ''' <summary>
    ''' Resolves the computer name through DNS and returns the first address in the result as text,
    ''' or an empty string when the list is empty or the lookup throws.
    ''' </summary>
    Private Function GetOwnIPAddress() As String

        Try

            Dim strHostName As String = System.Windows.Forms.SystemInformation.ComputerName
            Dim ip As System.Net.IPAddress
            ' The loop returns on its first pass, so only the first address is used and its family
            ' depends on the order DNS returns; an empty list falls through to the empty result.
            For Each ip In System.Net.Dns.GetHostEntry(strHostName).AddressList
                Return ip.ToString
            Next
        Catch
            'ignore
        End Try

        Return String.Empty

    End Function

    Private Sub btnProcArchitecture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProcArchitecture.Click
        Dim su As New BlockLib.SystemUtility
        MsgBox(su.GetProzessorArchitecture)
    End Sub
End Class
