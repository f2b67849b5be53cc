<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormIPBlocked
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormIPBlocked))
        Me.dgvBlockedIPs = New System.Windows.Forms.DataGridView()
        Me.Aktion = New System.Windows.Forms.DataGridViewLinkColumn()
        Me.B_IP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.B_CREATEDDATE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Persistent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ReleaseDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.B_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dgvBlockedIPs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvBlockedIPs
        '
        Me.dgvBlockedIPs.AllowUserToAddRows = False
        Me.dgvBlockedIPs.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvBlockedIPs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvBlockedIPs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Aktion, Me.B_IP, Me.B_CREATEDDATE, Me.Persistent, Me.ReleaseDate, Me.B_ID})
        Me.dgvBlockedIPs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvBlockedIPs.Location = New System.Drawing.Point(0, 0)
        Me.dgvBlockedIPs.Name = "dgvBlockedIPs"
        Me.dgvBlockedIPs.ReadOnly = True
        Me.dgvBlockedIPs.ShowEditingIcon = False
        Me.dgvBlockedIPs.Size = New System.Drawing.Size(342, 268)
        Me.dgvBlockedIPs.TabIndex = 0
        '
        'Aktion
        '
        Me.Aktion.Frozen = True
        Me.Aktion.HeaderText = "Aktion"
        Me.Aktion.Name = "Aktion"
        Me.Aktion.ReadOnly = True
        Me.Aktion.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Aktion.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Aktion.Text = "Löschen"
        Me.Aktion.ToolTipText = "Klicken Sie hier um die IP-Adresse von der Sperrliste zu entfernen!"
        Me.Aktion.UseColumnTextForLinkValue = True
        '
        'B_IP
        '
        Me.B_IP.DataPropertyName = "B_IP"
        Me.B_IP.Frozen = True
        Me.B_IP.HeaderText = "IP-Adresse"
        Me.B_IP.Name = "B_IP"
        Me.B_IP.ReadOnly = True
        '
        'B_CREATEDDATE
        '
        Me.B_CREATEDDATE.DataPropertyName = "B_CREATEDDATE"
        DataGridViewCellStyle1.Format = "G"
        Me.B_CREATEDDATE.DefaultCellStyle = DataGridViewCellStyle1
        Me.B_CREATEDDATE.Frozen = True
        Me.B_CREATEDDATE.HeaderText = "Blockiert am"
        Me.B_CREATEDDATE.Name = "B_CREATEDDATE"
        Me.B_CREATEDDATE.ReadOnly = True
        '
        'Persistent
        '
        Me.Persistent.DataPropertyName = "B_PERSISTENT"
        Me.Persistent.Frozen = True
        Me.Persistent.HeaderText = "Persistent"
        Me.Persistent.Name = "Persistent"
        Me.Persistent.ReadOnly = True
        Me.Persistent.Visible = False
        '
        'ReleaseDate
        '
        Me.ReleaseDate.DataPropertyName = "B_RELEASEDATE"
        Me.ReleaseDate.Frozen = True
        Me.ReleaseDate.HeaderText = "ReleaseDate"
        Me.ReleaseDate.Name = "ReleaseDate"
        Me.ReleaseDate.ReadOnly = True
        Me.ReleaseDate.Visible = False
        '
        'B_ID
        '
        Me.B_ID.DataPropertyName = "B_ID"
        Me.B_ID.Frozen = True
        Me.B_ID.HeaderText = "B_ID"
        Me.B_ID.Name = "B_ID"
        Me.B_ID.ReadOnly = True
        Me.B_ID.Visible = False
        '
        'FormIPBlocked
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(342, 268)
        Me.Controls.Add(Me.dgvBlockedIPs)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormIPBlocked"
        Me.ShowInTaskbar = False
        Me.Text = "geblockte IP-Adressen"
        CType(Me.dgvBlockedIPs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvBlockedIPs As System.Windows.Forms.DataGridView
    Friend WithEvents Aktion As DataGridViewLinkColumn
    Friend WithEvents B_IP As DataGridViewTextBoxColumn
    Friend WithEvents B_CREATEDDATE As DataGridViewTextBoxColumn
    Friend WithEvents Persistent As DataGridViewTextBoxColumn
    Friend WithEvents ReleaseDate As DataGridViewTextBoxColumn
    Friend WithEvents B_ID As DataGridViewTextBoxColumn
End Class
