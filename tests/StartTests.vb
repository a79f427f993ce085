' Forms are not thread-safe, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests

    <Fact>
    Public Sub WindowOffersBothTabsAndExportWaitsForAPull()
        Using form As New Form1
            form.Show()
            ' DoEvents lets the newly shown form handle its pending messages before its state is
            ' checked.
            Application.DoEvents()
            Assert.Equal("ThatStat", form.Text)
            Assert.Equal({"General", "Processes"}, form.TabControl1.TabPages.Cast(Of TabPage).Select(Function(page) page.Text))
            Assert.Equal({"Items", "Details"}, form.ComputerStatsList.Columns.Cast(Of DataGridViewColumn).Select(Function(column) column.HeaderText))
            Assert.Equal({"Process", "Processor Time", "Process ID", "Working Set Size", "Page File Size", "Page Faults", "Path"},
                         form.ProcessStatsList.Columns.Cast(Of DataGridViewColumn).Select(Function(column) column.HeaderText))
            Assert.True(form.PullStats.Enabled)
            ' Export starts disabled. ReadStatsTests checks that a pull enables it.
            Assert.False(form.ExportToCSVButton.Enabled)
        End Using
    End Sub

End Class
