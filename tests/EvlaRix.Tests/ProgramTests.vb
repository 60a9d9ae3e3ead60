Imports System.IO.Compression
Imports System.Net
Imports System.Threading

' The built EvlaRix.exe run as its own process, as a user starts it, with its update zip served
' by the test on 127.0.0.1 and its window driven with xdotool.
Public Class ProgramTests
    Implements IDisposable

    ''' <summary>
    ''' Waits for a window titled exactly OK (the ^ and $ anchor the match), then presses Return on
    ''' it.
    ''' </summary>
    Const Dismiss As String = "search --sync --name ""^OK$"" sleep 0.3 key Return"
    ReadOnly updater As String = TempDir()
    ReadOnly dordaFen As String = TempDir()
    ReadOnly desktop As String = TempDir()
    ReadOnly listener As New HttpListener()
    ''' <summary>
    ''' Serve counts every HTTP request with Interlocked on its own thread, and the asserts read the
    ''' count from the test thread.
    ''' </summary>
    Dim requests As Integer
    Dim failFirst As Boolean
    Dim program As Process
    Dim window As String

    Public Sub New()
        ' The build output is copied into a temporary folder, so a test can rewrite the config and
        ' write AppName.dll without touching the built files.
        Dim built = AppDomain.CurrentDomain.BaseDirectory
        For Each name In Directory.GetFiles(built, "*.dll")
            File.Copy(name, Path.Combine(updater, Path.GetFileName(name)))
        Next
        File.Copy(Path.Combine(built, "EvlaRix.exe"), Path.Combine(updater, "EvlaRix.exe"))
        File.Copy(Path.Combine(built, "EvlaRix.exe.config"), Path.Combine(updater, "EvlaRix.exe.config"))
        ' Port 0 makes the system choose a free loopback port; it is released again so
        ' HttpListener can bind it.
        Dim port = New Sockets.TcpListener(IPAddress.Loopback, 0)
        port.Start()
        listener.Prefixes.Add("http://127.0.0.1:" & CType(port.LocalEndpoint, IPEndPoint).Port & "/")
        port.Stop()
        listener.Start()
        Tasks.Task.Run(AddressOf Serve)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If program IsNot Nothing AndAlso Not program.HasExited Then
            program.Kill()
            program.WaitForExit()
        End If
        ' Closing the listener makes GetContext throw, which ends Serve through its When filter.
        listener.Close()
        For Each folder In {updater, dordaFen, desktop}
            Directory.Delete(folder, True)
        Next
    End Sub

    Private Sub Serve()
        Dim zip As Byte()
        Using memory As New MemoryStream()
            ' The archive is disposed before ToArray because ZipArchive writes the end of the zip
            ' only on dispose.
            Using archive As New ZipArchive(memory, ZipArchiveMode.Create)
                For Each name In {"DordaFen_ERP.exe", "DordaFen_POS.exe", "readme.txt"}
                    Using writer As New StreamWriter(archive.CreateEntry(name).Open())
                        writer.Write("new " & name)
                    End Using
                Next
            End Using
            zip = memory.ToArray()
        End Using
        Try
            Do
                Dim context = listener.GetContext()
                ' Increment returns the new count, so only the first request gets a 500 status,
                ' and only when failFirst is set.
                If Interlocked.Increment(requests) = 1 AndAlso failFirst Then
                    context.Response.StatusCode = 500
                Else
                    context.Response.OutputStream.Write(zip, 0, zip.Length)
                End If
                context.Response.Close()
            Loop
        Catch ex As Exception When Not listener.IsListening
        End Try
    End Sub

    Private Sub MakeDordaFen(folder As String, Optional appNameDll As Boolean = True)
        ' The file is empty; without it the updater downloads nothing.
        If appNameDll Then File.WriteAllText(Path.Combine(folder, "AppName.dll"), "")
        For Each name In {"DordaFen_ERP.exe", "DordaFen_POS.exe", "readme.txt"}
            File.WriteAllText(Path.Combine(folder, name), "old")
        Next
    End Sub

    Private Sub Start(pingHost As String)
        Dim config = Path.Combine(updater, "EvlaRix.exe.config")
        ' Replace changes nothing unless these strings match the config text exactly.
        File.WriteAllText(config, File.ReadAllText(config) _
            .Replace("https://downloads.example/erp/updates/updfiles64/erp_update.zip", listener.Prefixes(0) & "erp_update.zip") _
            .Replace("www.google.com", pingHost))
        Dim start As New ProcessStartInfo("mono", "EvlaRix.exe") With {.WorkingDirectory = updater, .UseShellExecute = False}
        start.EnvironmentVariables("XDG_DESKTOP_DIR") = desktop
        program = Process.Start(start)
        ' search --sync blocks until the window exists and prints its id, which Click uses.
        window = Xdo("search --sync --name ""DordaFen Updatoer""")
    End Sub

    ' Clicks at a point of the form as Form1.Designer.vb places it, scaled as Mono shows the window.
    Private Sub Click(x As Integer, y As Integer)
        ' The --shell output is lines of NAME=value; splitting on newlines and "=" puts the width
        ' at index 7 and the height at index 9.
        Dim geometry = Xdo("getwindowgeometry --shell " & window).Split({vbLf, "="}, StringSplitOptions.None)
        ' For example, if the window reports a width of 1244, x = 531 becomes 531 * 1244 \ 622 =
        ' 1062.
        Xdo($"mousemove --window {window} {x * CInt(geometry(7)) \ 622} {y * CInt(geometry(9)) \ 291} sleep 0.3 click 1")
    End Sub

    Private Sub AssertUpdated(folder As String, Optional tries As Integer = 1)
        Assert.True(program.WaitForExit(10000))
        ' tries is the number of HTTP requests the server must have seen.
        Assert.Equal(tries, requests)
        For Each name In {"DordaFen_ERP.exe", "DordaFen_POS.exe", "readme.txt"}
            Assert.Equal("new " & name, File.ReadAllText(Path.Combine(folder, name)))
        Next
        For Each name In {"DordaFen_ERP", "DordaFen_POS"}
            ' Only the first line, TargetPath, is checked.
            Assert.Equal("TargetPath=" & Path.Combine(folder, name & ".exe"), File.ReadAllLines(Path.Combine(desktop, name & ".lnk"))(0))
        Next
    End Sub

    Private Sub AssertNothingDone(folder As String, Optional tries As Integer = 0)
        Assert.False(program.HasExited)
        Assert.Equal(tries, requests)
        Assert.Equal("old", File.ReadAllText(Path.Combine(folder, "DordaFen_ERP.exe")))
        ' Once a request has been made, no check is made on the zip file.
        If tries = 0 Then Assert.False(File.Exists(Path.Combine(folder, "DordaFen_ERP.zip")))
    End Sub

    <Fact>
    Public Sub StartEndsRunningDordaFenProcessesAndOpensTheWindow()
        Dim running As New List(Of Process)
        For Each name In {"DordaFen_ERP", "DordaFen_POS"}
            ' Copies of /bin/sleep run for 600 s under the DordaFen names; the assert needs each
            ' to exit within 5 s after the window opens.
            File.Copy("/bin/sleep", Path.Combine(dordaFen, name))
            running.Add(Process.Start(Path.Combine(dordaFen, name), "600"))
        Next
        Start("localhost")
        Assert.All(running, Sub(fake) Assert.True(fake.WaitForExit(5000)))
    End Sub

    <Fact>
    Public Sub UpdateBesideTheUpdaterReplacesItsExesAndEnds()
        MakeDordaFen(updater)
        Start("localhost")
        Click(531, 261)
        Xdo(Dismiss)
        AssertUpdated(updater)
    End Sub

    <Fact>
    Public Sub UpdateOnTheFolderTypedIntoPathTxt()
        MakeDordaFen(dordaFen)
        Start("localhost")
        Click(171, 259)
        ' ctrl+a selects the text already in PathTxt, which the click at 171,259 focused, so
        ' typing replaces it.
        Xdo("key ctrl+a type " & dordaFen)
        Click(531, 261)
        Xdo(Dismiss)
        AssertUpdated(dordaFen)
    End Sub

    <Fact>
    Public Sub UpdateAfterAFailedDownloadKeepsTheExesAndCanBeTriedAgain()
        MakeDordaFen(updater)
        ' The flag must be set before the first request, so the first download gets a 500 status
        ' and the second one succeeds.
        failFirst = True
        Start("localhost")
        Click(531, 261)
        Xdo(Dismiss)
        AssertNothingDone(updater, tries:=1)
        Click(531, 261)
        Xdo(Dismiss)
        AssertUpdated(updater, tries:=2)
    End Sub

    <Fact>
    Public Sub UpdateWithoutAppNameDllDownloadsNothing()
        MakeDordaFen(updater, appNameDll:=False)
        Start("localhost")
        Click(531, 261)
        Xdo(Dismiss)
        AssertNothingDone(updater)
    End Sub

    <Fact>
    Public Sub UpdateWhenThePingFailsDownloadsNothing()
        MakeDordaFen(updater)
        Start("0.0.0.0")
        Click(531, 261)
        Xdo(Dismiss)
        AssertNothingDone(updater)
        ' This click must end the program within ten seconds, or Dispose kills it.
        Click(567, 20)
        Assert.True(program.WaitForExit(10000))
    End Sub

End Class
