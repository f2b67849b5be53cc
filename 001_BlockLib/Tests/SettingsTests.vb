Imports System.IO
Imports System.Text
Imports BlockLib

Public Class SettingsTests

    Public Sub New()
        ' Prepare writes back the config as built and drops Einstellungsmanager's shared instance,
        ' so earlier tests' settings do not carry over.
        Prepare()
    End Sub

    <Fact>
    Public Sub Settings_AreSavedToTheProgramsConfigAndReadBack()
        Dim manager As New Einstellungsmanager
        manager.DefaultDetectTries = 7
        manager.BlacklistActivated = True
        ' The values are written on set, since a new instance reads them back with no save call.
        manager.CountStartConfig = 3

        Dim reread As New Einstellungsmanager
        Assert.Equal(7, reread.DefaultDetectTries)
        Assert.True(reread.BlacklistActivated)
        Assert.Equal(3, reread.CountStartConfig)
        ' The value is stored as an add key entry in the program's config file in the tests'
        ' folder.
        Assert.Contains("<add key=""DefaultDetectTries"" value=""7"" />", File.ReadAllText(Path.Combine(Folder, "RDP-Guard.exe.config")))
        Assert.Equal(Einstellungsmanager.GetBasePath(), reread.BasePath)
        ' With the test environment on, the base path lies in the tests' folder.
        Assert.StartsWith(Folder, reread.BasePath)
    End Sub

    <Fact>
    Public Sub Trial_HasExpired_AndAFileThatIsNoLicenceLeavesTheDemo()
        ' The trial is expected to have no days left here, so the program runs as a demo.
        Assert.Equal(0, New Einstellungsmanager().GetTestDaysLeft())
        Assert.True(New Einstellungsmanager().IsDemo)

        Dim licence As String = Path.Combine(Folder, Einstellungsmanager.Licencefilename)
        ' The file decrypts, but its text is no serialized Lizenz, so the demo stays.
        File.WriteAllBytes(licence, New Encryptor().Encrypt(Encoding.UTF8.GetBytes("<Lizenz>no XML licence")))
        Assert.True(New Einstellungsmanager().IsDemo)
        ' A file that does not decrypt also leaves the demo, and the error is logged.
        File.WriteAllBytes(licence, Encoding.UTF8.GetBytes("not encrypted"))
        Assert.True(New Einstellungsmanager().IsDemo)
        Assert.Contains("Error by checking Licencefile", LogText())
    End Sub

    <Fact>
    Public Sub Encryptor_EncryptsTextAndBytes_AndDecryptsFilesBack()
        Dim encryptor As New Encryptor
        ' Encrypt of a string writes its result to this file in the base path.
        Dim testFile As String = Einstellungsmanager.GetBasePath() & "TestFile.txt"

        encryptor.Encrypt("Grüße aus dem Test")
        Assert.NotEqual("Grüße aus dem Test", File.ReadAllText(testFile))
        Assert.Equal("Grüße aus dem Test", encryptor.Decrypt(testFile))

        ' Encrypt2 writes a fixed text to the same file.
        encryptor.Encrypt2()
        Assert.Equal("Hallo! Du Alter Zwerk! ÄÖÜ:-!§$%&/()=?", encryptor.Decrypt(testFile))

        Dim bytesFile As String = Path.Combine(Folder, "bytes.enc")
        ' The byte overload returns the encrypted bytes instead of writing them, and Decrypt reads
        ' them back from any file.
        File.WriteAllBytes(bytesFile, encryptor.Encrypt(Encoding.UTF8.GetBytes("eine Lizenz")))
        Assert.Equal("eine Lizenz", encryptor.Decrypt(bytesFile))
    End Sub

End Class
