' Stand-in for WMI (the winmgmts: service and WbemScripting.SWbemDateTime), which this machine lacks.
' It answers Form1's queries with the properties that Form1 reads, filled from this machine through
' Environment, System.Net.NetworkInformation, DriveInfo, /proc and /sys. A property this machine has no
' value for is DBNull.Value, as WMI gives it.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Public Module WmiMonikers

    ''' <summary>
    ''' Found before Microsoft.VisualBasic's GetObject, which fails here: the winmgmts: moniker gives the
    ''' stand-in service, anything else goes to the run-time's.
    ''' </summary>
    Public Function GetObject(PathName As String) As Object
        If Not PathName.StartsWith("winmgmts:") Then Return Interaction.GetObject(PathName)
        Return New SWbemServices()
    End Function

End Module

Public Class SWbemServices

    Private Declare Function readlink Lib "libc" (path As String, buffer As Byte(), size As Integer) As Integer

    ''' <summary>
    ''' Takes "Select * from Class" with an optional "where Property=Value" and returns the matching
    ''' objects in a list.
    ''' </summary>
    Public Function ExecQuery(strQuery As String) As Object
        Dim parts = Regex.Match(strQuery, "from\s+(\w+)(?:\s+where\s+(\w+)\s*=\s*(\w+))?", RegexOptions.IgnoreCase).Groups
        Dim items As IEnumerable(Of Object)
        Select Case parts(1).Value
            Case "Win32_ComputerSystem"
                items = {ComputerSystem()}
            Case "Win32_OperatingSystem"
                items = {OperatingSystem()}
            Case "Win32_Processor"
                items = {Processor()}
            Case "Win32_LogicalDisk"
                items = From drive In DriveInfo.GetDrives()
                        Where drive.DriveType = DriveType.Fixed AndAlso drive.IsReady
                        Select CObj(New With {.DeviceID = drive.Name, .FreeSpace = drive.AvailableFreeSpace, .Size = drive.TotalSize})
            Case "Win32_NetworkAdapterConfiguration"
                items = NetworkAdapters()
            Case "Win32_Process"
                items = Processes()
            Case Else
                items = {}
        End Select
        If parts(2).Success Then
            items = items.Where(Function(item) String.Equals(CStr(CallByName(item, parts(2).Value, CallType.Get)), parts(3).Value, StringComparison.OrdinalIgnoreCase))
        End If
        Return items.ToList()
    End Function

    Private Function ComputerSystem() As Object
        Return New With {
            .Name = Environment.MachineName,
            .UserName = Environment.UserName,
            .Domain = IPGlobalProperties.GetIPGlobalProperties().DomainName,
            .CurrentTimeZone = CInt(TimeZoneInfo.Local.GetUtcOffset(Now).TotalMinutes),
            .DaylightInEffect = TimeZoneInfo.Local.IsDaylightSavingTime(Now),
            .DNSHostName = Dns.GetHostName(),
            .SystemType = RuntimeInformation.OSArchitecture.ToString() & "-based PC",
            .DomainRole = 0, ' Standalone Workstation: this machine is joined to no Windows domain.
            .ThermalState = ThermalState(),
            .Model = SysValue("/sys/class/dmi/id/product_name"),
            .Manufacturer = SysValue("/sys/class/dmi/id/sys_vendor"),
            .TotalPhysicalMemory = Field("/proc/meminfo", "MemTotal", True) * 1024}
    End Function

    ''' <summary>
    ''' 2 (Unknown) without a thermal zone, 5 (Critical) once a zone reaches a critical trip point, else 3 (Safe).
    ''' </summary>
    Private Function ThermalState() As Integer
        If Not Directory.Exists("/sys/class/thermal") Then Return 2
        Dim zones = Directory.GetDirectories("/sys/class/thermal", "thermal_zone*")
        If zones.Length = 0 Then Return 2
        For Each zone In zones
            For Each trip In Directory.GetFiles(zone, "trip_point_*_type")
                If SysValue(trip) = "critical" AndAlso CLng(SysValue(zone & "/temp")) >= CLng(SysValue(trip.Replace("_type", "_temp"))) Then Return 5
            Next
        Next
        Return 3
    End Function

    Private Function OperatingSystem() As Object
        Dim bootTime = New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc).AddSeconds(
            CLng(File.ReadAllLines("/proc/stat").First(Function(line) line.StartsWith("btime ")).Substring(6))).ToLocalTime()
        Dim offset = CInt(TimeZoneInfo.Local.GetUtcOffset(bootTime).TotalMinutes)
        Return New With {
            .FreePhysicalMemory = Field("/proc/meminfo", "MemAvailable", True),
            .Name = Field("/etc/os-release", "PRETTY_NAME"),
            .ServicePackMajorVersion = DBNull.Value,
            .LastBootUpTime = bootTime.ToString("yyyyMMddHHmmss.ffffff", CultureInfo.InvariantCulture) & If(offset < 0, "-", "+") & Math.Abs(offset).ToString("000")}
    End Function

    Private Function Processor() As Object
        Dim maxKiloHertz = SysValue("/sys/devices/system/cpu/cpu0/cpufreq/cpuinfo_max_freq")
        Return New With {
            .Name = Field("/proc/cpuinfo", "model name"),
            .Manufacturer = Field("/proc/cpuinfo", "vendor_id"),
            .CurrentClockSpeed = Field("/proc/cpuinfo", "cpu MHz", True),
            .MaxClockSpeed = If(IsDBNull(maxKiloHertz), maxKiloHertz, CLng(maxKiloHertz) \ 1000),
            .CurrentVoltage = DBNull.Value,
            .NumberOfLogicalProcessors = Environment.ProcessorCount,
            .NumberOfCores = Field("/proc/cpuinfo", "cpu cores", True),
            .LoadPercentage = LoadPercentage()}
    End Function

    ''' <summary>
    ''' The share of the processor time that was not idle over a quarter of a second, from /proc/stat.
    ''' </summary>
    Private Function LoadPercentage() As Integer
        Dim before = CpuTimes()
        Threading.Thread.Sleep(250)
        Dim after = CpuTimes()
        ' The fields are user, nice, system, idle, iowait, irq, softirq and steal time.
        Dim total = after.Sum() - before.Sum()
        Dim idle = after(3) + after(4) - before(3) - before(4)
        Return If(total = 0, 0, CInt(100 * (total - idle) / total))
    End Function

    Private Function CpuTimes() As Long()
        Return File.ReadAllLines("/proc/stat")(0).Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Skip(1).Take(8).Select(AddressOf Long.Parse).ToArray()
    End Function

    ''' <summary>
    ''' One object for each network card, loopback aside; a card is IP-enabled when it is up with an IPv4 address.
    ''' </summary>
    Private Function NetworkAdapters() As IEnumerable(Of Object)
        Return From card In NetworkInterface.GetAllNetworkInterfaces()
               Where card.NetworkInterfaceType <> NetworkInterfaceType.Loopback
               Let ip = card.GetIPProperties()
               Let addresses = ip.UnicastAddresses.Where(Function(address) address.Address.AddressFamily = AddressFamily.InterNetwork).ToArray()
               Select CObj(New With {
                   .IPEnabled = card.OperationalStatus = OperationalStatus.Up AndAlso addresses.Length > 0,
                   .Description = card.Description,
                   .DNSDomain = ValueOrDBNull(ip.DnsSuffix),
                   .DHCPEnabled = ip.GetIPv4Properties().IsDhcpEnabled,
                   .IPAddress = addresses.Select(Function(address) address.Address.ToString()).ToArray(),
                   .IPSubnet = addresses.Select(Function(address) address.IPv4Mask.ToString()).ToArray(),
                   .DefaultIPGateway = ValueOrDBNull(ip.GatewayAddresses.Select(Function(gateway) gateway.Address.ToString()).ToArray()),
                   .DNSServerSearchOrder = ValueOrDBNull(ip.DnsAddresses.Select(Function(server) server.ToString()).ToArray()),
                   .MACAddress = String.Join(":", card.GetPhysicalAddress().GetAddressBytes().Select(Function(part) part.ToString("X2")))})
    End Function

    Private Function Processes() As IEnumerable(Of Object)
        Dim items As New List(Of Object)
        For Each running In System.Diagnostics.Process.GetProcesses()
            Try
                ' The fields after the name in /proc/[pid]/stat; minflt and majflt are the 10th and 12th.
                Dim stat = File.ReadAllText("/proc/" & running.Id & "/stat").Split(")"c).Last().Split(" "c)
                Dim target(4095) As Byte
                Dim length = readlink("/proc/" & running.Id & "/exe", target, target.Length)
                items.Add(New With {
                    .Name = running.ProcessName,
                    .ProcessID = running.Id,
                    .KernelModeTime = running.PrivilegedProcessorTime.Ticks,
                    .UserModeTime = running.UserProcessorTime.Ticks,
                    .WorkingSetSize = running.WorkingSet64,
                    .PageFileUsage = running.PrivateMemorySize64 \ 1024,
                    .PageFaults = CLng(stat(8)) + CLng(stat(10)),
                    .ExecutablePath = If(length < 0, DBNull.Value, CObj(Text.Encoding.UTF8.GetString(target, 0, length)))})
            Catch ex As Exception
                ' A process that ends while it is read is left out, as WMI no longer lists it.
            End Try
        Next
        Return items
    End Function

    ''' <summary>
    ''' The value of "key: value" or key=value in a file such as /proc/meminfo; a number is its leading figure.
    ''' </summary>
    Private Function Field(fileName As String, key As String, Optional number As Boolean = False) As Object
        For Each line In File.ReadAllLines(fileName)
            Dim parts = line.Split({":"c, "="c}, 2)
            If parts.Length = 2 AndAlso parts(0).Trim() = key Then
                Return If(number, CObj(CLng(Val(parts(1)))), parts(1).Trim().Trim(""""c))
            End If
        Next
        Return DBNull.Value
    End Function

    Private Function SysValue(fileName As String) As Object
        Return If(File.Exists(fileName), CObj(File.ReadAllText(fileName).Trim()), DBNull.Value)
    End Function

    Private Function ValueOrDBNull(value As Object) As Object
        Return If(value.Length = 0, DBNull.Value, value)
    End Function

End Class

''' <summary>
''' Turns a WMI datetime, yyyymmddHHMMSS.mmmmmm and the offset from UTC in minutes, into a local Date.
''' </summary>
<ProgId("WbemScripting.SWbemDateTime")>
Public Class SWbemDateTime

    Public Property Value As String

    Public Function GetVarDate() As Date
        Dim stamp = DateTime.ParseExact(Value.Substring(0, 21), "yyyyMMddHHmmss.ffffff", CultureInfo.InvariantCulture)
        Return DateTime.SpecifyKind(stamp.AddMinutes(-CInt(Value.Substring(21))), DateTimeKind.Utc).ToLocalTime()
    End Function

End Class
