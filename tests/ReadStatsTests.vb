Imports System.IO

Public Class ReadStatsTests

    ''' <summary>
    ''' Shows Form1 and clicks Read Stats, as a user does.
    ''' </summary>
    Public Shared Function ReadStats() As Form1
        ' The caller owns the returned form and must dispose it.
        Dim form As New Form1
        form.Show()
        form.PullStats.PerformClick()
        Return form
    End Function

    Public Shared Function General(form As Form1, item As String) As String
        ' Returns the second cell of the first row whose first cell equals item. First throws when
        ' no row matches, which fails the test.
        Return form.ComputerStatsList.Rows.Cast(Of DataGridViewRow).First(Function(row) CStr(row.Cells(0).Value) = item).Cells(1).Value.ToString()
    End Function

    <Fact>
    Public Sub FillsBothGridsFromThisMachineAndEnablesExport()
        Using form = ReadStats()
            Dim memTotal = File.ReadAllLines("/proc/meminfo").First(Function(line) line.StartsWith("MemTotal:"))
            Dim generalRows = form.ComputerStatsList.Rows.Count
            Dim names = form.ProcessStatsList.Rows.Cast(Of DataGridViewRow).Select(Function(row) CStr(row.Cells(0).Value)).ToList()

            Assert.Equal(Environment.MachineName, General(form, "Computer Name"))
            ' Given "MemTotal:       16318852 kB", Substring(9) leaves the figure and Val reads
            ' 16318852. Dividing by 1024 twice and rounding gives 15.56, so the row must read
            ' "15.56 gb".
            Assert.Equal(Math.Round(Val(memTotal.Substring(9)) / 1024 / 1024, 2) & " gb", General(form, "Installed Usable Memory"))
            Assert.EndsWith(" gb total", General(form, "Drive: / Capacity"))
            Assert.Contains(form.ProcessStatsList.Rows.Cast(Of DataGridViewRow), Function(row) CInt(row.Cells(2).Value) = System.Diagnostics.Process.GetCurrentProcess().Id)
            Assert.Equal(names.OrderBy(Function(name) name, StringComparer.CurrentCultureIgnoreCase), names)
            Assert.True(form.ExportToCSVButton.Enabled)

            ' Pulling a second time must replace the general rows rather than add to them.
            form.PullStats.PerformClick()
            Assert.Equal(generalRows, form.ComputerStatsList.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub MemoryAndUpTimeRowsAgree()
        Using form = ReadStats()
            Dim installed = Val(General(form, "Installed Usable Memory"))
            Dim available = Val(General(form, "Available Memory"))
            ' Used memory must equal installed minus available to two decimal places.
            Assert.Equal(installed - available, Val(General(form, "Used Memory")), 2)

            Dim bootTime = Date.ParseExact(General(form, "Last Boot-up"), "ddd MMM d yyyy h:mm:ss tt", Nothing)
            ' The parts are total days, total hours and total minutes. For example, 1500 minutes
            ' gives 25 hours and 1 day; each check allows one unit of rounding or clock drift.
            Dim upTime = General(form, "Computer Up-Time").Split("/"c).Select(Function(figure) Val(figure)).ToArray()
            Assert.InRange(DateDiff("n", bootTime, Now) - upTime(2), 0, 1)
            Assert.InRange(upTime(2) \ 60 - upTime(1), 0, 1)
            Assert.InRange(upTime(1) \ 24 - upTime(0), 0, 1)
        End Using
    End Sub

End Class
