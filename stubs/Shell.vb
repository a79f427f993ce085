' Stand-in for the Windows shell, which opens a document with its program, and explorer.exe, which
' shows a folder: this machine lacks both. Form1's Process.Start calls find this class before
' System.Diagnostics.Process, and it hands the file or the folder to xdg-open as this machine's full path.
Imports System.IO

Public Class Process

    Public Shared Function Start(fileName As String, Optional arguments As String = Nothing) As System.Diagnostics.Process
        Dim target = If(fileName = "explorer.exe", arguments, fileName)
        Dim xdgOpen As New ProcessStartInfo("xdg-open", """" & Path.GetFullPath(target.Replace("\"c, "/"c)) & """")
        xdgOpen.UseShellExecute = False
        Return System.Diagnostics.Process.Start(xdgOpen)
    End Function

End Class
