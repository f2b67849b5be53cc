' Lets the user edit the default detection settings held by the shared
' BlockLib.Einstellungsmanager instance. On load, the stored values fill the radio buttons and
' text fields. The two CheckedChanged handlers enable the dependent inputs only while their option
' applies. The close button writes the choices back and then closes the form. Each option is
' stored as 0 for its first radio button and 1 for its second.
Option Compare Text
Public Class FormDefaultDetection
    Private _DACWhitelist As BlockLib.DataAccess.Whitelist
    ''' <summary>
    ''' Reading never returns Nothing, because an unset or cleared field gets a new Whitelist on the
    ''' next Get.
    ''' </summary>
    Public Property DACWhitelist() As BlockLib.DataAccess.Whitelist
        Get
            If _DACWhitelist Is Nothing Then _DACWhitelist = New BlockLib.DataAccess.Whitelist
            Return _DACWhitelist
        End Get
        Set(ByVal value As BlockLib.DataAccess.Whitelist)
            _DACWhitelist = value
        End Set
    End Property

    Private _DACBlacklist As BlockLib.DataAccess.Blacklist
    ''' <summary>
    ''' Created lazily in the same way as DACWhitelist.
    ''' </summary>
    Public Property DACBlacklist() As BlockLib.DataAccess.Blacklist
        Get
            If _DACBlacklist Is Nothing Then _DACBlacklist = New BlockLib.DataAccess.Blacklist
            Return _DACBlacklist
        End Get
        Set(ByVal value As BlockLib.DataAccess.Blacklist)
            _DACBlacklist = value
        End Set
    End Property
    ''' <summary>
    ''' The captions are assigned after InitializeComponent has built the controls, so the resource
    ''' texts replace the designer texts.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.Text = My.Resources.FormsCaption.formDefaultDetection_Title
        Me.lblTitleErklärung.Text = My.Resources.FormsCaption.formDefaultDetection_Intro
        Me.GroupBoxOptionen.Text = My.Resources.FormsCaption.formDefaultDetection_Options
        Me.lblTitleAndererAccount.Text = My.Resources.FormsCaption.formDefaultDetection_OptionDescription
        Me.RadioButtonIPSofortSperren.Text = My.Resources.FormsCaption.formDefaultDetection_Title_Option1_Instant
        Me.RadioButtonVersuche.Text = My.Resources.FormsCaption.formDefaultDetection_Title_Option1_BlockAfter
        Me.lblTitleVersuche.Text = My.Resources.FormsCaption.formDefaultDetection_Title_Option1_Tries
        Me.lblTitleInnerhalb.Text = My.Resources.FormsCaption.formDefaultDetection_Title_Option1_WithIn
        Me.lblTitleSekunden.Text = My.Resources.FormsCaption.formDefaultDetection_Title_Option1_Seconds
        Me.RadioButtonDauerhaftblockieren.Text = My.Resources.FormsCaption.formDefaultDetection_Title_Option2_Permanent
        Me.RadioButtonBlockierDauer.Text = My.Resources.FormsCaption.formDefaultDetection_Option2_Release
        Me.lblTitleFreigeben.Text = My.Resources.FormsCaption.formDefaultDetection_Title_Option2_Minutes
        Me.btnClose.Text = My.Resources.Generall.button_Close
    End Sub

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadData()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' In this form, settings are written only here, so closing the window any other way leaves
        ' the stored values unchanged.
        SaveData()
        Me.Close()
    End Sub

    ''' <summary>
    ''' The tries and seconds apply only to blocking after several attempts, so they are disabled
    ''' while instant blocking is chosen.
    ''' </summary>
    Private Sub RadioButtonIPSofortSperren_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonIPSofortSperren.CheckedChanged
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

    ''' <summary>
    ''' The release time in minutes matters only for a timed block, so it is disabled while
    ''' permanent blocking is chosen.
    ''' </summary>
    Private Sub RadioButtonDauerhaftblockieren_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonDauerhaftblockieren.CheckedChanged
        If RadioButtonDauerhaftblockieren.Checked Then
            txtFreigabeZeit.Enabled = False
            lblTitleFreigeben.Enabled = False
        Else
            txtFreigabeZeit.Enabled = True
            lblTitleFreigeben.Enabled = True
        End If
    End Sub

    Sub LoadData()
        Dim Manager As BlockLib.Einstellungsmanager = BlockLib.Einstellungsmanager.GetInstance
        ' Any value other than 0 selects the attempt-based option, while SaveData writes back
        ' exactly 0 or 1. For example, a stored 2 loads as the second choice and is saved as 1.
        If Manager.DefaultDetectOption1 = 0 Then
            ' Setting Checked raises CheckedChanged only when the value actually changes, so the
            ' Enabled states are also set here directly.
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
        ' The integer settings are converted implicitly to text. The boxes are filled even while
        ' disabled, so switching options shows the stored numbers.
        txtVersuche.Text = Manager.DefaultDetectTries
        txtZeitraum.Text = Manager.DefaultDetectSeconds
        If Manager.DefaultDetectOption2 = 0 Then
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
        ' Filled whichever option is chosen, like the tries and seconds.
        txtFreigabeZeit.Text = Manager.DefaultDetectMinutes
    End Sub
    Sub SaveData()
        Dim Manager As BlockLib.Einstellungsmanager = BlockLib.Einstellungsmanager.GetInstance
        If RadioButtonIPSofortSperren.Checked Then
            Manager.DefaultDetectOption1 = 0
        Else
            Manager.DefaultDetectOption1 = 1
        End If
        ' The "00" mask limits these fields to two digits, 0 to 99. Values are saved whichever
        ' option is chosen; an emptied field keeps the stored value.
        If IsNumeric(txtVersuche.Text) Then Manager.DefaultDetectTries = CType(txtVersuche.Text, Integer)
        ' IsNumeric also accepts decimal text, which CType then rounds, so "1.5" is stored as 2.
        If IsNumeric(txtZeitraum.Text) Then Manager.DefaultDetectSeconds = CType(txtZeitraum.Text, Integer)
        ' Mirrors the mapping in LoadData: 0 for permanent blocking and 1 for a timed release.
        If RadioButtonDauerhaftblockieren.Checked Then
            Manager.DefaultDetectOption2 = 0
        Else
            Manager.DefaultDetectOption2 = 1
        End If
        If IsNumeric(txtFreigabeZeit.Text) Then Manager.DefaultDetectMinutes = CType(txtFreigabeZeit.Text, Integer)
    End Sub
End Class
