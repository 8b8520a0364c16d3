' Main settings window for a cursor-assist tool; it also owns a small floating run-button window
' and a hidden serial-entry dialog. Load builds the helper objects and blocks a second running
' copy. It then reads the config file into CurrentSettings, mirrors that into Settings and pushes
' the values to the controls. A right press on the floating button drops every hotkey and the
' keyboard hook, then brings this window back to the front. ApplyLayout switches the lower
' controls between a collapsed and an expanded position set.
Option Strict On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Collapsed-layout Y coordinates, used by ApplyLayout(False); the expanded layout is derived
    ''' from most of them.
    ''' </summary>
    Private Const CheckBoxStartupTop As Integer = 74
    Private Const LabelOperationOptionTop As Integer = 200
    Private Const CursorCheckTimeLabelTop As Integer = 228
    Private Const CursorCheckTimeBoxTop As Integer = 254
    Private Const CursorFlagTop As Integer = 286
    Private Const TrackBarTop As Integer = 314
    Private Const CursorConvLabelTop As Integer = 322
    Private Const RadioArrowTop As Integer = 342
    Private Const ConvValueTop As Integer = 353
    Private Const NowLabelTop As Integer = 351
    Private Const ButtonRowTop As Integer = 413

    ''' <summary>
    ''' Created at the start of OnFormLoad; every later step of load and the mouse handlers goes
    ''' through Messages and Assistant, so nothing may use them before load runs.
    ''' </summary>
    Friend Messages As Notifier
    Friend Assistant As CursorAssistant
    Friend AppState As CursorAssistant.RuntimeState
    ''' <summary>
    ''' CurrentSettings holds what was loaded from the config file; Settings gets a copy of it at
    ''' the end of load, so both start equal.
    ''' </summary>
    Friend CurrentSettings As CursorAssistant.AppSettings
    Friend Settings As CursorAssistant.AppSettings

    Private _popup As RunButtonForm
    Private _serialDialog As SerialInputForm
    ''' <summary>
    ''' True only while OnFormLoad runs; the Finally block clears it even when load fails.
    ''' </summary>
    Private _isStarting As Boolean

    Private WithEvents KeyboardHooker1 As KeyboardHook

    'Windows フォーム デザイナで必要です。
    Private _components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As Label
    Friend WithEvents CheckBoxStartup As CheckBox
    Friend WithEvents CheckBoxAutoRun As CheckBox
    Friend WithEvents CheckBoxShortCutKeyFlg As CheckBox
    Friend WithEvents TextBoxShortCutKey As TextBox
    Friend WithEvents LabelOperationOption As Label
    Friend WithEvents CheckBoxToranzamuCursorFlg As CheckBox
    Friend WithEvents GroupBoxRadioArrow As GroupBox
    Friend WithEvents RadioButtonUgen As RadioButton
    Friend WithEvents RadioButtonSagen As RadioButton
    Friend WithEvents RadioButtonUjou As RadioButton
    Friend WithEvents RadioButtonSajou As RadioButton
    Friend WithEvents RadioButtonMigi As RadioButton
    Friend WithEvents RadioButtonSita As RadioButton
    Friend WithEvents RadioButtonHidari As RadioButton
    Friend WithEvents LabelCursorConv As Label
    Friend WithEvents ButtonOK As Button
    Friend WithEvents ButtonCancel As Button
    Friend WithEvents StatusStripInfo As StatusStrip
    Friend WithEvents RadioButtonUe As RadioButton
    Friend WithEvents LabelConvValue As Label
    Friend WithEvents ToolTipHelp As ToolTip
    Friend WithEvents LabelNow As Label
    Friend WithEvents TimerRegular As Timer
    Friend WithEvents ButtonExit As Button
    Friend WithEvents LabelCursorCheckTime As Label
    Friend WithEvents TextBoxCursorCheckTime As TextBox
    Friend WithEvents ButtonRegist As Button
    Friend WithEvents LabelSerialID As Label
    Friend WithEvents RadioButtonReverse As RadioButton
    Friend WithEvents TrackBarTranzam As TrackBar
    Friend WithEvents TextBoxShortCutLeftClickKey As TextBox
    Friend WithEvents LabelShortCutKey As Label
    Friend WithEvents LabelShortCutLeftClickKey As Label
    Friend WithEvents LabelShortCutRightClickKey As Label
    Friend WithEvents TextBoxShortCutRightClickKey As TextBox

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Expanding shifts the first five controls down by 74 (for example 200 becomes 274 and 314
    ''' becomes 388, all hard-coded) and the rest by offset 124 (413 becomes 537 for the button
    ''' row). The window height snaps to MinimumSize or MaximumSize, so those bounds must be set to
    ''' fit each layout. Any exception is swallowed and leaves the layout partly moved.
    ''' </summary>
    Private Sub ApplyLayout(expand As Boolean)
        Try
            Dim offset As Integer = 124
            If Not expand Then
                LabelOperationOption.Location = New Point(LabelOperationOption.Location.X, LabelOperationOptionTop)
                LabelCursorCheckTime.Location = New Point(LabelCursorCheckTime.Location.X, CursorCheckTimeLabelTop)
                TextBoxCursorCheckTime.Location = New Point(TextBoxCursorCheckTime.Location.X, CursorCheckTimeBoxTop)
                CheckBoxToranzamuCursorFlg.Location = New Point(CheckBoxToranzamuCursorFlg.Location.X, CursorFlagTop)
                TrackBarTranzam.Location = New Point(TrackBarTranzam.Location.X, TrackBarTop)
                LabelCursorConv.Location = New Point(LabelCursorConv.Location.X, CursorConvLabelTop)
                GroupBoxRadioArrow.Location = New Point(GroupBoxRadioArrow.Location.X, RadioArrowTop)
                LabelConvValue.Location = New Point(LabelConvValue.Location.X, ConvValueTop)
                LabelNow.Location = New Point(LabelNow.Location.X, NowLabelTop)
                ButtonOK.Location = New Point(ButtonOK.Location.X, ButtonRowTop)
                ButtonCancel.Location = New Point(ButtonCancel.Location.X, ButtonRowTop)
                Size = New Size(Size.Width, MinimumSize.Height)
            ElseIf expand Then
                LabelOperationOption.Location = New Point(LabelOperationOption.Location.X, 274)
                LabelCursorCheckTime.Location = New Point(LabelCursorCheckTime.Location.X, 302)
                TextBoxCursorCheckTime.Location = New Point(TextBoxCursorCheckTime.Location.X, 328)
                CheckBoxToranzamuCursorFlg.Location = New Point(CheckBoxToranzamuCursorFlg.Location.X, 360)
                TrackBarTranzam.Location = New Point(TrackBarTranzam.Location.X, 388)
                LabelCursorConv.Location = New Point(LabelCursorConv.Location.X, CursorConvLabelTop + offset)
                GroupBoxRadioArrow.Location = New Point(GroupBoxRadioArrow.Location.X, RadioArrowTop + offset)
                LabelConvValue.Location = New Point(LabelConvValue.Location.X, ConvValueTop + offset)
                LabelNow.Location = New Point(LabelNow.Location.X, NowLabelTop + offset)
                ButtonOK.Location = New Point(ButtonOK.Location.X, ButtonRowTop + offset)
                ButtonCancel.Location = New Point(ButtonCancel.Location.X, ButtonRowTop + offset)
                Size = New Size(Size.Width, MaximumSize.Height)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub OnFormLoad(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim configValues As New Dictionary(Of String, String)
        Try
            ' These must exist first: the duplicate check reports through Messages, and the
            ' settings calls below go through Assistant.
            Messages = New Notifier(Me)
            Assistant = New CursorAssistant(Me)

            KeyboardHooker1 = New KeyboardHook

            ' More than one process with this executable's name means another copy is running; End
            ' stops this one right away, so nothing below runs.
            If Process.GetProcessesByName(Process.GetCurrentProcess().ProcessName).Length > 1 Then
                Messages.ShowMessage("二重起動できません。", MessageBoxIcon.Error)
                Me.Close()
                End
            End If

            ' Both settings objects and the runtime state are reset before the config is read, so
            ' a missing or unreadable file leaves defaults in place.
            Assistant.ResetSettings(CurrentSettings)
            Assistant.ResetSettings(Me.Settings)
            Assistant.InitializeState(Me.AppState)

            ' Callbacks are wired before RaiseCompleted at the end of load, so the Completed
            ' handler is attached by the time it is raised.
            Assistant.PointerMoved = AddressOf SetCursorPosition
            Assistant.Refreshed = AddressOf LoadSerialFromKeyFile
            Assistant.Completed = AddressOf ValidateSerialAndUnlock

            _isStarting = True

            Me.Text = Application.ProductName & " Ver" & Application.ProductVersion

            Me.InitializeToolTips()
            Me.Icon = ImageResources.Normal
            Me.ApplyLayout(False)

            'ドラッグクラスをインスタンス化
            _popup = New RunButtonForm
            ' The floating button shares the main window's icon as its face; its mouse and key
            ' handlers give it dragging, snapping and space-key toggling.
            _popup.Icon = ImageResources.Normal
            _popup.ButtonRun.BackgroundImage = ImageResources.Normal.ToBitmap()
            'イベントハンドラメソッドを登録
            AddHandler _popup.ButtonRun.MouseDown, AddressOf OnRunMouseDown
            AddHandler _popup.ButtonRun.MouseMove, AddressOf MoveRunWindowOnDrag
            AddHandler _popup.ButtonRun.MouseUp, AddressOf SnapRunWindowOnRelease
            AddHandler _popup.ButtonRun.KeyPress, AddressOf ToggleRunOnSpaceKey

            _popup.Show()

            ' The serial dialog is created and wired now but kept hidden; its OK button routes to
            ' ValidateSerialOnOk.
            _serialDialog = New SerialInputForm
            SetupSerialDialog()
            AddHandler _serialDialog.ButtonOK.Click, AddressOf ValidateSerialOnOk
            _serialDialog.Visible = False

            ' Warning message 301 appears when the file cannot be read. Otherwise the parsed
            ' key/value pairs are turned into a settings object and copied over CurrentSettings.
            If Not Messages.ReadConfigFile(AppState.SettingsPath, configValues, True) Then
                Messages.ShowMessage(Assistant.GetMessageText(301), MessageBoxIcon.Warning)
            Else
                Assistant.CopySettings(Assistant.DeserializeSettings(configValues), CurrentSettings)
            End If

            Assistant.CopySettings(CurrentSettings, Settings)

            ' Auto-run starts the cursor timer before the controls are filled in, so it runs on
            ' the loaded values, not on the form's state.
            If CurrentSettings.AutoRunEnabled Then
                StartCursorTimer()
            End If

            Me.ApplySettings(CurrentSettings, False)

            ' Exit Try skips to Finally, which clears _isStarting; any exception above instead
            ' shows error message 303 and leaves the form partly set up.
            Assistant.RaiseCompleted()
            Exit Try
        Catch ex As Exception
            Messages.ShowMessage(Assistant.GetMessageText(303), MessageBoxIcon.Error)
        Finally
            _isStarting = False
        End Try
    End Sub

    ''' <summary>
    ''' The serial label acts like a link: a hand cursor on hover, an arrow on leave, and a click
    ''' opens the tool's web page in the default browser.
    ''' </summary>
    Private Sub ShowHandCursor(sender As Object, e As MouseEventArgs) Handles LabelSerialID.MouseMove
        Try
            Me.Cursor = Cursors.Hand
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ShowArrowCursor(sender As Object, e As EventArgs) Handles LabelSerialID.MouseLeave
        Try
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
        End Try
    End Sub

    Private Sub OpenProjectPage(sender As Object, e As MouseEventArgs) Handles LabelSerialID.MouseClick
        Try
            ' Launch errors, such as no browser being associated, are ignored.
            Process.Start("https://downloads.example/soft/cursor-assist.html")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The mouse button comes from Control.MouseButtons, the live button state, not from the event
    ''' arguments.
    ''' </summary>
    Private Sub OnRunMouseDown(sender As Object, e As EventArgs)
        Try
            If Control.MouseButtons = MouseButtons.Left Then
                ' A left press records the button and the floating window's current position as
                ' the drag origin in AppState for the move and release handlers.
                AppState.LastButton = Control.MouseButtons
                AppState.Origin.X = _popup.Location.X
                AppState.Origin.Y = _popup.Location.Y
            ElseIf Control.MouseButtons = MouseButtons.Right Then
                ' A right press releases all nine registered hotkeys (start/stop plus the plain,
                ' Alt, Shift and Ctrl variants of left and right click) and removes the keyboard
                ' hook, so no shortcut fires while the settings are edited.
                Messages.UnregisterHotKey(AppState.StartStopHotKeyId)
                Messages.UnregisterHotKey(AppState.LeftClickHotKeyId)
                Messages.UnregisterHotKey(AppState.LeftClickAltHotKeyId)
                Messages.UnregisterHotKey(AppState.LeftClickShiftHotKeyId)
                Messages.UnregisterHotKey(AppState.LeftClickCtrlHotKeyId)
                Messages.UnregisterHotKey(AppState.RightClickHotKeyId)
                Messages.UnregisterHotKey(AppState.RightClickAltHotKeyId)
                Messages.UnregisterHotKey(AppState.RightClickShiftHotKeyId)
                Messages.UnregisterHotKey(AppState.RightClickCtrlHotKeyId)
                KeyboardHooker1.Uninstall()
                ' The controls are reloaded from CurrentSettings, which drops any unsaved edits,
                ' before the form is shown again as topmost.
                ApplySettingsToControls(CurrentSettings)
                AppState.IsActive = True
                TopMost = True
                MyBase.Show()
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
