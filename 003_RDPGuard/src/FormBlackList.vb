' Maintains a list of blocked usernames and the blocking settings. On load, FillData binds the
' list box to all blacklist rows sorted by username, and LoadData copies the settings from the
' Einstellungsmanager singleton into the radio buttons and text boxes. AddUser and DeleteUser
' change the database immediately and then call FillData to rebind the list. The settings go back
' to Einstellungsmanager only through SaveData, which in this class is called only by the close
' button's handler.
Option Compare Text

Imports BlockLib

Public Class FormBlackList

#Region "Properties"

    ''' <summary>
    ''' Created lazily on the first Get. Assigning Nothing makes the next Get create a fresh
    ''' instance.
    ''' </summary>
    Private _DACBlacklist As DataAccess.Blacklist
    Public Property DACBlacklist() As DataAccess.Blacklist
        Get
            If _DACBlacklist Is Nothing Then
                _DACBlacklist = New DataAccess.Blacklist
            End If
            Return _DACBlacklist
        End Get
        Set(ByVal value As DataAccess.Blacklist)
            _DACBlacklist = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same lazy pattern as _DACBlacklist. It is used only to stop a name from being
    ''' added to both lists.
    ''' </summary>
    Private _DACWhitelist As DataAccess.Whitelist
    Public Property DACWhitelist() As DataAccess.Whitelist
        Get
            If _DACWhitelist Is Nothing Then
                _DACWhitelist = New DataAccess.Whitelist
            End If
            Return _DACWhitelist
        End Get
        Set(ByVal value As DataAccess.Whitelist)
            _DACWhitelist = value
        End Set
    End Property

#End Region

#Region "CTOR"

    ''' <summary>
    ''' Captions come from resources when the form is constructed, before Load runs. The form's data
    ''' is filled later, in FormBlackList_Load.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        'Titles & Namen einsetzen
        Me.Text = My.Resources.FormsCaption.formBlacklist_Title
        Me.lblTitleErklärung.Text = My.Resources.FormsCaption.formBlacklist_Intro
        Me.lblTitleBenutzenameHinzufügen.Text = My.Resources.FormsCaption.formBlacklist_Title_AddUsername
        Me.btnHinzufügen.Text = My.Resources.Generall.button_Add
        btnDelete.Text = My.Resources.Generall.button_Delete

        Me.GroupBoxOptionen.Text = My.Resources.FormsCaption.formBlacklist_Options
        Me.lblTitleAndererAccount.Text = My.Resources.FormsCaption.formBlacklist_OptionDescription
        Me.RadioButtonIPSofortSperren.Text = My.Resources.FormsCaption.formBlacklist_Title_Option1_Instant
        Me.RadioButtonVersuche.Text = My.Resources.FormsCaption.formBlacklist_Title_Option1_BlockAfter
        Me.lblTitleVersuche.Text = My.Resources.FormsCaption.formBlacklist_Title_Option1_Tries
        Me.lblTitleInnerhalb.Text = My.Resources.FormsCaption.formBlacklist_Title_Option1_WithIn
        Me.lblTitleSekunden.Text = My.Resources.FormsCaption.formBlacklist_Title_Option1_Seconds
        Me.RadioButtonDauerhaftblockieren.Text = My.Resources.FormsCaption.formBlacklist_Title_Option2_Permanent
        Me.RadioButtonBlockierDauer.Text = My.Resources.FormsCaption.formBlacklist_Title_Option2_Release
        Me.lblTitleFreigeben.Text = My.Resources.FormsCaption.formBlacklist_Title_Option2_Minutes

        btnClose.Text = My.Resources.Generall.button_Close
    End Sub

#End Region

#Region "Form Behaviour"

    ''' <summary>
    ''' FillData and LoadData touch different controls, so their order does not matter. Both read
    ''' from the database or settings again each time the form loads.
    ''' </summary>
    Private Sub FormBlackList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FillData()
        LoadData()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        SaveData()
        Me.Close()
    End Sub

    Private Sub txtBenutzername_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBenutzername.KeyUp
        ' KeyData includes modifier keys, so only a plain Enter adds the name. Shift+Enter, for
        ' example, does nothing.
        If e.KeyData = Keys.Enter Then
            AddUser()
        End If
    End Sub

    ''' <summary>
    ''' Checks run in order: empty input, duplicate in the blacklist, presence in the whitelist,
    ''' then the insert. On any failure a message is shown and the text box keeps its contents so
    ''' the user can correct them.
    ''' </summary>
    Public Sub AddUser()

        ' Names are normalised before every check and the insert, so "  Admin " is looked up and
        ' stored as "admin".
        Dim username As String = txtBenutzername.Text.Trim.ToLower

        If username.Length = 0 Then
            MsgBox(My.Resources.FormsCaption.formBlacklist_Error_NoUsernemeTypedIn)
            Exit Sub
        End If

        If DACBlacklist.HasUsername(username) Then
            MsgBox(My.Resources.FormsCaption.formBlacklist_Error_UsernameExistsAlready)
            Exit Sub
        End If

        If DACWhitelist.HasUsername(username) Then
            MsgBox(My.Resources.FormsCaption.formBlacklist_Error_UsernameExistsInWhitelist)
            Exit Sub
        End If

        If Not DACBlacklist.InsertUsername(username) Then
            MsgBox(My.Resources.FormsCaption.formBlacklist_Error_NotAddedInDB)
            Exit Sub
        End If

        ' The list is rebound before the text box is cleared, so the new name shows at once in
        ' sorted position.
        FillData()
        txtBenutzername.Text = ""
    End Sub

    Private Sub btnHinzufügen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHinzufügen.Click
        AddUser()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        DeleteUser()
    End Sub

    Public Sub DeleteUser()

        Dim index As Integer = 0

        If ListBoxBlackList.SelectedItem Is Nothing Then
            MsgBox(My.Resources.FormsCaption.formBlacklist_Error_NoUsernemaSelected)
            Exit Sub
        End If

        ' The name and index are read before FillData rebinds the list, because rebinding resets
        ' the selection.
        Dim username As String = CType(ListBoxBlackList.SelectedValue, String)
        index = ListBoxBlackList.SelectedIndex

        If Not DACBlacklist.DeleteUsername(username) Then
            MsgBox(My.Resources.FormsCaption.formBlacklist_Error_NotDeletedInDB)
            Exit Sub
        End If

        FillData()

        ' Keeps the selection near the deleted row. For example, deleting index 4 of five rows
        ' leaves four rows, so the index becomes 3. If the list becomes empty, the index becomes
        ' -1, which clears the selection.
        If index > ListBoxBlackList.Items.Count - 1 Then
            index = ListBoxBlackList.Items.Count - 1
        End If

        ListBoxBlackList.SelectedIndex = index
    End Sub

    Private Sub ListBoxBlackList_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListBoxBlackList.KeyUp
        If e.KeyData = Keys.Delete Then
            DeleteUser()
        End If
    End Sub

    Private Sub RadioButtonIPSofortSperren_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonIPSofortSperren.CheckedChanged
        ' The tries and seconds fields only matter for block-after-attempts, so they are greyed
        ' out when instant blocking is chosen.
        If RadioButtonIPSofortSperren.Checked Then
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

    Private Sub RadioButtonDauerhaftblockieren_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonDauerhaftblockieren.CheckedChanged
        ' The release-minutes field only matters when a block expires, so it is disabled for
        ' permanent blocking.
        If RadioButtonDauerhaftblockieren.Checked Then
            txtFreigabeZeit.Enabled = False
            lblTitleFreigeben.Enabled = False
        Else
            txtFreigabeZeit.Enabled = True
            lblTitleFreigeben.Enabled = True
        End If
    End Sub

    Public Sub LoadData()
        Dim em As Einstellungsmanager = Einstellungsmanager.GetInstance
        ' 0 means instant blocking, and any other value means block after a number of tries. The
        ' enabled states are also set here because CheckedChanged does not fire when a radio
        ' button already has the assigned state.
        If em.BlacklistBlockOption1 = 0 Then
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

        txtVersuche.Text = em.BlacklistBlockTries
        txtZeitraum.Text = em.BlacklistBlockSeconds
        ' 0 means a permanent block, and any other value means a timed release. SaveData writes
        ' only 0 or 1, matching this test.
        If em.BlacklistBlockOption2 = 0 Then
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

        txtFreigabeZeit.Text = em.BlacklistBlockMinutes
    End Sub

    Public Sub SaveData()
        Dim em As Einstellungsmanager = Einstellungsmanager.GetInstance

        ' Writes 0 for instant blocking and 1 for block-after-tries, which LoadData reads back
        ' into the same radio state.
        If RadioButtonIPSofortSperren.Checked Then
            em.BlacklistBlockOption1 = 0
        Else
            em.BlacklistBlockOption1 = 1
        End If

        ' The "00" mask limits these fields to two digits, 0 to 99. An emptied field keeps the
        ' stored value.
        If IsNumeric(txtVersuche.Text) Then em.BlacklistBlockTries = CInt(txtVersuche.Text)
        If IsNumeric(txtZeitraum.Text) Then em.BlacklistBlockSeconds = CInt(txtZeitraum.Text)

        If RadioButtonDauerhaftblockieren.Checked Then
            em.BlacklistBlockOption2 = 0
        Else
            em.BlacklistBlockOption2 = 1
        End If

        ' Non-numeric text leaves the stored release time unchanged, as with the two fields above.
        If IsNumeric(txtFreigabeZeit.Text) Then em.BlacklistBlockMinutes = CInt(txtFreigabeZeit.Text)
    End Sub

    Public Sub FillData()
        ' Every call reloads all rows from the database. Sorting the DataView by the BL_Username
        ' column keeps the list alphabetical without changing the query.
        Dim dt As DataTable = DACBlacklist.GetBlacklistAll()

        Dim dv As DataView = dt.DefaultView
        dv.Sort = "BL_Username"
        ListBoxBlackList.DataSource = dv
        ListBoxBlackList.Update()
    End Sub

#End Region

End Class
