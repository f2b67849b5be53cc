<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormRegister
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormRegister))
        Me.lblIntro = New System.Windows.Forms.Label
        Me.btnBuy = New System.Windows.Forms.Button
        Me.GroupBoxBuy = New System.Windows.Forms.GroupBox
        Me.GroupBoxLizenz = New System.Windows.Forms.GroupBox
        Me.lblTitleOpen = New System.Windows.Forms.Label
        Me.btnActivate = New System.Windows.Forms.Button
        Me.btnOpenFile = New System.Windows.Forms.Button
        Me.lblPfad = New System.Windows.Forms.Label
        Me.lblTitle_Pfad = New System.Windows.Forms.Label
        Me.lblLizenzDescription = New System.Windows.Forms.Label
        Me.lblTitleStatus = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.GroupBoxBuy.SuspendLayout()
        Me.GroupBoxLizenz.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblIntro
        '
        Me.lblIntro.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblIntro.Location = New System.Drawing.Point(6, 16)
        Me.lblIntro.Name = "lblIntro"
        Me.lblIntro.Size = New System.Drawing.Size(324, 43)
        Me.lblIntro.TabIndex = 0
        Me.lblIntro.Text = "Dies ist eine 30 tägige Testversion. Nach Ablauf der Testzeit können Sie RDP-Guar" & _
            "d auf unserem Onlineshop erwerben. Klicken Sie auf jetzt kaufen um zum Onlineshop" & _
            " zu gelangen. "
        '
        'btnBuy
        '
        Me.btnBuy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnBuy.AutoSize = True
        Me.btnBuy.Location = New System.Drawing.Point(9, 68)
        Me.btnBuy.Name = "btnBuy"
        Me.btnBuy.Size = New System.Drawing.Size(101, 23)
        Me.btnBuy.TabIndex = 1
        Me.btnBuy.Text = "Kaufen"
        Me.btnBuy.UseVisualStyleBackColor = True
        '
        'GroupBoxBuy
        '
        Me.GroupBoxBuy.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBoxBuy.Controls.Add(Me.lblIntro)
        Me.GroupBoxBuy.Controls.Add(Me.btnBuy)
        Me.GroupBoxBuy.Location = New System.Drawing.Point(13, 13)
        Me.GroupBoxBuy.Name = "GroupBoxBuy"
        Me.GroupBoxBuy.Size = New System.Drawing.Size(336, 97)
        Me.GroupBoxBuy.TabIndex = 2
        Me.GroupBoxBuy.TabStop = False
        Me.GroupBoxBuy.Text = "GroupBoxBuy"
        '
        'GroupBoxLizenz
        '
        Me.GroupBoxLizenz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBoxLizenz.Controls.Add(Me.lblTitleOpen)
        Me.GroupBoxLizenz.Controls.Add(Me.btnActivate)
        Me.GroupBoxLizenz.Controls.Add(Me.btnOpenFile)
        Me.GroupBoxLizenz.Controls.Add(Me.lblPfad)
        Me.GroupBoxLizenz.Controls.Add(Me.lblTitle_Pfad)
        Me.GroupBoxLizenz.Controls.Add(Me.lblLizenzDescription)
        Me.GroupBoxLizenz.Location = New System.Drawing.Point(12, 118)
        Me.GroupBoxLizenz.Name = "GroupBoxLizenz"
        Me.GroupBoxLizenz.Size = New System.Drawing.Size(337, 145)
        Me.GroupBoxLizenz.TabIndex = 3
        Me.GroupBoxLizenz.TabStop = False
        Me.GroupBoxLizenz.Text = "GroupBoxLizenz"
        '
        'lblTitleOpen
        '
        Me.lblTitleOpen.AutoSize = True
        Me.lblTitleOpen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleOpen.Location = New System.Drawing.Point(7, 69)
        Me.lblTitleOpen.Name = "lblTitleOpen"
        Me.lblTitleOpen.Size = New System.Drawing.Size(135, 13)
        Me.lblTitleOpen.TabIndex = 5
        Me.lblTitleOpen.Text = "Lizenzdatei auswählen"
        '
        'btnActivate
        '
        Me.btnActivate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnActivate.Enabled = False
        Me.btnActivate.Location = New System.Drawing.Point(10, 113)
        Me.btnActivate.Name = "btnActivate"
        Me.btnActivate.Size = New System.Drawing.Size(75, 23)
        Me.btnActivate.TabIndex = 4
        Me.btnActivate.Text = "Freischalten"
        Me.btnActivate.UseVisualStyleBackColor = True
        '
        'btnOpenFile
        '
        Me.btnOpenFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOpenFile.AutoSize = True
        Me.btnOpenFile.Location = New System.Drawing.Point(189, 85)
        Me.btnOpenFile.Name = "btnOpenFile"
        Me.btnOpenFile.Size = New System.Drawing.Size(31, 23)
        Me.btnOpenFile.TabIndex = 3
        Me.btnOpenFile.Text = "..."
        Me.btnOpenFile.UseVisualStyleBackColor = True
        '
        'lblPfad
        '
        Me.lblPfad.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPfad.AutoEllipsis = True
        Me.lblPfad.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lblPfad.Location = New System.Drawing.Point(48, 87)
        Me.lblPfad.Name = "lblPfad"
        Me.lblPfad.Padding = New System.Windows.Forms.Padding(2)
        Me.lblPfad.Size = New System.Drawing.Size(132, 18)
        Me.lblPfad.TabIndex = 2
        Me.lblPfad.Text = "kein Pfad gesetzt"
        '
        'lblTitle_Pfad
        '
        Me.lblTitle_Pfad.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTitle_Pfad.AutoSize = True
        Me.lblTitle_Pfad.Location = New System.Drawing.Point(7, 90)
        Me.lblTitle_Pfad.Name = "lblTitle_Pfad"
        Me.lblTitle_Pfad.Size = New System.Drawing.Size(32, 13)
        Me.lblTitle_Pfad.TabIndex = 1
        Me.lblTitle_Pfad.Text = "Pfad:"
        '
        'lblLizenzDescription
        '
        Me.lblLizenzDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblLizenzDescription.Location = New System.Drawing.Point(10, 20)
        Me.lblLizenzDescription.Name = "lblLizenzDescription"
        Me.lblLizenzDescription.Size = New System.Drawing.Size(321, 52)
        Me.lblLizenzDescription.TabIndex = 0
        Me.lblLizenzDescription.Text = "lblLizenzdescrription"
        '
        'lblTitleStatus
        '
        Me.lblTitleStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTitleStatus.AutoSize = True
        Me.lblTitleStatus.Location = New System.Drawing.Point(13, 277)
        Me.lblTitleStatus.Name = "lblTitleStatus"
        Me.lblTitleStatus.Size = New System.Drawing.Size(37, 13)
        Me.lblTitleStatus.TabIndex = 4
        Me.lblTitleStatus.Text = "Status"
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(60, 277)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(209, 13)
        Me.lblStatus.TabIndex = 5
        Me.lblStatus.Text = "Noch 30 Tage bis Ihre Testversion abläuft!"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "licencekey.bin"
        Me.OpenFileDialog1.Filter = "Licence-File (*.bin)|*.bin"
        Me.OpenFileDialog1.RestoreDirectory = True
        '
        'FormRegister
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(361, 302)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblTitleStatus)
        Me.Controls.Add(Me.GroupBoxLizenz)
        Me.Controls.Add(Me.GroupBoxBuy)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormRegister"
        Me.Text = "Registrieren"
        Me.GroupBoxBuy.ResumeLayout(False)
        Me.GroupBoxBuy.PerformLayout()
        Me.GroupBoxLizenz.ResumeLayout(False)
        Me.GroupBoxLizenz.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblIntro As System.Windows.Forms.Label
    Friend WithEvents btnBuy As System.Windows.Forms.Button
    Friend WithEvents GroupBoxBuy As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxLizenz As System.Windows.Forms.GroupBox
    Friend WithEvents btnOpenFile As System.Windows.Forms.Button
    Friend WithEvents lblPfad As System.Windows.Forms.Label
    Friend WithEvents lblTitle_Pfad As System.Windows.Forms.Label
    Friend WithEvents lblLizenzDescription As System.Windows.Forms.Label
    Friend WithEvents btnActivate As System.Windows.Forms.Button
    Friend WithEvents lblTitleStatus As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblTitleOpen As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
