''' <summary>
''' Drives the host's IPsec through netsh.exe with the names FormOld's IPFilter_* subs use: policy
''' "IP_Blacklist", filter list "RDP-IP-Block", filter action "Block" and rule "Regel1". Every
''' call gives True on success and shows no message box.
''' </summary>
Public Class IPSecWrapper

    Private Const cAddPolicy As String = "add policy name=""IP_Blacklist"""
    Private Const cAddFilterlist As String = "add filterlist name=""RDP-IP-Block"" description=""Automatische erstellte RDP-Blacklist"""
    Private Const cAddFilteraction As String = "add filteraction name=""Block"" action=block"
    Private Const cAddRule As String = "add rule name=""Regel1"" policy=""IP_Blacklist"" filterlist=""RDP-IP-Block"" filteraction=""Block"" activate=yes"
    Private Const cShowPolicy As String = "show policy name=""IP_Blacklist"""

    Public Function AddFilter(ByVal strIP As String) As Boolean
        Return AddFilter(strIP, Date.Now)
    End Function

    ''' <summary>
    ''' The description carries the block's created date, e.g. "05.03.2014 - RDP Einbruchsversuch"
    ''' on a German system. Double quotes are stripped from the address so it cannot end the quoted
    ''' value.
    ''' </summary>
    Public Function AddFilter(ByVal strIP As String, ByVal createdDate As Date) As Boolean
        Return Netsh("add filter filterlist=""RDP-IP-Block"" srcaddr=""" & Replace(strIP, """", "") & _
                     """ dstaddr=any description=""" & createdDate.ToShortDateString & " - RDP Einbruchsversuch""")
    End Function

    Public Function DeleteFilter(ByVal strIP As String) As Boolean
        Return Netsh("delete filter filterlist=""RDP-IP-Block"" srcaddr=""" & Replace(strIP, """", "") & """ dstaddr=any")
    End Function

    ''' <summary>
    ''' Empties the filter list by deleting and adding it again. The rule refers to the list, so it
    ''' is removed before and put back afterwards.
    ''' </summary>
    Public Function IPFilterlisteLöschen() As Boolean
        Dim blnRule As Boolean = IsRuleInstalled()

        If blnRule AndAlso Not Netsh("delete rule name=""Regel1"" policy=""IP_Blacklist""") Then Return False
        If IsFilterlistInstalled() AndAlso Not Netsh("delete filterlist name=""RDP-IP-Block""") Then Return False
        If Not Netsh(cAddFilterlist) Then Return False

        Return Not blnRule OrElse Netsh(cAddRule)
    End Function

    ''' <summary>
    ''' Installs whichever of policy, filter list, filter action and rule is missing.
    ''' </summary>
    Public Function IP_FilterInstallieren() As Boolean
        If Not IsPolicyInstalled() AndAlso Not Netsh(cAddPolicy) Then Return False
        If Not IsFilterlistInstalled() AndAlso Not Netsh(cAddFilterlist) Then Return False
        If Not IsFilterActionInstalled() AndAlso Not Netsh(cAddFilteraction) Then Return False
        If Not IsRuleInstalled() AndAlso Not Netsh(cAddRule) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Installs what is missing and assigns the policy, which is what makes its rule take effect.
    ''' </summary>
    Public Function EnsurePolicyWorking() As Boolean
        Return IP_FilterInstallieren() AndAlso (IsPolicyAsigned() OrElse Netsh("set policy name=""IP_Blacklist"" assign=yes"))
    End Function

    ''' <summary>
    ''' A policy that is not installed is not assigned either, which counts as success.
    ''' </summary>
    Public Function DeactivatePolicy() As Boolean
        Return Not IsPolicyInstalled() OrElse Netsh("set policy name=""IP_Blacklist"" assign=no")
    End Function

    Public Function IsPolicyInstalled() As Boolean
        Return Netsh(cShowPolicy)
    End Function

    ''' <summary>
    ''' Reads the "Assigned : YES" line of the policy.
    ''' </summary>
    Public Function IsPolicyAsigned() As Boolean
        Dim strOutput As String = ""

        If Not Netsh(cShowPolicy, strOutput) Then Return False

        For Each strLine As String In strOutput.Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            If strLine.StartsWith("Assigned") Then Return strLine.Split(":"c)(1).Trim = "YES"
        Next

        Return False
    End Function

    Public Function IsRuleInstalled() As Boolean
        Return Netsh("show rule name=""Regel1"" policy=""IP_Blacklist""")
    End Function

    Public Function IsFilterlistInstalled() As Boolean
        Return Netsh("show filterlist name=""RDP-IP-Block""")
    End Function

    Public Function IsFilterActionInstalled() As Boolean
        Return Netsh("show filteraction name=""Block""")
    End Function

    Private Function Netsh(ByVal strCommand As String) As Boolean
        Return Netsh(strCommand, "")
    End Function

    ''' <summary>
    ''' Runs "netsh.exe ipsec static &lt;command&gt;"; netsh ends with exit code 0 on success.
    ''' </summary>
    Private Function Netsh(ByVal strCommand As String, ByRef strOutput As String) As Boolean
        Dim p As New Process
        p.StartInfo.FileName = "netsh.exe"
        p.StartInfo.Arguments = "ipsec static " & strCommand
        p.StartInfo.UseShellExecute = False
        p.StartInfo.RedirectStandardOutput = True
        p.StartInfo.CreateNoWindow = True
        p.Start()
        strOutput = p.StandardOutput.ReadToEnd()
        p.WaitForExit()

        Return p.ExitCode = 0
    End Function

End Class
