' Stand-in for the Windows Script Host object model (IWshRuntimeLibrary, a COM library that this
' machine lacks). It holds only the members Form1 calls; Save writes the shortcut as plain text lines.
Imports System.IO

Public Class WshShell

    Public Function CreateShortcut(pathLink As String) As Object
        Return New WshShortcut(pathLink)
    End Function

End Class

Public Class WshShortcut

    Private ReadOnly fullName As String

    Public Sub New(pathLink As String)
        fullName = pathLink
    End Sub

    Public Property TargetPath As String
    Public Property WorkingDirectory As String
    Public Property WindowStyle As Integer
    Public Property Description As String
    Public Property IconLocation As String

    Public Sub Save()
        File.WriteAllLines(fullName, {
            "TargetPath=" & TargetPath,
            "WorkingDirectory=" & WorkingDirectory,
            "WindowStyle=" & WindowStyle,
            "Description=" & Description,
            "IconLocation=" & IconLocation})
    End Sub

End Class
