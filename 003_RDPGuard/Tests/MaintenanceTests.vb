Imports System.IO
Imports BlockLib
Imports BlockLib.DataAccess
Imports BlockLib.Tests.TestEnvironment
Imports Caption = RDPGuard.My.Resources.FormsCaption

Public Class MaintenanceTests

    Public Sub New()
        ' Each test starts from the state that Prepare sets up.
        Prepare()
    End Sub

    <Fact>
    Public Sub Register_ShowsTheExpiredTrial_AndActivateRefusesAFileThatIsNoLicence()
        Dim notALicence As String = Path.Combine(Folder, "not-a-licence.txt")
        ' A plain text file that cannot be decrypted as a licence.
        File.WriteAllText(notALicence, "no licence")

        Using form As New FormRegister
            form.Show()
            ' The expired trial is already shown right after Show.
            Assert.Equal(Caption.formRegister_Status_Expired, form.lblStatus.Text)
            ' As btnOpenFile leaves it once the file is chosen.
            form.lblPfad.Text = notALicence
            ' The button is enabled by hand because the file dialog is skipped.
            form.btnActivate.Enabled = True
            Dim shown As String = CloseDialogs(Sub() form.btnActivate.PerformClick()).Single()
            ' The message is the caption followed by "Error: " and the failure's text.
            Assert.StartsWith(Caption.formRegister_Error_UnableToDecryptLicence & "Error: ", shown)
        End Using
        ' No licence file is written when activation fails.
        Assert.False(File.Exists(Path.Combine(Folder, Einstellungsmanager.Licencefilename)))
    End Sub

    <Fact>
    Public Sub Register_BuyHandsTheOpenerTheShopAddressWithTheMAC()
        Dim opened As String = Path.Combine(Folder, "xdg-open.log")
        ' An old log is deleted, so the wait below only ends on this click's write.
        File.Delete(opened)
        ' The opener writes what it was handed to the file this variable names, and the test reads
        ' it back afterwards.
        Environment.SetEnvironmentVariable("XDG_OPEN_LOG", opened)

        Using form As New FormRegister
            form.Show()
            form.btnBuy.PerformClick()
            ' The opener runs apart from the form, so the test polls for its log.
            WaitFor(Function() File.Exists(opened))
            ' The register window stays open after Buy.
            Assert.True(form.Visible)
        End Using
        Dim mac As String = Web.HttpUtility.UrlEncode(New SystemUtility().Get_MACAddress())
        ' A non-empty value shows that an adapter's MAC address was found. The URL-encoded MAC is
        ' appended as the cart's additional field.
        Assert.NotEqual("", mac)
        Assert.Equal("https://secure.shareit.com/shareit/cart.html?PRODUCT[300501984]=1&ADD[300501984][ADDITIONAL1]=" & mac,
                     File.ReadAllText(opened).TrimEnd())
    End Sub

    <Fact>
    Public Sub Maintenance_ImportStoresTheFailedLogonsOfTheSecurityLog()
        ClearSecurityLog()
        FailedLogon.Program.Write("admin", "10.0.0.1", "PC1")
        ' A successful logon between the two failed ones must not be imported. Its 21 insertion
        ' strings are all "-".
        EventLog.WriteEvent("LSA", New EventInstance(4624, 0, EventLogEntryType.SuccessAudit), Enumerable.Repeat("-", 21).ToArray())
        FailedLogon.Program.Write("guest", "10.0.0.2", "PC2")

        Using form As New FormOld
            form.Show()
            ' Pressing the button imports the log's failed logons. The rows below keep the order
            ' of the log.
            form.btnBlockIPFromEvents.PerformClick()
        End Using

        Dim rows = New Attacks().GetAttacksAll().Rows
        Assert.Equal(2, rows.Count)
        Assert.Equal(("10.0.0.1", "admin", "PC1"), (CStr(rows(0)("AT_IP")), CStr(rows(0)("AT_AIM_ACCOUNT_NAME")), CStr(rows(0)("AT_WORKSTATION"))))
        Assert.Equal(("10.0.0.2", "guest"), (CStr(rows(1)("AT_IP")), CStr(rows(1)("AT_AIM_ACCOUNT_NAME"))))
    End Sub

    <Fact>
    Public Sub RawAttackList_ShowsTheFailureAuditEntriesOnly()
        ClearSecurityLog()
        ' There are 21 distinct strings, v0 to v20, so each column's value shows which index it
        ' was read from.
        Dim values As String() = Enumerable.Range(0, 21).Select(Function(i) "v" & i).ToArray()
        EventLog.WriteEvent("LSA", New EventInstance(4625, 0, EventLogEntryType.FailureAudit), values)
        ' A success audit is written too. Single below proves that only the failure audit is
        ' listed.
        EventLog.WriteEvent("LSA", New EventInstance(4624, 0, EventLogEntryType.SuccessAudit), values)

        Using form As New FormAttacks
            form.Show()
            Dim row As DataGridViewRow = form.DataGridView1.Rows.Cast(Of DataGridViewRow)().Single()
            ' Windows XP and Server 2003 (major version 5) write the older layout.
            Dim older As Boolean = New SystemUtility().GetOSVersion() = 5
            ' The IP is at index 11 in the older layout and 19 otherwise; the port is at 12 or 20,
            ' and the account at 0 or 5.
            Assert.Equal(If(older, "v11", "v19"), row.Cells("IP").Value)
            Assert.Equal(If(older, "v12", "v20"), row.Cells("Port").Value)
            Assert.Equal(If(older, "v0", "v5"), row.Cells("Anmeldename").Value)
        End Using
    End Sub

End Class
