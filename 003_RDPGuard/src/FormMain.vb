' Main window of a tray tool that shows counts of recorded attacks and blocked IP addresses,
' toggles the whitelist, blacklist and default detection settings, and switches monitoring on or
' off by starting or stopping a Windows service and an IPSec policy. Checkbox handlers write to
' the Einstellungsmanager held in a field, while LoadData and SetState read from it; after the
' register dialog closes, that field is replaced with a new instance and SetState runs again.
' LoadData runs on load, on every visibility change, after the blocked-IP and block-IP dialogs,
' and on each timer tick. When SetState has to start the service, it launches CheckService on a
' separate thread, which polls the service and posts the status text back through Invoke. Option
' Compare Text makes string comparisons in this file case-insensitive.
Option Compare Text

Imports System.ServiceProcess
Imports System.Threading
Imports BlockLib

Public Class FormMain
#Region "Declaration"
    ''' <summary>
    ''' Offset of the mouse inside Panel1 when the button went down. MouseMove subtracts it from the
    ''' screen cursor position, so for a press at panel point (30,10) with the cursor at screen
    ''' (500,300), Left becomes 470 and Top becomes 290.
    ''' </summary>
    Private _CurrentPosition As New Point
    ''' <summary>
    ''' Button held during a drag on Panel1. None means no drag is in progress; MouseDown sets it
    ''' and MouseUp resets it.
    ''' </summary>
    Private _MouseButton As MouseButtons = MouseButtons.None

    ''' <summary>
    ''' Child windows are created on first access by the matching properties and then reused, so
    ''' each dialog keeps its contents between openings.
    ''' </summary>
    Private _formAttacks As FormAttackTable
    Private _formBlockedIPs As FormIPBlocked
    Private _formDefaultDetection As FormDefaultDetection
    Private _formWhitelist As FormWhiteList
    Private _formBlacklist As FormBlackList
    Private _formAbout As AboutBox
    Private _formRegister As FormRegister
    Private _DialogIPInput As DialogIPInput

    ''' <summary>
    ''' 180000 ms is three minutes, and a System.Timers.Timer repeats by default, so LoadData
    ''' refreshes the counts at that interval once Load starts the timer.
    ''' </summary>
    Private WithEvents _timer As New System.Timers.Timer(180000)

    ''' <summary>
    ''' Replaced after registration and after an expired demo, so other members read it through the
    ''' Einstellungsmanager property rather than keeping their own copy.
    ''' </summary>
    Private _Einstellungsmanager As Einstellungsmanager
    Private _Ipsecwrapper As IPSecWrapper
    Private _Logprovider As LogProvider

#End Region

#Region "Properties"
    ''' <summary>
    ''' A form shown with ShowDialog is hidden rather than disposed when it closes, which lets this
    ''' single lazily created instance be shown again.
    ''' </summary>
    Public ReadOnly Property FormAttacks() As FormAttackTable
        Get
            If (_formAttacks Is Nothing) Then
                _formAttacks = New FormAttackTable
            End If
            Return _formAttacks
        End Get
    End Property

    Public ReadOnly Property FormBlockedIps() As FormIPBlocked
        Get
            If (_formBlockedIPs Is Nothing) Then
                _formBlockedIPs = New FormIPBlocked
            End If
            Return _formBlockedIPs
        End Get
    End Property

    Public ReadOnly Property FormDefaultDetection() As FormDefaultDetection
        Get
            If (_formDefaultDetection Is Nothing) Then
                _formDefaultDetection = New FormDefaultDetection
            End If
            Return _formDefaultDetection
        End Get
    End Property

    Public ReadOnly Property FormWhitelist() As FormWhiteList
        Get
            If (_formWhitelist Is Nothing) Then
                _formWhitelist = New FormWhiteList
            End If
            Return _formWhitelist
        End Get
    End Property

    Public ReadOnly Property FormBlacklist() As FormBlackList
        Get
            If (_formBlacklist Is Nothing) Then
                _formBlacklist = New FormBlackList
            End If
            Return _formBlacklist
        End Get
    End Property

    Public ReadOnly Property FormAbout() As AboutBox
        Get
            If (_formAbout Is Nothing) Then
                _formAbout = New AboutBox
            End If
            Return _formAbout
        End Get
    End Property

    Public ReadOnly Property FormRegister() As FormRegister
        Get
            If (_formRegister Is Nothing) Then
                _formRegister = New FormRegister
            End If
            Return _formRegister
        End Get
    End Property

    Public ReadOnly Property DialogIPInput() As DialogIPInput
        Get
            If (_DialogIPInput Is Nothing) Then
                _DialogIPInput = New DialogIPInput
            End If
            Return _DialogIPInput
        End Get
    End Property


    ''' <summary>
    ''' Returns whatever the field holds at the moment, so callers see the new instance after the
    ''' register dialog has replaced it.
    ''' </summary>
    Public ReadOnly Property Einstellungsmanager() As Einstellungsmanager
        Get
            Return _Einstellungsmanager
        End Get
    End Property
    Public ReadOnly Property IPSecWrapper() As IPSecWrapper
        Get
            Return _Ipsecwrapper
        End Get
    End Property
    Public ReadOnly Property Logprovider() As LogProvider
        Get
            Return _Logprovider
        End Get
    End Property
#End Region

#Region "InitializeComponent"
    ''' <summary>
    ''' InitializeComponent must run first, because every caption assigned below needs its control
    ''' to exist already.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        ' instanzierung des Einstellungsmanager Objektes
        _Einstellungsmanager = Einstellungsmanager.GetInstance()

        _Ipsecwrapper = New IPSecWrapper()

        _Logprovider = New LogProvider()


        Me.lblSlogan.Text = My.Resources.FormsCaption.formMain_Title_Slogan

        Me.GroupBoxAnzeigen.Text = My.Resources.FormsCaption.formMain_Show
        Me.lblTitleAngiffe.Text = My.Resources.FormsCaption.formMain_Title_Attacks
        ' Both count links start with their "none" captions; LoadData replaces them with numbers
        ' once data is read.
        Me.lnkAttacks.Text = My.Resources.FormsCaption.formMain_Link_ShowAttacksNone
        Me.lblTitleBlockierteIPs.Text = My.Resources.FormsCaption.formMain_Title_BlockedIPs
        Me.lnkBlockierteIPs.Text = My.Resources.FormsCaption.formMain_Link_ShowBlockedNone

        Me.GroupBoxBlockiereinstellungen.Text = My.Resources.FormsCaption.formMain_Settings
        Me.lblTitleDefaultDetection.Text = My.Resources.FormsCaption.formMain_Title_DefaultDetection
        Me.lnkDefaultDetection.Text = My.Resources.FormsCaption.formMain_Link_EditDefaultDetection
        Me.lblTitleWhitelist.Text = My.Resources.FormsCaption.formMain_Title_Whitelist
        Me.lnkWhiteList.Text = My.Resources.FormsCaption.formMain_Link_EditWhiteList
        Me.lblTitleBlacklist.Text = My.Resources.FormsCaption.formMain_Title_Blacklist
        Me.lnkBlaklist.Text = My.Resources.FormsCaption.formMain_Link_EditBlacklist
        Me.lblTitleIPBlockieren.Text = My.Resources.FormsCaption.formMain_Title_BlockIP
        Me.lnkBlockIP.Text = My.Resources.FormsCaption.formMain_Link_BlockIP

        Me.ckbDefaultDetectionAktiv.Text = My.Resources.FormsCaption.formMain_State_Active
        Me.ckbWhiteListActiv.Text = My.Resources.FormsCaption.formMain_State_Active
        Me.ckbBlacklistActiv.Text = My.Resources.FormsCaption.formMain_State_Active

        Me.lblTitleStatus.Text = My.Resources.FormsCaption.formMain_Title_Status
        ' Shows Active until SetState runs during Load and sets the real state.
        Me.lblStatus.Text = My.Resources.FormsCaption.formMain_State_Active
        Me.btnClose.Text = My.Resources.Generall.button_Close

        Me.menuItemOpen.Text = My.Resources.FormsCaption.formMain_Context_Open
        ' Starts as Activate; SetState switches it between Activate and Deactivate to match
        ' Einstellungsmanager.Activated.
        Me.menuItemStateChange.Text = My.Resources.FormsCaption.formMain_Context_Activate
        Me.menuItemInfo.Text = My.Resources.FormsCaption.formMain_Context_About
        Me.menItemRegister.Text = My.Resources.FormsCaption.formMain_Context_Register
        Me.menuItemExit.Text = My.Resources.FormsCaption.formMain_Context_Exit

    End Sub


#End Region

#Region "Eventhandling"
    ''' <summary>
    ''' Records the button and the grab point that MouseMove uses to drag the borderless window by
    ''' Panel1.
    ''' </summary>
    Private Sub SplitContainer1_Panel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SplitContainer1.Panel1.MouseDown
        Me._MouseButton = e.Button
        Me.Update()

        Me._CurrentPosition.X = e.X
        Me._CurrentPosition.Y = e.Y
    End Sub
    Private Sub SplitContainer1_Panel1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SplitContainer1.Panel1.MouseMove
        ' Only a left-button drag moves the window; with no button held it just repaints, and any
        ' other button does nothing.
        Select Case Me._MouseButton
            Case MouseButtons.Left
                Me.Top = Cursor.Position.Y - Me._CurrentPosition.Y
                Me.Left = Cursor.Position.X - Me._CurrentPosition.X

                Me.Update()
            Case MouseButtons.None
                Me.Update()
            Case Else
                ' rechter Maustaste
        End Select


    End Sub
    Private Sub SplitContainer1_Panel1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SplitContainer1.Panel1.MouseUp
        ' Ends the drag, so later moves over the panel no longer shift the window.
        Me._MouseButton = MouseButtons.None

    End Sub

    ' ShowAttacks Link Clicked
    Private Sub lnkAttacks_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAttacks.LinkClicked
        Me.FormAttacks.ShowDialog()
    End Sub

    ' Wenn Anzahl der geblockten IP-Adresse gedrückt wurde
    Private Sub lnkBlockierteIPs_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkBlockierteIPs.LinkClicked
        Me.FormBlockedIps.ShowDialog()
        ' Closing the dialog may have changed the blocked addresses, so the counts are read again.
        Me.LoadData()
    End Sub

    ' Standardüberwachung im Formular editieren
    Private Sub lnkDefaultDetection_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDefaultDetection.LinkClicked
        Me.FormDefaultDetection.ShowDialog()
    End Sub

    Private Sub lnkWhiteList_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkWhiteList.LinkClicked
        Me.FormWhitelist.ShowDialog()
    End Sub

    ' Blacklist editieren der Blacklist
    Private Sub lnkBlaklist_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkBlaklist.LinkClicked
        Me.FormBlacklist.ShowDialog()
    End Sub

    ' IP-Blockieren
    Private Sub lnkBlockIP_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkBlockIP.LinkClicked
        Me.DialogIPInput.ShowDialog()
        ' A newly blocked address changes the blocked count, so the links are refreshed after the
        ' dialog closes.
        Me.LoadData()
    End Sub

    Private Sub FormMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Hides the tray icon so it does not stay behind in the notification area after the window
        ' closes.
        Me.NotifyIcon1.Visible = False
    End Sub

    Private Sub FormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' SetState runs before CheckDemo so an expired demo is disabled before the register dialog
        ' opens. The timer refreshes the counts on the window's own thread.
        _timer.SynchronizingObject = Me
        _timer.Start()
        Me.LoadData()
        Me.SetState()
        Me.CheckDemo()
    End Sub

    Private Sub FormMain_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        ' VisibleChanged fires on both Show and Hide, so the counts are reloaded each time the
        ' window appears or disappears.
        Me.LoadData()
    End Sub


#Region "ckbActiv_CheckedChanged"
    Private Sub ckbBlacklistActiv_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbBlacklistActiv.CheckedChanged
        ' Also fires when LoadData sets Checked in code, which writes the same value back to the
        ' settings.
        Me.Einstellungsmanager.BlacklistActivated = Me.ckbBlacklistActiv.Checked
    End Sub

    Private Sub ckbWhiteListActiv_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbWhiteListActiv.CheckedChanged
        Me.Einstellungsmanager.WhiteListActivated = Me.ckbWhiteListActiv.Checked
    End Sub

    Private Sub ckbDefaultDetectionAktiv_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbDefaultDetectionAktiv.CheckedChanged
        Me.Einstellungsmanager.DefaultDetectActivated = Me.ckbDefaultDetectionAktiv.Checked
    End Sub
#End Region
#Region "sytem tray contextMenu"
    ' Close
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Only hides the window so the tray icon stays; the context menu's Exit item is what
        ' actually closes the form.
        Me.Hide()
    End Sub

    ' Close
    Private Sub menuItemExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItemExit.Click
        ' Close raises FormClosing, which hides the tray icon first.
        Me.Close()
    End Sub

    ' Bei Doppelclick auf NotifyIcon
    Private Sub NotifyIcon1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyIcon1.DoubleClick
        ' Show alone can leave a restored window behind others, so it is also focused, activated
        ' and brought to the front.
        Me.Show()
        Me.Focus()
        Me.Activate()
        Me.BringToFront()
    End Sub

    ' Irgend etwas drauf klicked
    Private Sub NotifyIcon1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseClick
        ' wenn linke Maustaste gedrückt wurde
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.Show()
            Me.Focus()
            Me.Activate()
            Me.BringToFront()

        End If
        ' wenn rechte Maustaste gedrückt wurde
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' An empty position (0,0) falls back to the menu's default placement. Otherwise the
            ' menu's bottom-right corner is put at the cursor, using the size of
            ' ContextMenuStrip1: cursor (1200,800) with a 150x120 menu gives (1050,680).
            If Control.MousePosition.IsEmpty Then
                Me.NotifyIcon1.ContextMenuStrip.Show()
            Else
                Me.NotifyIcon1.ContextMenuStrip.Show(Control.MousePosition.X - Me.ContextMenuStrip1.Size.Width, Control.MousePosition.Y - Me.ContextMenuStrip1.Size.Height)
            End If
        End If
    End Sub


    ' Öffne Programm
    Private Sub menuItemOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItemOpen.Click
        Me.Show()
        Me.Focus()
    End Sub

    Private Sub menuItemInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItemInfo.Click
        Me.FormAbout.ShowDialog()
    End Sub

    ' Überwachung aktivieren ändern
    Private Sub menuItemStateChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItemStateChange.Click
        ' Flips the setting; SetState then starts or stops the service and policy to match.
        If Me.Einstellungsmanager.Activated Then
            Me.Einstellungsmanager.Activated = False
        Else
            Me.Einstellungsmanager.Activated = True
        End If
        Me.SetState()
    End Sub
#End Region
#Region "Aktivierung"

    Private Sub menItemRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menItemRegister.Click

        Me.FormRegister.ShowDialog()
        ' Replaced with a fresh instance before SetState checks IsDemo and the days left again
        ' after the register dialog.
        _Einstellungsmanager = Nothing
        _Einstellungsmanager = New Einstellungsmanager()
        Me.SetState()
    End Sub
#End Region


#End Region

#Region "Methods"
    ''' <summary>
    ''' Counts come from new DataAccess objects on each call. A positive count is prefixed to the
    ''' caption, so 5 attacks gives "5 " followed by the attacks caption; zero shows the "none"
    ''' caption.
    ''' </summary>
    Public Sub LoadData()
        Dim tmpAttacks As New DataAccess.Attacks()
        Dim tmpAnzahlAtt As Integer = tmpAttacks.GetNumberOfAttacks()

        ' With zero attacks the link shows the "none" text again.
        If (tmpAnzahlAtt > 0) Then
            Me.lnkAttacks.Text = tmpAnzahlAtt & " " & My.Resources.FormsCaption.formMain_Link_ShowAttacks
        Else
            Me.lnkAttacks.Text = My.Resources.FormsCaption.formMain_Link_ShowAttacksNone
        End If

        Dim tmpBlocked As New DataAccess.Blocked()
        Dim tmpAnzahlBl As Integer = tmpBlocked.GetNumberOfBlockedIPs()

        If (tmpAnzahlBl > 0) Then
            Me.lnkBlockierteIPs.Text = tmpAnzahlBl & " " & My.Resources.FormsCaption.formMain_Link_ShowBlocked
        Else
            Me.lnkBlockierteIPs.Text = My.Resources.FormsCaption.formMain_Link_ShowBlockedNone
        End If

        ' Setting Checked raises the CheckedChanged handlers, which store these same values back
        ' into the settings.
        Me.ckbWhiteListActiv.Checked = Einstellungsmanager.WhiteListActivated
        Me.ckbBlacklistActiv.Checked = Einstellungsmanager.BlacklistActivated
        Me.ckbDefaultDetectionAktiv.Checked = Einstellungsmanager.DefaultDetectActivated
    End Sub

    ''' <summary>
    ''' Applies the activation state in two steps. An expired demo first forces Activated off and
    ''' disables the window. Then the state is applied: Active means the IPSec policy and then the
    ''' service, and Inactive means the service and then the policy. In a test environment only the
    ''' label and menu text change.
    ''' </summary>
    Public Sub SetState()
        ' If Demo Version expired then the control can not be open or switched otherwise
        If Einstellungsmanager.IsDemo And Einstellungsmanager.GetTestDaysLeft() = 0 Then
            Einstellungsmanager.Activated = False
            ' Disabling the form blocks all of its controls, but the tray menu stays usable except
            ' for the activate/deactivate item, so Register and Exit still work.
            Me.Enabled = False
            Me.menuItemStateChange.Enabled = False
        Else
            Me.Enabled = True
            Me.menuItemStateChange.Enabled = True
        End If

        If Einstellungsmanager.Activated Then
            Me.lblStatus.Text = My.Resources.FormsCaption.formMain_State_Active
            Me.lblStatus.ForeColor = Color.DarkGreen
            Me.menuItemStateChange.Text = My.Resources.FormsCaption.formMain_Context_Deactivate
            ' Check Service
            If Not My.Settings.IsTestEnvironment Then

                ' Be sure that IPSec policy working
                If Not Me.IPSecWrapper.EnsurePolicyWorking() Then
                    Me.lblStatus.Text = My.Resources.FormsCaption.formMain_State_Error
                    Me.lblStatus.ForeColor = Color.Red
                    Exit Sub
                End If

                ' Running leaves the Active label in place. StartPending only shows Initializing,
                ' because a start is already under way.
                If ServiceController1.Status <> ServiceControllerStatus.Running Then
                    If ServiceController1.Status = ServiceControllerStatus.StartPending Then
                        Me.lblStatus.Text = My.Resources.FormsCaption.formMain_State_Initializing
                        Me.lblStatus.ForeColor = Color.Blue
                    Else
                        ServiceController1.Start()
                        Me.lblStatus.Text = My.Resources.FormsCaption.formMain_State_Initializing
                        Me.lblStatus.ForeColor = Color.Blue
                        ' Polling runs on its own thread so the two-second sleeps in CheckService
                        ' do not freeze the window.
                        Dim tmpCheck As New Thread(AddressOf Me.CheckService)
                        tmpCheck.Start()
                    End If

                End If
            End If

        Else
            Me.lblStatus.Text = My.Resources.FormsCaption.formMain_State_Inactive
            Me.lblStatus.ForeColor = Color.Red
            Me.menuItemStateChange.Text = My.Resources.FormsCaption.formMain_Context_Activate
            ' Dienst anhalten
            If Not My.Settings.IsTestEnvironment Then

                ' The service is stopped only if it is not already stopped. A failure is logged,
                ' the label shows Error, and the method returns before the policy is deactivated.
                If ServiceController1.Status <> ServiceControllerStatus.Stopped Then
                    Try
                        ServiceController1.Stop()
                    Catch ex As System.Exception
                        Logprovider.Log("Error by stopping IP-Block-Prozess: " & ex.Message)
                        Me.lblStatus.Text = My.Resources.FormsCaption.formMain_State_Error
                        Me.lblStatus.ForeColor = Color.Red
                        Exit Sub
                    End Try

                End If
                ' Check if ipsec policy delete
                If Not Me.IPSecWrapper.DeactivatePolicy() Then
                    Me.Logprovider.Log("Error by deactivating IPSec Policy")
                    Me.lblStatus.Text = My.Resources.FormsCaption.formMain_State_Error
                    Me.lblStatus.ForeColor = Color.Red

                Else
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Polls every two seconds until the service reports Running. The counter is raised before each
    ''' sleep and tested after it, so the error is shown after the eleventh wait, about 22 seconds
    ''' in. Control updates go through Invoke because this runs off the UI thread.
    ''' </summary>
    Public Sub CheckService()
        Dim tryCounter As Integer = 0
        ' Starts True, and only the timeout branch clears it, so leaving the loop normally means
        ' the service reached Running.
        Dim serviceStarted As Boolean = True


        ' wartezeit darf 20 Sekunden nicht überschreiten
        While ServiceController1.Status <> ServiceControllerStatus.Running
            ' ServiceController caches Status, so Refresh is needed on each pass or the loop would
            ' keep seeing the old value.
            ServiceController1.Refresh()

            tryCounter += 1
            Thread.Sleep(2000)

            If tryCounter > 10 Then
                ' This runs on the polling thread, so the label is set on the window's thread.
                Me.Invoke(Sub()
                              Me.lblStatus.Text = My.Resources.FormsCaption.formMain_State_Error
                              Me.lblStatus.ForeColor = Color.Red
                          End Sub)
                serviceStarted = False
                Exit While
            End If


        End While

        If serviceStarted Then
            ' Marshals the Active label update onto the window's thread, just as the error branch
            ' does.
            Me.Invoke(Sub()
                          Me.lblStatus.Text = My.Resources.FormsCaption.formMain_State_Active
                          Me.lblStatus.ForeColor = Color.DarkGreen
                      End Sub)
        End If
    End Sub


    ''' <summary>
    ''' Returns at once for non-demo copies, which also skips the audit check. An expired demo opens
    ''' the register dialog and then rebuilds the settings and state. Otherwise SetStartCount is
    ''' called. After either case, the Security-log audit check runs while CountStartConfig is below
    ''' 3.
    ''' </summary>
    Public Sub CheckDemo()
        If Not Einstellungsmanager.IsDemo Then
            Exit Sub
        End If

        Dim i As Integer = Einstellungsmanager.GetTestDaysLeft()

        ' wenn testeinstellung abgelaufen muss sich der benutzer einloggen
        If i = 0 Then
            Me.FormRegister.ShowDialog()

            _Einstellungsmanager = Nothing
            _Einstellungsmanager = New Einstellungsmanager
            Me.SetState()
        Else
            Einstellungsmanager.SetStartCount()
        End If



        ' wenn zu wenig gestartet wurde wird eine überprüfung vorgenommen ob Grundeinstellungen stimmen
        If Einstellungsmanager.CountStartConfig < 3 Then
            ' Any exception from the check, such as being unable to read the Security log without
            ' sufficient rights, is swallowed so startup continues.
            Try
                CheckAuditLoggonEnabled()
            Catch ex As Exception

            End Try

        End If

    End Sub


    ''' <summary>
    ''' Scans Security log entries and stops at the first one the converter turns into an Attack. If
    ''' none qualifies, including when the log is empty, it shows an informational message.
    ''' </summary>
    Public Sub CheckAuditLoggonEnabled()
        Dim found As Boolean = False

        Using securityLog As New EventLog("Security")
            For Each evt As EventLogEntry In securityLog.Entries
                ' A new converter is created for each entry; the loop only uses whether
                ' GetAttackFromEvent returns something.
                Dim tmpEventConverter As New EventToAttackConverter()
                Dim tmpAttack As Attack = tmpEventConverter.GetAttackFromEvent(evt)

                If Not tmpAttack Is Nothing Then
                    found = True
                    Exit For
                End If
            Next
        End Using

        If Not found Then
            MsgBox(My.Resources.Generall.error_NoAuditLogon_Message, MsgBoxStyle.Information, My.Resources.Generall.error_NoAuditLogon_Title)
        End If


    End Sub

    Private Sub lblStatus_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblStatus.DoubleClick

        ' A plain double-click does nothing and any modifier other than Ctrl exits. Only
        ' Ctrl+double-click opens a new, non-modal FormOld each time.
        If Control.ModifierKeys = Keys.None Then
            ' nichts machen
        ElseIf Control.ModifierKeys <> Keys.Control Then
            Exit Sub
        Else


            Dim tmpFormOld As New FormOld

            tmpFormOld.Show()


        End If


    End Sub

    ''' <summary>
    ''' Load sets SynchronizingObject to this form, so Elapsed runs on the window's thread and
    ''' LoadData can update controls directly; Refresh then repaints.
    ''' </summary>
    Private Sub _timer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles _timer.Elapsed
        Me.LoadData()
        Me.Refresh()
    End Sub

#End Region

End Class
