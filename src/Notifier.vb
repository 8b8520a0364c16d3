Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Message boxes, the settings and key files, hotkeys, screen bounds and the start-up shortcut.
''' </summary>
Public Class Notifier

    Private Declare Function RegisterHotKeyApi Lib "user32" Alias "RegisterHotKey" (hWnd As IntPtr, id As Integer, fsModifiers As Integer, vk As Integer) As Integer
    Private Declare Function UnregisterHotKeyApi Lib "user32" Alias "UnregisterHotKey" (hWnd As IntPtr, id As Integer) As Integer

    Private Const MOD_ALT As Integer = 1
    Private Const MOD_CONTROL As Integer = 2
    Private Const MOD_SHIFT As Integer = 4

    Private ReadOnly _owner As MainForm

    Public Sub New(owner As MainForm)
        _owner = owner
    End Sub

    Public Sub ShowMessage(text As String, icon As MessageBoxIcon)
        MessageBox.Show(text, Application.ProductName, MessageBoxButtons.OK, icon)
    End Sub

    Public Sub SetStatusMessage(text As String, icon As MessageBoxIcon)
        _owner.SetStatusMessage(text)
    End Sub

    ''' <summary>
    ''' Reads the Name=Value lines of the settings file into values. With ignoreMissing a
    ''' missing file reads as empty; False when the file can't be read.
    ''' </summary>
    Public Function ReadConfigFile(path As String, values As Dictionary(Of String, String), ignoreMissing As Boolean) As Boolean
        Try
            If ignoreMissing AndAlso Not File.Exists(path) Then
                Return True
            End If
            For Each line As String In File.ReadAllLines(path)
                Dim pos As Integer = line.IndexOf("="c)
                If pos > 0 Then
                    values(line.Substring(0, pos).Trim()) = line.Substring(pos + 1).Trim()
                End If
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the key file the way the settings file is read; its values stay encrypted.
    ''' </summary>
    Public Function LoadEncryptIniFile(path As String, values As Dictionary(Of String, String), ignoreMissing As Boolean) As Boolean
        Return ReadConfigFile(path, values, ignoreMissing)
    End Function

    Public Function WriteConfigFile(path As String, values As Dictionary(Of String, String)) As Boolean
        Try
            Dim text As New StringBuilder()
            For Each entry In values
                text.AppendLine(entry.Key & "=" & entry.Value)
            Next
            File.WriteAllText(path, text.ToString())
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub ByteArrayClear(bytes As Byte())
        If bytes IsNot Nothing Then
            Array.Clear(bytes, 0, bytes.Length)
        End If
    End Sub

    ''' <summary>
    ''' Each character of text through the key table; a character the table lacks is kept.
    ''' </summary>
    Public Function Decrypt(text As String, table As Dictionary(Of String, String)) As String
        Dim result As New StringBuilder()
        For Each c As Char In text
            Dim value As String = Nothing
            result.Append(If(table.TryGetValue(c, value), value, c))
        Next
        Return result.ToString()
    End Function

    ''' <summary>
    ''' Registers the key text of ConvKeyCodeToString, such as "[Ctrl]Q", as a hotkey of the
    ''' main form under id.
    ''' </summary>
    Public Function RegisterHotKey(id As Integer, keyText As String) As Boolean
        Try
            Dim modifiers As Integer = 0
            If keyText.Contains("[Alt]") Then modifiers = modifiers Or MOD_ALT
            If keyText.Contains("[Ctrl]") Then modifiers = modifiers Or MOD_CONTROL
            If keyText.Contains("[Shift]") Then modifiers = modifiers Or MOD_SHIFT
            Dim keyName As String = Regex.Replace(keyText, "\[(Alt|Ctrl|Shift)\]", "").Trim("["c, "]"c)
            Dim key As Keys = CType([Enum].Parse(GetType(Keys), keyName, True), Keys)
            Return RegisterHotKeyApi(_owner.Handle, id, modifiers, key) <> 0
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub UnregisterHotKey(id As Integer)
        UnregisterHotKeyApi(_owner.Handle, id)
    End Sub

    ''' <summary>
    ''' The corners of the whole virtual screen, all monitors together.
    ''' </summary>
    Public Sub SetCoordinates(ByRef minBounds As Point, ByRef maxBounds As Point)
        Dim screen As Rectangle = SystemInformation.VirtualScreen
        minBounds = New Point(screen.Left, screen.Top)
        maxBounds = New Point(screen.Right - 1, screen.Bottom - 1)
    End Sub

    ''' <summary>
    ''' Creates the shortcut that ApplySettings deletes, through the Windows shell object.
    ''' </summary>
    Public Function CreateStartupShortcut(arguments As String) As Boolean
        Try
            Dim path As String = Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\" & Application.ProductName & ".lnk"
            Dim shell As Object = CreateObject("WScript.Shell")
            Dim shortcut As Object = shell.CreateShortcut(path)
            shortcut.TargetPath = Application.ExecutablePath
            shortcut.Arguments = arguments
            shortcut.Save()
            Return File.Exists(path)
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
