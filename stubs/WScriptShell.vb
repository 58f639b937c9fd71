' Stand-in for Windows Script Host's WScript.Shell, which createShortcut and createStartMenu create
' through CreateObject. There is no COM here: CreateObject finds this class by its ProgId. Only the
' members that the installer calls are here; a shortcut is saved as a small text file.
Imports System.IO
Imports System.Runtime.InteropServices

<ProgId("WScript.Shell")>
Public Class WScriptShell

    Public Function CreateShortcut(ByVal path As String) As WScriptShortcut
        Return New WScriptShortcut(path)
    End Function

End Class

Public Class WScriptShortcut

    Private ReadOnly fullName As String
    Public TargetPath As String
    Public WorkingDirectory As String
    Public WindowStyle As Integer

    Public Sub New(ByVal path As String)
        fullName = path
    End Sub

    Public Sub Save()
        Directory.CreateDirectory(Path.GetDirectoryName(fullName))
        File.WriteAllText(fullName, "TargetPath=" & TargetPath & vbLf & "WorkingDirectory=" & WorkingDirectory & vbLf & "WindowStyle=" & WindowStyle & vbLf)
    End Sub

End Class
