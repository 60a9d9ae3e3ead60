Imports System.IO
Imports System.Net
Imports System.ComponentModel
Imports System.IO.Compression
Imports IWshRuntimeLibrary

Public Class Form1

    Public Sub CreateDesktopShortcutPOS()
        Dim appPath As String = My.Application.Info.DirectoryPath ' Get the current directory where the application is running
        Dim configFilePath As String = Path.Combine(appPath, "AppName.dll")

        If File.Exists(configFilePath) Then
            Try
                Dim shortcutName As String = "DordaFen_POS.lnk" ' Name of the shortcut file
                Dim desktopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                Dim shortcutPath As String = Path.Combine(desktopPath, shortcutName)
                Dim exePath As String = Path.Combine(My.Application.Info.DirectoryPath, "DordaFen_POS.exe")


                If Not File.Exists(shortcutPath) Then
                    Dim shell As New IWshRuntimeLibrary.WshShell()
                    Dim shortcut As IWshRuntimeLibrary.WshShortcut = CType(shell.CreateShortcut(shortcutPath), IWshRuntimeLibrary.WshShortcut)
                    shortcut.TargetPath = exePath ' Set the target of the shortcut to the executable
                    shortcut.WorkingDirectory = Path.GetDirectoryName(exePath) ' Set the working directory
                    shortcut.WindowStyle = 1 ' Set window style (1 = Normal, 3 = Maximized, 7 = Minimized)
                    shortcut.Description = "Shortcut to DordaFen POS" ' Set a description for the shortcut
                    shortcut.IconLocation = exePath & ",0" ' Set the icon location (Index 0 is the first icon in the icon file)
                    shortcut.Save() ' Save the shortcut to the desktop
                End If
            Catch ex As Exception
                MessageBox.Show("Failed to create shortcut: " & ex.Message)
            End Try
        Else
            Try
                Dim shortcutName As String = "DordaFen_POS.lnk" ' Name of the shortcut file
                Dim desktopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                Dim shortcutPath As String = Path.Combine(desktopPath, shortcutName)
                Dim exePath As String = Path.Combine(PathTxt.Text, "DordaFen_POS.exe")

                If Not File.Exists(shortcutPath) Then
                    Dim shell As New IWshRuntimeLibrary.WshShell()

                    Dim shortcut As IWshRuntimeLibrary.WshShortcut = CType(shell.CreateShortcut(shortcutPath), IWshRuntimeLibrary.WshShortcut)

                    shortcut.TargetPath = exePath ' Set the target of the shortcut to the executable
                    shortcut.WorkingDirectory = Path.GetDirectoryName(exePath) ' Set the working directory
                    shortcut.WindowStyle = 1 ' Set window style (1 = Normal, 3 = Maximized, 7 = Minimized)
                    shortcut.Description = "Shortcut to DordaFen POS" ' Set a description for the shortcut
                    shortcut.IconLocation = exePath & ",0" ' Set the icon location (Index 0 is the first icon in the icon file)
                    shortcut.Save() ' Save the shortcut to the desktop
                End If
            Catch ex As Exception
                MessageBox.Show("Failed to create shortcut: " & ex.Message)
            End Try
        End If

    End Sub

    Public Sub CreateDesktopShortcutERP()
        Dim appPath As String = My.Application.Info.DirectoryPath ' Get the current directory where the application is running
        Dim configFilePath As String = Path.Combine(appPath, "AppName.dll")

        If File.Exists(configFilePath) Then
            Try
                Dim shortcutName As String = "DordaFen_ERP.lnk" ' Name of the shortcut file
                Dim desktopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                Dim shortcutPath As String = Path.Combine(desktopPath, shortcutName)
                Dim exePath As String = Path.Combine(My.Application.Info.DirectoryPath, "DordaFen_ERP.exe")

                If Not File.Exists(shortcutPath) Then
                    Dim shell As New IWshRuntimeLibrary.WshShell()
                    Dim shortcut As IWshRuntimeLibrary.WshShortcut = CType(shell.CreateShortcut(shortcutPath), IWshRuntimeLibrary.WshShortcut)

                    shortcut.TargetPath = exePath ' Set the target of the shortcut to the executable
                    shortcut.WorkingDirectory = Path.GetDirectoryName(exePath) ' Set the working directory
                    shortcut.WindowStyle = 1 ' Set window style (1 = Normal, 3 = Maximized, 7 = Minimized)
                    shortcut.Description = "Shortcut to DordaFen ERP" ' Set a description for the shortcut
                    shortcut.IconLocation = exePath & ",0" ' Set the icon location (Index 0 is the first icon in the icon file)
                    shortcut.Save() ' Save the shortcut to the desktop
                End If
            Catch ex As Exception
                MessageBox.Show("Failed to create shortcut: " & ex.Message)
            End Try
        Else
            Try
                Dim shortcutName As String = "DordaFen_ERP.lnk" ' Name of the shortcut file
                Dim desktopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                Dim shortcutPath As String = Path.Combine(desktopPath, shortcutName)
                Dim exePath As String = Path.Combine(PathTxt.Text, "DordaFen_ERP.exe")

                If Not File.Exists(shortcutPath) Then
                    Dim shell As New IWshRuntimeLibrary.WshShell()
                    Dim shortcut As IWshRuntimeLibrary.WshShortcut = CType(shell.CreateShortcut(shortcutPath), IWshRuntimeLibrary.WshShortcut)

                    shortcut.TargetPath = exePath ' Set the target of the shortcut to the executable
                    shortcut.WorkingDirectory = Path.GetDirectoryName(exePath) ' Set the working directory
                    shortcut.WindowStyle = 1 ' Set window style (1 = Normal, 3 = Maximized, 7 = Minimized)
                    shortcut.Description = "Shortcut to DordaFen ERP" ' Set a description for the shortcut
                    shortcut.IconLocation = exePath & ",0" ' Set the icon location (Index 0 is the first icon in the icon file)
                    shortcut.Save() ' Save the shortcut to the desktop
                End If
            Catch ex As Exception
                MessageBox.Show("Failed to create shortcut: " & ex.Message)
            End Try
        End If

    End Sub

    Private Sub CloseDordaFenProcesses()
        ' Define the process names to close
        Dim processNames() As String = {"DordaFen_ERP", "DordaFen_POS"}
        For Each processName As String In processNames
            ' Get all processes with the specified name
            Dim processes() As Process = Process.GetProcessesByName(processName)
            If processes.Length > 0 Then
                ' If the process is running, close it
                For Each proc As Process In processes
                    Try
                        proc.Kill() ' Kill the process
                        proc.WaitForExit() ' Wait for the process to exit 
                    Catch ex As Exception
                        Console.WriteLine("Error closing. Please close DordaFen before update or restart your computer. " & processName & ": " & ex.Message)
                    End Try
                Next
            Else

                Console.WriteLine("No " & processName & " process found running. Please close DordaFen before update or restart your computer")
            End If
        Next
    End Sub

    Private Sub StopUpdate() 'lets the user try the update again or close
        Timer2.Enabled = False
        Label2.Visible = False
        Button1.Enabled = True
        Button2.Enabled = True
    End Sub

    Private Sub ExtractReplacing(zipPath As String, extractPath As String) 'ZipFile.ExtractToDirectory that replaces files already there
        Dim folder As String = Path.GetFullPath(extractPath).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Using archive As ZipArchive = ZipFile.OpenRead(zipPath)
            For Each entry As ZipArchiveEntry In archive.Entries
                Dim target As String = Path.GetFullPath(Path.Combine(folder, entry.FullName))
                If Not target.StartsWith(folder) Then Throw New IOException("Zip entry outside the folder: " & entry.FullName)
                Directory.CreateDirectory(Path.GetDirectoryName(target))
                If entry.Name <> "" Then entry.ExtractToFile(target, True)
            Next
        End Using
    End Sub

    Dim drag As Boolean
    Dim mousex As Integer
    Dim mousey As Integer

    Private Sub Panel2_MouseMove(sender As Object, e As MouseEventArgs) Handles Panel2.MouseMove
        If drag Then
            Me.Top = Cursor.Position.Y - mousey
            Me.Left = Cursor.Position.X - mousex
        End If
    End Sub

    Private Sub Panel2_MouseDown(sender As Object, e As MouseEventArgs) Handles Panel2.MouseDown
        drag = True 'Sets drag to true(form is being dragged)
        mousex = Cursor.Position.X - Me.Left 'Sets variable mosex to current mouse postion
        mousey = Cursor.Position.Y - Me.Top 'Sets variable mosey to current mouse postion
    End Sub

    Private Sub Panel2_MouseUp(sender As Object, e As MouseEventArgs) Handles Panel2.MouseUp
        drag = False 'Sets drag to false(form is not being draged)
        Me.Refresh()
    End Sub


    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        Dim appPath As String = My.Application.Info.DirectoryPath 'Get the current directory where the application is running
        Dim configFilePath As String = Path.Combine(appPath, "AppName.dll")
        If File.Exists(configFilePath) Then

            'Download Database

            Try
                Button1.Enabled = False
                Button2.Enabled = False
                Timer2.Enabled = True
                Cursor = Cursors.WaitCursor '''changes the mouse pointer to an hourglass or a similar symbol that indicates that the program is busy and cannot respond to user input
                Label2.Visible = True

                'Ping to google to check internet connections
                If My.Computer.Network.Ping(ConfigurationManager.AppSettings("PingHost")) Then


                    Dim url As String = ConfigurationManager.AppSettings("UpdateUrl")
                    Dim outputLocation As String = Path.Combine(My.Application.Info.DirectoryPath, "DordaFen_ERP.zip")

                    ' Create directories if they do not exist
                    Dim directoryPath As String = Path.GetDirectoryName(outputLocation)
                    If Not Directory.Exists(directoryPath) Then
                        Directory.CreateDirectory(directoryPath)
                    End If

                    Dim webclientzip As New WebClient()
                    webclientzip.Headers(HttpRequestHeader.UserAgent) = "Mozilla/5.0 (Windows NT 10.0; Win64; x64) VB.NET-Updater"
                    AddHandler webclientzip.DownloadFileCompleted, AddressOf webclient_DownloadFileCompleted

                    webclientzip.DownloadFileAsync(New Uri(url), outputLocation)

                Else

                    StopUpdate()
                    MsgBox("Computer not connected to the internet.")

                End If

            Catch ex As Exception
                ' Handle any exceptions that may occur
                StopUpdate()
                MsgBox("An error occurred: " & ex.Message)
            Finally
                ' Set the mouse cursor back to the default appearance
                Cursor = Cursors.Default '''changes the mouse pointer to an arrow.
            End Try
        Else

            Dim configFilePath1 As String = Path.Combine(PathTxt.Text, "AppName.dll")

            If File.Exists(configFilePath1) Then

                'Download Database

                Try
                    Button1.Enabled = False
                    Button2.Enabled = False
                    Timer2.Enabled = True
                    Cursor = Cursors.WaitCursor '''changes the mouse pointer to an hourglass or a similar symbol that indicates that the program is busy and cannot respond to user input
                    Label2.Visible = True

                    'Ping to google to check internet connections
                    If My.Computer.Network.Ping(ConfigurationManager.AppSettings("PingHost")) Then


                        Dim url As String = ConfigurationManager.AppSettings("UpdateUrl")
                        Dim outputLocation As String = Path.Combine(PathTxt.Text, "DordaFen_ERP.zip")

                        ' Create directories if they do not exist
                        Dim directoryPath2 As String = Path.GetDirectoryName(outputLocation)
                        If Not Directory.Exists(directoryPath2) Then
                            Directory.CreateDirectory(directoryPath2)
                        End If


                        Dim webclientzip2 As New WebClient()
                        webclientzip2.Headers(HttpRequestHeader.UserAgent) = "Mozilla/5.0 (Windows NT 10.0; Win64; x64) VB.NET-Updater"
                        AddHandler webclientzip2.DownloadFileCompleted, AddressOf webclient_DownloadFileCompleted

                        webclientzip2.DownloadFileAsync(New Uri(url), outputLocation)

                    Else

                        StopUpdate()
                        MsgBox("Computer not connected to the internet.")

                    End If

                Catch ex As Exception
                    ' Handle any exceptions that may occur
                    StopUpdate()
                    MsgBox("An error occurred: " & ex.Message)
                Finally
                    ' Set the mouse cursor back to the default appearance
                    Cursor = Cursors.Default '''changes the mouse pointer to an arrow.
                End Try
            Else
                MessageBox.Show("Wrong Path. Please select DordaFen Directory")
            End If

        End If

    End Sub

    Private Sub webclient_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) 'when completed

        CType(sender, WebClient).Dispose()
        If e.Error IsNot Nothing Then
            StopUpdate()
            MsgBox("An error occurred: " & e.Error.Message)
            Return
        End If

        Dim appPath As String = My.Application.Info.DirectoryPath 'Get the current directory where the application is running
        Dim configFilePath As String = Path.Combine(appPath, "AppName.dll")

        If File.Exists(configFilePath) Then

            Timer2.Enabled = False

            '-------Dlt All Files

            Dim dordaFenPath As String = My.Application.Info.DirectoryPath

            Dim filesToDelete() As String = {"DordaFen_ERP.exe", "DordaFen_POS.exe"} ' Add other files if available

            For Each fileName As String In filesToDelete
                Dim appPathDlt As String = Path.Combine(dordaFenPath, fileName)
                ' Check if the file exists, and then delete it
                If File.Exists(appPathDlt) Then
                    Try
                        File.Delete(appPathDlt)
                    Catch ex As Exception
                        StopUpdate()
                        MessageBox.Show("Error Updating " & fileName & ": " & ex.Message)
                        Return
                    End Try
                End If
            Next

            'Extract ZIP

            Dim folderPath As String = My.Application.Info.DirectoryPath

            Dim zipPath As String = folderPath & "\" & "DordaFen_ERP.zip"
            Dim extractPath As String = folderPath

            ' Call the sub to unzip the file
            ExtractReplacing(zipPath, extractPath)

            'Extract ZIP

            CreateDesktopShortcutPOS()
            CreateDesktopShortcutERP()

            MessageBox.Show("Successfully Updated. Please open DordaFen")
            Cursor = Cursors.Default '''changes the mouse pointer to an arrow.
            End

        Else
            Timer2.Enabled = False
            '-------Dlt All Files

            Dim dordaFenPath As String = PathTxt.Text

            Dim filesToDelete() As String = {"DordaFen_ERP.exe", "DordaFen_POS.exe"} ' Add other files if available

            For Each fileName As String In filesToDelete
                Dim appPathDlt As String = Path.Combine(dordaFenPath, fileName)
                ' Check if the file exists, and then delete it
                If File.Exists(appPathDlt) Then
                    Try
                        File.Delete(appPathDlt)
                    Catch ex As Exception
                        StopUpdate()
                        MessageBox.Show("Error Updating " & fileName & ": " & ex.Message)
                        Return
                    End Try
                End If
            Next

            'Extract ZIP

            Dim folderPath As String = PathTxt.Text

            Dim zipPath As String = folderPath & "\" & "DordaFen_ERP.zip"
            Dim extractPath As String = folderPath

            ' Call the sub to unzip the file
            ExtractReplacing(zipPath, extractPath)

            'Extract ZIP

            CreateDesktopShortcutPOS()
            CreateDesktopShortcutERP()

            MessageBox.Show("Successfully Updated. Please open DordaFen")
            Cursor = Cursors.Default '''changes the mouse pointer to an arrow.
            End

        End If

    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        CloseDordaFenProcesses()

        'Check Download Location Exist
        Dim appPath As String = My.Application.Info.DirectoryPath 'Get the current directory where the application is running
        Dim configFilePath As String = Path.Combine(appPath, "AppName.dll")
        If File.Exists(configFilePath) Then
            Panel1.Visible = False
        Else
            Panel1.Visible = True
        End If

    End Sub

    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick 'Get file absolute size
        Dim appPath As String = My.Application.Info.DirectoryPath 'Get the current directory where the application is running
        Dim configFilePath As String = Path.Combine(appPath, "AppName.dll")

        If File.Exists(configFilePath) Then
            Dim folderPath As String = My.Application.Info.DirectoryPath
            Dim fullPath As String = folderPath & "\" & "DordaFen_ERP.zip"
            Dim fileInfo As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(fullPath)
            If fileInfo.Exists Then
                Label1.Text = "40000000" & "    Of   " & fileInfo.Length
            End If
        Else
            Dim folderPath As String = PathTxt.Text
            Dim fullPath As String = folderPath & "\" & "DordaFen_ERP.zip"
            Dim fileInfo As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(fullPath)
            If fileInfo.Exists Then
                Label1.Text = "40000000" & "    Of   " & fileInfo.Length
            End If
        End If

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Using folderDialog As New FolderBrowserDialog() With {
            .Description = "Select DordaFen Folder",
            .ShowNewFolderButton = True
            }

            If folderDialog.ShowDialog() = DialogResult.OK Then
                PathTxt.Text = folderDialog.SelectedPath
            End If
        End Using
    End Sub

End Class
