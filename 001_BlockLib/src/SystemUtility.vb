' Collects machine identification data: the OS version and name from .NET, the processor
' architecture from an environment variable, the disk signature, MAC address and processor ID
' through WMI queries, and the host's IP addresses from DNS. The methods are independent, share no
' state and can be called in any order. The WMI methods return an empty string when no matching
' instance is found.
Option Compare Text
Imports System.Net
Imports System.Management

Public Class SystemUtility

    ''' <summary>
    ''' Holt die OS Version als String
    ''' </summary>
    Public Function GetOSVersionString() As String
        Return System.Environment.OSVersion.Version.ToString()
    End Function


    ''' <summary>
    ''' Holt die Major-Version des OS.
    ''' </summary>
    Public Function GetOSVersion() As Integer
        Return System.Environment.OSVersion.Version.Major
    End Function


    Public Function GetOSName() As String
        'Gibts eine Funkt. inner ".NET Framework, inkl.Win7+ / 8
        Dim ci As New Microsoft.VisualBasic.Devices.ComputerInfo
        Return ci.OSFullName
    End Function

    ''' <summary>
    ''' Prozessorarchitektur Auslesen
    ''' </summary>
    ''' <remarks>x86</remarks>
    Public Function GetProzessorArchitecture() As String
        ' Returns the raw variable value, such as x86 or AMD64, or Nothing if the variable is not
        ' set.
        Return Environment.GetEnvironmentVariable("Processor_Architecture")
    End Function

    ''' <summary>
    ''' Get the Signature from the Harddisk
    ''' </summary>
    Public Function GetHDDSerial(ByVal HDD_idx As Integer) As String
        Const cValueName As String = "Signature"
        Dim HDDCollection As New ManagementObjectSearcher("SELECT * FROM Win32_DiskDrive")
        Dim HDD As ManagementObject
        For Each HDD In HDDCollection.Get
            ' Index is the WMI drive number, so HDD_idx 0 selects the drive reported with Index 0;
            ' the first match returns its Signature as text.
            If HDD("Index") = HDD_idx Then Return HDD(cValueName).ToString
        Next
        Return ""
    End Function


    ''' <summary>
    '''Get the MAC-Address
    ''' </summary>
    Public Function Get_MACAddress() As String
        Dim MacAdress As String = String.Empty
        Dim mc As ManagementClass = New ManagementClass("Win32_NetworkAdapterConfiguration")
        Dim mo As ManagementObject
        Dim moc As ManagementObjectCollection = mc.GetInstances()
        For Each mo In moc
            If CBool(mo("IPEnabled")) = True Then
                ' Nothing exits the loop, so with several IP-enabled adapters the last one
                ' enumerated wins.
                MacAdress = mo("MacAddress").ToString()
            End If
        Next mo
        Return MacAdress
    End Function

    Public Function GetCPUID() As String

        Dim mc As ManagementClass = New ManagementClass("Win32_Processor")
        Dim mo As ManagementObject
        Dim moc As ManagementObjectCollection = mc.GetInstances()
        Dim cpuinfo As String = String.Empty
        For Each mo In moc
            If mo("ProcessorId") IsNot Nothing Then
                ' Returns the first processor with a ProcessorId, so on multi-processor machines
                ' only one ID is reported.
                Return mo("ProcessorId")
            End If
        Next
        Return ""
    End Function

    Public Function GetIPAdresses() As String()
        Dim strHostName As String
        Dim strIPAddress As IPAddress
        Dim list As New ArrayList
        strHostName = My.Computer.Name
        ' AddressList may mix IPv4 and IPv6 entries, kept in resolver order.
        For Each strIPAddress In Dns.GetHostEntry(strHostName).AddressList
            list.Add(strIPAddress.ToString)
        Next
        ' Passing the String type makes ToArray build a typed String array instead of Object().
        Return list.ToArray(GetType(String))
    End Function
End Class
