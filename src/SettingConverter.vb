''' <summary>
''' Key texts and click keys, and the Windows input calls that press the mouse buttons.
''' </summary>
Public Module SettingConverter

    Public Structure MouseInput
        Public dx As Integer
        Public dy As Integer
        Public mouseData As Integer
        Public dwFlags As Integer
        Public time As Integer
        Public dwExtraInfo As IntPtr
    End Structure

    Public Structure InputUnion
        Public m As MouseInput
    End Structure

    ''' <summary>
    ''' The Win32 INPUT record for mouse input.
    ''' </summary>
    Public Structure InputRecord
        Public type As Integer
        Public I As InputUnion
    End Structure

    Public Declare Function SendInput Lib "user32" (nInputs As Integer, pInputs() As InputRecord, cbSize As Integer) As Integer
    Public Declare Function GetMessageExtraInfo Lib "user32" () As IntPtr

    ''' <summary>
    ''' "[Ctrl]", "[Alt]", "[Shift]" for the held modifiers, then the key; arrows in brackets.
    ''' A modifier key alone gives "".
    ''' </summary>
    Public Function ConvKeyCodeToString(e As KeyEventArgs) As String
        Select Case e.KeyCode
            Case Keys.ControlKey, Keys.ShiftKey, Keys.Menu, Keys.LControlKey, Keys.RControlKey, Keys.LShiftKey, Keys.RShiftKey, Keys.LMenu, Keys.RMenu
                Return ""
        End Select
        Dim text As String = If(e.Control, "[Ctrl]", "") & If(e.Alt, "[Alt]", "") & If(e.Shift, "[Shift]", "")
        Select Case e.KeyCode
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right
                Return text & "[" & e.KeyCode.ToString() & "]"
        End Select
        Return text & e.KeyCode.ToString()
    End Function

    ''' <summary>
    ''' 1 and 2 for the left click key pressed and released, 3 and 4 for the right one, else 0.
    ''' </summary>
    Public Function CheckShortCutKey(state As CursorAssistant.RuntimeState, keyCode As UShort, isDown As Boolean) As Integer
        If keyCode = state.LeftClickKeyCode Then
            Return If(isDown, 1, 2)
        ElseIf keyCode = state.RightClickKeyCode Then
            Return If(isDown, 3, 4)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Takes the click keys' virtual-key codes from the settings, once.
    ''' </summary>
    Public Sub InitRuntimeState(state As CursorAssistant.RuntimeState, settings As CursorAssistant.AppSettings)
        If state.IsInitialized Then
            Return
        End If
        state.LeftClickKeyCode = KeyCode(settings.ShortCutLeftClickKey)
        state.RightClickKeyCode = KeyCode(settings.ShortCutRightClickKey)
        state.IsInitialized = True
    End Sub

    Private Function KeyCode(keyText As String) As UShort
        Dim key As Keys
        If String.IsNullOrEmpty(keyText) OrElse Not [Enum].TryParse(keyText, True, key) Then
            Return 0
        End If
        Return CUShort(key And Keys.KeyCode)
    End Function

End Module
