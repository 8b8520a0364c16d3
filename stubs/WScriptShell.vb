' Stand-in for the Windows shell object "WScript.Shell", which can't be had here: there is no
' COM, so CreateObject("WScript.Shell") makes this class through its ProgId. It has only the
' members that CursorAssist calls; Save writes the shortcut file with its target and arguments
' as text.
Imports System.IO
Imports System.Runtime.InteropServices

<ProgId("WScript.Shell")>
Public Class WScriptShell

    Public Function CreateShortcut(path As String) As WshShortcut
        Return New WshShortcut(path)
    End Function

    Public Class WshShortcut
        Private ReadOnly _path As String

        Public Property TargetPath As String = ""
        Public Property Arguments As String = ""

        Public Sub New(path As String)
            _path = path
        End Sub

        Public Sub Save()
            File.WriteAllText(_path, TargetPath & " " & Arguments)
        End Sub
    End Class

End Class
