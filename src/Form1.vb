' Collects machine, operating-system, processor, disk, network-adapter and per-process figures
' through WMI, shows them in two grids, and writes both grids to a CSV file when asked.
' PullStats_Click opens one WMI connection through GetWMIService, runs one query per WMI class in
' a fixed order, and appends label/value rows to ComputerStatsList and one row per process to
' ProcessStatsList. ExportToCSVButton_Click reads back whatever the grids currently hold, so the
' export reflects the last pull. Both handlers use classic On Error statements rather than Try
' blocks.
Imports System.IO

Public Class Form1

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

    End Sub

    ''' <summary>
    ''' Rebuilds both grids from fresh WMI queries; the memory rows depend on the computer-system
    ''' loop running before the operating-system loop.
    ''' </summary>
    Private Sub PullStats_Click(sender As Object, e As EventArgs) Handles PullStats.Click
        Dim strComputerRole As String
        Dim strThermalState As String
        Dim memoryInGb As String
        Dim objSWbemDateTime As Object
        ' Used further down to turn the WMI datetime text in LastBootUpTime into a Date.
        objSWbemDateTime = CreateObject("WbemScripting.SWbemDateTime")
        Me.Cursor = Cursors.WaitCursor
        ' Clearing first means each pull replaces the grid contents instead of adding to them.
        ComputerStatsList.Rows.Clear()
        ProcessStatsList.Rows.Clear()

        ' One connection is reused by every ExecQuery in this method.
        Dim objWMIService = GetWMIService()
        Dim colItems = objWMIService.ExecQuery("Select * from Win32_ComputerSystem")

        Dim objItem As Object
        For Each objItem In colItems
            With objItem
                ComputerStatsList.Rows.Add("Computer Name", .Name)
                ' A DBNull user name is shown as an empty cell.
                If IsDBNull(.UserName) Then
                    ComputerStatsList.Rows.Add("User Name", "")
                Else
                    ComputerStatsList.Rows.Add("User Name", .UserName)
                End If
                ComputerStatsList.Rows.Add("Domain", .Domain)
                ' CurrentTimeZone is an offset in minutes, so dividing by 60 gives hours, and
                ' non-negative offsets get a " + " prefix: 120 shows " + 2", -300 shows -5, and
                ' 330 shows " + 5.5".
                ComputerStatsList.Rows.Add("Time Zone", IIf((.CurrentTimeZone / 60) >= 0, " + " & .CurrentTimeZone / 60, .CurrentTimeZone / 60))
                ComputerStatsList.Rows.Add("DST Mode On", .DaylightInEffect)
                ' From here to the end of the method, a statement that raises an error is skipped
                ' and execution continues with the next one, so a missing property drops its row
                ' instead of stopping the pull.
                On Error Resume Next
                ComputerStatsList.Rows.Add("DNS Host", .DNSHostName)
                ComputerStatsList.Rows.Add("System Type", .SystemType)
                ' Only roles 0 to 5 are mapped; any other value leaves strComputerRole as it was,
                ' which is Nothing on the first pass.
                Select Case .DomainRole
                    Case 0
                        strComputerRole = "Standalone Workstation"
                    Case 1
                        strComputerRole = "Member Workstation"
                    Case 2
                        strComputerRole = "Standalone Server"
                    Case 3
                        strComputerRole = "Member Server"
                    Case 4
                        strComputerRole = "Backup Domain Controller"
                    Case 5
                        strComputerRole = "Primary Domain Controller"
                End Select
                ComputerStatsList.Rows.Add("Computer Role", strComputerRole)
                ' Codes 1 to 6 are mapped; any other code leaves strThermalState unchanged, as
                ' with the role above.
                If .ThermalState = 1 Then
                    strThermalState = "Other"
                ElseIf .ThermalState = 2 Then
                    strThermalState = "Unknown"
                ElseIf .ThermalState = 3 Then
                    strThermalState = "Safe"
                ElseIf .ThermalState = 4 Then
                    strThermalState = "Warning"
                ElseIf .ThermalState = 5 Then
                    strThermalState = "Critical"
                ElseIf .ThermalState = 6 Then
                    strThermalState = "Nonrecoverable"
                End If
                ComputerStatsList.Rows.Add("Thermal State", strThermalState)
                ComputerStatsList.Rows.Add("Model", .Model)
                ComputerStatsList.Rows.Add("Manufacturer", .Manufacturer)
                ' Blank rows act as section separators throughout the grid.
                ComputerStatsList.Rows.Add("", "")
                ' TotalPhysicalMemory is in bytes, so three divisions by 1024 give gigabytes
                ' rounded to two places: 17,179,869,184 shows 16 gb.
                ComputerStatsList.Rows.Add("Installed Usable Memory", Math.Round(.TotalPhysicalMemory / 1024 / 1024 / 1024, 2) & " gb")
                ' Kept as text so the next loop can subtract free memory from it.
                memoryInGb = Math.Round(.TotalPhysicalMemory / 1024 / 1024 / 1024, 2)
            End With

        Next
        colItems = objWMIService.ExecQuery("Select * from Win32_OperatingSystem")

        Dim objItemtwo As Object
        For Each objItemtwo In colItems
            With objItemtwo
                ' FreePhysicalMemory is in kilobytes, so two divisions give gigabytes. For
                ' example, 16 total minus 4,194,304 KB free shows 12 used. This relies on
                ' memoryInGb already holding the total from the computer-system loop.
                memoryInGb = memoryInGb - Math.Round(.FreePhysicalMemory / 1024 / 1024, 2)
                ComputerStatsList.Rows.Add("Used Memory", memoryInGb & " gb")
                ComputerStatsList.Rows.Add("Available Memory", Math.Round(.FreePhysicalMemory / 1024 / 1024, 2) & " gb")
                ComputerStatsList.Rows.Add("", "")
                ComputerStatsList.Rows.Add("Windows OS", .Name)
                ComputerStatsList.Rows.Add("Service Pack", .ServicePackMajorVersion)

                ' Assigning the DMTF datetime text to value parses it, and GetVarDate then returns
                ' it as a local Date.
                objSWbemDateTime.value = .LastBootUpTime
                Dim lastBootUp As Date
                Dim uptimeInDays As Long
                Dim uptimeInHours As Long
                Dim uptimeInMinutes As Long
                ' Each figure is the whole elapsed time in its own unit, not a remainder, so 26
                ' hours 5 minutes of uptime shows 26 hours and 1565 mins rather than 2 hours and 5
                ' mins.
                uptimeInDays = DateDiff("d", objSWbemDateTime.GetVarDate, Now())
                uptimeInHours = DateDiff("h", objSWbemDateTime.GetVarDate, Now())
                uptimeInMinutes = DateDiff("n", objSWbemDateTime.GetVarDate, Now())
                lastBootUp = objSWbemDateTime.GetVarDate
                ' Abbreviated weekday and month, day without padding, and a 12-hour clock with
                ' AM/PM.
                ComputerStatsList.Rows.Add("Last Boot-up", lastBootUp.ToString("ddd MMM d yyyy h:mm:ss tt"))
                ComputerStatsList.Rows.Add("Computer Up-Time", uptimeInDays & " days / " & uptimeInHours & " hours / " & uptimeInMinutes & " mins ")

            End With
        Next

        ComputerStatsList.Rows.Add("", "")
        colItems = objWMIService.ExecQuery("Select * from Win32_Processor")

        ' Reuses objItem; each processor instance adds its own block of rows.
        For Each objItem In colItems
            With objItem
                ComputerStatsList.Rows.Add("Processor", .Name)
                ComputerStatsList.Rows.Add("Manufacturer", .Manufacturer)
                ComputerStatsList.Rows.Add("Current Clock Speed", .CurrentClockSpeed)
                ComputerStatsList.Rows.Add("Max Clock Speed", .MaxClockSpeed)
                ComputerStatsList.Rows.Add("Current Voltage", .CurrentVoltage)
                ComputerStatsList.Rows.Add("# of Logical Processors", .NumberOfLogicalProcessors)
                ComputerStatsList.Rows.Add("# of Cores", .NumberOfCores)
                ComputerStatsList.Rows.Add("Load Percentage", .LoadPercentage)
            End With
        Next

        ComputerStatsList.Rows.Add("", "")
        colItems = objWMIService.ExecQuery("Select * from Win32_LogicalDisk")

        ' The Count check skips the loop entirely when WMI returns no instances.
        If colItems.Count > 0 Then
            For Each objItem In colItems
                With objItem
                    ' When WMI gives no value for FreeSpace or Size, the cell shows N/A instead of
                    ' a number.
                    If Not IsDBNull(.FreeSpace) Then
                        ComputerStatsList.Rows.Add("Drive: " & .DeviceID & " Free", Math.Round(.FreeSpace / 1024 / 1024 / 1024, 2) & " gb free")
                    Else
                        ComputerStatsList.Rows.Add("Drive: " & .DeviceID & " Free", "N/A")
                    End If
                    If Not IsDBNull(.size) Then
                        ComputerStatsList.Rows.Add("Drive: " & .DeviceID & " Capacity", Math.Round(.size / 1024 / 1024 / 1024, 2) & " gb total")
                    Else
                        ComputerStatsList.Rows.Add("Drive: " & .DeviceID & " Capacity", "N/A")
                    End If
                End With
            Next
        End If

        ComputerStatsList.Rows.Add("", "")
        ' The filter limits results to adapters with IP enabled.
        colItems = objWMIService.ExecQuery("Select * from Win32_NetworkAdapterConfiguration where IPEnabled=TRUE")

        If colItems.Count > 0 Then
            For Each objItem In colItems
                With objItem
                    If Not (.IPAddress = 0) Then
                        ComputerStatsList.Rows.Add("Network Interface Card", .Description)
                        ComputerStatsList.Rows.Add("DNS Domain", .DNSDomain)
                        ComputerStatsList.Rows.Add("DHCP Enabled", .DHCPEnabled)
                        ' IPAddress and IPSubnet are arrays, and only their first entries are
                        ' shown.
                        ComputerStatsList.Rows.Add("IP Address", .IPAddress(0))
                        ComputerStatsList.Rows.Add("Subnet Mask", .IPSubnet(0))
                        ' InStr gives a nonzero position when a dot is present, so only a dotted
                        ' gateway address is listed; an adapter with no gateway (DBNull) shows None.
                        If Not IsDBNull(.DefaultIPGateway) AndAlso InStr(.DefaultIPGateway(0), ".") Then
                            ComputerStatsList.Rows.Add("Default Gateway", .DefaultIPGateway(0))
                            On Error Resume Next
                        Else
                            ComputerStatsList.Rows.Add("Default Gateway", "None")
                        End If
                        On Error Resume Next
                        ' When the DNS list has fewer than two entries or is null, the failing
                        ' index is skipped by the Resume Next handler and that row is not added.
                        ComputerStatsList.Rows.Add("DNS Server 1", .DNSServerSearchOrder(0))
                        On Error Resume Next
                        ComputerStatsList.Rows.Add("DNS Server 2", .DNSServerSearchOrder(1))
                        ComputerStatsList.Rows.Add("MAC", .MACAddress)
                    End If
                End With
                ' A separator is added after each adapter, including ones the IPAddress test
                ' skipped.
                ComputerStatsList.Rows.Add("", "")
            Next
        End If


        'Start of gathering Process data
        ProcessStatsList.Rows.Clear()
        colItems = objWMIService.ExecQuery("Select * from Win32_Process")

        For Each objItem In colItems
            With objItem
                'Get process processor time
                Dim ProcessTime As Double

                ' Kernel and user times are in 100-nanosecond units, so their sum divided by
                ' 10,000,000 is CPU seconds: 30,000,000 plus 20,000,000 gives 5.
                ProcessTime = (CSng(.KernelModeTime) + CSng(.UserModeTime)) / 10000000

                Dim ProcessMemory As Integer
                ' WorkingSetSize is in bytes; dividing by 1024 gives kilobytes, rounded when
                ' stored in the Integer.
                ProcessMemory = .WorkingSetSize / 1024
                Dim strMem As String
                ' The n0 format inserts thousands separators, which the next line strips, so
                ' 12,345 KB becomes 12345 KB.
                strMem = ProcessMemory.ToString("n0") & " KB"
                strMem = Replace(strMem, ",", "")

                ' Values fill the grid's columns by position, so this order must match the column
                ' order of ProcessStatsList.
                ProcessStatsList.Rows.Add(.Name, ProcessTime, .ProcessID, strMem, .PageFileUsage, .PageFaults, .ExecutablePath)
            End With
        Next

        ' Sorting on the first column orders processes by name.
        ProcessStatsList.Sort(ProcessStatsList.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        ' Export is enabled here, after both grids have been filled.
        ExportToCSVButton.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Connects to the local machine's root\cimv2 namespace with impersonation and returns the
    ''' late-bound service object that every query above calls.
    ''' </summary>
    Public Function GetWMIService()
        Return GetObject("winmgmts:{impersonationLevel=impersonate}!\\.\root\cimv2")
    End Function

    ''' <summary>
    ''' Writes the computer grid, a separator line, then the process grid to one CSV file, then
    ''' opens the file and its folder.
    ''' </summary>
    Private Sub ExportToCSVButton_Click(sender As Object, e As EventArgs) Handles ExportToCSVButton.Click
        ' Get the header names
        Dim columnHeaders As String() = ComputerStatsList.Columns.Cast(Of DataGridViewColumn) _
                                        .Select(Function(header) header.HeaderText).ToArray()
        ' Header text of the process grid, written before its rows.
        Dim columnHeaders2 As String() = ProcessStatsList.Columns.Cast(Of DataGridViewColumn) _
                                        .Select(Function(header) header.HeaderText).ToArray()
        ' Get all the rows in the DataGridView as strings
        Dim rows As IEnumerable(Of String()) = ComputerStatsList.Rows.Cast(Of DataGridViewRow) _
                                           .Where(Function(row) Not (row.IsNewRow)) _
                                           .Select(Function(row) [Array].ConvertAll(row.Cells.Cast(Of DataGridViewCell).ToArray(),
                                                                                    Function(c) If(c.Value IsNot Nothing,
                                                                                                  c.Value.ToString(),
                                                                                                  "")))

        ' Get all the rows in the DataGridView as strings
        Dim rows2 As IEnumerable(Of String()) = ProcessStatsList.Rows.Cast(Of DataGridViewRow) _
                                           .Where(Function(row) Not (row.IsNewRow)) _
                                           .Select(Function(row) [Array].ConvertAll(row.Cells.Cast(Of DataGridViewCell).ToArray(),
                                                                                    Function(c) If(c.Value IsNot Nothing,
                                                                                                  c.Value.ToString(),
                                                                                                  "")))
        ' Path for the CSV file
        Dim csvFilePath As String = "c:\ThatStat\ThatStat.csv"
        ' Resolves to c:\ThatStat, which is created if absent and later opened in Explorer.
        Dim directoryPath As String = Path.GetDirectoryName(csvFilePath)
        ' Create the directory if it does not exist
        If Not Directory.Exists(directoryPath) Then
            ' A failure to create the folder jumps to DirectoryError and nothing is written.
            On Error GoTo DirectoryError
            Directory.CreateDirectory(directoryPath)
        End If


        ' Create the CSV file and write to it
        On Error GoTo CsvError
        ' The file is overwritten on each export; cell text is joined as it stands, with no
        ' quoting, so a value containing a comma spreads over extra columns.
        Using writer As New StreamWriter(csvFilePath)
            ' Write the header
            writer.WriteLine(String.Join(",", columnHeaders))
            ' Write the data
            For Each row As String() In rows
                writer.WriteLine(String.Join(",", row))
            Next
            ' Joining the single string "," yields a line holding one comma, which separates the
            ' two tables.
            writer.WriteLine(String.Join(",", ","))
            writer.WriteLine(String.Join(",", columnHeaders2))
            ' Write the data
            For Each row As String() In rows2
                writer.WriteLine(String.Join(",", row))
            Next
        End Using

        ' Each following step sets its own handler, so an error message names the step that
        ' failed.
        On Error GoTo FileOpen_Error
        ' Open the CSV file 
        Process.Start(csvFilePath)


        On Error GoTo ExplorerError
        ' Open the csv directory
        Process.Start("explorer.exe", directoryPath)



        ' Exit here keeps the success path from falling into the error labels below.
        Exit Sub
' Each handler shows the error text with the failing step and exits, so the steps after it do not
' run.
DirectoryError:
        MsgBox(Err.Description & " Error creating directory.")
        Exit Sub

CsvError:
        MsgBox(Err.Description & " Error writing data.")
        Exit Sub

FileOpen_Error:
        MsgBox(Err.Description & " Error opening CSV.")
        Exit Sub

ExplorerError:
        MsgBox(Err.Description & " Error opening directory.")
        Exit Sub

    End Sub

End Class
