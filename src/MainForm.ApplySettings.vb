' Pushes a settings object into the running form. It clamps the check interval and retimes
' TimerRegular, and outside startup it syncs the Startup-folder shortcut. It registers the
' start/stop, left-click and right-click hotkeys, the latter two with Alt, Shift and Ctrl
' variants. It then resets runtime state, installs or removes the keyboard hook according to which
' click keys registered, places the popup and, when saving, writes the config file. Because
' settings is passed ByRef, the clamped interval and the final icon position flow back to the
' caller.
Imports System.IO

Partial Public Class MainForm
    Inherits Form

#Region "Methods"

    Private Function ApplySettings(ByRef settings As CursorAssistant.AppSettings,
                                   ByVal saveConfig As Boolean) As Boolean

        Dim configValues As New Dictionary(Of String, String)
        ' Index 0 tracks the left-click key and index 1 the right-click key; together they decide
        ' whether the keyboard hook is installed or removed.
        Dim keyHooked(1) As Boolean
        Dim failedKeys As String

        ' False stays the result if anything throws, because the empty Catch below swallows the
        ' error. Failures reported by message boxes still end in True.
        ApplySettings = False

        Try

            keyHooked(0) = False
            keyHooked(1) = False

            ' check the settings values
            If settings.CursorCheckTime < 1 Then
                ' A timer interval must be positive, so 0 or -5 become 1 millisecond.
                settings.CursorCheckTime = 1
            End If

            ' update the timer interval
            If TimerRegular.Enabled Then
                ' The timer is stopped and restarted around the change so its countdown begins
                ' again with the new interval.
                TimerRegular.Enabled = False
                TimerRegular.Interval = settings.CursorCheckTime
                TimerRegular.Enabled = True
            Else
                TimerRegular.Interval = settings.CursorCheckTime
            End If

            ' check the startup
            If Not _isStarting Then

                ' The shortcut file is only created or deleted when settings are applied after
                ' startup.
                If settings.StartUpEnabled Then
                    If Not Messages.CreateStartupShortcut("") Then
                        Messages.ShowMessage(Assistant.GetMessageText(200),
                                             MessageBoxIcon.Error)
                    End If
                Else
                    ' Delete errors are ignored here. Whether removal worked is judged by the
                    ' File.Exists check that follows.
                    Try
                        File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\" & Application.ProductName & ".lnk")
                    Catch ex As Exception

                    End Try

                    If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\" & Application.ProductName & ".lnk") Then
                        Messages.ShowMessage(Assistant.GetMessageText(206),
                                             MessageBoxIcon.Error)
                    End If
                End If

            End If

            ' register the shortcut key
            If settings.ShortCutKeyEnabled And Not String.IsNullOrEmpty(settings.ShortCutKey) Then
                ' The base hotkeys use fixed ids 1, 2 and 3. The Alt, Shift and Ctrl variant ids
                ' are read from AppState as they already stand.
                AppState.StartStopHotKeyId = 1
                If Not Messages.RegisterHotKey(AppState.StartStopHotKeyId, settings.ShortCutKey) Then
                    Messages.ShowMessage(Assistant.GetMessageText(203) & Environment.NewLine & settings.ShortCutKey, MessageBoxIcon.Error)
                End If
            End If

            ' register the left click key
            failedKeys = ""
            If settings.ShortCutKeyEnabled And Not String.IsNullOrEmpty(settings.ShortCutLeftClickKey) Then
                AppState.LeftClickHotKeyId = 2
                If Not Messages.RegisterHotKey(AppState.LeftClickHotKeyId, settings.ShortCutLeftClickKey) Then
                    Messages.ShowMessage(Assistant.GetMessageText(203) & Environment.NewLine & settings.ShortCutLeftClickKey, MessageBoxIcon.Error)
                Else
                    ' The click counts as hooked once its base key registers, even if some
                    ' variants fail. Failed variants are collected into one message; if Alt and
                    ' Ctrl fail, two lines are listed.
                    keyHooked(0) = True
                    If Not Messages.RegisterHotKey(AppState.LeftClickAltHotKeyId, settings.ShortCutLeftClickKey & "[Alt]") Then
                        failedKeys = settings.ShortCutLeftClickKey & "[Alt]" & Environment.NewLine
                    End If
                    If Not Messages.RegisterHotKey(AppState.LeftClickShiftHotKeyId, settings.ShortCutLeftClickKey & "[Shift]") Then
                        failedKeys = failedKeys & settings.ShortCutLeftClickKey & "[Shift]" & Environment.NewLine
                    End If
                    If Not Messages.RegisterHotKey(AppState.LeftClickCtrlHotKeyId, settings.ShortCutLeftClickKey & "[Ctrl]") Then
                        failedKeys = failedKeys & settings.ShortCutLeftClickKey & "[Ctrl]" & Environment.NewLine
                    End If
                    If Not String.IsNullOrEmpty(failedKeys) Then
                        Messages.ShowMessage(Assistant.GetMessageText(203) & Environment.NewLine & failedKeys, MessageBoxIcon.Error)
                    End If
                End If
            Else
                ' This branch is also taken when shortcuts are disabled, which leaves this click
                ' unhooked.
                keyHooked(0) = False
            End If

            ' register the right click key
            failedKeys = ""
            If settings.ShortCutKeyEnabled And Not String.IsNullOrEmpty(settings.ShortCutRightClickKey) Then
                AppState.RightClickHotKeyId = 3
                If Not Messages.RegisterHotKey(AppState.RightClickHotKeyId, settings.ShortCutRightClickKey) Then
                    Messages.ShowMessage(Assistant.GetMessageText(203) & Environment.NewLine & settings.ShortCutRightClickKey, MessageBoxIcon.Error)
                Else
                    keyHooked(1) = True
                    If Not Messages.RegisterHotKey(AppState.RightClickAltHotKeyId, settings.ShortCutRightClickKey & "[Alt]") Then
                        failedKeys = settings.ShortCutRightClickKey & "[Alt]" & Environment.NewLine
                    End If
                    If Not Messages.RegisterHotKey(AppState.RightClickShiftHotKeyId, settings.ShortCutRightClickKey & "[Shift]") Then
                        failedKeys = failedKeys & settings.ShortCutRightClickKey & "[Shift]" & Environment.NewLine
                    End If
                    If Not Messages.RegisterHotKey(AppState.RightClickCtrlHotKeyId, settings.ShortCutRightClickKey & "[Ctrl]") Then
                        failedKeys = failedKeys & settings.ShortCutRightClickKey & "[Ctrl]" & Environment.NewLine
                    End If
                    If Not String.IsNullOrEmpty(failedKeys) Then
                        Messages.ShowMessage(Assistant.GetMessageText(203) & Environment.NewLine & failedKeys, MessageBoxIcon.Error)
                    End If
                End If
            Else
                keyHooked(1) = False
            End If

            ' init the keyboard hook
            AppState.IsDragging = False
            ' Both flags are cleared before InitRuntimeState so it starts from a fresh state.
            AppState.IsInitialized = False
            InitRuntimeState(AppState, settings)

            ' set the keyboard hook
            If keyHooked(0) OrElse keyHooked(1) Then
                ' Install when either click key registered, uninstall when neither did; exactly
                ' one of these two branches runs.
                KeyboardHooker1.Install()
            End If
            If Not keyHooked(0) And Not keyHooked(1) Then
                KeyboardHooker1.Uninstall()
            End If

            ' init the form's position
            Dim x, y As Integer
            x = 0
            y = 0
            ' On a save the popup keeps its current place. On a load the stored coordinates are
            ' used.
            If saveConfig Then
                ' keep the current position
                x = _popup.Location.X
                y = _popup.Location.Y

            ElseIf Not saveConfig Then
                ' use the saved position, or the primary screen if it is off screen
                x = settings.IconPointX
                y = settings.IconPointY

                Dim scr As Screen = Screen.FromPoint(New Point(x, y))
                ' A position is rejected if the popup's right edge passes the screen, or more than
                ' half its height hangs below it. On a 1920x1080 screen at 0,0, a 64-pixel-wide
                ' popup at x=1900 reaches 1964 and moves 10 pixels into the primary working area.
                If (scr.Bounds.X + scr.Bounds.Width < (x + _popup.Width)) Or (scr.Bounds.Y + scr.Bounds.Height) < (y + _popup.Height / 2) Then
                    x = 10 + Screen.PrimaryScreen.WorkingArea.Left
                    y = 10 + Screen.PrimaryScreen.WorkingArea.Top
                ElseIf scr.Bounds.X > x Or scr.Bounds.Y > y Then
                    x = 10 + Screen.PrimaryScreen.WorkingArea.Left
                    y = 10 + Screen.PrimaryScreen.WorkingArea.Top
                End If
            End If
            _popup.Location = New Point(x, y)

            ' update the settings values
            settings.IconPointX = x
            settings.IconPointY = y

            ' save the config values
            If saveConfig Then
                configValues = Assistant.SerializeSettings(settings)
                ' A failed write is reported to the user, but the function still returns True.
                If Not Messages.WriteConfigFile(AppState.SettingsPath,
                                                configValues) Then
                    Messages.ShowMessage(Assistant.GetMessageText(300),
                                         MessageBoxIcon.Error)
                End If
            End If

            ApplySettings = True

        Catch
        End Try

    End Function

#End Region

End Class
