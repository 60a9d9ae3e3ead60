Imports System.Threading

' What the tests share: temporary folders, xdotool and a pump for the forms of this thread.
Module Desk

    Function TempDir() As String
        Dim dir = Path.Combine(Path.GetTempPath(), "evlarix-" & Path.GetRandomFileName())
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ' Starts xdotool; with wait, pumps this thread's forms until it ends (a minute at most) and returns what it printed.
    Function Xdo(arguments As String, Optional wait As Boolean = True) As String
        Dim xdotool = Process.Start(New ProcessStartInfo("xdotool", arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        If Not wait Then Return ""
        Dim output = xdotool.StandardOutput.ReadToEndAsync()
        Dim stopAt = DateTime.Now.AddSeconds(60)
        While Not xdotool.HasExited
            If DateTime.Now > stopAt Then xdotool.Kill() : Throw New TimeoutException("xdotool " & arguments)
            Pump(20)
        End While
        Pump(300)
        Return output.Result.Trim()
    End Function

    Sub Pump(milliseconds As Integer)
        Dim stopAt = DateTime.Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Thread.Sleep(10)
        Loop While DateTime.Now < stopAt
    End Sub

End Module
