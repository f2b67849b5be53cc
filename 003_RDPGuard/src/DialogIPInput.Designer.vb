<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogIPInput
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
        Me.lblIntro = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtIPAdress = New System.Windows.Forms.MaskedTextBox()
        Me.lblIPHead = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblIntro
        '
        Me.lblIntro.AutoSize = True
        Me.lblIntro.Location = New System.Drawing.Point(13, 13)
        Me.lblIntro.Name = "lblIntro"
        Me.lblIntro.Size = New System.Drawing.Size(290, 13)
        Me.lblIntro.TabIndex = 0
        Me.lblIntro.Text = "Bitte geben Sie die IP-Adresse ein, die Sie sperren möchten:"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(140, 78)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(221, 78)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Abbrechen"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txtIPAdress
        '
        Me.txtIPAdress.Location = New System.Drawing.Point(90, 43)
        Me.txtIPAdress.Mask = "000,000,000,000"
        Me.txtIPAdress.Name = "txtIPAdress"
        Me.txtIPAdress.Size = New System.Drawing.Size(125, 20)
        Me.txtIPAdress.TabIndex = 0
        '
        'lblIPHead
        '
        Me.lblIPHead.AutoSize = True
        Me.lblIPHead.Location = New System.Drawing.Point(13, 46)
        Me.lblIPHead.Name = "lblIPHead"
        Me.lblIPHead.Size = New System.Drawing.Size(58, 13)
        Me.lblIPHead.TabIndex = 4
        Me.lblIPHead.Text = "IP-Adresse"
        '
        'DialogIPInput
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(308, 113)
        Me.Controls.Add(Me.lblIPHead)
        Me.Controls.Add(Me.txtIPAdress)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblIntro)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogIPInput"
        Me.Text = "IP - Eingabe"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblIntro As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtIPAdress As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblIPHead As System.Windows.Forms.Label
End Class
