Imports System.Net.NetworkInformation
Imports BlockLib

Public Class SystemUtilityTests

    <Fact>
    Public Sub SystemUtility_ReadsThisMachinesMacDiskAndSystem()
        Dim utility As New SystemUtility
        ' Each interface that is up gives its MAC as colon-separated pairs of uppercase hex
        ' digits, the form Get_MACAddress is expected to return.
        Dim macs = NetworkInterface.GetAllNetworkInterfaces().Where(Function(n) n.OperationalStatus = OperationalStatus.Up).
            Select(Function(n) String.Join(":", n.GetPhysicalAddress().GetAddressBytes().Select(Function(b) b.ToString("X2"))))

        Assert.Contains(utility.Get_MACAddress(), macs)
        Assert.NotEqual("", utility.GetHDDSerial(0))
        ' Disk 0 has a serial; a disk number with no disk gives an empty string.
        Assert.Equal("", utility.GetHDDSerial(99))
        ' The tests run on a Unix host, so this is the name expected.
        Assert.Equal("Unix", utility.GetOSName())
        Assert.NotEmpty(utility.GetIPAdresses())
    End Sub

End Class
