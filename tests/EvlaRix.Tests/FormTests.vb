Imports System.Drawing
Imports EvlaRix

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Form1 made in the tests' own process; its folder is where the updater's My.Application looks.
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' Both the constructor and Dispose delete this file, so every test starts and ends without it;
    ''' only the panel test writes it, as an empty file.
    ''' </summary>
    ReadOnly updaterDll As String = Path.Combine(EvlaRix.My.MyProject.Application.Info.DirectoryPath, "AppName.dll")
    ReadOnly desktop As String = TempDir()
    ReadOnly form As New Form1()

    Public Sub New()
        ' Shortcuts land in the desktop folder named by XDG_DESKTOP_DIR, so the shortcut test
        ' reads its .lnk files from this temporary folder.
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", desktop)
        File.Delete(updaterDll)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        ' Pumps after disposing so the closing window's pending messages are handled on this
        ' thread before the next test's form appears.
        Pump(300)
        File.Delete(updaterDll)
    End Sub

    Private Sub ShowForm()
        form.Show()
        ' Show returns at once; the 300 ms pump lets the window be drawn so xdotool can find it
        ' and click inside it.
        Pump(300)
    End Sub

    Private Function ScreenPoint(control As Control, x As Integer, y As Integer) As String
        Dim point = control.PointToScreen(New Point(x, y))
        ' Gives the "X Y" form that xdotool mousemove takes.
        Return point.X & " " & point.Y
    End Function

    <Fact>
    Public Sub DirectoryPanelShowsOnlyWithoutAppNameDllBesideTheUpdater()
        ShowForm()
        Assert.True(form.Panel1.Visible)
        File.WriteAllText(updaterDll, "")
        ' The form shown above keeps its panel; only a Form1 made after the empty AppName.dll
        ' exists hides it.
        Using besideDordaFen As New Form1()
            besideDordaFen.Show()
            Assert.False(besideDordaFen.Panel1.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub FolderButtonPutsTheChosenFolderIntoPathTxt()
        ShowForm()
        ' The dialog opens on Desktop; its Personal node is the home folder.
        Xdo("search --sync --name ""Browse For Folder"" sleep 1 mousemove --window %1 100 87 click 1 sleep 0.5 mousemove --window %1 175 296 click 1", wait:=False)
        ' PerformClick blocks in the modal dialog, so the xdotool run started just before without
        ' waiting makes both clicks inside it.
        form.Button3.PerformClick()
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.Personal), form.PathTxt.Text)
    End Sub

    <Fact>
    Public Sub TitleBarDragsTheWindow()
        ShowForm()
        Dim before = form.Location
        ' Each Xdo call pumps this thread's forms until xdotool ends, so Panel2 handles every
        ' press and move before the next step.
        Xdo("mousemove " & ScreenPoint(form.Panel2, form.Panel2.Width \ 2, 5))
        Xdo("mousedown 1")
        Xdo("mousemove_relative 60 40")
        Xdo("mouseup 1")
        Assert.Equal(New Point(before.X + 60, before.Y + 40), form.Location)
    End Sub

    <Fact>
    Public Sub ShortcutsPointAtTheFolderInPathTxtAndLeaveAnExistingOneAlone()
        Dim folder = TempDir()
        form.PathTxt.Text = folder
        ' The ERP link already exists with "mine" in it, and the POS link does not, so only the
        ' POS file is written.
        File.WriteAllText(Path.Combine(desktop, "DordaFen_ERP.lnk"), "mine")
        form.CreateDesktopShortcutPOS()
        form.CreateDesktopShortcutERP()
        Assert.Equal({"TargetPath=" & Path.Combine(folder, "DordaFen_POS.exe"), "WorkingDirectory=" & folder, "WindowStyle=1",
                      "Description=Shortcut to DordaFen POS", "IconLocation=" & Path.Combine(folder, "DordaFen_POS.exe") & ",0"},
                     File.ReadAllLines(Path.Combine(desktop, "DordaFen_POS.lnk")))
        Assert.Equal("mine", File.ReadAllText(Path.Combine(desktop, "DordaFen_ERP.lnk")))
    End Sub

    <Fact>
    Public Sub ProgressShowsTheSizeOfTheZip()
        Dim folder = TempDir()
        Dim zip = Path.Combine(folder, "DordaFen_ERP.zip")
        form.PathTxt.Text = folder
        ShowForm()
        form.Timer2.Enabled = True
        ' New Byte(999) holds 1000 bytes, which must appear as the right-hand number once Timer2
        ' has ticked during the 500 ms pump.
        File.WriteAllBytes(zip, New Byte(999) {})
        Pump(500)
        Assert.Equal("40000000    Of   1000", form.Label1.Text)
    End Sub

End Class
