' Stand-in for System.Management (WMI, a Windows host service): answers "SELECT * FROM Win32_Processor / Win32_ComputerSystem / Win32_BIOS / Win32_BaseBoard" from /proc/cpuinfo and /sys/class/dmi/id.
Imports System.IO

Namespace Global.System.Management

    Public Class ManagementObjectSearcher
        Private ReadOnly m_Query As String

        Public Sub New(queryString As String)
            m_Query = queryString
        End Sub

        ''' <summary>
        ''' The scope is dropped here, whereas WMI uses it to choose the namespace the query runs
        ''' in.
        ''' </summary>
        Public Sub New(scope As String, queryString As String)
            m_Query = queryString
        End Sub

        ''' <summary>Instances of the class named after FROM, one per processor package for Win32_Processor.</summary>
        Public Function [Get]() As ManagementObject()
            ' Everything after the last FROM is taken as the class name, so a WHERE clause ends in
            ' the exception below, where WMI would filter. The result is a plain array, not a
            ' ManagementObjectCollection.
            Dim sClass As String = m_Query.Substring(m_Query.ToUpperInvariant().LastIndexOf(" FROM ") + 6).Trim()
            ' /proc/cpuinfo: one block per logical processor, "key : value" lines.
            Dim oCpus As New List(Of Dictionary(Of String, String))
            If File.Exists("/proc/cpuinfo") Then
                For Each sBlock In File.ReadAllText("/proc/cpuinfo").Split({vbLf & vbLf}, StringSplitOptions.RemoveEmptyEntries)
                    Dim d As New Dictionary(Of String, String)
                    For Each sLine In sBlock.Split(CChar(vbLf))
                        Dim i = sLine.IndexOf(":"c)
                        If i > 0 Then d(sLine.Substring(0, i).Trim()) = sLine.Substring(i + 1).Trim()
                    Next
                    oCpus.Add(d)
                Next
            End If
            Dim oPackages = oCpus.GroupBy(Function(d) Value(d, "physical id")).ToList()
            Select Case sClass.ToLowerInvariant()
                Case "win32_processor"
                    Return oPackages.Select(Function(g) New ManagementObject(New Dictionary(Of String, Object) From {
                        {"Manufacturer", Value(g.First(), "vendor_id")},
                        {"Name", Value(g.First(), "model name")},
                        {"Description", Description(g.First())},
                        {"MaxClockSpeed", MaxClockSpeed(g.First())},
                        {"NumberOfCores", CUInt(g.Select(Function(d) Value(d, "core id")).Distinct().Count())},
                        {"ProcessorId", ProcessorId(g.First())},
                        {"SocketDesignation", Nothing}})).ToArray()
                Case "win32_computersystem"
                    Return {New ManagementObject(New Dictionary(Of String, Object) From {{"NumberOfProcessors", CUInt(oPackages.Count)}})}
                Case "win32_bios"
                    Return {New ManagementObject(New Dictionary(Of String, Object) From {
                        {"Manufacturer", Dmi("bios_vendor")}, {"Name", Dmi("bios_version")}, {"Version", Dmi("bios_date")}})}
                Case "win32_baseboard"
                    Return {New ManagementObject(New Dictionary(Of String, Object) From {{"Product", Dmi("board_name")}})}
                Case Else
                    ' WMI reports an unknown class with a ManagementException, not a
                    ' NotSupportedException.
                    Throw New NotSupportedException("Invalid class " & sClass)
            End Select
        End Function

        Private Shared Function Value(d As Dictionary(Of String, String), sKey As String) As String
            Dim s As String = Nothing
            Return If(d.TryGetValue(sKey, s), s, Nothing)
        End Function

        Private Shared Function Dmi(sName As String) As String
            Dim sPath = "/sys/class/dmi/id/" & sName
            Return If(File.Exists(sPath), File.ReadAllText(sPath).Trim(), Nothing)
        End Function

        ' As Windows words it: "<arch> Family f Model m Stepping s".
        Private Shared Function Description(d As Dictionary(Of String, String)) As String
            Return If(Environment.Is64BitOperatingSystem, If(Value(d, "vendor_id") = "GenuineIntel", "Intel64", "AMD64"), "x86") &
                   " Family " & Value(d, "cpu family") & " Model " & Value(d, "model") & " Stepping " & Value(d, "stepping")
        End Function

        ' In MHz: the highest frequency the kernel reports, else the current one.
        Private Shared Function MaxClockSpeed(d As Dictionary(Of String, String)) As UInteger
            Dim sMax = "/sys/devices/system/cpu/cpu" & Value(d, "processor") & "/cpufreq/cpuinfo_max_freq"
            If File.Exists(sMax) Then Return CUInt(Long.Parse(File.ReadAllText(sMax).Trim()) \ 1000)
            Return CUInt(Math.Round(Double.Parse(If(Value(d, "cpu MHz"), "0"), Globalization.CultureInfo.InvariantCulture)))
        End Function

        ' CPUID leaf 1 as WMI prints it: EDX feature bits then the EAX signature, 16 hex digits.
        Private Shared ReadOnly s_EdxFlags As String() = ("fpu vme de pse tsc msr pae mce cx8 apic - sep mtrr pge mca cmov " &
            "pat pse36 pn clflush - dts acpi mmx fxsr sse sse2 ss ht tm ia64 pbe").Split(" "c)

        Private Shared Function ProcessorId(d As Dictionary(Of String, String)) As String
            If Value(d, "cpu family") Is Nothing Then Return Nothing
            Dim iFamily = Integer.Parse(Value(d, "cpu family")), iModel = Integer.Parse(Value(d, "model"))
            Dim iEax As UInteger = CUInt(Integer.Parse(Value(d, "stepping")) Or (iModel And 15) << 4 Or Math.Min(iFamily, 15) << 8 Or
                                         (iModel >> 4) << 16 Or Math.Max(iFamily - 15, 0) << 20)
            Dim oFlags = If(Value(d, "flags"), "").Split(" "c)
            Dim iEdx As UInteger = 0
            For i = 0 To 31
                If oFlags.Contains(s_EdxFlags(i)) Then iEdx = iEdx Or (1UI << i)
            Next
            Return iEdx.ToString("X8") & iEax.ToString("X8")
        End Function

    End Class

    Public Class ManagementObject
        Private ReadOnly m_Properties As Dictionary(Of String, Object)

        Friend Sub New(oProperties As Dictionary(Of String, Object))
            m_Properties = oProperties
        End Sub

        Default Public ReadOnly Property Item(propertyName As String) As Object
            Get
                ' A property missing from the dictionary throws KeyNotFoundException here, whereas
                ' WMI throws a ManagementException.
                Return m_Properties(propertyName)
            End Get
        End Property
    End Class

End Namespace
