' Lets the user buy and activate a licence bound to this machine. The constructor fills the
' captions from resources, and loading the form calls SetStatus to show either the remaining trial
' days or the activated state. Buying opens a cart URL that carries the URL-encoded MAC address.
' Activation decrypts the chosen file, checks its MAC, application name and major version, then
' writes a new encrypted XML licence that also holds hardware identifiers. Afterwards a fresh
' settings manager is created and SetStatus runs again, so the form shows the new state. Option
' Compare Text makes the MAC and name checks case-insensitive.
Option Compare Text

Imports System.IO
Imports System.Web
Imports BlockLib

Public Class FormRegister

    ''' <summary>
    ''' Settings manager used for the demo flag, remaining trial days, base path and licence file
    ''' name. It is replaced by a new instance after activation.
    ''' </summary>
    Private _Einstellungsmanager As Einstellungsmanager
    Public ReadOnly Property Einstellungsmanagter() As Einstellungsmanager
        Get
            Return _Einstellungsmanager
        End Get
    End Property

    Private _SysUtils As SystemUtility
    Public ReadOnly Property SysUtils() As SystemUtility
        Get
            Return _SysUtils
        End Get
    End Property

    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Instantiating necessary objects
        _Einstellungsmanager = Einstellungsmanager.GetInstance()
        _SysUtils = New SystemUtility()
        Me.Text = My.Resources.FormsCaption.formRegister_Title

        ' Instantiating resource labels
        Me.GroupBoxBuy.Text = My.Resources.FormsCaption.formRegister_Title_Buy
        Me.lblIntro.Text = My.Resources.FormsCaption.formRegister_BuyDescription
        Me.btnBuy.Text = My.Resources.FormsCaption.formRegister_Button_Buy


        Me.GroupBoxLizenz.Text = My.Resources.FormsCaption.formRegister_Title_Licence
        Me.lblLizenzDescription.Text = My.Resources.FormsCaption.formRegister_LicenceDescription
        Me.lblTitleOpen.Text = My.Resources.FormsCaption.formRegister_Title_ChooseFile
        Me.lblTitle_Pfad.Text = My.Resources.FormsCaption.formRegister_Title_Path
        Me.lblPfad.Text = My.Resources.FormsCaption.formRegister_PathNoFileSelected
        Me.btnOpenFile.Text = My.Resources.FormsCaption.formRegister_Button_ChooseFile
        Me.OpenFileDialog1.Title = My.Resources.FormsCaption.formRegister_Title_OpenFileDialog
        Me.btnActivate.Text = My.Resources.FormsCaption.formRegister_Button_Activate

        Me.lblTitleStatus.Text = My.Resources.FormsCaption.formRegister_Title_Status

    End Sub

    Private Sub btnBuy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuy.Click

        ' The last query value is left empty so the encoded MAC can be appended. x86 machines get
        ' a different product entry below.
        Dim url As String = "https://secure.shareit.com/shareit/cart.html?PRODUCT[300501984]=1&ADD[300501984][ADDITIONAL1]="

        If SysUtils.GetProzessorArchitecture = "x86" Then
            url = "https://secure.shareit.com/shareit/cart.html?PRODUCT[300505278]=1&ADD[300505278][ADDITIONAL1]="
        End If

        Dim o As HttpUtility = New HttpUtility
        ' URL encoding keeps separator characters in the MAC from breaking the query string.
        url += HttpUtility.UrlEncode(SysUtils.Get_MACAddress)

        Dim proc As New Process()
        With proc.StartInfo
            .FileName = url
            ' Mono on Linux opens no URL through the shell: the desktop's opener takes it.
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                .FileName = "xdg-open"
                .Arguments = """" & url & """"
            End If
        End With
        ' On Windows a URL as FileName is opened through the shell, so the default browser handles it.
        proc.Start()

    End Sub

    Private Sub btnOpenFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenFile.Click

        ' Cancelling the dialog leaves the previous path and button state untouched.
        If Not (OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            Exit Sub
        End If

        Me.lblPfad.Text = OpenFileDialog1.FileName

        ' Activate is enabled only for an existing file, because ActivateSoftware reads the path
        ' back from lblPfad.
        If File.Exists(OpenFileDialog1.FileName) = True Then
            Me.btnActivate.Enabled = True
        Else
            Me.btnActivate.Enabled = False
        End If

    End Sub

    Private Sub FormRegister_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.SetStatus()
    End Sub

    Private Sub SetStatus()

        If Me.Einstellungsmanagter.IsDemo = True Then

            Dim RestDays As Integer = Me.Einstellungsmanagter.GetTestDaysLeft()

            ' Zero remaining days shows the expired text. Any other count is inserted into the
            ' trial caption's placeholder, so 12 shows that caption with 12. A malformed resource
            ' format string is reported in a message box instead of failing the load.
            If RestDays = 0 Then
                Me.lblStatus.Text = My.Resources.FormsCaption.formRegister_Status_Expired
            Else
                Try
                    Me.lblStatus.Text = String.Format(My.Resources.FormsCaption.formRegister_Status_TrialDays, RestDays)
                Catch ex As Exception
                    MsgBox("Error by loading ressources correctly. Error: " & ex.Message)
                End Try
            End If

        Else

            ' A non-demo state disables both buying and activating, so an activated copy cannot be
            ' registered again from this form.
            Me.lblStatus.Text = My.Resources.FormsCaption.formRegister_Status_Activated
            Me.GroupBoxBuy.Enabled = False
            Me.GroupBoxLizenz.Enabled = False

        End If

    End Sub

    Public Sub ActivateSoftware()

        ' Objekte erzeugen
        Dim enc As Encryptor = New Encryptor()
        Dim bytes() As Byte
        Dim newlizenz As Lizenz

        Dim key As String = ""
        Dim keyParts() As String

        Try
            ' Decrypt is given the selected path as shown in lblPfad. Any failure aborts with a
            ' message, and no licence is written.
            key = enc.Decrypt(lblPfad.Text)
        Catch ex As Exception
            MsgBox(My.Resources.FormsCaption.formRegister_Error_UnableToDecryptLicence & "Error: " & ex.Message)
            Exit Sub
        End Try

        ' Schlüssel in Einzelteile zerlegen
        Dim parts As String() = key.Split(";")
        Dim mac As String = parts(0).Split("=")(1)
        mac = mac.Replace("-", ":")

        'Einzelteile überprüfen

        ' Überprüfen der MAC-Adresse
        If mac.Trim <> SysUtils.Get_MACAddress().Trim Then
            MsgBox(My.Resources.FormsCaption.formRegister_Error_WrongMAC)
            Exit Sub
        End If

        Dim App_and_Version As String = parts(2).Split("=")(1)

        ' Überprüfung AppName und Version
        keyParts = App_and_Version.Split(":")
        Dim appName As String = keyParts(0)
        Dim version As String = keyParts(1)

        '  Überprüfung des Apennames
        If appName <> My.Application.Info.Title Then
            MsgBox(My.Resources.FormsCaption.formRegister_Error_WrongAppName)
            Exit Sub
        End If

        ' Only the major version counts. A licence for 3 is rejected on a 4.x build, while a
        ' licence for 5 is accepted there. If the resource message cannot be formatted, a fixed
        ' English text is shown instead.
        If My.Application.Info.Version.Major > CInt(version) Then
            Try
                MsgBox(String.Format(My.Resources.FormsCaption.formRegister_Error_VersionToLow, version))
            Catch ex As Exception
                MsgBox(String.Format("The licence you bought is for an other lower version created. Please download version {0} for this licence!", version))
            End Try
            Exit Sub
        End If

        newlizenz = New Lizenz

        With newlizenz

            .AppName = appName
            .Version = version
            .MAC = mac
            ' Disk and CPU identifiers are recorded alongside the MAC in the new licence.
            .HDID = SysUtils.GetHDDSerial(0)
            .CPUID = SysUtils.GetCPUID
            .RegName = "Erika"

        End With

        Dim pInclude As New StringWriter

        ' create an prepare a FileStream
        Dim fs As New FileStream(Einstellungsmanagter.BasePath & Einstellungsmanager.Licencefilename, FileMode.Create)

        Dim ser As New System.Xml.Serialization.XmlSerializer(GetType(Lizenz))
        ser.Serialize(pInclude, newlizenz)

        ' The serialized XML text becomes UTF-8 bytes, which the same Encryptor encrypts before
        ' they are written.
        bytes = System.Text.UTF8Encoding.UTF8.GetBytes(pInclude.ToString)

        bytes = enc.Encrypt(bytes)

        fs.Write(bytes, 0, bytes.Length)
        fs.Close()

        'Einstellungsmanager muss neu initialisiert werden sonst wird die alte Lizenz im Arbeitsspeicher geladen und kann alte Daten beinhalten
        Me._Einstellungsmanager = New Einstellungsmanager()


        ' Re-evaluating with the new manager disables the buy and licence groups once the written
        ' licence is read as non-demo.
        Me.SetStatus()

    End Sub

    Private Sub btnActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActivate.Click
        Me.ActivateSoftware()
    End Sub
End Class
