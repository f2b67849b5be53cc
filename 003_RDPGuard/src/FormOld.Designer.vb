<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormOld
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormOld))
        Me.btnInstall = New System.Windows.Forms.Button()
        Me.btnBlockIPFromEvents = New System.Windows.Forms.Button()
        Me.btnShowAttacks = New System.Windows.Forms.Button()
        Me.btnIPListeLeeren = New System.Windows.Forms.Button()
        Me.btnCheckConnection = New System.Windows.Forms.Button()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.btnCheckPolicy = New System.Windows.Forms.Button()
        Me.btnCheckPolAsigned = New System.Windows.Forms.Button()
        Me.btnCheckRuleinstalled = New System.Windows.Forms.Button()
        Me.btnCheckFilterlist = New System.Windows.Forms.Button()
        Me.btnCheckFilterActionInstalled = New System.Windows.Forms.Button()
        Me.btnEnshureIPSec = New System.Windows.Forms.Button()
        Me.btnHDDRead = New System.Windows.Forms.Button()
        Me.btnOSVersion = New System.Windows.Forms.Button()
        Me.btnMAC = New System.Windows.Forms.Button()
        Me.btnOSName = New System.Windows.Forms.Button()
        Me.btnDorvarix = New System.Windows.Forms.Button()
        Me.btnEncrypt = New System.Windows.Forms.Button()
        Me.btnIP = New System.Windows.Forms.Button()
        Me.btnProcArchitecture = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnInstall
        '
        resources.ApplyResources(Me.btnInstall, "btnInstall")
        Me.btnInstall.Name = "btnInstall"
        Me.btnInstall.UseVisualStyleBackColor = True
        '
        'btnBlockIPFromEvents
        '
        resources.ApplyResources(Me.btnBlockIPFromEvents, "btnBlockIPFromEvents")
        Me.btnBlockIPFromEvents.Name = "btnBlockIPFromEvents"
        Me.btnBlockIPFromEvents.UseVisualStyleBackColor = True
        '
        'btnShowAttacks
        '
        resources.ApplyResources(Me.btnShowAttacks, "btnShowAttacks")
        Me.btnShowAttacks.Name = "btnShowAttacks"
        Me.btnShowAttacks.UseVisualStyleBackColor = True
        '
        'btnIPListeLeeren
        '
        resources.ApplyResources(Me.btnIPListeLeeren, "btnIPListeLeeren")
        Me.btnIPListeLeeren.Name = "btnIPListeLeeren"
        Me.btnIPListeLeeren.UseVisualStyleBackColor = True
        '
        'btnCheckConnection
        '
        resources.ApplyResources(Me.btnCheckConnection, "btnCheckConnection")
        Me.btnCheckConnection.Name = "btnCheckConnection"
        Me.btnCheckConnection.UseVisualStyleBackColor = True
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        resources.ApplyResources(Me.NotifyIcon1, "NotifyIcon1")
        '
        'btnCheckPolicy
        '
        resources.ApplyResources(Me.btnCheckPolicy, "btnCheckPolicy")
        Me.btnCheckPolicy.Name = "btnCheckPolicy"
        Me.btnCheckPolicy.UseVisualStyleBackColor = True
        '
        'btnCheckPolAsigned
        '
        resources.ApplyResources(Me.btnCheckPolAsigned, "btnCheckPolAsigned")
        Me.btnCheckPolAsigned.Name = "btnCheckPolAsigned"
        Me.btnCheckPolAsigned.UseVisualStyleBackColor = True
        '
        'btnCheckRuleinstalled
        '
        resources.ApplyResources(Me.btnCheckRuleinstalled, "btnCheckRuleinstalled")
        Me.btnCheckRuleinstalled.Name = "btnCheckRuleinstalled"
        Me.btnCheckRuleinstalled.UseVisualStyleBackColor = True
        '
        'btnCheckFilterlist
        '
        resources.ApplyResources(Me.btnCheckFilterlist, "btnCheckFilterlist")
        Me.btnCheckFilterlist.Name = "btnCheckFilterlist"
        Me.btnCheckFilterlist.UseVisualStyleBackColor = True
        '
        'btnCheckFilterActionInstalled
        '
        resources.ApplyResources(Me.btnCheckFilterActionInstalled, "btnCheckFilterActionInstalled")
        Me.btnCheckFilterActionInstalled.Name = "btnCheckFilterActionInstalled"
        Me.btnCheckFilterActionInstalled.UseVisualStyleBackColor = True
        '
        'btnEnshureIPSec
        '
        resources.ApplyResources(Me.btnEnshureIPSec, "btnEnshureIPSec")
        Me.btnEnshureIPSec.Name = "btnEnshureIPSec"
        Me.btnEnshureIPSec.UseVisualStyleBackColor = True
        '
        'btnHDDRead
        '
        resources.ApplyResources(Me.btnHDDRead, "btnHDDRead")
        Me.btnHDDRead.Name = "btnHDDRead"
        Me.btnHDDRead.UseVisualStyleBackColor = True
        '
        'btnOSVersion
        '
        resources.ApplyResources(Me.btnOSVersion, "btnOSVersion")
        Me.btnOSVersion.Name = "btnOSVersion"
        Me.btnOSVersion.UseVisualStyleBackColor = True
        '
        'btnMAC
        '
        resources.ApplyResources(Me.btnMAC, "btnMAC")
        Me.btnMAC.Name = "btnMAC"
        Me.btnMAC.UseVisualStyleBackColor = True
        '
        'btnOSName
        '
        resources.ApplyResources(Me.btnOSName, "btnOSName")
        Me.btnOSName.Name = "btnOSName"
        Me.btnOSName.UseVisualStyleBackColor = True
        '
        'btnDorvarix
        '
        resources.ApplyResources(Me.btnDorvarix, "btnDorvarix")
        Me.btnDorvarix.Name = "btnDorvarix"
        Me.btnDorvarix.UseVisualStyleBackColor = True
        '
        'btnEncrypt
        '
        resources.ApplyResources(Me.btnEncrypt, "btnEncrypt")
        Me.btnEncrypt.Name = "btnEncrypt"
        Me.btnEncrypt.UseVisualStyleBackColor = True
        '
        'btnIP
        '
        resources.ApplyResources(Me.btnIP, "btnIP")
        Me.btnIP.Name = "btnIP"
        Me.btnIP.UseVisualStyleBackColor = True
        '
        'btnProcArchitecture
        '
        resources.ApplyResources(Me.btnProcArchitecture, "btnProcArchitecture")
        Me.btnProcArchitecture.Name = "btnProcArchitecture"
        Me.btnProcArchitecture.UseVisualStyleBackColor = True
        '
        'FormOld
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnProcArchitecture)
        Me.Controls.Add(Me.btnIP)
        Me.Controls.Add(Me.btnEncrypt)
        Me.Controls.Add(Me.btnDorvarix)
        Me.Controls.Add(Me.btnOSName)
        Me.Controls.Add(Me.btnMAC)
        Me.Controls.Add(Me.btnOSVersion)
        Me.Controls.Add(Me.btnHDDRead)
        Me.Controls.Add(Me.btnEnshureIPSec)
        Me.Controls.Add(Me.btnCheckFilterActionInstalled)
        Me.Controls.Add(Me.btnCheckFilterlist)
        Me.Controls.Add(Me.btnCheckRuleinstalled)
        Me.Controls.Add(Me.btnCheckPolAsigned)
        Me.Controls.Add(Me.btnCheckPolicy)
        Me.Controls.Add(Me.btnCheckConnection)
        Me.Controls.Add(Me.btnIPListeLeeren)
        Me.Controls.Add(Me.btnShowAttacks)
        Me.Controls.Add(Me.btnBlockIPFromEvents)
        Me.Controls.Add(Me.btnInstall)
        Me.MaximizeBox = False
        Me.Name = "FormOld"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnInstall As System.Windows.Forms.Button
    Friend WithEvents btnBlockIPFromEvents As System.Windows.Forms.Button
    Friend WithEvents btnShowAttacks As System.Windows.Forms.Button
    Friend WithEvents btnIPListeLeeren As System.Windows.Forms.Button
    Friend WithEvents btnCheckConnection As System.Windows.Forms.Button
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents btnCheckPolicy As System.Windows.Forms.Button
    Friend WithEvents btnCheckPolAsigned As System.Windows.Forms.Button
    Friend WithEvents btnCheckRuleinstalled As System.Windows.Forms.Button
    Friend WithEvents btnCheckFilterlist As System.Windows.Forms.Button
    Friend WithEvents btnCheckFilterActionInstalled As System.Windows.Forms.Button
    Friend WithEvents btnEnshureIPSec As System.Windows.Forms.Button
    Friend WithEvents btnHDDRead As System.Windows.Forms.Button
    Friend WithEvents btnOSVersion As System.Windows.Forms.Button
    Friend WithEvents btnMAC As System.Windows.Forms.Button
    Friend WithEvents btnOSName As System.Windows.Forms.Button
    Friend WithEvents btnDorvarix As System.Windows.Forms.Button
    Friend WithEvents btnEncrypt As System.Windows.Forms.Button
    Friend WithEvents btnIP As System.Windows.Forms.Button
    Friend WithEvents btnProcArchitecture As System.Windows.Forms.Button

End Class
