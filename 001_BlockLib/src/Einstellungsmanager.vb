Option Compare Text

Imports System.Configuration
Imports System.IO
Imports Microsoft.Win32

''' <summary>
''' Single settings object, reached through GetInstance. It reads and writes the appSettings of the
''' program's exe configuration, caches install and start values from the registry and the config,
''' and decides demo status from a licence file. Most typed properties convert the stored string on
''' every read and save the whole config file on every write.
''' </summary>
Public Class Einstellungsmanager
#Region "Attributes and Properties"
    ''' <summary>
    ''' Filled on the first GetInstance call and shared for the life of the process.
    ''' </summary>
    Private Shared _Einstellungsmanager As Einstellungsmanager
    ''' <summary>
    ''' Opened in the constructor. Every settings property reads from and saves through this one
    ''' object.
    ''' </summary>
    Private _config As Configuration
    Private _strBasePath As String
    Private _isDemo As Boolean
    ''' <summary>
    ''' The date and counter fields are loaded once in the constructor. MinValue or 0 means the
    ''' value was absent or could not be parsed.
    ''' </summary>
    Private _InstallationDateReg As DateTime = DateTime.MinValue
    Private _InstallationDateConfig As DateTime = DateTime.MinValue
    Private _CountStartReg As Integer
    Private _StartDate5 As DateTime = DateTime.MinValue
    Private _logProvider As New LogProvider
#Region "GET, SET"
    Public Property WhiteListActivated As Boolean
        Get

            ' A missing key makes Settings(...) return Nothing, so .Value throws. A value that is
            ' not a valid Boolean or number makes CBool or CInt throw. Every setting read below
            ' follows the same pattern.
            Return CBool(_config.AppSettings.Settings("WhiteListActivated").Value)
        End Get
        Set(ByVal value As Boolean)
            ' CStr(True) gives "True", which CBool reads back. Each assignment writes the config
            ' file to disk at once.
            _config.AppSettings.Settings("WhiteListActivated").Value = CStr(value)
            _config.Save(ConfigurationSaveMode.Modified)
        End Set
    End Property

    Public Property WhiteListBlockOption1 As Integer
        Get
            Return CInt(_config.AppSettings.Settings("WhiteListBlockOption1").Value)
        End Get
        Set(ByVal value As Integer)
            _config.AppSettings.Settings("WhiteListBlockOption1").Value = CStr(value)
            _config.Save(ConfigurationSaveMode.Modified)
        End Set
    End Property

    Public Property WhiteListBlockOption2 As Integer
        Get
            Return CInt(_config.AppSettings.Settings("WhiteListBlockOption2").Value)
        End Get
        Set(ByVal value As Integer)
            _config.AppSettings.Settings("WhiteListBlockOption2").Value = CStr(value)
            _config.Save(ConfigurationSaveMode.Modified)
        End Set
    End Property

    Public Property WhiteListBlockTries As Integer
        Get
            Return CInt(_config.AppSettings.Settings("WhiteListBlockTries").Value)
        End Get
        Set(ByVal value As Integer)
            _config.AppSettings.Settings("WhiteListBlockTries").Value = CStr(value)
            _config.Save(ConfigurationSaveMode.Modified)
        End Set
    End Property

    Public Property WhiteListBlockSeconds As Integer
        Get
            Return CInt(_config.AppSettings.Settings("WhiteListBlockSeconds").Value)
        End Get
        Set(ByVal value As Integer)
            _config.AppSettings.Settings("WhiteListBlockSeconds").Value = CStr(value)
            _config.Save(ConfigurationSaveMode.Modified)
        End Set
    End Property

    Public Property WhiteListBlockMinutes As Integer
        Get
            Return CInt(_config.AppSettings.Settings("WhiteListBlockMinutes").Value)
        End Get
        Set(ByVal value As Integer)
            _config.AppSettings.Settings("WhiteListBlockMinutes").Value = CStr(value)
            _config.Save(ConfigurationSaveMode.Modified)
        End Set
    End Property

    Public Property WhiteListBlockSecondsActivated As Boolean
        Get
            Return CBool(_config.AppSettings.Settings("WhiteListBlockSecondsActivated").Value)
        End Get
        Set(ByVal value As Boolean)
            _config.AppSettings.Settings("WhiteListBlockSecondsActivated").Value = CStr(value)
            _config.Save(ConfigurationSaveMode.Modified)
        End Set
    End Property

    Public Property BlacklistActivated As Boolean
        Get
            Return CBool(_config.AppSettings.Settings("BlacklistActivated").Value)
        End Get
        Set(ByVal value As Boolean)
            _config.AppSettings.Settings("BlacklistActivated").Value = CStr(value)
            _config.Save(ConfigurationSaveMode.Modified)
        End Set
    End Property

    Public Property BlacklistBlockOption1 As Integer
        Get
            Return CInt(_config.AppSettings.Settings("BlacklistBlockOption1").Value)
        End Get
        Set(ByVal value As Integer)
            _config.AppSettings.Settings("BlacklistBlockOption1").Value = CStr(value)
            _config.Save(ConfigurationSaveMode.Modified)
        End Set
    End Property

    Public Property BlacklistBlockOption2 As Integer
        Get
            Return CInt(_config.AppSettings.Settings("BlacklistBlockOption2").Value)
        End Get
        Set(ByVal value As Integer)
            _config.AppSettings.Settings("BlacklistBlockOption2").Value = CStr(value)
            _config.Save(ConfigurationSaveMode.Modified)
        End Set
    End Property

    Public Property BlacklistBlockTries As Integer
        Get
            Return CInt(_config.AppSettings.Settings("BlacklistBlockTries").Value)
        End Get
        Set(ByVal value As Integer)
            _config.AppSettings.Settings("BlacklistBlockTries").Value = CStr(value)
            _config.Save(ConfigurationSaveMode.Modified)
        End Set
    End Property

    Public Property BlacklistBlockSeconds As Integer
        Get
            Return CInt(_config.AppSettings.Settings("BlacklistBlockSeconds").Value)
        End Get
        Set(ByVal value As Integer)
            _config.AppSettings.Settings("BlacklistBlockSeconds").Value = CStr(value)
            _config.Save(ConfigurationSaveMode.Modified)
        End Set
    End Property

    Public Property BlacklistBlockMinutes As Integer
        Get
            Return CInt(_config.AppSettings.Settings("BlacklistBlockMinutes").Value)
        End Get
        Set(ByVal value As Integer)
            _config.AppSettings.Settings("BlacklistBlockMinutes").Value = CStr(value)
            _config.Save(ConfigurationSaveMode.Modified)
        End Set
    End Property

    Public Property BlacklistBlockSecondsActivated As Boolean
        Get
            Return CBool(_config.AppSettings.Settings("BlacklistBlockSecondsActivated").Value)
        End Get
        Set(ByVal value As Boolean)
            _config.AppSettings.Settings("BlacklistBlockSecondsActivated").Value = CStr(value)
            _config.Save(ConfigurationSaveMode.Modified)
        End Set
    End Property

    Public Property DefaultDetectActivated As Boolean
        Get
            Return CBool(_config.AppSettings.Settings("DefaultDetectActivated").Value)
        End Get
        Set(ByVal value As Boolean)
            _config.AppSettings.Settings("DefaultDetectActivated").Value = CStr(value)
            _config.Save(ConfigurationSaveMode.Modified)
        End Set
    End Property

    Public Property DefaultDetectOption1 As Integer
        Get
            Return CInt(_config.AppSettings.Settings("DefaultDetectOption1").Value)
        End Get
        Set(ByVal value As Integer)
            _config.AppSettings.Settings("DefaultDetectOption1").Value = CStr(value)
            _config.Save(ConfigurationSaveMode.Modified)
        End Set
    End Property

    Public Property DefaultDetectOption2 As Integer
        Get
            Return CInt(_config.AppSettings.Settings("DefaultDetectOption2").Value)
        End Get
        Set(ByVal value As Integer)
            _config.AppSettings.Settings("DefaultDetectOption2").Value = CStr(value)
            _config.Save(ConfigurationSaveMode.Modified)
        End Set
    End Property

    Public Property DefaultDetectTries As Integer
        Get
            Return CInt(_config.AppSettings.Settings("DefaultDetectTries").Value)
        End Get
        Set(ByVal value As Integer)
            _config.AppSettings.Settings("DefaultDetectTries").Value = CStr(value)
            _config.Save(ConfigurationSaveMode.Modified)
        End Set
    End Property

    Public Property DefaultDetectSeconds As Integer
        Get
            Return CInt(_config.AppSettings.Settings("DefaultDetectSeconds").Value)
        End Get
        Set(ByVal value As Integer)
            _config.AppSettings.Settings("DefaultDetectSeconds").Value = CStr(value)
            _config.Save(ConfigurationSaveMode.Modified)
        End Set
    End Property

    Public Property DefaultDetectMinutes As Integer
        Get
            Return CInt(_config.AppSettings.Settings("DefaultDetectMinutes").Value)
        End Get
        Set(ByVal value As Integer)
            _config.AppSettings.Settings("DefaultDetectMinutes").Value = CStr(value)
            _config.Save(ConfigurationSaveMode.Modified)
        End Set
    End Property

    Public Property DefaultDetectSecondsActivated As Boolean
        Get
            Return CBool(_config.AppSettings.Settings("DefaultDetectSecondsActivated").Value)
        End Get
        Set(ByVal value As Boolean)
            _config.AppSettings.Settings("DefaultDetectSecondsActivated").Value = CStr(value)
            _config.Save(ConfigurationSaveMode.Modified)
        End Set
    End Property

    Public Property Activated As Boolean
        Get
            Return CBool(_config.AppSettings.Settings("Activated").Value)
        End Get
        Set(ByVal value As Boolean)
            _config.AppSettings.Settings("Activated").Value = CStr(value)
            _config.Save(ConfigurationSaveMode.Modified)
        End Set
    End Property

    Public ReadOnly Property BasePath As String
        Get
            Return _strBasePath
        End Get
    End Property

    Public ReadOnly Property IsDemo As Boolean
        Get
            Return _isDemo
        End Get
    End Property

    ''' <summary>
    ''' The getter returns the value cached at construction. The setter goes straight to the
    ''' registry, and OpenSubKey returns Nothing when the key is missing, so the key must already
    ''' exist. CreateRegKeys makes sure of that, and writing under HKLM needs matching rights.
    ''' </summary>
    Public Property InstallationDateReg As DateTime
        Get
            Return _InstallationDateReg
        End Get
        Set(ByVal value As DateTime)
            ' A DateTime passed to SetValue is stored as its string form, which the constructor
            ' turns back into a date with CDate.
            Registry.LocalMachine.OpenSubKey("Software\RenviRix\IP-Blocker\", True).SetValue("InstallationDate", value)
            _InstallationDateReg = value
        End Set
    End Property

    Public Property InstallationDateConfig As DateTime
        Get
            Return _InstallationDateConfig
        End Get
        Set(ByVal value As DateTime)
            ' CStr formats the date in the current culture, and the constructor reads it back with
            ' Date.TryParse in the current culture. A change of culture can therefore make the
            ' stored value unreadable, which yields MinValue.
            _config.AppSettings.Settings("InstallationDateConfig").Value = CStr(value)
            _config.Save(ConfigurationSaveMode.Modified)
            _InstallationDateConfig = value
        End Set
    End Property

    Public Property CountStartReg As Integer
        Get
            Return _CountStartReg
        End Get
        Set(ByVal value As Integer)
            ' The integer is stored as a registry number and is read back with CInt in the
            ' constructor.
            Registry.LocalMachine.OpenSubKey("Software\RenviRix\IP-Blocker\", True).SetValue("CountStart", value)
            _CountStartReg = value
        End Set
    End Property

    Public Property CountStartConfig As Integer
        Get
            ' Unlike its registry twin, this value is not cached and is read from the config on
            ' every access.
            Return CInt(_config.AppSettings.Settings("CountStartConfig").Value)
        End Get
        Set(ByVal value As Integer)
            _config.AppSettings.Settings("CountStartConfig").Value = CStr(value)
            _config.Save(ConfigurationSaveMode.Modified)
        End Set
    End Property

    Public Property StartDate5 As DateTime
        Get
            Return _StartDate5
        End Get
        Set(ByVal value As DateTime)
            ' Saved to the config first, then cached. The constructor is the only other place that
            ' loads this value.
            _config.AppSettings.Settings("StartDate5").Value = CStr(value)
            _config.Save(ConfigurationSaveMode.Modified)
            _StartDate5 = value
        End Set
    End Property

#End Region
#Region "Consts"
    Public Shared ReadOnly Property Licencefilename As String
        Get
            ' Looked up in BasePath by HasLizenceFile.
            Return "guard.ftl"
        End Get
    End Property
#End Region
#End Region
#Region "Functions"

    Public Sub New()

        Dim strPath As String = AppDomain.CurrentDomain.BaseDirectory

        If strPath.EndsWith("\") = False Then
            strPath &= "\"
        End If


        ' OpenExeConfiguration(path) opens path & ".config", here the named exe's config in the
        ' run directory.
        _config = ConfigurationManager.OpenExeConfiguration(strPath & "RDP-Guard.exe")
        _strBasePath = GetBasePath()

        'Get Props from Reg
        Dim rkey As Microsoft.Win32.RegistryKey

        ' Opened read-only. If the key does not exist, the registry fields stay at MinValue and 0.
        rkey = Registry.LocalMachine.OpenSubKey("Software\RenviRix\IP-Blocker\")

        If Not rkey Is Nothing Then
            'InstDate
            If Not rkey.GetValue("InstallationDate") Is Nothing Then _InstallationDateReg = CDate(rkey.GetValue("InstallationDate"))

            If Not rkey.GetValue("CountStart") Is Nothing Then _CountStartReg = CInt(rkey.GetValue("CountStart"))


        End If

        'Get Props from Config
        Dim insdate As Object = _config.AppSettings.Settings("InstallationDateConfig").Value
        ' When parsing fails, TryParse leaves the field at MinValue. GetTestDaysLeft treats that
        ' value as "not set".
        Date.TryParse(insdate, _InstallationDateConfig)

        Dim instdate5 As Object = _config.AppSettings.Settings("StartDate5").Value
        Date.TryParse(instdate5, _StartDate5)

        ' The program counts as demo unless a licence file exists and passes CheckLizenceFile.
        _isDemo = True

        'Check Demo
        If HasLizenceFile() Then
            _isDemo = Not CheckLizenceFile()
        End If

    End Sub

    Private Function HasLizenceFile() As Boolean
        Return File.Exists(_strBasePath & Licencefilename)
    End Function

    ''' <summary>
    ''' Counts how many of three hardware IDs differ from the licence. The licence is rejected only
    ''' when all three differ, so changing one or two parts is tolerated. For example, a new network
    ''' card and disk with the same CPU gives i = 2, and the checks go on. Option Compare Text makes
    ''' these string comparisons ignore case. Any exception counts as an invalid licence.
    ''' </summary>
    Private Function CheckLizenceFile() As Boolean

        Try
            Dim utils As New SystemUtility
            Dim licence As Lizenz = LizenzLoader.CreateLizenz()
            Dim i As Integer = 0

            'MAC
            If licence.MAC <> utils.Get_MACAddress Then
                i += 1
            End If

            'CPU
            If licence.CPUID <> utils.GetCPUID() Then
                i += 1
            End If

            'HD
            If licence.HDID <> utils.GetHDDSerial(0) Then
                i += 1
            End If

            'All is different
            If i = 3 Then
                Return False
            End If

            'AppName
            If licence.AppName <> My.Application.Info.Title Then
                Return False
            End If

            'Version
            If My.Application.Info.Version.Major > licence.Version Then
                Return False
            End If

        Catch ex As Exception
            _logProvider.Log("Error by checking Licencefile: " & ex.Message)
            Return False
        End Try

        Return True

    End Function


    'Gibt die Anzahl der noch verbleibenden Testtage zurück
    Public Function GetTestDaysLeft() As Integer
        'COUNTSTART - Rückdatierung Prüfen
        If CountStartConfig <> CountStartReg Then
            Return 0
        End If

        'Rückdatierung von Installationstag, Version 5.2x oder falsche CountStart-Einträge
        If InstallationDateConfig <> InstallationDateReg Then
            Return 0
        End If

        'Rückdatierung von Startdate5
        If StartDate5 < InstallationDateReg And CountStartConfig > 5 Then
            Return 0
        End If

        'Startdate5 alte Version mit Countstart auf Dümmling
        If StartDate5 = Nothing And CountStartReg > 5 Then
            Return 0
        End If

        'Installationen nach neu 
        'Rückdatierung Installationstag
        If InstallationDateReg = Nothing And CountStartConfig > 0 Then
            Return 0
        End If

        'Countstart > 0 Mehrere Konfig-Einträge vorhanden
        If InstallationDateReg > Nothing And CountStartReg = 0 Then
            Return 0
        End If

        'Start > 40 (2x Testzeitraum)
        If CountStartConfig > 40 Then
            Return 0
        End If

        'Startjahr < 2013 Prüfen
        Dim nowDate = DateTime.Now
        ' Any current year after this fixed year returns 0 before the first-run setup and the day
        ' count are reached.
        If nowDate.Year > 2013 Then
            Return 0
        End If

        'Noch keine Registry-Einträge vorhanden
        'Neue Einträge
        If InstallationDateReg = DateTime.MinValue Then
            Dim creationDate As DateTime = DateTime.Now
            CreateRegKeys(creationDate)
            InstallationDateConfig = creationDate
            CountStartConfig = 1
        End If


        nowDate = DateTime.Now
        ' delta.Days counts whole days only. For example, an install 10.5 days ago gives 10, so 20
        ' is returned, and 30 days or more gives 0.
        Dim delta As TimeSpan = nowDate.Subtract(InstallationDateReg)

        If delta.Days >= 30 Then
            Return 0
        Else
            Return 30 - delta.Days

        End If

    End Function

    Public Sub SetStartCount()
        ' Both counters are raised together so that they stay equal for GetTestDaysLeft. The
        ' registry increment needs the key to exist already.
        CountStartConfig += 1
        CountStartReg += 1
    End Sub

    Private Sub CreateRegKeys(ByVal creationDate As DateTime)
        'Registry neu anlegen
        Dim reg As Microsoft.Win32.RegistryKey = Registry.LocalMachine
        ' CreateSubKey creates the key or opens the existing one. The setters below then write the
        ' values through their own writable OpenSubKey.
        reg.CreateSubKey("Software\RenviRix\IP-Blocker\")
        InstallationDateReg = creationDate
        '+++ Neu in 5.5
        CountStartReg = 1
        '--- Neu in 5.5
    End Sub

    'Gibt die BasePath zurück in der alle Daten gespeichert werden
    Public Shared Function GetBasePath() As String
        ' Same folder logic as BaseClass.ConnectionString but without the file name. The result
        ' always ends in "\" so that file names can be appended directly, as HasLizenceFile does.
        ' It is Shared so the constructor can call it.
        Dim strPath As String

        If My.Settings.IsTestEnvironment Then
            strPath = AppDomain.CurrentDomain.BaseDirectory.Replace("bin\Debug\", "")

            If strPath.EndsWith("\") = False Then
                strPath &= "\"
            End If
        Else
            strPath = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)

            If strPath.EndsWith("\") = False Then
                strPath &= "\"
            End If

            strPath &= "RenviRix\RDP-Guard\"

        End If

        Return strPath

    End Function

    Public Shared Function GetInstance() As Einstellungsmanager

        ' The first call runs the constructor, which reads the config file, the registry and the
        ' licence. Later calls return that same instance, with its cached values unchanged.
        If _Einstellungsmanager Is Nothing Then
            _Einstellungsmanager = New Einstellungsmanager
        End If

        Return _Einstellungsmanager

    End Function

#End Region
End Class
