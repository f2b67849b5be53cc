''' <summary>
''' The licence as FormRegister.ActivateSoftware writes it (XML, encrypted) and
''' Einstellungsmanager.CheckLizenceFile compares it with this machine.
''' </summary>
Public Class Lizenz
    Public Property AppName As String
    Public Property Version As String
    Public Property MAC As String
    Public Property HDID As String
    Public Property CPUID As String
    Public Property RegName As String
End Class
