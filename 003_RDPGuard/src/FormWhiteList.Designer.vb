<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormWhiteList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormWhiteList))
        Me.lblTitleErklärung = New System.Windows.Forms.Label()
        Me.lblTitleBenutzenameHinzufügen = New System.Windows.Forms.Label()
        Me.txtBenutzername = New System.Windows.Forms.TextBox()
        Me.ListBoxWhiteList = New System.Windows.Forms.ListBox()
        Me.lblTitleWhitelist = New System.Windows.Forms.Label()
        Me.btnHinzufügen = New System.Windows.Forms.Button()
        Me.GroupBoxOptionen = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtFreigabeZeit = New System.Windows.Forms.MaskedTextBox()
        Me.lblTitleFreigeben = New System.Windows.Forms.Label()
        Me.RadioButtonBlockierDauer = New System.Windows.Forms.RadioButton()
        Me.RadioButtonDauerhaftblockieren = New System.Windows.Forms.RadioButton()
        Me.lblTitleSekunden = New System.Windows.Forms.Label()
        Me.txtZeitraum = New System.Windows.Forms.MaskedTextBox()
        Me.lblTitleInnerhalb = New System.Windows.Forms.Label()
        Me.lblTitleVersuche = New System.Windows.Forms.Label()
        Me.txtVersuche = New System.Windows.Forms.MaskedTextBox()
        Me.RadioButtonVersuche = New System.Windows.Forms.RadioButton()
        Me.RadioButtonIPSofortSperren = New System.Windows.Forms.RadioButton()
        Me.lblTitleAndererAccount = New System.Windows.Forms.Label()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.GroupBoxOptionen.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitleErklärung
        '
        Me.lblTitleErklärung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitleErklärung.AutoEllipsis = True
        Me.lblTitleErklärung.BackColor = System.Drawing.Color.Transparent
        Me.lblTitleErklärung.Location = New System.Drawing.Point(18, 9)
        Me.lblTitleErklärung.Name = "lblTitleErklärung"
        Me.lblTitleErklärung.Size = New System.Drawing.Size(329, 39)
        Me.lblTitleErklärung.TabIndex = 0
        Me.lblTitleErklärung.Text = "Definieren Sie welche Anmeldename für diesen Rechner erlaubt sind. Alle Anmeldeve" & _
            "rsuche bei denen der Anmeldename nicht in der Whitelist enthalten sind werden so" & _
            "fort blockiert."
        '
        'lblTitleBenutzenameHinzufügen
        '
        Me.lblTitleBenutzenameHinzufügen.AutoSize = True
        Me.lblTitleBenutzenameHinzufügen.BackColor = System.Drawing.Color.Transparent
        Me.lblTitleBenutzenameHinzufügen.Location = New System.Drawing.Point(15, 62)
        Me.lblTitleBenutzenameHinzufügen.Name = "lblTitleBenutzenameHinzufügen"
        Me.lblTitleBenutzenameHinzufügen.Size = New System.Drawing.Size(127, 13)
        Me.lblTitleBenutzenameHinzufügen.TabIndex = 1
        Me.lblTitleBenutzenameHinzufügen.Text = "Benutzename hinzufügen"
        '
        'txtBenutzername
        '
        Me.txtBenutzername.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBenutzername.Location = New System.Drawing.Point(149, 59)
        Me.txtBenutzername.Name = "txtBenutzername"
        Me.txtBenutzername.Size = New System.Drawing.Size(117, 20)
        Me.txtBenutzername.TabIndex = 2
        '
        'ListBoxWhiteList
        '
        Me.ListBoxWhiteList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBoxWhiteList.DisplayMember = "WL_Username"
        Me.ListBoxWhiteList.FormattingEnabled = True
        Me.ListBoxWhiteList.Location = New System.Drawing.Point(18, 103)
        Me.ListBoxWhiteList.Name = "ListBoxWhiteList"
        Me.ListBoxWhiteList.Size = New System.Drawing.Size(329, 95)
        Me.ListBoxWhiteList.TabIndex = 3
        Me.ListBoxWhiteList.ValueMember = "WL_Username"
        '
        'lblTitleWhitelist
        '
        Me.lblTitleWhitelist.AutoSize = True
        Me.lblTitleWhitelist.BackColor = System.Drawing.Color.Transparent
        Me.lblTitleWhitelist.Location = New System.Drawing.Point(15, 87)
        Me.lblTitleWhitelist.Name = "lblTitleWhitelist"
        Me.lblTitleWhitelist.Size = New System.Drawing.Size(47, 13)
        Me.lblTitleWhitelist.TabIndex = 4
        Me.lblTitleWhitelist.Text = "Whitelist"
        '
        'btnHinzufügen
        '
        Me.btnHinzufügen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHinzufügen.Location = New System.Drawing.Point(272, 57)
        Me.btnHinzufügen.Name = "btnHinzufügen"
        Me.btnHinzufügen.Size = New System.Drawing.Size(75, 23)
        Me.btnHinzufügen.TabIndex = 5
        Me.btnHinzufügen.Text = "Hinzufügen"
        Me.btnHinzufügen.UseVisualStyleBackColor = True
        '
        'GroupBoxOptionen
        '
        Me.GroupBoxOptionen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxOptionen.BackColor = System.Drawing.Color.Transparent
        Me.GroupBoxOptionen.Controls.Add(Me.Panel1)
        Me.GroupBoxOptionen.Controls.Add(Me.lblTitleSekunden)
        Me.GroupBoxOptionen.Controls.Add(Me.txtZeitraum)
        Me.GroupBoxOptionen.Controls.Add(Me.lblTitleInnerhalb)
        Me.GroupBoxOptionen.Controls.Add(Me.lblTitleVersuche)
        Me.GroupBoxOptionen.Controls.Add(Me.txtVersuche)
        Me.GroupBoxOptionen.Controls.Add(Me.RadioButtonVersuche)
        Me.GroupBoxOptionen.Controls.Add(Me.RadioButtonIPSofortSperren)
        Me.GroupBoxOptionen.Controls.Add(Me.lblTitleAndererAccount)
        Me.GroupBoxOptionen.Controls.Add(Me.ShapeContainer1)
        Me.GroupBoxOptionen.Location = New System.Drawing.Point(18, 236)
        Me.GroupBoxOptionen.Name = "GroupBoxOptionen"
        Me.GroupBoxOptionen.Size = New System.Drawing.Size(329, 189)
        Me.GroupBoxOptionen.TabIndex = 6
        Me.GroupBoxOptionen.TabStop = False
        Me.GroupBoxOptionen.Text = "Optionen"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtFreigabeZeit)
        Me.Panel1.Controls.Add(Me.lblTitleFreigeben)
        Me.Panel1.Controls.Add(Me.RadioButtonBlockierDauer)
        Me.Panel1.Controls.Add(Me.RadioButtonDauerhaftblockieren)
        Me.Panel1.Location = New System.Drawing.Point(7, 120)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(316, 63)
        Me.Panel1.TabIndex = 10
        '
        'txtFreigabeZeit
        '
        Me.txtFreigabeZeit.Enabled = False
        Me.txtFreigabeZeit.Location = New System.Drawing.Point(124, 24)
        Me.txtFreigabeZeit.Mask = "00"
        Me.txtFreigabeZeit.Name = "txtFreigabeZeit"
        Me.txtFreigabeZeit.Size = New System.Drawing.Size(21, 20)
        Me.txtFreigabeZeit.TabIndex = 10
        '
        'lblTitleFreigeben
        '
        Me.lblTitleFreigeben.AutoSize = True
        Me.lblTitleFreigeben.Enabled = False
        Me.lblTitleFreigeben.Location = New System.Drawing.Point(151, 31)
        Me.lblTitleFreigeben.Name = "lblTitleFreigeben"
        Me.lblTitleFreigeben.Size = New System.Drawing.Size(45, 13)
        Me.lblTitleFreigeben.TabIndex = 13
        Me.lblTitleFreigeben.Text = "Minuten"
        '
        'RadioButtonBlockierDauer
        '
        Me.RadioButtonBlockierDauer.AutoSize = True
        Me.RadioButtonBlockierDauer.Location = New System.Drawing.Point(3, 27)
        Me.RadioButtonBlockierDauer.Name = "RadioButtonBlockierDauer"
        Me.RadioButtonBlockierDauer.Size = New System.Drawing.Size(109, 17)
        Me.RadioButtonBlockierDauer.TabIndex = 12
        Me.RadioButtonBlockierDauer.Text = "IP freigeben nach"
        Me.RadioButtonBlockierDauer.UseVisualStyleBackColor = True
        '
        'RadioButtonDauerhaftblockieren
        '
        Me.RadioButtonDauerhaftblockieren.AutoSize = True
        Me.RadioButtonDauerhaftblockieren.Checked = True
        Me.RadioButtonDauerhaftblockieren.Location = New System.Drawing.Point(3, 3)
        Me.RadioButtonDauerhaftblockieren.Name = "RadioButtonDauerhaftblockieren"
        Me.RadioButtonDauerhaftblockieren.Size = New System.Drawing.Size(122, 17)
        Me.RadioButtonDauerhaftblockieren.TabIndex = 11
        Me.RadioButtonDauerhaftblockieren.TabStop = True
        Me.RadioButtonDauerhaftblockieren.Text = "dauerhaft blockieren"
        Me.RadioButtonDauerhaftblockieren.UseVisualStyleBackColor = True
        '
        'lblTitleSekunden
        '
        Me.lblTitleSekunden.AutoSize = True
        Me.lblTitleSekunden.Enabled = False
        Me.lblTitleSekunden.Location = New System.Drawing.Point(158, 91)
        Me.lblTitleSekunden.Name = "lblTitleSekunden"
        Me.lblTitleSekunden.Size = New System.Drawing.Size(56, 13)
        Me.lblTitleSekunden.TabIndex = 5
        Me.lblTitleSekunden.Text = "Sekunden"
        '
        'txtZeitraum
        '
        Me.txtZeitraum.Enabled = False
        Me.txtZeitraum.Location = New System.Drawing.Point(131, 88)
        Me.txtZeitraum.Mask = "00"
        Me.txtZeitraum.Name = "txtZeitraum"
        Me.txtZeitraum.Size = New System.Drawing.Size(21, 20)
        Me.txtZeitraum.TabIndex = 4
        '
        'lblTitleInnerhalb
        '
        Me.lblTitleInnerhalb.AutoSize = True
        Me.lblTitleInnerhalb.Location = New System.Drawing.Point(28, 91)
        Me.lblTitleInnerhalb.Name = "lblTitleInnerhalb"
        Me.lblTitleInnerhalb.Size = New System.Drawing.Size(71, 13)
        Me.lblTitleInnerhalb.TabIndex = 6
        Me.lblTitleInnerhalb.Text = "innerhalb von"
        '
        'lblTitleVersuche
        '
        Me.lblTitleVersuche.AutoSize = True
        Me.lblTitleVersuche.Enabled = False
        Me.lblTitleVersuche.Location = New System.Drawing.Point(158, 73)
        Me.lblTitleVersuche.Name = "lblTitleVersuche"
        Me.lblTitleVersuche.Size = New System.Drawing.Size(58, 13)
        Me.lblTitleVersuche.TabIndex = 5
        Me.lblTitleVersuche.Text = "Versuchen"
        '
        'txtVersuche
        '
        Me.txtVersuche.Enabled = False
        Me.txtVersuche.Location = New System.Drawing.Point(131, 68)
        Me.txtVersuche.Mask = "00"
        Me.txtVersuche.Name = "txtVersuche"
        Me.txtVersuche.Size = New System.Drawing.Size(21, 20)
        Me.txtVersuche.TabIndex = 4
        '
        'RadioButtonVersuche
        '
        Me.RadioButtonVersuche.AutoSize = True
        Me.RadioButtonVersuche.Location = New System.Drawing.Point(10, 71)
        Me.RadioButtonVersuche.Name = "RadioButtonVersuche"
        Me.RadioButtonVersuche.Size = New System.Drawing.Size(103, 17)
        Me.RadioButtonVersuche.TabIndex = 2
        Me.RadioButtonVersuche.Text = "IP sperren nach:"
        Me.RadioButtonVersuche.UseVisualStyleBackColor = True
        '
        'RadioButtonIPSofortSperren
        '
        Me.RadioButtonIPSofortSperren.AutoSize = True
        Me.RadioButtonIPSofortSperren.Checked = True
        Me.RadioButtonIPSofortSperren.Location = New System.Drawing.Point(10, 47)
        Me.RadioButtonIPSofortSperren.Name = "RadioButtonIPSofortSperren"
        Me.RadioButtonIPSofortSperren.Size = New System.Drawing.Size(102, 17)
        Me.RadioButtonIPSofortSperren.TabIndex = 1
        Me.RadioButtonIPSofortSperren.TabStop = True
        Me.RadioButtonIPSofortSperren.Text = "IP sofort sperren"
        Me.RadioButtonIPSofortSperren.UseVisualStyleBackColor = True
        '
        'lblTitleAndererAccount
        '
        Me.lblTitleAndererAccount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitleAndererAccount.Location = New System.Drawing.Point(7, 20)
        Me.lblTitleAndererAccount.Name = "lblTitleAndererAccount"
        Me.lblTitleAndererAccount.Size = New System.Drawing.Size(316, 26)
        Me.lblTitleAndererAccount.TabIndex = 0
        Me.lblTitleAndererAccount.Text = "Wenn ein Benutzer versucht sich mit einem anderen Benutzernamen anzumelden:"
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(3, 16)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(323, 170)
        Me.ShapeContainer1.TabIndex = 3
        Me.ShapeContainer1.TabStop = False
        '
        'LineShape1
        '
        Me.LineShape1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineShape1.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = 11
        Me.LineShape1.X2 = 311
        Me.LineShape1.Y1 = 99
        Me.LineShape1.Y2 = 99
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Location = New System.Drawing.Point(271, 205)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 7
        Me.btnDelete.Text = "Löschen"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(271, 436)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 8
        Me.btnClose.Text = "Schließen"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'FormWhiteList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.body_bg
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(366, 471)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.GroupBoxOptionen)
        Me.Controls.Add(Me.btnHinzufügen)
        Me.Controls.Add(Me.lblTitleWhitelist)
        Me.Controls.Add(Me.ListBoxWhiteList)
        Me.Controls.Add(Me.txtBenutzername)
        Me.Controls.Add(Me.lblTitleBenutzenameHinzufügen)
        Me.Controls.Add(Me.lblTitleErklärung)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(374, 503)
        Me.Name = "FormWhiteList"
        Me.ShowInTaskbar = False
        Me.Text = "FormWhiteList"
        Me.GroupBoxOptionen.ResumeLayout(False)
        Me.GroupBoxOptionen.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTitleErklärung As System.Windows.Forms.Label
    Friend WithEvents lblTitleBenutzenameHinzufügen As System.Windows.Forms.Label
    Friend WithEvents txtBenutzername As System.Windows.Forms.TextBox
    Friend WithEvents ListBoxWhiteList As System.Windows.Forms.ListBox
    Friend WithEvents lblTitleWhitelist As System.Windows.Forms.Label
    Friend WithEvents btnHinzufügen As System.Windows.Forms.Button
    Friend WithEvents GroupBoxOptionen As System.Windows.Forms.GroupBox
    Friend WithEvents lblTitleSekunden As System.Windows.Forms.Label
    Friend WithEvents txtZeitraum As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblTitleInnerhalb As System.Windows.Forms.Label
    Friend WithEvents lblTitleVersuche As System.Windows.Forms.Label
    Friend WithEvents txtVersuche As System.Windows.Forms.MaskedTextBox
    Friend WithEvents RadioButtonVersuche As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonIPSofortSperren As System.Windows.Forms.RadioButton
    Friend WithEvents lblTitleAndererAccount As System.Windows.Forms.Label
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtFreigabeZeit As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblTitleFreigeben As System.Windows.Forms.Label
    Friend WithEvents RadioButtonBlockierDauer As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonDauerhaftblockieren As System.Windows.Forms.RadioButton
End Class
