Imports System.Runtime.InteropServices

''' <summary>
''' A low-level keyboard hook that reports each key's virtual-key code and hands it on.
''' </summary>
Public Class KeyboardHook
    Implements IDisposable

    Private Delegate Function HookProc(nCode As Integer, wParam As IntPtr, lParam As IntPtr) As IntPtr

    Private Declare Function SetWindowsHookEx Lib "user32" (idHook As Integer, lpfn As HookProc, hMod As IntPtr, dwThreadId As Integer) As IntPtr
    Private Declare Function UnhookWindowsHookEx Lib "user32" (hhk As IntPtr) As Integer
    Private Declare Function CallNextHookEx Lib "user32" (hhk As IntPtr, nCode As Integer, wParam As IntPtr, lParam As IntPtr) As IntPtr

    Private Const WH_KEYBOARD_LL As Integer = 13
    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_KEYUP As Integer = &H101
    Private Const WM_SYSKEYDOWN As Integer = &H104
    Private Const WM_SYSKEYUP As Integer = &H105

    Public Event KeyDown(sender As Object, keyCode As UShort)
    Public Event KeyUp(sender As Object, keyCode As UShort)

    ' Kept in a field so the delegate lives as long as the hook.
    Private ReadOnly _proc As HookProc = AddressOf OnKey
    ''' <summary>
    ''' IntPtr.Zero means no hook is installed. Install and Uninstall test it, so repeated calls do
    ''' nothing.
    ''' </summary>
    Private _hook As IntPtr = IntPtr.Zero

    Public Sub Install()
        If _hook = IntPtr.Zero Then
            ' Thread id 0 with this module's instance handle makes the hook global. Low-level hook
            ' callbacks run on the thread that installed the hook, so the events are raised there.
            _hook = SetWindowsHookEx(WH_KEYBOARD_LL, _proc, Marshal.GetHINSTANCE(GetType(KeyboardHook).Module), 0)
        End If
    End Sub

    Public Sub Uninstall()
        If _hook <> IntPtr.Zero Then
            UnhookWindowsHookEx(_hook)
            ' Resetting the handle lets Install hook again later.
            _hook = IntPtr.Zero
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Uninstall()
    End Sub

    Private Function OnKey(nCode As Integer, wParam As IntPtr, lParam As IntPtr) As IntPtr
        ' A negative nCode must be passed straight on without processing.
        If nCode >= 0 Then
            ' KBDLLHOOKSTRUCT starts with the virtual-key code.
            Dim keyCode As UShort = CUShort(Marshal.ReadInt32(lParam) And &HFFFF)
            Select Case wParam.ToInt32()
                Case WM_KEYDOWN, WM_SYSKEYDOWN
                    RaiseEvent KeyDown(Me, keyCode)
                Case WM_KEYUP, WM_SYSKEYUP
                    RaiseEvent KeyUp(Me, keyCode)
            End Select
        End If
        ' The key is always passed on to the next hook, so handlers of KeyDown and KeyUp cannot
        ' swallow it.
        Return CallNextHookEx(_hook, nCode, wParam, lParam)
    End Function

End Class
