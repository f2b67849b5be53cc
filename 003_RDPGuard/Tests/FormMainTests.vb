Imports System.IO
Imports System.ServiceProcess
Imports BlockLib
Imports BlockLib.DataAccess
Imports BlockLib.Tests.TestEnvironment
Imports Caption = RDPGuard.My.Resources.FormsCaption
Imports Generall = RDPGuard.My.Resources.Generall

Public Class FormMainTests

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so Prepare runs once before every
    ''' test.
    ''' </summary>
    Public Sub New()
        Prepare()
    End Sub

    <Fact>
    Public Sub Start_WithTheTrialExpired_DisablesProtection_AndOpensTheRegistration()
        ' The policy is put in place first, so the check after the form closes shows that the
        ' expired trial unassigned it.
        Dim ipsec As New IPSecWrapper
        ipsec.EnsurePolicyWorking()
        ' With no failed logon in the security log, the audit check finds none and shows its
        ' message; the test at the end of this class shows that one failed logon leaves it silent.
        ClearSecurityLog()

        Using form As New FormMain
            ' Dialogs come back in the order they were shown: the registration window first, then
            ' the audit message box.
            Dim shown As List(Of String) = CloseDialogs(Sub() form.Show())

            ' A window is described as its title, "|", then its controls' texts. StartsWith
            ' therefore checks the title, and Contains finds the expired status among the control
            ' texts.
            Assert.StartsWith(Caption.formRegister_Title & "|", shown(0))
            Assert.Contains(Caption.formRegister_Status_Expired, shown(0))
            Assert.Equal(Generall.error_NoAuditLogon_Message, shown(1))
            Assert.Equal(2, shown.Count)
            Assert.False(form.Enabled)
            Assert.False(form.menuItemStateChange.Enabled)
            Assert.Equal(Caption.formMain_State_Inactive, form.lblStatus.Text)
            ' _timer is read through reflection as a non-public property. It stays enabled even
            ' though protection is off.
            Assert.True(CType(GetType(FormMain).GetProperty("_timer", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form), Timers.Timer).Enabled)
        End Using
        ' A new Einstellungsmanager is used, so the assertion sees the settings as stored after
        ' the form is disposed.
        Assert.False(New Einstellungsmanager().Activated)
        Assert.False(ipsec.IsPolicyAsigned())
    End Sub

    <Fact>
    Public Sub MainWindow_ShowsTheCounts_AndItsBoxesSaveTheSettings()
        Using form As New FormMain
            ' With no attacks and no blocked addresses stored, both links show their "none"
            ' captions.
            form.LoadData()
            Assert.Equal(Caption.formMain_Link_ShowAttacksNone, form.lnkAttacks.Text)
            Assert.Equal(Caption.formMain_Link_ShowBlockedNone, form.lnkBlockierteIPs.Text)

            Dim attacks As New Attacks
            attacks.InsertAttack("PC", "10.0.0.1", "admin", Date.Now)
            attacks.InsertAttack("PC", "10.0.0.2", "admin", Date.Now)
            ' Call lets a method run on a new object in a single statement.
            Call New Blocked().InsertIPToBlock("10.0.0.1")
            ' LoadData must run again to pick up the new rows. Each link then shows its count, a
            ' space and its caption: 2 attacks and 1 blocked address.
            form.LoadData()
            Assert.Equal("2 " & Caption.formMain_Link_ShowAttacks, form.lnkAttacks.Text)
            Assert.Equal("1 " & Caption.formMain_Link_ShowBlocked, form.lnkBlockierteIPs.Text)

            ' No button is pressed. The settings read after the Using block show that changing a
            ' box alone saves it.
            form.ckbWhiteListActiv.Checked = True
            form.ckbBlacklistActiv.Checked = True
            form.ckbDefaultDetectionAktiv.Checked = False
        End Using

        Dim settings As New Einstellungsmanager
        Assert.True(settings.WhiteListActivated)
        Assert.True(settings.BlacklistActivated)
        Assert.False(settings.DefaultDetectActivated)
    End Sub

    <Fact>
    Public Sub Activating_ShowsTheRunningService_AndDeactivating_StopsItAndUnassignsThePolicy()
        Dim ipsec As New IPSecWrapper
        ipsec.EnsurePolicyWorking()
        ' The controller starts IPBlockControlerService and keeps its PID in this lock file while
        ' it runs. The file's removal below shows that the service has stopped.
        Dim service As New ServiceController With {.ServiceName = "IPBlockControlerService"}
        Dim lockFile As String = Path.Combine(Folder, "IPBlockControlerService.lock")
        service.Start()
        ' Start returns at once, so the test waits until Refresh reports Running, which means the
        ' service is ready to be stopped.
        WaitFor(Function()
                    service.Refresh()
                    Return service.Status = ServiceControllerStatus.Running
                End Function)

        Using form As New FormMain
            ' Activating waits for the service on a thread of its own, which must not touch the
            ' window's controls directly (the window and its label are made as on screen).
            Dim windowHandles As IntPtr() = {form.Handle, form.lblStatus.Handle}
            ' The label is set to another caption first, so reading Active afterwards proves that
            ' CheckService changed it.
            form.lblStatus.Text = Caption.formMain_State_Initializing
            Dim failure As Exception = Nothing
            ' An exception on the worker thread is kept and asserted on the test thread, where
            ' xUnit can report it.
            Dim check As New Threading.Thread(Sub()
                                                  Try
                                                      form.CheckService()
                                                  Catch ex As Exception
                                                      failure = ex
                                                  End Try
                                              End Sub)
            ' While this is on, any direct access to a control from the worker thread throws
            ' InvalidOperationException, and that exception ends up in failure.
            Control.CheckForIllegalCrossThreadCalls = True
            check.Start()
            WaitFor(Function()
                        ' DoEvents pumps the test thread's messages, so calls the worker marshals
                        ' onto the window can run. Without it the worker could wait on them
                        ' forever.
                        Application.DoEvents()
                        Return Not check.IsAlive
                    End Function)
            ' The flag is process-wide, so it is switched back off for the tests that follow.
            Control.CheckForIllegalCrossThreadCalls = False
            Assert.Null(failure)
            Assert.Equal(Caption.formMain_State_Active, form.lblStatus.Text)

            ' Calling SetState on the active window deactivates it.
            form.SetState()
            Assert.Equal(Caption.formMain_State_Inactive, form.lblStatus.Text)
        End Using

        ' Stopping the service removes the lock file only after the service shuts down, so the
        ' test polls for it.
        WaitFor(Function() Not File.Exists(lockFile))
        Assert.False(ipsec.IsPolicyAsigned())
        ' Deactivating unassigns the policy but leaves it installed.
        Assert.True(ipsec.IsPolicyInstalled())
    End Sub

    <Fact>
    Public Sub TrayInfo_ShowsTheAboutBox_WithTitleAndVersion()
        Using form As New FormMain
            ' Single also asserts that the Info item shows exactly one modal window.
            Dim shown As String = CloseDialogs(Sub() form.menuItemInfo.PerformClick()).Single()

            ' The about box's title comes first, then its controls' texts, as AboutBox_Load fills
            ' them from the assembly info; the version is the test assembly's own.
            Assert.StartsWith("RDP-Guard|RDP-Guard|Version " & GetType(FormMain).Assembly.GetName().Version.ToString(), shown)
        End Using
    End Sub

    <Fact>
    Public Sub AuditCheck_FindsAFailedLogonInTheSecurityLog()
        ClearSecurityLog()
        ' One failed logon is written, so the audit check below is expected to show no message
        ' box.
        FailedLogon.Program.Write("admin", "10.0.0.5", "PC")

        Using form As New FormMain
            Assert.Empty(CloseDialogs(Sub() form.CheckAuditLoggonEnabled()))
        End Using
    End Sub

End Class
