Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' Reads the licence file back the way FormRegister.ActivateSoftware writes it.
''' </summary>
Public Class LizenzLoader

    ''' <summary>
    ''' A file that does not decrypt or is no licence throws.
    ''' </summary>
    Public Shared Function CreateLizenz() As Lizenz
        Dim enc As New Encryptor
        Dim strXml As String = enc.Decrypt(Einstellungsmanager.GetBasePath() & Einstellungsmanager.Licencefilename)
        Dim ser As New XmlSerializer(GetType(Lizenz))

        Using reader As New StringReader(strXml)
            Return CType(ser.Deserialize(reader), Lizenz)
        End Using
    End Function

End Class
