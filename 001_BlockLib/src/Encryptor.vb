Imports System.Security.Cryptography
Imports System.Text
Imports System.IO


Public Class Encryptor
    Private strKey As String = "<ENCRYPTION_KEY>"
    Private strSalt As String = "<ENCRYPTION_SALT>"

    Public Sub Encrypt(ByVal strToEncrypt As String)
        Dim u8 As New UTF8Encoding
        Dim ansi As New ASCIIEncoding ' For the initialization vector

        Dim PlainText() As Byte = u8.GetBytes(strToEncrypt)

        ' Get key and initialization vector as bytes
        Dim Key() As Byte = ansi.GetBytes(strKey, 0, 8)
        Dim IV() As Byte = ansi.GetBytes(strSalt, 0, 8)

        ' Use default ProviderType...MS docs say should use this.
        Dim des As New DESCryptoServiceProvider

        ' Create an encryptor to perform the stream transform.
        Dim desencrypt As ICryptoTransform = des.CreateEncryptor(Key, IV)

        'Write the encrypted data to the test file 
        Dim Settings As New Einstellungsmanager
        Dim FileName As String = Settings.BasePath & "TestFile.txt"
        Dim fs As New FileStream(FileName, FileMode.Create)
        Dim cs As New CryptoStream(fs, desencrypt, CryptoStreamMode.Write)

        'Write the encrypted data to the stream.
        cs.Write(PlainText, 0, PlainText.Length)

        ' Close the streams.
        cs.Close()
        fs.Close()

    End Sub

    Public Function Encrypt(ByVal bytesToEncrypt As Byte()) As Byte()
        Dim u8 As New UTF8Encoding
        Dim ansi As New ASCIIEncoding ' For the initialization vector

        ' Get key and initialization vector as bytes
        Dim Key() As Byte = ansi.GetBytes(strKey, 0, 8)
        Dim IV() As Byte = ansi.GetBytes(strSalt, 0, 8)

        ' Use default ProviderType...MS docs say should use this.
        Dim des As New DESCryptoServiceProvider

        ' Create an encryptor to perform the stream transform.
        Dim desencrypt As ICryptoTransform = des.CreateEncryptor(Key, IV)

        'Encrypt Data
        Dim retBytesEncal As Byte() = desencrypt.TransformFinalBlock(bytesToEncrypt, 0, bytesToEncrypt.Length)

        Return retBytesEncal

    End Function

    Public Sub Encrypt2()
        Dim u8 As New UTF8Encoding
        Dim ansi As New ASCIIEncoding ' For the initialization vector
        Dim strText As String = "Hallo! Du Alter Zwerk! ÄÖÜ:-!§$%&/()=?"

        Dim PlainText() As Byte = u8.GetBytes(strText)


        ' Get key and initialization vector as bytes
        Dim Key() As Byte = ansi.GetBytes(strKey, 0, 8)
        Dim IV() As Byte = ansi.GetBytes(strSalt, 0, 8)

        ' Use default ProviderType...MS docs say should use this.
        Dim des As New DESCryptoServiceProvider
        ' Create an encryptor to perform the stream transform.
        Dim desencrypt As ICryptoTransform = des.CreateEncryptor(Key, IV)

        Dim Settings As New Einstellungsmanager
        Dim FileName As String = Settings.BasePath & "TestFile.txt"
        Dim fs As New FileStream(FileName, FileMode.Create)

        Dim encbytes() As Byte = desencrypt.TransformFinalBlock(PlainText, 0, PlainText.Length)
        Dim sw As New BinaryWriter(fs)
        sw.Write(encbytes)

        'Close the streams.
        sw.Close()
        fs.Close()

    End Sub

    Public Function Decrypt(ByVal strFilepath As String) As String

        Dim u8 As New UTF8Encoding
        Dim ansi As New ASCIIEncoding ' For the initialization vector

        ' Get key and initialization vector as bytes
        Dim Key() As Byte = ansi.GetBytes(strKey, 0, 8)
        Dim IV() As Byte = ansi.GetBytes(strSalt, 0, 8)

        ' Use default ProviderType...MS docs say should use this.
        Dim des As New DESCryptoServiceProvider
        ' Create a decryptor to perform the transform.
        Dim desDecrypt As ICryptoTransform = des.CreateDecryptor(Key, IV)

        Dim fs As New FileStream(strFilepath, FileMode.OpenOrCreate)
        fs.Position = 0

        Dim encbytes(fs.Length - 1) As Byte
        fs.Read(encbytes, 0, fs.Length)

        Dim decbytes = desDecrypt.TransformFinalBlock(encbytes, 0, encbytes.Length)

        Dim result = u8.GetString(decbytes)

        'Close the streams.
        fs.Close()

        Return result

    End Function

End Class
