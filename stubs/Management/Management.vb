' Stand-in for WMI (System.Management), which Mono does not implement: a Windows service that
' cannot be had here. It offers the members SystemUtility calls and answers the three classes it
' asks for from this machine's own /sys and /proc:
'   Win32_DiskDrive                    Index (order of the disks in /sys/block), Signature (the
'                                      disk's serial there; the MBR is not readable here)
'   Win32_NetworkAdapterConfiguration  MacAddress (/sys/class/net/*/address, upper case),
'                                      IPEnabled (the interface is up)
'   Win32_Processor                    ProcessorId (CPUID's feature flags and signature, from
'                                      /proc/cpuinfo, as 16 hex digits)
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq

Namespace Global.System.Management

    Public Class ManagementObject
        Friend ReadOnly Values As New Dictionary(Of String, Object)

        ''' <summary>
        ''' A property the class does not have gives Nothing.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Dim value As Object = Nothing
                Values.TryGetValue(propertyName, value)
                Return value
            End Get
        End Property
    End Class

    Public Class ManagementObjectCollection
        Inherits List(Of ManagementObject)
    End Class

    Public Class ManagementClass
        Private ReadOnly _ClassName As String

        Public Sub New(ByVal path As String)
            _ClassName = path
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Select Case _ClassName
                Case "Win32_DiskDrive"
                    Return DiskDrives()
                Case "Win32_NetworkAdapterConfiguration"
                    Return NetworkAdapters()
                Case "Win32_Processor"
                    Return Processors()
            End Select
            Throw New NotSupportedException(_ClassName)
        End Function

        Private Shared Function DiskDrives() As ManagementObjectCollection
            Dim result As New ManagementObjectCollection
            For Each disk As String In Directory.GetDirectories("/sys/block").OrderBy(Function(d) d)
                If Not Directory.Exists(Path.Combine(disk, "device")) Then Continue For
                Dim drive As New ManagementObject
                drive.Values("Index") = CUInt(result.Count)
                Dim serial As String = Path.Combine(disk, "serial")
                drive.Values("Signature") = If(File.Exists(serial), File.ReadAllText(serial).Trim(), Nothing)
                result.Add(drive)
            Next
            Return result
        End Function

        Private Shared Function NetworkAdapters() As ManagementObjectCollection
            Dim result As New ManagementObjectCollection
            For Each adapter As String In Directory.GetDirectories("/sys/class/net").OrderBy(Function(d) d)
                Dim config As New ManagementObject
                config.Values("MacAddress") = File.ReadAllText(Path.Combine(adapter, "address")).Trim().ToUpperInvariant()
                config.Values("IPEnabled") = File.ReadAllText(Path.Combine(adapter, "operstate")).Trim() = "up"
                result.Add(config)
            Next
            Return result
        End Function

        ' Linux's names of the feature flags in CPUID's EDX, bit 0 first.
        Private Shared ReadOnly FeatureFlags As String() = ("fpu vme de pse tsc msr pae mce cx8 apic - sep mtrr pge mca cmov " &
            "pat pse36 pn clflush - dts acpi mmx fxsr sse sse2 ss ht tm ia64 pbe").Split(" "c)

        ''' <summary>
        ''' One processor, from the first block of /proc/cpuinfo. Without an x86 family, model and
        ''' stepping there, ProcessorId is Nothing, as WMI gives on some machines.
        ''' </summary>
        Private Shared Function Processors() As ManagementObjectCollection
            Dim info As New Dictionary(Of String, String)
            For Each line As String In File.ReadAllLines("/proc/cpuinfo").TakeWhile(Function(l) l.Trim() <> "")
                Dim parts As String() = line.Split(New Char() {":"c}, 2)
                If parts.Length = 2 Then info(parts(0).Trim()) = parts(1).Trim()
            Next

            Dim processor As New ManagementObject
            If info.ContainsKey("cpu family") AndAlso info.ContainsKey("model") AndAlso info.ContainsKey("stepping") Then
                Dim family As Integer = CInt(info("cpu family"))
                Dim model As Integer = CInt(info("model"))
                Dim signature As Integer = CInt(info("stepping")) Or ((model And &HF) << 4) Or ((model >> 4) << 16)
                signature = signature Or (Math.Min(family, 15) << 8) Or (Math.Max(family - 15, 0) << 20)

                Dim flags As String() = If(info.ContainsKey("flags"), info("flags").Split(" "c), New String() {})
                Dim features As UInteger = 0
                For bit As Integer = 0 To FeatureFlags.Length - 1
                    If flags.Contains(FeatureFlags(bit)) Then features = features Or (1UI << bit)
                Next
                processor.Values("ProcessorId") = features.ToString("X8") & signature.ToString("X8")
            End If

            Dim result As New ManagementObjectCollection
            result.Add(processor)
            Return result
        End Function
    End Class

    Public Class ManagementObjectSearcher
        Private ReadOnly _Query As String

        ''' <summary>
        ''' Only "SELECT * FROM &lt;class&gt;" is understood.
        ''' </summary>
        Public Sub New(ByVal queryString As String)
            _Query = queryString
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Return New ManagementClass(_Query.Substring(_Query.ToUpperInvariant().LastIndexOf(" FROM ") + 6).Trim()).GetInstances()
        End Function
    End Class

End Namespace
