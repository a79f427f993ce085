Imports System.IO
Imports System.Reflection

''' <summary>
''' Each test runs in a fresh working folder, where MONO_IOMAP=all puts c:\ThatStat\ThatStat.csv.
''' </summary>
Public Class ExportTests
    Implements IDisposable

    ''' <summary>
    ''' startFolder is captured when the test class is built, so Dispose can return to it.
    ''' workFolder is a new random name under the temp folder, so each test gets an empty folder of
    ''' its own.
    ''' </summary>
    Private ReadOnly startFolder As String = Environment.CurrentDirectory
    Private ReadOnly workFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(workFolder)
        ' Switching into the new folder makes every relative path in the test,
        ' c:/ThatStat/ThatStat.csv included, resolve inside it.
        Environment.CurrentDirectory = workFolder
    End Sub

    ''' <summary>
    ''' The old folder is restored before the recursive delete, so later tests do not run inside a
    ''' folder that no longer exists.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = startFolder
        Directory.Delete(workFolder, True)
    End Sub

    <Fact>
    Public Sub WritesBothTablesThenOpensTheFileAndItsFolder()
        ' An xdg-open first on the PATH that records what it is asked to open, so that no viewer starts.
        Dim searchPath = Environment.GetEnvironmentVariable("PATH")
        ' The script appends its first argument to workFolder/opened. Process.Start passes the
        ' quoted full path as one argument, so each open becomes one line.
        File.WriteAllText("xdg-open", "#!/bin/sh" & vbLf & "echo ""$1"" >> " & workFolder & "/opened" & vbLf)
        System.Diagnostics.Process.Start("chmod", "+x xdg-open").WaitForExit()
        ' Putting workFolder first on PATH makes this script win over any system xdg-open. The
        ' Finally block restores PATH even when an assertion fails.
        Environment.SetEnvironmentVariable("PATH", workFolder & ":" & searchPath)
        Try
            Using form = ReadStatsTests.ReadStats()
                form.ExportToCSVButton.PerformClick()
                Dim lines = File.ReadAllLines("c:/ThatStat/ThatStat.csv")
                Dim general = form.ComputerStatsList.Rows.Count

                Assert.Equal("Items,Details", lines(0))
                Assert.Equal("Computer Name," & Environment.MachineName, lines(1))
                Assert.Equal(",", lines(general + 1))
                Assert.Equal("Process,Processor Time,Process ID,Working Set Size,Page File Size,Page Faults,Path", lines(general + 2))
                Assert.Equal(general + 3 + form.ProcessStatsList.Rows.Count, lines.Length)
                ' xdg-open runs without being awaited, so this polls up to 50 times every 100 ms,
                ' about five seconds, for both lines. They can arrive in either order, hence the
                ' OrderBy below.
                For wait = 1 To 50
                    If File.Exists("opened") AndAlso File.ReadAllLines("opened").Length = 2 Then Exit For
                    Threading.Thread.Sleep(100)
                Next
                Assert.Equal({workFolder & "/c:/ThatStat", workFolder & "/c:/ThatStat/ThatStat.csv"}, File.ReadAllLines("opened").OrderBy(Function(line) line))

                ' A second export with the same line count shows the file is rewritten, not
                ' appended to.
                form.ExportToCSVButton.PerformClick()
                Assert.Equal(lines.Length, File.ReadAllLines("c:/ThatStat/ThatStat.csv").Length)
            End Using
        Finally
            Environment.SetEnvironmentVariable("PATH", searchPath)
        End Try
    End Sub

    <Fact>
    Public Sub SaysSoAndWritesNothingWhereTheFolderCannotBeMade()
        ' A plain file named c: stands where the c:/ThatStat folder would have to be made.
        File.WriteAllText("c:", "")
        Using form = ReadStatsTests.ReadStats()
            ' The message box is modal: a timer that ticks inside its loop reads its text and closes it.
            Dim message As String = Nothing
            ' A WinForms timer ticks on the UI thread, so it still runs while the modal message
            ' box pumps messages.
            Dim closer As New Timer With {.Interval = 100}
            AddHandler closer.Tick, Sub()
                                        ' Any open form other than the test form is taken as the
                                        ' message box. ToList copies the forms first because Close
                                        ' changes OpenForms.
                                        For Each box In Application.OpenForms.Cast(Of Form).Where(Function(open) open IsNot form).ToList()
                                            message = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
                                            box.Close()
                                        Next
                                    End Sub
            closer.Start()
            form.ExportToCSVButton.PerformClick()
            closer.Stop()

            Assert.EndsWith(" Error creating directory.", message)
            ' The only entry left is the c: file, and it is still empty, so nothing was created or
            ' written.
            Assert.Equal({Path.Combine(workFolder, "c:")}, Directory.GetFileSystemEntries(workFolder))
            Assert.Equal(0, New FileInfo("c:").Length)
        End Using
    End Sub

End Class
