''' <summary>
''' Edits a list of usernames held by the Whitelist data-access object and a set of blocking options
''' held by the Einstellungsmanager singleton. On load, FillData binds the sorted list and LoadData
''' copies the stored options into the radio buttons and text boxes. AddUser and DeleteUser can be
''' reached by buttons or by the Enter and Delete keys. They write straight to the store and then
''' call FillData to rebind the list. The options are written back only by SaveData, which the close
''' button calls. Both data-access objects are created lazily by their properties, and the Blacklist
''' object is only queried so that a name it already holds is refused.
''' </summary>
Public Class FormWhiteList

    ''' <summary>
    ''' Created on first access, so a caller may hand in its own instance through the setter before
    ''' the form uses it; setting Nothing makes the next Get build a fresh one.
    ''' </summary>
    Public Property DACWhitelist() As BlockLib.DataAccess.Whitelist
        Get
            If _DACWhitelist Is Nothing Then
                _DACWhitelist = New BlockLib.DataAccess.Whitelist
            End If

            Return _DACWhitelist
        End Get
        Set(ByVal value As BlockLib.DataAccess.Whitelist)
            _DACWhitelist = value
        End Set
    End Property
    Private _DACWhitelist As BlockLib.DataAccess.Whitelist

    ''' <summary>
    ''' Lazily created like DACWhitelist and only read by AddUser, to refuse names the blacklist
    ''' already holds.
    ''' </summary>
    Public Property DACBlacklist() As BlockLib.DataAccess.Blacklist
        Get
            If _DACBlacklist Is Nothing Then
                _DACBlacklist = New BlockLib.DataAccess.Blacklist
            End If

            Return _DACBlacklist
        End Get
        Set(ByVal value As BlockLib.DataAccess.Blacklist)
            _DACBlacklist = value
        End Set
    End Property
    Private _DACBlacklist As BlockLib.DataAccess.Blacklist

    ''' <summary>
    ''' Captions are assigned from resources only after InitializeComponent has created the
    ''' controls; before that every control reference would still be Nothing.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Text initialisieren
        Me.Text = My.Resources.FormsCaption.formWhitelist_Title
        lblTitleErklärung.Text = My.Resources.FormsCaption.formWhitelist_Intro
        lblTitleBenutzenameHinzufügen.Text = My.Resources.FormsCaption.formWhitelist_Title_AddUsername
        btnHinzufügen.Text = My.Resources.Generall.button_Add
        btnDelete.Text = My.Resources.Generall.button_Delete
        GroupBoxOptionen.Text = My.Resources.FormsCaption.formWhitelist_Options
        lblTitleAndererAccount.Text = My.Resources.FormsCaption.formWhitelist_OptionDescription
        RadioButtonIPSofortSperren.Text = My.Resources.FormsCaption.formWhitelist_Title_Option1_Instant
        RadioButtonVersuche.Text = My.Resources.FormsCaption.formWhitelist_Title_Option1_BlockAfter
        lblTitleVersuche.Text = My.Resources.FormsCaption.formWhitelist_Title_Option1_Tries
        lblTitleInnerhalb.Text = My.Resources.FormsCaption.formWhitelist_Title_Option1_WithIn
        lblTitleSekunden.Text = My.Resources.FormsCaption.formWhitelist_Title_Option1_Seconds
        RadioButtonDauerhaftblockieren.Text = My.Resources.FormsCaption.formWhitelist_Title_Option2_Permanent
        RadioButtonBlockierDauer.Text = My.Resources.FormsCaption.formWhitelist_Title_Option2_Release
        lblTitleFreigeben.Text = My.Resources.FormsCaption.formWhitelist_Title_Option2_Minutes
        btnClose.Text = My.Resources.Generall.button_Close
    End Sub

    Private Sub FormWhiteList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' FillData and LoadData touch separate controls, one binding the list and the other
        ' setting the options, so their order here does not matter.
        FillData()
        LoadData()
    End Sub

    ''' <summary>
    ''' Schließt das Formular
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Only the options need saving here, because each add or delete has already been written
        ' to the store when it happened.
        SaveData()
        Me.Close()
    End Sub

    Private Sub txtBenutzername_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBenutzername.KeyUp
        ' KeyData includes modifier keys, so Shift+Enter or Ctrl+Enter does not match and adds
        ' nothing.
        If e.KeyData = Keys.Enter Then
            AddUser()
        End If
    End Sub

    ''' <summary>
    ''' Fügt einen neuen Benutzer ein.
    ''' </summary>
    Public Sub AddUser()
        ' Trimming and lowercasing happen before every check and the insert, so " Admin " and
        ' "admin" are treated as the same entry.
        Dim neuerUser As String = txtBenutzername.Text.Trim.ToLower

        If neuerUser.Length = 0 Then
            MsgBox(My.Resources.FormsCaption.formWhitelist_Error_NoUsernemeTypedIn)
            Exit Sub
        End If

        ' The checks run in order: empty, already whitelisted, then blacklisted. The first one
        ' that fails shows its message and nothing is inserted.
        If DACWhitelist.HasUsername(neuerUser) = True Then
            MsgBox(My.Resources.FormsCaption.formWhitelist_Error_UsernameExistsAlready)
            Exit Sub
        End If

        If DACBlacklist.HasUsername(neuerUser) = True Then
            MsgBox(My.Resources.FormsCaption.formWhitelist_Error_UsernameExistsInBlacklist)
            Exit Sub
        End If

        ' On success the list is rebound and the box is cleared. On failure the typed text stays
        ' so the user can correct it or retry.
        If DACWhitelist.InsertUsername(neuerUser) = False Then
            MsgBox(My.Resources.FormsCaption.formWhitelist_Error_NotAddedInDB)
        Else
            FillData()
            txtBenutzername.Text = "" ' Feld leer machen
        End If
    End Sub

    Private Sub btnHinzufügen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHinzufügen.Click
        AddUser()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        DeleteUser()
    End Sub

    ''' <summary>
    ''' Löschte den ausgewählten Benutzer aus der Datenbank
    ''' </summary>
    Public Sub DeleteUser()
        Dim deleteIndex As Integer = 0

        ' Nichts ausgewählt
        If ListBoxWhiteList.SelectedItem Is Nothing Then
            MsgBox(My.Resources.FormsCaption.formWhitelistError_NoUsernemaSelected)
            Exit Sub
        End If

        ' Nutzer löschen
        Dim deleteAccount As String = CStr(ListBoxWhiteList.SelectedValue)
        ' The position is captured before FillData rebinds the list, so the selection can be put
        ' back next to the removed entry.
        deleteIndex = ListBoxWhiteList.SelectedIndex

        If DACWhitelist.DeleteUsername(deleteAccount) = False Then
            MsgBox(My.Resources.FormsCaption.formWhitelist_Error_NotDeletedInDB)
        Else
            FillData()

            ' Wenn der Ausgewählte Account am ende der Liste steht, dann ein schritt zurück fahren
            If deleteIndex > ListBoxWhiteList.Items.Count - 1 Then
                deleteIndex = ListBoxWhiteList.Items.Count - 1
            End If

            ListBoxWhiteList.SelectedIndex = deleteIndex
        End If
    End Sub

    Private Sub ListBoxWhiteList_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListBoxWhiteList.KeyUp
        ' As with Enter in the text box, a modifier held with Delete makes KeyData differ and
        ' nothing is deleted.
        If e.KeyData = Keys.Delete Then
            DeleteUser()
        End If
    End Sub

    ''' <summary>
    ''' Tries and seconds only apply to the block-after-tries choice, so they are greyed out while
    ''' instant blocking is checked. The handler also fires when this button is unchecked by
    ''' choosing the other option.
    ''' </summary>
    Private Sub RadioButtonIPSofortSperren_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonIPSofortSperren.CheckedChanged
        If RadioButtonIPSofortSperren.Checked = True Then
            txtVersuche.Enabled = False
            txtZeitraum.Enabled = False
            lblTitleVersuche.Enabled = False
            lblTitleSekunden.Enabled = False
        Else
            txtVersuche.Enabled = True
            txtZeitraum.Enabled = True
            lblTitleVersuche.Enabled = True
            lblTitleSekunden.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The minutes field only applies when release after a time is chosen, not for a permanent
    ''' block.
    ''' </summary>
    Private Sub RadioButtonDauerhaftblockieren_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonDauerhaftblockieren.CheckedChanged
        If RadioButtonDauerhaftblockieren.Checked = True Then
            txtFreigabeZeit.Enabled = False
            lblTitleFreigeben.Enabled = False
        Else
            txtFreigabeZeit.Enabled = True
            lblTitleFreigeben.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Lädt die Daten aus den Einstellungen
    ''' </summary>
    Public Sub LoadData()
        Dim EM As BlockLib.Einstellungsmanager = BlockLib.Einstellungsmanager.GetInstance()

        ' 0 selects instant blocking; any other value, for example 1 or 5, selects
        ' block-after-tries. Enabled states are set here directly as well, matching what the
        ' CheckedChanged handlers would produce.
        If EM.WhiteListBlockOption1 = 0 Then
            RadioButtonIPSofortSperren.Checked = True
            RadioButtonVersuche.Checked = False

            txtVersuche.Enabled = False
            txtZeitraum.Enabled = False
            lblTitleVersuche.Enabled = False
            lblTitleSekunden.Enabled = False
        Else
            RadioButtonIPSofortSperren.Checked = False
            RadioButtonVersuche.Checked = True

            txtVersuche.Enabled = True
            txtZeitraum.Enabled = True
            lblTitleVersuche.Enabled = True
            lblTitleSekunden.Enabled = True
        End If

        ' Tries and seconds are filled in even while their boxes are disabled, so switching
        ' options shows the stored values.
        txtVersuche.Text = CStr(EM.WhiteListBlockTries)
        txtZeitraum.Text = CStr(EM.WhiteListBlockSeconds)

        ' 0 means a permanent block; any other value means release after the minutes in
        ' txtFreigabeZeit.
        If EM.WhiteListBlockOption2 = 0 Then
            RadioButtonDauerhaftblockieren.Checked = True
            RadioButtonBlockierDauer.Checked = False

            txtFreigabeZeit.Enabled = False
            lblTitleFreigeben.Enabled = False
        Else
            RadioButtonDauerhaftblockieren.Checked = False
            RadioButtonBlockierDauer.Checked = True

            txtFreigabeZeit.Enabled = True
            lblTitleFreigeben.Enabled = True
        End If

        txtFreigabeZeit.Text = CStr(EM.WhiteListBlockMinutes)
    End Sub

    ''' <summary>
    ''' Speichert die Daten in den Einstellungen
    ''' </summary>
    Public Sub SaveData()
        Dim EM As BlockLib.Einstellungsmanager = BlockLib.Einstellungsmanager.GetInstance()

        ' Written back only as 0 or 1, which LoadData reads as the two radio choices.
        If RadioButtonIPSofortSperren.Checked = True Then
            EM.WhiteListBlockOption1 = 0
        Else
            EM.WhiteListBlockOption1 = 1
        End If

        ' The "00" masks allow at most two digits, so tries, seconds and minutes stay within 0 to
        ' 99. An emptied field keeps the stored value.
        If IsNumeric(txtVersuche.Text) Then EM.WhiteListBlockTries = CInt(txtVersuche.Text)
        If IsNumeric(txtZeitraum.Text) Then EM.WhiteListBlockSeconds = CInt(txtZeitraum.Text)

        If RadioButtonDauerhaftblockieren.Checked = True Then
            EM.WhiteListBlockOption2 = 0
        Else
            EM.WhiteListBlockOption2 = 1
        End If

        If IsNumeric(txtFreigabeZeit.Text) Then EM.WhiteListBlockMinutes = CInt(txtFreigabeZeit.Text)
    End Sub

    ''' <summary>
    ''' Füllt die Daten-Anzeige mit Daten.
    ''' </summary>
    Public Sub FillData()
        ' Whitelist
        Dim DT As DataTable = DACWhitelist.GetWhitelistAll()
        ' Sorting the table's DefaultView on WL_Username shows names alphabetically, whatever
        ' order GetWhitelistAll returns them in.
        Dim DV As DataView = DT.DefaultView
        DV.Sort = "WL_Username"

        ' The whole view is rebound after every change, so DeleteUser can rely on Items.Count
        ' being current right after this call.
        ListBoxWhiteList.DataSource = DV
        ListBoxWhiteList.Update()
    End Sub

End Class
