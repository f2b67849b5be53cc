<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lblSlogan = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.PictureBoxIcon = New System.Windows.Forms.PictureBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.GroupBoxAnzeigen = New System.Windows.Forms.GroupBox()
        Me.lnkBlockierteIPs = New System.Windows.Forms.LinkLabel()
        Me.lblTitleBlockierteIPs = New System.Windows.Forms.Label()
        Me.lnkAttacks = New System.Windows.Forms.LinkLabel()
        Me.lblTitleAngiffe = New System.Windows.Forms.Label()
        Me.GroupBoxBlockiereinstellungen = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel4 = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblTitleIPBlockieren = New System.Windows.Forms.Label()
        Me.lnkBlockIP = New System.Windows.Forms.LinkLabel()
        Me.FlowLayoutPanel3 = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblTitleBlacklist = New System.Windows.Forms.Label()
        Me.lnkBlaklist = New System.Windows.Forms.LinkLabel()
        Me.ckbBlacklistActiv = New System.Windows.Forms.CheckBox()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblTitleWhitelist = New System.Windows.Forms.Label()
        Me.lnkWhiteList = New System.Windows.Forms.LinkLabel()
        Me.ckbWhiteListActiv = New System.Windows.Forms.CheckBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblTitleDefaultDetection = New System.Windows.Forms.Label()
        Me.lnkDefaultDetection = New System.Windows.Forms.LinkLabel()
        Me.ckbDefaultDetectionAktiv = New System.Windows.Forms.CheckBox()
        Me.lblTitleStatus = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.menuItemOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuItemStateChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuItemInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuItemExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ServiceController1 = New System.ServiceProcess.ServiceController()
        Me.menItemRegister = New System.Windows.Forms.ToolStripMenuItem()
        Dim ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Dim ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.PictureBoxIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxAnzeigen.SuspendLayout()
        Me.GroupBoxBlockiereinstellungen.SuspendLayout()
        Me.FlowLayoutPanel4.SuspendLayout()
        Me.FlowLayoutPanel3.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripSeparator1
        '
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New System.Drawing.Size(149, 6)
        '
        'ToolStripSeparator2
        '
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        ToolStripSeparator2.Size = New System.Drawing.Size(149, 6)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.SplitContainer1.Panel1.BackgroundImage = My.Resources.Resources.slider2
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblSlogan)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblTitle)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBoxIcon)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackgroundImage = My.Resources.Resources.body_bg
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblStatus)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBoxAnzeigen)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBoxBlockiereinstellungen)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblTitleStatus)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnClose)
        Me.SplitContainer1.Size = New System.Drawing.Size(453, 522)
        Me.SplitContainer1.SplitterDistance = 114
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 0
        '
        'lblSlogan
        '
        Me.lblSlogan.AutoSize = True
        Me.lblSlogan.BackColor = System.Drawing.Color.Transparent
        Me.lblSlogan.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.lblSlogan.Location = New System.Drawing.Point(169, 36)
        Me.lblSlogan.Name = "lblSlogan"
        Me.lblSlogan.Size = New System.Drawing.Size(257, 16)
        Me.lblSlogan.TabIndex = 3
        Me.lblSlogan.Text = "| Der Hackerschutz für RDP - Server"
        Me.lblSlogan.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.lblTitle.Location = New System.Drawing.Point(57, 30)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(117, 24)
        Me.lblTitle.TabIndex = 2
        Me.lblTitle.Text = "RDP-Guard"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'PictureBoxIcon
        '
        Me.PictureBoxIcon.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxIcon.Image = My.Resources.Resources.ipblogo
        Me.PictureBoxIcon.Location = New System.Drawing.Point(4, 15)
        Me.PictureBoxIcon.Name = "PictureBoxIcon"
        Me.PictureBoxIcon.Size = New System.Drawing.Size(47, 64)
        Me.PictureBoxIcon.TabIndex = 1
        Me.PictureBoxIcon.TabStop = False
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblStatus.ForeColor = System.Drawing.Color.DarkGreen
        Me.lblStatus.Location = New System.Drawing.Point(66, 376)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(36, 13)
        Me.lblStatus.TabIndex = 3
        Me.lblStatus.Text = "Aktiv"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GroupBoxAnzeigen
        '
        Me.GroupBoxAnzeigen.BackColor = System.Drawing.Color.Transparent
        Me.GroupBoxAnzeigen.Controls.Add(Me.lnkBlockierteIPs)
        Me.GroupBoxAnzeigen.Controls.Add(Me.lblTitleBlockierteIPs)
        Me.GroupBoxAnzeigen.Controls.Add(Me.lnkAttacks)
        Me.GroupBoxAnzeigen.Controls.Add(Me.lblTitleAngiffe)
        Me.GroupBoxAnzeigen.Location = New System.Drawing.Point(4, 20)
        Me.GroupBoxAnzeigen.Name = "GroupBoxAnzeigen"
        Me.GroupBoxAnzeigen.Size = New System.Drawing.Size(444, 121)
        Me.GroupBoxAnzeigen.TabIndex = 1
        Me.GroupBoxAnzeigen.TabStop = False
        Me.GroupBoxAnzeigen.Text = "Anzeigen"
        '
        'lnkBlockierteIPs
        '
        Me.lnkBlockierteIPs.AutoSize = True
        Me.lnkBlockierteIPs.Location = New System.Drawing.Point(9, 79)
        Me.lnkBlockierteIPs.Name = "lnkBlockierteIPs"
        Me.lnkBlockierteIPs.Size = New System.Drawing.Size(196, 13)
        Me.lnkBlockierteIPs.TabIndex = 3
        Me.lnkBlockierteIPs.TabStop = True
        Me.lnkBlockierteIPs.Text = "keine blockierte IP-Adressen vorhanden"
        '
        'lblTitleBlockierteIPs
        '
        Me.lblTitleBlockierteIPs.AutoSize = True
        Me.lblTitleBlockierteIPs.Location = New System.Drawing.Point(9, 66)
        Me.lblTitleBlockierteIPs.Name = "lblTitleBlockierteIPs"
        Me.lblTitleBlockierteIPs.Size = New System.Drawing.Size(163, 13)
        Me.lblTitleBlockierteIPs.TabIndex = 2
        Me.lblTitleBlockierteIPs.Text = "Blockierte IP Adressen anzeigen:"
        '
        'lnkAttacks
        '
        Me.lnkAttacks.AutoSize = True
        Me.lnkAttacks.Location = New System.Drawing.Point(9, 37)
        Me.lnkAttacks.Name = "lnkAttacks"
        Me.lnkAttacks.Size = New System.Drawing.Size(129, 13)
        Me.lnkAttacks.TabIndex = 1
        Me.lnkAttacks.TabStop = True
        Me.lnkAttacks.Text = "keine Angriffe protokolliert"
        '
        'lblTitleAngiffe
        '
        Me.lblTitleAngiffe.AutoSize = True
        Me.lblTitleAngiffe.Location = New System.Drawing.Point(9, 24)
        Me.lblTitleAngiffe.Name = "lblTitleAngiffe"
        Me.lblTitleAngiffe.Size = New System.Drawing.Size(231, 13)
        Me.lblTitleAngiffe.TabIndex = 0
        Me.lblTitleAngiffe.Text = "Sämtliche Angriffe seit der Installation anzeigen:"
        '
        'GroupBoxBlockiereinstellungen
        '
        Me.GroupBoxBlockiereinstellungen.BackColor = System.Drawing.Color.Transparent
        Me.GroupBoxBlockiereinstellungen.Controls.Add(Me.FlowLayoutPanel4)
        Me.GroupBoxBlockiereinstellungen.Controls.Add(Me.FlowLayoutPanel3)
        Me.GroupBoxBlockiereinstellungen.Controls.Add(Me.FlowLayoutPanel2)
        Me.GroupBoxBlockiereinstellungen.Controls.Add(Me.FlowLayoutPanel1)
        Me.GroupBoxBlockiereinstellungen.Location = New System.Drawing.Point(4, 147)
        Me.GroupBoxBlockiereinstellungen.Name = "GroupBoxBlockiereinstellungen"
        Me.GroupBoxBlockiereinstellungen.Size = New System.Drawing.Size(444, 193)
        Me.GroupBoxBlockiereinstellungen.TabIndex = 0
        Me.GroupBoxBlockiereinstellungen.TabStop = False
        Me.GroupBoxBlockiereinstellungen.Text = "Blockiereinstellungen"
        '
        'FlowLayoutPanel4
        '
        Me.FlowLayoutPanel4.Controls.Add(Me.lblTitleIPBlockieren)
        Me.FlowLayoutPanel4.Controls.Add(Me.lnkBlockIP)
        Me.FlowLayoutPanel4.Location = New System.Drawing.Point(6, 141)
        Me.FlowLayoutPanel4.Name = "FlowLayoutPanel4"
        Me.FlowLayoutPanel4.Size = New System.Drawing.Size(432, 34)
        Me.FlowLayoutPanel4.TabIndex = 14
        '
        'lblTitleIPBlockieren
        '
        Me.lblTitleIPBlockieren.AutoSize = True
        Me.FlowLayoutPanel4.SetFlowBreak(Me.lblTitleIPBlockieren, True)
        Me.lblTitleIPBlockieren.Location = New System.Drawing.Point(0, 0)
        Me.lblTitleIPBlockieren.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblTitleIPBlockieren.Name = "lblTitleIPBlockieren"
        Me.lblTitleIPBlockieren.Size = New System.Drawing.Size(178, 13)
        Me.lblTitleIPBlockieren.TabIndex = 4
        Me.lblTitleIPBlockieren.Text = "Eine einzellne IP-Adresse blockieren"
        '
        'lnkBlockIP
        '
        Me.lnkBlockIP.AutoSize = True
        Me.lnkBlockIP.Location = New System.Drawing.Point(0, 13)
        Me.lnkBlockIP.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lnkBlockIP.Name = "lnkBlockIP"
        Me.lnkBlockIP.Size = New System.Drawing.Size(110, 13)
        Me.lnkBlockIP.TabIndex = 5
        Me.lnkBlockIP.TabStop = True
        Me.lnkBlockIP.Text = "IP-Adresse blockieren"
        '
        'FlowLayoutPanel3
        '
        Me.FlowLayoutPanel3.Controls.Add(Me.lblTitleBlacklist)
        Me.FlowLayoutPanel3.Controls.Add(Me.lnkBlaklist)
        Me.FlowLayoutPanel3.Controls.Add(Me.ckbBlacklistActiv)
        Me.FlowLayoutPanel3.Location = New System.Drawing.Point(6, 100)
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        Me.FlowLayoutPanel3.Size = New System.Drawing.Size(432, 34)
        Me.FlowLayoutPanel3.TabIndex = 13
        '
        'lblTitleBlacklist
        '
        Me.lblTitleBlacklist.AutoEllipsis = True
        Me.lblTitleBlacklist.AutoSize = True
        Me.FlowLayoutPanel3.SetFlowBreak(Me.lblTitleBlacklist, True)
        Me.lblTitleBlacklist.Location = New System.Drawing.Point(0, 0)
        Me.lblTitleBlacklist.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblTitleBlacklist.Name = "lblTitleBlacklist"
        Me.lblTitleBlacklist.Size = New System.Drawing.Size(373, 13)
        Me.lblTitleBlacklist.TabIndex = 2
        Me.lblTitleBlacklist.Text = "Bestimmen Sie welche Benutzernamen sich nicht im System anmelden dürfen."
        '
        'lnkBlaklist
        '
        Me.lnkBlaklist.AutoSize = True
        Me.lnkBlaklist.Location = New System.Drawing.Point(0, 13)
        Me.lnkBlaklist.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lnkBlaklist.Name = "lnkBlaklist"
        Me.lnkBlaklist.Size = New System.Drawing.Size(99, 13)
        Me.lnkBlaklist.TabIndex = 3
        Me.lnkBlaklist.TabStop = True
        Me.lnkBlaklist.Text = "Blacklist bearbeiten"
        '
        'ckbBlacklistActiv
        '
        Me.ckbBlacklistActiv.AutoSize = True
        Me.ckbBlacklistActiv.Location = New System.Drawing.Point(105, 13)
        Me.ckbBlacklistActiv.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.ckbBlacklistActiv.Name = "ckbBlacklistActiv"
        Me.ckbBlacklistActiv.Size = New System.Drawing.Size(50, 17)
        Me.ckbBlacklistActiv.TabIndex = 7
        Me.ckbBlacklistActiv.Text = "Aktiv"
        Me.ckbBlacklistActiv.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Controls.Add(Me.lblTitleWhitelist)
        Me.FlowLayoutPanel2.Controls.Add(Me.lnkWhiteList)
        Me.FlowLayoutPanel2.Controls.Add(Me.ckbWhiteListActiv)
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(6, 61)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(432, 34)
        Me.FlowLayoutPanel2.TabIndex = 12
        '
        'lblTitleWhitelist
        '
        Me.lblTitleWhitelist.AutoEllipsis = True
        Me.lblTitleWhitelist.AutoSize = True
        Me.FlowLayoutPanel2.SetFlowBreak(Me.lblTitleWhitelist, True)
        Me.lblTitleWhitelist.Location = New System.Drawing.Point(0, 0)
        Me.lblTitleWhitelist.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblTitleWhitelist.Name = "lblTitleWhitelist"
        Me.lblTitleWhitelist.Size = New System.Drawing.Size(350, 13)
        Me.lblTitleWhitelist.TabIndex = 0
        Me.lblTitleWhitelist.Text = "Nur die in der Whitelist enthaltene Benutzernamen dürfen sich anmelden."
        '
        'lnkWhiteList
        '
        Me.lnkWhiteList.AutoSize = True
        Me.lnkWhiteList.Location = New System.Drawing.Point(0, 13)
        Me.lnkWhiteList.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lnkWhiteList.Name = "lnkWhiteList"
        Me.lnkWhiteList.Size = New System.Drawing.Size(100, 13)
        Me.lnkWhiteList.TabIndex = 1
        Me.lnkWhiteList.TabStop = True
        Me.lnkWhiteList.Text = "Whitelist bearbeiten"
        '
        'ckbWhiteListActiv
        '
        Me.ckbWhiteListActiv.AutoSize = True
        Me.ckbWhiteListActiv.Location = New System.Drawing.Point(106, 13)
        Me.ckbWhiteListActiv.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.ckbWhiteListActiv.Name = "ckbWhiteListActiv"
        Me.ckbWhiteListActiv.Size = New System.Drawing.Size(50, 17)
        Me.ckbWhiteListActiv.TabIndex = 6
        Me.ckbWhiteListActiv.Text = "Aktiv"
        Me.ckbWhiteListActiv.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.lblTitleDefaultDetection)
        Me.FlowLayoutPanel1.Controls.Add(Me.lnkDefaultDetection)
        Me.FlowLayoutPanel1.Controls.Add(Me.ckbDefaultDetectionAktiv)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(6, 20)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(432, 34)
        Me.FlowLayoutPanel1.TabIndex = 11
        '
        'lblTitleDefaultDetection
        '
        Me.lblTitleDefaultDetection.AutoSize = True
        Me.FlowLayoutPanel1.SetFlowBreak(Me.lblTitleDefaultDetection, True)
        Me.lblTitleDefaultDetection.Location = New System.Drawing.Point(0, 0)
        Me.lblTitleDefaultDetection.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTitleDefaultDetection.Name = "lblTitleDefaultDetection"
        Me.lblTitleDefaultDetection.Size = New System.Drawing.Size(290, 13)
        Me.lblTitleDefaultDetection.TabIndex = 8
        Me.lblTitleDefaultDetection.Text = "Generelle Einstellung für fehlgeschlagene Anmeldeversuche"
        '
        'lnkDefaultDetection
        '
        Me.lnkDefaultDetection.AutoSize = True
        Me.lnkDefaultDetection.Location = New System.Drawing.Point(0, 13)
        Me.lnkDefaultDetection.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lnkDefaultDetection.Name = "lnkDefaultDetection"
        Me.lnkDefaultDetection.Size = New System.Drawing.Size(168, 13)
        Me.lnkDefaultDetection.TabIndex = 9
        Me.lnkDefaultDetection.TabStop = True
        Me.lnkDefaultDetection.Text = "Standardüberwachung bearbeiten"
        '
        'ckbDefaultDetectionAktiv
        '
        Me.ckbDefaultDetectionAktiv.AutoSize = True
        Me.ckbDefaultDetectionAktiv.Location = New System.Drawing.Point(174, 13)
        Me.ckbDefaultDetectionAktiv.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ckbDefaultDetectionAktiv.Name = "ckbDefaultDetectionAktiv"
        Me.ckbDefaultDetectionAktiv.Size = New System.Drawing.Size(50, 17)
        Me.ckbDefaultDetectionAktiv.TabIndex = 10
        Me.ckbDefaultDetectionAktiv.Text = "Aktiv"
        Me.ckbDefaultDetectionAktiv.UseVisualStyleBackColor = True
        '
        'lblTitleStatus
        '
        Me.lblTitleStatus.AutoSize = True
        Me.lblTitleStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblTitleStatus.Location = New System.Drawing.Point(13, 376)
        Me.lblTitleStatus.Name = "lblTitleStatus"
        Me.lblTitleStatus.Size = New System.Drawing.Size(40, 13)
        Me.lblTitleStatus.TabIndex = 2
        Me.lblTitleStatus.Text = "Status:"
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.Transparent
        Me.btnClose.Location = New System.Drawing.Point(363, 371)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(85, 23)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "Schließen"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.NotifyIcon1.BalloonTipText = "BallonTipText"
        Me.NotifyIcon1.BalloonTipTitle = "BallonTipTitle"
        Me.NotifyIcon1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "RDP-Guard"
        Me.NotifyIcon1.Visible = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuItemOpen, Me.menuItemStateChange, ToolStripSeparator2, Me.menuItemInfo, Me.menItemRegister, ToolStripSeparator1, Me.menuItemExit})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(153, 148)
        '
        'menuItemOpen
        '
        Me.menuItemOpen.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.menuItemOpen.Name = "menuItemOpen"
        Me.menuItemOpen.Size = New System.Drawing.Size(152, 22)
        Me.menuItemOpen.Text = "Öffnen"
        '
        'menuItemStateChange
        '
        Me.menuItemStateChange.Name = "menuItemStateChange"
        Me.menuItemStateChange.Size = New System.Drawing.Size(152, 22)
        Me.menuItemStateChange.Text = "Aktivieren"
        '
        'menuItemInfo
        '
        Me.menuItemInfo.Name = "menuItemInfo"
        Me.menuItemInfo.Size = New System.Drawing.Size(152, 22)
        Me.menuItemInfo.Text = "Info"
        '
        'menuItemExit
        '
        Me.menuItemExit.Name = "menuItemExit"
        Me.menuItemExit.Size = New System.Drawing.Size(152, 22)
        Me.menuItemExit.Text = "Beenden"
        '
        'ServiceController1
        '
        Me.ServiceController1.ServiceName = "IPBlockControlerService"
        '
        'menItemRegister
        '
        Me.menItemRegister.Name = "menItemRegister"
        Me.menItemRegister.Size = New System.Drawing.Size(152, 22)
        Me.menItemRegister.Text = "Registrieren"
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(453, 522)
        Me.Controls.Add(Me.SplitContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(453, 522)
        Me.Name = "FormMain"
        Me.Text = "FormTest"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.PictureBoxIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxAnzeigen.ResumeLayout(False)
        Me.GroupBoxAnzeigen.PerformLayout()
        Me.GroupBoxBlockiereinstellungen.ResumeLayout(False)
        Me.FlowLayoutPanel4.ResumeLayout(False)
        Me.FlowLayoutPanel4.PerformLayout()
        Me.FlowLayoutPanel3.ResumeLayout(False)
        Me.FlowLayoutPanel3.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents PictureBoxIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblSlogan As System.Windows.Forms.Label
    Friend WithEvents GroupBoxAnzeigen As System.Windows.Forms.GroupBox
    Friend WithEvents lnkBlockierteIPs As System.Windows.Forms.LinkLabel
    Friend WithEvents lblTitleBlockierteIPs As System.Windows.Forms.Label
    Friend WithEvents lnkAttacks As System.Windows.Forms.LinkLabel
    Friend WithEvents lblTitleAngiffe As System.Windows.Forms.Label
    Friend WithEvents GroupBoxBlockiereinstellungen As System.Windows.Forms.GroupBox
    Friend WithEvents lnkBlaklist As System.Windows.Forms.LinkLabel
    Friend WithEvents lblTitleBlacklist As System.Windows.Forms.Label
    Friend WithEvents lnkWhiteList As System.Windows.Forms.LinkLabel
    Friend WithEvents lblTitleWhitelist As System.Windows.Forms.Label
    Friend WithEvents lnkBlockIP As System.Windows.Forms.LinkLabel
    Friend WithEvents lblTitleIPBlockieren As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblTitleStatus As System.Windows.Forms.Label
    Friend WithEvents ckbBlacklistActiv As System.Windows.Forms.CheckBox
    Friend WithEvents ckbWhiteListActiv As System.Windows.Forms.CheckBox
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents menuItemOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuItemStateChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuItemInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuItemExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ServiceController1 As System.ServiceProcess.ServiceController
    Friend WithEvents lnkDefaultDetection As System.Windows.Forms.LinkLabel
    Friend WithEvents lblTitleDefaultDetection As System.Windows.Forms.Label
    Friend WithEvents ckbDefaultDetectionAktiv As System.Windows.Forms.CheckBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel3 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel4 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents menItemRegister As System.Windows.Forms.ToolStripMenuItem
End Class
