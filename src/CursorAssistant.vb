Imports System.IO

''' <summary>
''' The settings, the runtime state, the message texts and the cursor direction conversion.
''' </summary>
Public Class CursorAssistant

    Public Structure AppSettings
        Public StartUpEnabled As Boolean
        Public AutoRunEnabled As Boolean
        Public ShortCutKeyEnabled As Boolean
        Public ShortCutKey As String
        Public ShortCutLeftClickKey As String
        Public ShortCutRightClickKey As String
        Public CursorCheckTime As Integer
        Public TurboCursorEnabled As Boolean
        Public TurboCursorRange As Integer
        Public CursorArrow As Integer
        Public IconPointX As Integer
        Public IconPointY As Integer
        Public SerialId As String
        Public SerialPs As String
    End Structure

    Public Class RuntimeState
        Public SettingsPath As String
        Public IniFilePath As String
        Public LastButton As MouseButtons
        Public Origin As Point
        ' Hotkey ids of the start/stop key, the click keys and the click keys with Alt, Shift or Ctrl.
        Public StartStopHotKeyId, LeftClickHotKeyId, LeftClickAltHotKeyId, LeftClickShiftHotKeyId, LeftClickCtrlHotKeyId, RightClickHotKeyId, RightClickAltHotKeyId, RightClickShiftHotKeyId, RightClickCtrlHotKeyId As Integer
        Public IsActive As Boolean
        Public IsRunning As Boolean
        Public SerialKeyText As String
        Public UnlockToken As Byte()
        Public MinBounds As Point
        Public MaxBounds As Point
        Public INI_F, cognate_ini, INI_CHECK1, INI_CHECK2, cognate_ini_d1, INI_CHECK1_dm1, INI_CHECK2_dm1, cognate_ini_d2, INI_CHECK1_dm2 As Byte()
        Public LeftButtonDown As Boolean
        Public RightButtonDown As Boolean
        ' Virtual-key codes of the click keys, taken from the settings by InitRuntimeState.
        Public LeftClickKeyCode As UShort
        Public RightClickKeyCode As UShort
        Public CursorStartPosition As Point
        Public IsDragging As Boolean
        Public IsInitialized As Boolean
    End Class

    ' Turning angles in degrees, counter-clockwise on screen, indexed by CursorArrow 0 to 7.
    Private Shared ReadOnly TurnDegrees As Integer() = {0, 180, 90, 270, 45, 225, 135, 315}

    Private ReadOnly _owner As MainForm

    Public PointerMoved As Action(Of Point)
    Public Refreshed As Action
    Public Completed As Action

    Public Sub New(owner As MainForm)
        _owner = owner
    End Sub

    ''' <summary>
    ''' Replaces the whole structure, so every Boolean turns False and every Integer 0 except
    ''' CursorCheckTime, which becomes 3. The String fields get "" rather than Nothing, so string
    ''' checks and concatenation on them work before any settings are loaded.
    ''' </summary>
    Public Sub ResetSettings(ByRef settings As AppSettings)
        settings = New AppSettings With {
            .ShortCutKey = "", .ShortCutLeftClickKey = "", .ShortCutRightClickKey = "",
            .CursorCheckTime = 3, .CursorArrow = 0, .SerialId = "", .SerialPs = ""}
    End Sub

    Public Sub InitializeState(ByRef state As RuntimeState)
        ' The settings file sits beside the executable: CursorAssist.ini.
        Dim iniPath As String = Path.ChangeExtension(GetType(CursorAssistant).Assembly.Location, ".ini")
        ' Both paths start equal. Ids 4 to 9 are fixed here for the Alt, Shift and Ctrl variants,
        ' while ApplySettings sets ids 1 to 3. UnlockToken starts one byte long, which lies in the
        ' 1-to-5 range ValidateSerialAndUnlock gives on failure, not the 7 it gives on success.
        state = New RuntimeState With {
            .SettingsPath = iniPath, .IniFilePath = iniPath,
            .LeftClickAltHotKeyId = 4, .LeftClickShiftHotKeyId = 5, .LeftClickCtrlHotKeyId = 6, .RightClickAltHotKeyId = 7, .RightClickShiftHotKeyId = 8, .RightClickCtrlHotKeyId = 9,
            .SerialKeyText = "", .UnlockToken = New Byte(0) {}}
    End Sub

    Public Sub CopySettings(source As AppSettings, ByRef target As AppSettings)
        ' Assigning a structure copies its fields, so changing target afterwards leaves source as
        ' it was.
        target = source
    End Sub

    ''' <summary>
    ''' One entry a setting, named as its field.
    ''' </summary>
    Public Function SerializeSettings(settings As AppSettings) As Dictionary(Of String, String)
        Dim values As New Dictionary(Of String, String)
        For Each field In GetType(AppSettings).GetFields()
            ' Convert.ToString turns a Nothing field into "", and the invariant culture writes
            ' Booleans as "True"/"False" and integers without separators, so DeserializeSettings
            ' can parse them on any machine.
            values(field.Name) = Convert.ToString(field.GetValue(settings), Globalization.CultureInfo.InvariantCulture)
        Next
        Return values
    End Function

    ''' <summary>
    ''' A missing or unreadable entry keeps its default.
    ''' </summary>
    Public Function DeserializeSettings(values As Dictionary(Of String, String)) As AppSettings
        Dim settings As New AppSettings
        ResetSettings(settings)
        ' Box the structure once, so that every SetValue changes the same boxed copy. SetValue on
        ' the unboxed variable would change a temporary copy, and the change would be lost. The
        ' box is unboxed on return.
        Dim boxed As ValueType = settings
        For Each field In GetType(AppSettings).GetFields()
            Try
                If values.ContainsKey(field.Name) Then
                    ' For example, CursorCheckTime "250" becomes 250. A value of "abc" throws a
                    ' FormatException, which is caught, so the field keeps its reset value of 3
                    ' and the loop goes on to the next field.
                    field.SetValue(boxed, Convert.ChangeType(values(field.Name), field.FieldType, Globalization.CultureInfo.InvariantCulture))
                End If
            Catch ex As Exception
            End Try
        Next
        Return CType(boxed, AppSettings)
    End Function

    Public Sub RaiseRefreshed()
        ' Refreshed and Completed are invoked directly, so they must be assigned before these
        ' Raise methods run; invoking an unassigned delegate throws.
        Refreshed()
    End Sub

    Public Sub RaiseCompleted()
        Completed()
    End Sub

    ''' <summary>
    ''' Turns the cursor's movement since the last position by the chosen direction, base up.
    ''' </summary>
    Public Sub MoveCursor()
        ' RuntimeState is a class, so state is the owner's own object and the write to
        ' CursorStartPosition below updates it. settings is a copy of the structure.
        Dim state As RuntimeState = _owner.AppState
        Dim settings As AppSettings = _owner.CurrentSettings
        Dim now As Point = Cursor.Position
        ' The movement is measured from the last position this method produced, or from the one
        ' StartCursorTimer stored.
        Dim dx As Double = now.X - state.CursorStartPosition.X
        Dim dy As Double = now.Y - state.CursorStartPosition.Y
        ' With no movement, PointerMoved is not raised at all.
        If dx = 0 AndAlso dy = 0 Then
            Return
        End If

        Dim tx, ty As Double
        ' Value 777 keeps the horizontal movement and flips the vertical one: moving the mouse 5
        ' px down (dy = 5) gives ty = -5, so the cursor goes up.
        If settings.CursorArrow = 777 Then
            tx = dx
            ty = -dy
        Else
            ' An out-of-range CursorArrow falls back to index 0 (no turn). Example: CursorArrow 2
            ' is 90°, so tx = dy and ty = -dx. Moving the mouse up by 10 (dy = -10) gives tx =
            ' -10, and the cursor goes left. CursorArrow 1 is 180°, which gives tx = -dx and ty =
            ' -dy.
            Dim angle As Double = TurnDegrees(If(settings.CursorArrow >= 0 AndAlso settings.CursorArrow < 8, settings.CursorArrow, 0)) * Math.PI / 180
            tx = dx * Math.Cos(angle) + dy * Math.Sin(angle)
            ty = -dx * Math.Sin(angle) + dy * Math.Cos(angle)
        End If
        If settings.TurboCursorEnabled Then
            ' The factor is the range plus 2, so range 0 doubles the movement and range 3
            ' multiplies it by 5.
            tx *= settings.TurboCursorRange + 2
            ty *= settings.TurboCursorRange + 2
        End If

        ' The turned offset is added to the last position and clamped to MinBounds..MaxBounds.
        ' Math.Round rounds halves to even, so 2.5 becomes 2, and tiny floating errors such as cos
        ' 90° ≈ 6e-17 vanish.
        Dim x As Integer = Math.Min(Math.Max(state.CursorStartPosition.X + CInt(Math.Round(tx)), state.MinBounds.X), state.MaxBounds.X)
        Dim y As Integer = Math.Min(Math.Max(state.CursorStartPosition.Y + CInt(Math.Round(ty)), state.MinBounds.Y), state.MaxBounds.Y)
        ' The next call measures its movement from this converted position.
        state.CursorStartPosition = New Point(x, y)
        PointerMoved(state.CursorStartPosition)
    End Sub

    ''' <summary>
    ''' Tool tips and messages, in Japanese when the input language is Japanese.
    ''' </summary>
    Public Function GetMessageText(id As Integer) As String
        ' The language is looked up on every call, from the current input language rather than the
        ' UI culture.
        Dim ja As Boolean = Application.CurrentInputLanguage.Culture.TwoLetterISOLanguageName = "ja"
        ' The 100s are tool-tip texts, the 200s setting errors, the 300s save, load, serial and
        ' start-up messages, and 777 the registration thanks. Any other id falls through to "".
        Select Case id
            Case 100 : Return If(ja, "Windows の起動時にこのソフトを起動します。", "Starts this program when Windows starts.")
            Case 101 : Return If(ja, "起動と同時にカーソルの方向変換を始めます。", "Starts the cursor conversion as soon as the program starts.")
            Case 102 : Return If(ja, "割当キーで実行と停止を切り替えます。", "Starts and stops the conversion with the assigned keys.")
            Case 103 : Return If(ja, "実行と停止に使うキーを押してください（Ctrl、Alt、Shift と組み合わせ）。", "Press the start/stop key together with Ctrl, Alt or Shift.")
            Case 104 : Return If(ja, "カーソルを確認する間隔（ミリ秒）です。", "How often the cursor is checked, in milliseconds.")
            Case 105 : Return If(ja, "カーソルの動きを速くします。", "Makes the cursor move faster.")
            Case 106 : Return If(ja, "カーソルを動かした方向のまま動かします。", "The cursor moves the way the mouse moves.")
            Case 107 : Return If(ja, "上に動かすとカーソルが下に動きます。", "Moving the mouse up moves the cursor down.")
            Case 108 : Return If(ja, "上に動かすとカーソルが左に動きます。", "Moving the mouse up moves the cursor left.")
            Case 109 : Return If(ja, "上に動かすとカーソルが右に動きます。", "Moving the mouse up moves the cursor right.")
            Case 110 : Return If(ja, "設定を保存して反映します。", "Saves and applies the settings.")
            Case 111 : Return If(ja, "変更を取り消します。", "Discards the changes.")
            Case 112 : Return If(ja, "ソフトを終了します。", "Ends the program.")
            Case 113 : Return If(ja, "製品を登録します。", "Registers the product.")
            Case 114 : Return If(ja, "カーソルの上下を反転します。", "Flips the cursor up and down.")
            Case 115 : Return If(ja, "押している間マウスボタンを押したままにするキーです。", "While this key is held, the mouse button is held down.")
            Case 200 : Return If(ja, "スタートアップに登録できませんでした。", "The program could not be added to the startup.")
            Case 201 : Return If(ja, "割当キーを設定してください。", "Set a key to use the assigned keys.")
            Case 202 : Return If(ja, "割当キーには Ctrl、Alt、Shift のいずれかを組み合わせてください。", "The start/stop key needs Ctrl, Alt or Shift.")
            Case 203 : Return If(ja, "割当キーを登録できませんでした。", "The key could not be assigned.")
            Case 204 : Return If(ja, "カーソルチェック間隔を入力してください。", "Enter the cursor check interval.")
            Case 205 : Return If(ja, "カーソルチェック間隔は 1 以上の整数で入力してください。", "The cursor check interval must be a whole number of at least 1.")
            Case 206 : Return If(ja, "スタートアップの登録を解除できませんでした。", "The program could not be removed from the startup.")
            Case 300 : Return If(ja, "設定を保存できませんでした。", "The settings could not be saved.")
            Case 301 : Return If(ja, "設定を読み込めませんでした。初期値を使います。", "The settings could not be read. The defaults are used.")
            Case 302 : Return If(ja, "シリアルを正しく入力してください。", "Enter a valid serial.")
            Case 303 : Return If(ja, "起動中にエラーが発生しました。", "An error occurred while starting.")
            Case 777 : Return If(ja, "登録ありがとうございます。", "Thank you for registering.")
        End Select
        Return ""
    End Function

End Class
