' Handles the settings form's controls and the floating run window's mouse and key events, and
' starts or stops a timer that moves the cursor on each tick. Three inputs share one toggle: a
' short click on the popup, the space key on its run button, and a WM_HOTKEY message with the
' start/stop id. When running, the toggle resets the button image, clears IsRunning and stops
' TimerRegular; otherwise it calls StartCursorTimer. Control edits write straight into Settings.
' OK copies Settings into CurrentSettings and applies them, and Cancel copies CurrentSettings
' back. AppState holds the shared flags, the popup's resting origin and the last mouse button.
Imports System.Text.RegularExpressions

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' While the left button is held, each call centres the popup on the screen cursor. For
    ''' example, the cursor at (500,300) with a 64x48 popup places it at (468,276). Exceptions are
    ''' swallowed, so a failed move is silently skipped.
    ''' </summary>
    Private Sub MoveRunWindowOnDrag(ByVal sender As Object, ByVal e As EventArgs)
        ' The Static values survive between calls, but each call overwrites them before reading
        ' them, so they hold nothing across moves.
        Static posX As Integer
        Static posY As Integer
        Try
            '左クリックされている場合のみ
            If Control.MouseButtons = MouseButtons.Left Then
                'マウスの現在位置をフォーム上の座標に変換する
                posX = Control.MousePosition.X
                ' CInt rounds halves to even, so an odd width of 65 gives 32.5, which becomes 32,
                ' and the popup sits half a pixel left of centre.
                posX -= CInt(_popup.Width / 2)
                posY = Control.MousePosition.Y
                posY -= CInt(_popup.Height / 2)

                '移動
                _popup.Location = New Point(posX, posY)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A release within 12 pixels of the stored origin on both axes counts as a click. It snaps the
    ''' popup back and may toggle running. A release farther away counts as a drag: that position
    ''' becomes the new origin and is saved in Settings.
    ''' </summary>
    Private Sub SnapRunWindowOnRelease(ByVal sender As Object, ByVal e As EventArgs)
        Try
            '座標が近ければ大体同じ座標
            If (Math.Abs(_popup.Location.X - AppState.Origin.X) <= 12) And Math.Abs(_popup.Location.Y - AppState.Origin.Y) <= 12 Then
                _popup.Location = New Point(AppState.Origin.X, AppState.Origin.Y)

                ' The toggle needs the left button as LastButton, and the settings form must not
                ' be active. This stops clicks from toggling while settings are being edited.
                If AppState.LastButton = MouseButtons.Left And AppState.IsActive = False Then
                    ' When IsRunning is True, this branch resets the image, clears the flag and
                    ' stops the timer. Otherwise the timer is started. The space key and the
                    ' hotkey use the same logic.
                    If AppState.IsRunning Then
                        _popup.ButtonRun.BackgroundImage = ImageResources.Normal.ToBitmap
                        AppState.IsRunning = False
                        TimerRegular.Stop()
                    Else
                        StartCursorTimer()
                    End If
                End If
            Else
                '現在のフォーム座標を登録します 
                AppState.Origin.X = _popup.Location.X
                AppState.Origin.Y = _popup.Location.Y

                '設定を保存
                Settings.IconPointX = _popup.Location.X
                Settings.IconPointY = _popup.Location.Y

            End If
        Catch ex As Exception
        Finally
            ' Clearing LastButton on every exit means a later release with no new mouse-down
            ' cannot match Left and toggle.
            AppState.LastButton = MouseButtons.None
            _popup.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' Space(1) is a single blank, so only the space character toggles running; other keys are
    ''' ignored.
    ''' </summary>
    Private Sub ToggleRunOnSpaceKey(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Try
            If e.KeyChar = Space(1) Then
                If AppState.IsRunning Then
                    _popup.ButtonRun.BackgroundImage = ImageResources.Normal.ToBitmap
                    AppState.IsRunning = False
                    TimerRegular.Stop()
                Else
                    StartCursorTimer()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' An empty serial shows message 302 and keeps the dialog open. Otherwise it raises Refreshed,
    ''' then raises Completed only when SerialId and SerialPs are both non-empty. The dialog is
    ''' hidden only after the success message.
    ''' </summary>
    Private Sub ValidateSerialOnOk(ByVal sender As Object, ByVal e As EventArgs)
        Try
            AppState.SerialKeyText = _serialDialog.TextBoxSerial.Text
            If Not String.IsNullOrEmpty(AppState.SerialKeyText) Then
                Assistant.RaiseRefreshed()

                ' And evaluates both IsNullOrEmpty calls; both must be non-empty for Completed to
                ' be raised.
                If Not String.IsNullOrEmpty(Settings.SerialId) And Not String.IsNullOrEmpty(Settings.SerialPs) Then
                    Assistant.RaiseCompleted()
                End If

                ' Success needs UnlockToken to be exactly 7 long. Any other length returns
                ' without a message and leaves the dialog open.
                If AppState.UnlockToken.Length = 7 Then
                    Messages.ShowMessage(Assistant.GetMessageText(777), MessageBoxIcon.Information)
                Else
                    Exit Sub
                End If
            Else
                Messages.ShowMessage(Assistant.GetMessageText(302), MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' Only the branch that showed message 777 reaches here; both other branches leave with
            ' Exit Sub.
            _serialDialog.Visible = False
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Every tick moves the cursor, but bounds are sent to Messages only when count is 0. Count
    ''' climbs from 1 to 778, resets on the next tick, and sends again one tick later, so bounds go
    ''' out on the first tick and then every 779 ticks. Count is Static, so stopping and restarting
    ''' the timer does not reset it.
    ''' </summary>
    Private Sub OnRegularTimerTick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerRegular.Tick
        Static count As Integer = 0
        Try
            If count = 0 Then
                Messages.SetCoordinates(AppState.MinBounds, AppState.MaxBounds)
                count += 1
            ElseIf count > 777 Then
                count = 0
            Else
                count += 1
            End If

            'カーソル座標を変換する 
            Assistant.MoveCursor()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each activation shows the form only while IsActive is set, so activating it otherwise hides
    ''' it again. TopMost is also cleared.
    ''' </summary>
    Private Sub ApplyVisibilityFromState(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        Me.Visible = AppState.IsActive
        If TopMost Then
            TopMost = False
        End If
    End Sub

    Private Sub SaveStartupFlag(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxStartup.CheckedChanged
        Settings.StartUpEnabled = CheckBoxStartup.Checked
    End Sub

    Private Sub SaveAutoRunFlag(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxAutoRun.CheckedChanged
        Settings.AutoRunEnabled = CheckBoxAutoRun.Checked
    End Sub

    Private Sub ToggleShortcutKeyFields(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxShortCutKeyFlg.CheckedChanged
        Settings.ShortCutKeyEnabled = CheckBoxShortCutKeyFlg.Checked
        ' When enabled, the two click-key boxes are turned on only if they are visible. Disabling
        ' turns all three boxes off unconditionally.
        If Settings.ShortCutKeyEnabled Then
            TextBoxShortCutKey.Enabled = True
            If TextBoxShortCutLeftClickKey.Visible Then
                TextBoxShortCutLeftClickKey.Enabled = True
                TextBoxShortCutRightClickKey.Enabled = True
            End If
        Else
            TextBoxShortCutKey.Enabled = False
            TextBoxShortCutLeftClickKey.Enabled = False
            TextBoxShortCutRightClickKey.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The captured text is cleared if it is empty or equals either click-key box. A duplicate
    ''' therefore unsets this key instead of sharing it.
    ''' </summary>
    Private Sub CaptureShortcutKey(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBoxShortCutKey.KeyDown
        Dim input As String = ConvKeyCodeToString(e)
        If String.IsNullOrEmpty(input) OrElse TextBoxShortCutLeftClickKey.Text.Equals(input) OrElse TextBoxShortCutRightClickKey.Text.Equals(input) Then
            input = String.Empty
        End If
        Settings.ShortCutKey = input
        TextBoxShortCutKey.Text = input
    End Sub

    ''' <summary>
    ''' KeyDown stores Settings before setting Text, so this reset keeps the captured value. Any
    ''' character the box would insert from the keystroke is overwritten with the stored key.
    ''' </summary>
    Private Sub RestoreShortcutKeyText(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxShortCutKey.TextChanged
        'RESET
        TextBoxShortCutKey.Text = Settings.ShortCutKey
    End Sub

    ''' <summary>
    ''' Any combination containing [Shift] is ignored and leaves the previous key in place. The
    ''' arrow, Alt and Ctrl tags are stripped, so "[Ctrl]A" becomes "A", while a lone "[Up]" becomes
    ''' empty and clears the key.
    ''' </summary>
    Private Sub CaptureLeftClickKey(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBoxShortCutLeftClickKey.KeyDown
        Dim input As String = ConvKeyCodeToString(e)
        If input.Contains("[Shift]") Then
            Exit Sub
        Else
            'Delete modifer keys
            input = Regex.Replace(input, "\[(Up|Down|Left|Right|Alt|Ctrl|Shift)\]", "")

        End If
        ' The result must differ from the other two boxes; a match clears this key.
        If String.IsNullOrEmpty(input) OrElse TextBoxShortCutKey.Text.Equals(input) OrElse TextBoxShortCutRightClickKey.Text.Equals(input) Then
            input = String.Empty
        End If
        Settings.ShortCutLeftClickKey = input
        TextBoxShortCutLeftClickKey.Text = input
    End Sub

    Private Sub RestoreLeftClickKeyText(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxShortCutLeftClickKey.TextChanged
        'RESET
        TextBoxShortCutLeftClickKey.Text = Settings.ShortCutLeftClickKey
    End Sub

    ''' <summary>
    ''' Mirrors the left-click capture: Shift combinations are ignored, modifier and arrow tags are
    ''' stripped, and duplicates of the other two boxes are cleared.
    ''' </summary>
    Private Sub CaptureRightClickKey(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBoxShortCutRightClickKey.KeyDown
        Dim input As String = ConvKeyCodeToString(e)
        If input.Contains("[Shift]") Then
            Exit Sub
        Else
            'Delete modifer keys
            input = Regex.Replace(input, "\[(Up|Down|Left|Right|Alt|Ctrl|Shift)\]", "")
        End If
        If String.IsNullOrEmpty(input) OrElse TextBoxShortCutKey.Text.Equals(input) OrElse TextBoxShortCutLeftClickKey.Text.Equals(input) Then
            input = String.Empty
        End If
        Settings.ShortCutRightClickKey = input
        TextBoxShortCutRightClickKey.Text = input
    End Sub

    Private Sub RestoreRightClickKeyText(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxShortCutRightClickKey.TextChanged
        'RESET
        TextBoxShortCutRightClickKey.Text = Settings.ShortCutRightClickKey
    End Sub

    Private Sub SaveTranzamCursorFlag(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxToranzamuCursorFlg.CheckedChanged
        Settings.TurboCursorEnabled = CheckBoxToranzamuCursorFlg.Checked
    End Sub

    ''' <summary>
    ''' Only Scroll updates the stored range, so value changes made without a user scroll are not
    ''' saved here.
    ''' </summary>
    Private Sub SaveTrackBarValue(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBarTranzam.Scroll
        Settings.TurboCursorRange = TrackBarTranzam.Value
    End Sub

    ''' <summary>
    ''' Each direction button stores a fixed CursorArrow code (0 to 7, or 777) and shows a matching
    ''' caption in LabelNow.
    ''' </summary>
    Private Sub SetDirectionUp(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButtonUe.CheckedChanged
        Settings.CursorArrow = 0
        LabelNow.Text = "上"
    End Sub

    Private Sub SetDirectionDown(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButtonSita.CheckedChanged
        Settings.CursorArrow = 1
        LabelNow.Text = "下"
    End Sub

    Private Sub SetDirectionLeft(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButtonHidari.CheckedChanged
        Settings.CursorArrow = 2
        LabelNow.Text = "左"
    End Sub

    Private Sub SetDirectionRight(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButtonMigi.CheckedChanged
        Settings.CursorArrow = 3
        LabelNow.Text = "右"
    End Sub

    Private Sub SetDirectionUpLeft(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButtonSajou.CheckedChanged
        Settings.CursorArrow = 4
        LabelNow.Text = "左上"
    End Sub

    Private Sub SetDirectionDownRight(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButtonUgen.CheckedChanged
        Settings.CursorArrow = 5
        LabelNow.Text = "右下"
    End Sub

    Private Sub SetDirectionDownLeft(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButtonSagen.CheckedChanged
        Settings.CursorArrow = 6
        LabelNow.Text = "左下"
    End Sub

    Private Sub SetDirectionUpRight(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButtonUjou.CheckedChanged
        Settings.CursorArrow = 7
        LabelNow.Text = "右上"
    End Sub

    Private Sub SetDirectionFlipVertical(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButtonReverse.CheckedChanged
        Settings.CursorArrow = 777
        LabelNow.Text = "上下反転"
    End Sub

    ''' <summary>
    ''' Checks run in order: at least one shortcut when shortcuts are on, then a modifier on the
    ''' start/stop key, then the check time. Any failure shows a message and keeps the form open
    ''' without copying settings.
    ''' </summary>
    Private Sub ValidateAndStart(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        Try
            If Settings.ShortCutKeyEnabled Then
                'ショートカットキーは最低1つ必要
                If String.IsNullOrEmpty(Settings.ShortCutKey) AndAlso String.IsNullOrEmpty(Settings.ShortCutLeftClickKey) AndAlso String.IsNullOrEmpty(Settings.ShortCutRightClickKey) Then
                    Messages.ShowMessage(Assistant.GetMessageText(201), MessageBoxIcon.Exclamation)
                    Exit Sub
                Else
                    'ショートカットキーを押された時に修飾キーが押されていないと普通にテキストボックスに文字入力が出来なくなるので使用不能
                    If Not String.IsNullOrEmpty(Settings.ShortCutKey) AndAlso Settings.ShortCutKey.IndexOf("[Alt]") = -1 AndAlso Settings.ShortCutKey.IndexOf("[Ctrl]") = -1 AndAlso Settings.ShortCutKey.IndexOf("[Shift]") = -1 Then
                        Messages.ShowMessage(Assistant.GetMessageText(202), MessageBoxIcon.Error)
                        Exit Sub
                    End If
                End If
            End If

            'カーソルチェック時間
            If String.IsNullOrEmpty(TextBoxCursorCheckTime.Text) Then
                Messages.ShowMessage(Assistant.GetMessageText(204), MessageBoxIcon.Error)
                Exit Sub
            ElseIf Not IsNumeric(TextBoxCursorCheckTime.Text) Then
                Messages.ShowMessage(Assistant.GetMessageText(205), MessageBoxIcon.Error)
                Exit Sub
            ElseIf CDbl(TextBoxCursorCheckTime.Text) > Integer.MaxValue OrElse CInt(TextBoxCursorCheckTime.Text) < 1 Then
                Messages.ShowMessage(Assistant.GetMessageText(205), MessageBoxIcon.Error)
                Exit Sub
            End If

            'カーソルチェック時間
            Settings.CursorCheckTime = CInt(TextBoxCursorCheckTime.Text)

            '設定の保存
            Assistant.CopySettings(Settings, CurrentSettings)

            ' If ApplySettings reports failure, the form stays open even though CurrentSettings
            ' has already been overwritten.
            If Not ApplySettings(CurrentSettings, True) Then
                Exit Sub
            End If
            AppState.IsActive = False
            Me.Visible = False
            _popup.Refresh()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Settings are rolled back from CurrentSettings and reapplied. The Finally block hides the
    ''' form even when the restore throws.
    ''' </summary>
    Private Sub CancelAndHide(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click
        Try
            '設定の復元
            Assistant.CopySettings(CurrentSettings, Settings)

            '元に戻す
            ApplySettings(CurrentSettings, False)
        Catch ex As Exception
        Finally
            AppState.IsActive = False
            Me.Visible = False
            _popup.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' Detaches the popup and serial-dialog handlers, then closes the serial dialog, the popup and
    ''' this form. End then ends the process, even if detaching throws.
    ''' </summary>
    Private Sub DetachHandlersAndExit(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonExit.Click
        Try
            RemoveHandler _popup.ButtonRun.MouseDown, AddressOf OnRunMouseDown
            RemoveHandler _popup.ButtonRun.MouseMove, AddressOf MoveRunWindowOnDrag
            RemoveHandler _popup.ButtonRun.MouseUp, AddressOf SnapRunWindowOnRelease

            RemoveHandler _popup.ButtonRun.KeyPress, AddressOf ToggleRunOnSpaceKey

            RemoveHandler _serialDialog.ButtonOK.Click, AddressOf ValidateSerialOnOk
        Catch ex As Exception

        Finally
            _serialDialog.Close()
            _popup.Close()
            Me.Close()

            End
        End Try
    End Sub

    ''' <summary>
    ''' The main form is hidden while the modal serial dialog is open. Finally shows it again
    ''' whether the dialog closes normally or fails.
    ''' </summary>
    Private Sub ShowSerialDialog(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonRegist.Click
        Me.Visible = False
        Try
            'ダイアログをのモードで開く	
            _serialDialog.ShowDialog(Me)
        Catch ex As Exception
            Messages.ShowMessage(Assistant.GetMessageText(302), MessageBoxIcon.Error)
        Finally
            Me.Visible = True
        End Try
    End Sub

    ''' <summary>
    ''' Escape and Enter act as Cancel and OK only when no shortcut box has focus, so those keys can
    ''' still be captured as shortcuts.
    ''' </summary>
    Private Sub HandleEscapeAndEnterKeys(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            If Not TextBoxShortCutKey.Focused AndAlso Not TextBoxShortCutLeftClickKey.Focused AndAlso Not TextBoxShortCutRightClickKey.Focused Then
                CancelAndHide(Nothing, Nothing)
            End If

        ElseIf e.KeyCode = Keys.Enter Then
            If Not TextBoxShortCutKey.Focused AndAlso Not TextBoxShortCutLeftClickKey.Focused AndAlso Not TextBoxShortCutRightClickKey.Focused Then
                ValidateAndStart(Nothing, Nothing)
            End If

        End If
    End Sub

    'ホットキー用
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' WParam carries the id a hotkey was registered under. Only the start/stop key's id toggles
        ' running; the click keys' ids are matched but do nothing here.
        ' MyBase.WndProc is still called for every message, hotkeys included.
        Const WM_HOTKEY As Integer = &H312 '// ホットキー検出
        ' Messages other than WM_HOTKEY skip straight to the base handler.
        If m.Msg = WM_HOTKEY Then

            If m.WParam.ToInt64 = AppState.StartStopHotKeyId Then
                If AppState.IsRunning Then
                    _popup.ButtonRun.BackgroundImage = ImageResources.Normal.ToBitmap
                    AppState.IsRunning = False
                    TimerRegular.Stop()
                Else
                    StartCursorTimer()
                End If
            ElseIf m.WParam.ToInt64 = AppState.LeftClickHotKeyId Then
            ElseIf m.WParam.ToInt64 = AppState.RightClickHotKeyId Then
            End If
        End If
        MyBase.WndProc(m)
    End Sub

End Class
