' Turns global keyboard-hook events into synthetic mouse clicks, and handles the serial-key unlock
' and form setup. KeyDown and KeyUp are mapped by CheckShortCutKey to a code: 1 and 3 press the
' left or right button and 2 and 4 release it, through SendInput. The flags LeftButtonDown and
' RightButtonDown in AppState keep presses and releases paired. LoadSerialFromKeyFile fills
' Settings.SerialId and Settings.SerialPs, which ValidateSerialAndUnlock then reads, so it must
' run first. On success the extra click-key and turbo controls are shown, and
' AppState.UnlockToken's length records the outcome.
Imports System.IO
Imports System.Runtime.InteropServices
Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Acts only on codes 1 (left press) and 3 (right press) from CheckShortCutKey; release codes
    ''' are ignored here and any exception is swallowed so the hook keeps running.
    ''' </summary>
    Private Sub HandleButtonPressed(sender As Object, keyCode As UShort) Handles KeyboardHooker1.KeyDown

        'キーがプレスされたときの処理

        Dim inputs(0) As SettingConverter.InputRecord
        Dim ret As Integer = 0
        Try
            ret = CheckShortCutKey(Me.AppState, keyCode, True)
            If ret > 0 Then
                ' ReDim gives a fresh, zeroed one-record array; type 0 is a mouse input, and with
                ' zero dx/dy and no move flag the cursor stays where it is.
                ReDim inputs(0)
                inputs(0).type = 0
                inputs(0).I.m.dx = 0
                inputs(0).I.m.dy = 0
                inputs(0).I.m.mouseData = 0
                inputs(0).I.m.time = 0
                Select Case ret
                    Case 1
                        ' Repeated KeyDown events while the key is held would send extra
                        ' button-down events; the flag lets only the first one through until the
                        ' matching release clears it.
                        If Me.AppState.LeftButtonDown = True Then
                            Return
                        End If

                        ' Flag value 2 is the Win32 left-button-down event; right down is 8, left
                        ' up is 4 and right up is 16.
                        inputs(0).I.m.dwFlags = 2
                        inputs(0).I.m.dwExtraInfo = SettingConverter.GetMessageExtraInfo()

                        ' The flag is set before SendInput, so a failing send still leaves the
                        ' button recorded as down and blocks the next press until a release.
                        Me.AppState.LeftButtonDown = True

                        ' The size argument lets SendInput check that the marshalled record layout
                        ' matches what it expects.
                        SettingConverter.SendInput(inputs.Length, inputs, Marshal.SizeOf(GetType(SettingConverter.InputRecord)))

                    Case 3
                        If Me.AppState.RightButtonDown = True Then
                            Return
                        End If

                        inputs(0).I.m.dwFlags = 8
                        inputs(0).I.m.dwExtraInfo = SettingConverter.GetMessageExtraInfo()

                        Me.AppState.RightButtonDown = True

                        SettingConverter.SendInput(inputs.Length, inputs, Marshal.SizeOf(GetType(SettingConverter.InputRecord)))


                End Select

            End If

        Catch ex As Exception


        End Try

    End Sub


    ''' <summary>
    ''' Mirrors HandleButtonReleased's press logic for codes 2 (left release) and 4 (right release);
    ''' a release is sent only if the matching flag shows the button was pressed by this code.
    ''' </summary>
    Private Sub HandleButtonReleased(sender As Object, keyCode As UShort) Handles KeyboardHooker1.KeyUp

        'キーがリリースされたときの処理

        Dim inputs(0) As SettingConverter.InputRecord
        Dim ret As Integer = 0
        Try
            ret = CheckShortCutKey(Me.AppState, keyCode, False)
            If ret > 0 Then
                ReDim inputs(0)
                inputs(0).type = 0
                inputs(0).I.m.dx = 0
                inputs(0).I.m.dy = 0
                inputs(0).I.m.mouseData = 0
                inputs(0).I.m.time = 0
                Select Case ret
                    Case 2
                        ' Without this check a key-up with no earlier synthetic press would send
                        ' an unmatched button-up.
                        If Me.AppState.LeftButtonDown = False Then
                            Return
                        End If

                        inputs(0).I.m.dwFlags = 4
                        inputs(0).I.m.dwExtraInfo = SettingConverter.GetMessageExtraInfo()

                        Me.AppState.LeftButtonDown = False

                        SettingConverter.SendInput(inputs.Length, inputs, Marshal.SizeOf(GetType(SettingConverter.InputRecord)))


                    Case 4
                        If Me.AppState.RightButtonDown = False Then
                            Return
                        End If

                        inputs(0).I.m.dwFlags = 16
                        inputs(0).I.m.dwExtraInfo = SettingConverter.GetMessageExtraInfo()

                        Me.AppState.RightButtonDown = False

                        SettingConverter.SendInput(inputs.Length, inputs, Marshal.SizeOf(GetType(SettingConverter.InputRecord)))

                End Select

            End If

        Catch ex As Exception


        End Try

    End Sub

    ''' <summary>
    ''' Clears the settings byte arrays held in AppState before disposing the keyboard hook; one
    ''' exception skips every later clear and the Dispose.
    ''' </summary>
    Private Sub CleanUpOnClose(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed


        Try
            Messages.ByteArrayClear(Me.AppState.INI_F)
            Messages.ByteArrayClear(Me.AppState.cognate_ini)
            Messages.ByteArrayClear(Me.AppState.INI_CHECK1)
            Messages.ByteArrayClear(Me.AppState.INI_CHECK2)
            Messages.ByteArrayClear(Me.AppState.cognate_ini_d1)
            Messages.ByteArrayClear(Me.AppState.INI_CHECK1_dm1)
            Messages.ByteArrayClear(Me.AppState.INI_CHECK2_dm1)
            Messages.ByteArrayClear(Me.AppState.cognate_ini_d2)
            Messages.ByteArrayClear(Me.AppState.INI_CHECK1_dm2)
            Me.KeyboardHooker1.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Moves the system cursor; failures such as an off-screen position are ignored.
    ''' </summary>
    Friend Sub SetCursorPosition(position As Point)
        Try
            Cursor.Position = position
            Return
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes the stored serial text to a file named after the product beside the INI file, then
    ''' reads it back through LoadEncryptIniFile into a dictionary. The file is not removed
    ''' afterwards.
    ''' </summary>
    Friend Sub LoadSerialFromKeyFile()
        Dim m_p_s As New Dictionary(Of String, String)
        Dim m_p_s_ini_filename As String = String.Empty


        Try
            m_p_s_ini_filename = Path.GetDirectoryName(Me.AppState.IniFilePath) & "\" & Application.ProductName & "Key.txt"

            ' File.Delete does not throw when the file is absent, so a first run goes straight to
            ' writing.
            System.IO.File.Delete(m_p_s_ini_filename)

            Dim re As System.IO.StreamWriter = New System.IO.StreamWriter(m_p_s_ini_filename)
            re.Write(Me.AppState.SerialKeyText)
            re.Close()
            re.Dispose()

            Messages.LoadEncryptIniFile(m_p_s_ini_filename, m_p_s, True)
            ' Item throws if either key is missing; the Catch then blanks both values and shows
            ' message 302, so Settings never holds one value without the other.
            Settings.SerialId = m_p_s.Item("SerialID")
            Settings.SerialPs = m_p_s.Item("SerialPS")

        Catch ex As Exception
            Settings.SerialId = ""
            Settings.SerialPs = ""
            Messages.SetStatusMessage(Assistant.GetMessageText(302), MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds a lookup table from an embedded compressed string, decrypts the serial with it and
    ''' checks a digit checksum. A pass shows the extra controls and closes the serial dialog. A
    ''' fail hides them; every exception leaves the form unchanged.
    ''' </summary>
    Friend Sub ValidateSerialAndUnlock()
        Dim m_p_s_temp As New System.Text.StringBuilder()
        Dim m_p_s As New Dictionary(Of String, String)
        Dim ra As New Random()


        Try
            ' Only one SerialPs value selects a table; any other value returns at once without
            ' touching controls or UnlockToken.
            Select Case Settings.SerialPs
                Case "SERIAL_PASSWORD_PLACEHOLDER"
                    m_p_s_temp.Append("KEY_TABLE_BASE64_PLACEHOLDER")
                Case Else
                    Return
            End Select

            Dim m_b_64 As Byte() = System.Convert.FromBase64String(m_p_s_temp.ToString())
            Dim m_m_s_c As New MemoryStream()
            m_m_s_c.Write(m_b_64, 0, m_b_64.Length)
            ' The two Seek calls cancel out; setting Position to 0 is what rewinds the stream so
            ' GZipStream decompresses from the first byte.
            m_m_s_c.Seek(0, SeekOrigin.Begin)
            m_m_s_c.Seek(m_b_64.Length, SeekOrigin.End)
            m_m_s_c.Position = 0

            Dim m_m_gz As New System.IO.Compression.GZipStream(m_m_s_c, System.IO.Compression.CompressionMode.Decompress)
            Dim dt1 As System.DateTime = System.DateTime.Now
            ' Retries the first read while it returns -1, pumping UI messages, and gives up once
            ' the elapsed TimeSpan's Seconds component passes 10; the copy loop below then writes
            ' nothing.
            Dim m_i32 As Integer = m_m_gz.ReadByte()
            While m_i32 = -1
                m_i32 = m_m_gz.ReadByte()
                Application.DoEvents()
                Dim dt2 As System.DateTime = System.DateTime.Now
                Dim dt As System.TimeSpan = dt2.Subtract(dt1)
                If dt.Seconds > 10 Then
                    Exit While
                End If
            End While

            Dim m_memoryStream As New MemoryStream()
            While m_i32 > -1
                m_memoryStream.WriteByte(CByte(m_i32))
                m_i32 = m_m_gz.ReadByte()
            End While

            'MemoryStreamの内容をStringBuilderに格納する
            Dim m_sb As New System.Text.StringBuilder()
            m_sb.Clear()
            m_sb.Append(System.Text.Encoding.UTF8.GetString(m_memoryStream.ToArray()))

            Dim start_p_s As Integer = 0
            Dim end_p_s As Integer = 0
            Dim m_j_p_l_p_s(1) As String

            Dim m_i_temp3 As Integer = 0

            ' Each line is "value>key". Only lines ending in NewLine are read, so a final line
            ' without one is skipped. Because of NewLine.Length, start_p_s moves past the
            ' two-character CRLF.
            While m_sb.ToString().IndexOf(System.Environment.NewLine, start_p_s) > -1
                end_p_s = m_sb.ToString.IndexOf(System.Environment.NewLine, start_p_s)

                m_j_p_l_p_s = m_sb.ToString(start_p_s, end_p_s - start_p_s).Split(">"c)
                ' Per-line errors are swallowed: a line with no '>' or a duplicate key throws on
                ' Add and is skipped, so the first entry for a key wins.
                Try
                    '冒頭にKETAという空行を空けてあるのでコメント行とか飛ばすとそれになる
                    If m_j_p_l_p_s(0) = "KETA" Then
                    Else
                        m_p_s.Add(m_j_p_l_p_s(1), m_j_p_l_p_s(0).ToString())
                    End If
                Catch ex As Exception

                End Try
                start_p_s = end_p_s + System.Environment.NewLine.Length
            End While


            ' Decryption uses the table just built; index 0 then holds the decrypted ID used by
            ' the checksum and label below.
            m_j_p_l_p_s(0) = Messages.Decrypt(Settings.SerialId, m_p_s)

            m_j_p_l_p_s(1) = Messages.Decrypt(Settings.SerialPs, m_p_s)

            ' The loop below takes eight two-character pairs starting at offsets 0 to 14, so it
            ' reads 16 characters. A non-numeric pair makes CInt throw into the outer Catch.
            If Settings.SerialId.Length < 15 Then
                Return
            End If

            ' Sums the pairs of the raw SerialId: for "0102030405060708" that is 1+2+…+8 = 36, so
            ' characters 8–10 of the decrypted ID must parse to 36, e.g. "036".
            m_i_temp3 = 0
            For index As Integer = 0 To 15 Step 2
                m_i_temp3 = m_i_temp3 + CInt(Settings.SerialId.Substring(index, 2))
            Next
            If m_i_temp3 = CInt(m_j_p_l_p_s(0).Substring(8, 3)) Then
                Try

                    Me.CheckBoxToranzamuCursorFlg.Text = "トランザム・カーソル（加速）"
                    Me.ButtonRegist.Visible = False
                    Me.ButtonRegist.Enabled = False
                    Me.LabelShortCutLeftClickKey.Visible = True
                    Me.TextBoxShortCutLeftClickKey.Visible = True
                    Me.LabelShortCutRightClickKey.Visible = True
                    Me.TextBoxShortCutRightClickKey.Visible = True
                    Me.TrackBarTranzam.Visible = True
                    Me.LabelSerialID.Text = "シリアルID：" & m_j_p_l_p_s(0).Substring(0, 8)
                    Me.LabelSerialID.Visible = True
                    Me.RadioButtonReverse.Visible = True
                    ' Click-key text boxes become editable only when the shortcut-key setting is
                    ' on; ApplySettingsToControls follows the same rule but also requires them to
                    ' be visible.
                    If Settings.ShortCutKeyEnabled = True Then
                        Me.TextBoxShortCutLeftClickKey.Enabled = True
                        Me.TextBoxShortCutRightClickKey.Enabled = True
                    Else
                        Me.TextBoxShortCutLeftClickKey.Enabled = False
                        Me.TextBoxShortCutRightClickKey.Enabled = False
                    End If

                    Me.ApplyLayout(True)

                    ' Detaching the OK handler before closing keeps the dialog's OK button from
                    ' running validation again.
                    RemoveHandler Me._serialDialog.ButtonOK.Click, AddressOf Me.ValidateSerialOnOk

                    Me._serialDialog.Close()

                    ' Success gives a 7-byte token; the failure paths give a length from 1 to 5,
                    ' because Next(0, 5) returns 0–4 and that is the upper bound.
                    Me.AppState.UnlockToken = New Byte(6) {}
                    Return

                Catch ex As Exception

                    Me.AppState.UnlockToken = New Byte(ra.[Next](0, 5)) {}
                    Return

                End Try
            End If
            ' Checksum mismatch: hides and disables every control the success branch revealed.
            Me.LabelShortCutLeftClickKey.Visible = False
            Me.TextBoxShortCutLeftClickKey.Visible = False
            Me.TextBoxShortCutLeftClickKey.Enabled = False
            Me.LabelShortCutRightClickKey.Visible = False
            Me.TextBoxShortCutRightClickKey.Visible = False
            Me.TextBoxShortCutRightClickKey.Enabled = False
            Me.TrackBarTranzam.Visible = False
            Me.LabelSerialID.Visible = False
            Me.RadioButtonReverse.Visible = False
            Me.AppState.UnlockToken = New Byte(ra.[Next](0, 5)) {}
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Records the cursor's start position and sets IsRunning before starting the timer, so the
    ''' first tick already sees both.
    ''' </summary>
    Private Sub StartCursorTimer()
        Try
            Me._popup.ButtonRun.BackgroundImage = ImageResources.Run.ToBitmap()
            Me.AppState.CursorStartPosition = MousePosition
            Me.AppState.IsRunning = True
            Me.TimerRegular.Start()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Replaces every status-strip item with the single message.
    ''' </summary>
    Friend Sub SetStatusMessage(message As String)
        Try
            Me.StatusStripInfo.Items.Clear()
            Me.StatusStripInfo.Items.Add(message)
            Return
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Gives the serial dialog the normal icon and the main form's title.
    ''' </summary>
    Private Sub SetupSerialDialog()
        Me._serialDialog.Icon = ImageResources.Normal
        Me._serialDialog.Text = Me.Text
    End Sub


    ''' <summary>
    ''' Fading, 1.2 s initial delay, 0.7 s reshow and 12 s display. Both click-key boxes share
    ''' message 115.
    ''' </summary>
    Private Sub InitializeToolTips()
        Try

            Me.ToolTipHelp.ToolTipTitle = Application.ProductName

            Me.ToolTipHelp.UseFading = True
            Me.ToolTipHelp.UseAnimation = True
            Me.ToolTipHelp.InitialDelay = 1200
            Me.ToolTipHelp.ReshowDelay = 700
            Me.ToolTipHelp.AutoPopDelay = 12000

            Me.ToolTipHelp.SetToolTip(Me.CheckBoxStartup, Assistant.GetMessageText(100))
            Me.ToolTipHelp.SetToolTip(Me.CheckBoxAutoRun, Assistant.GetMessageText(101))


            Me.ToolTipHelp.SetToolTip(Me.CheckBoxShortCutKeyFlg, Assistant.GetMessageText(102))
            Me.ToolTipHelp.SetToolTip(Me.TextBoxShortCutKey, Assistant.GetMessageText(103))
            Me.ToolTipHelp.SetToolTip(Me.TextBoxShortCutLeftClickKey, Assistant.GetMessageText(115))
            Me.ToolTipHelp.SetToolTip(Me.TextBoxShortCutRightClickKey, Assistant.GetMessageText(115))
            Me.ToolTipHelp.SetToolTip(Me.TextBoxCursorCheckTime, Assistant.GetMessageText(104))

            Me.ToolTipHelp.SetToolTip(Me.CheckBoxToranzamuCursorFlg, Assistant.GetMessageText(105))

            Me.ToolTipHelp.SetToolTip(Me.RadioButtonUe, Assistant.GetMessageText(106))
            Me.ToolTipHelp.SetToolTip(Me.RadioButtonSita, Assistant.GetMessageText(107))
            Me.ToolTipHelp.SetToolTip(Me.RadioButtonHidari, Assistant.GetMessageText(108))
            Me.ToolTipHelp.SetToolTip(Me.RadioButtonMigi, Assistant.GetMessageText(109))
            Me.ToolTipHelp.SetToolTip(Me.RadioButtonReverse, Assistant.GetMessageText(114))

            Me.ToolTipHelp.SetToolTip(Me.ButtonOK, Assistant.GetMessageText(110))
            Me.ToolTipHelp.SetToolTip(Me.ButtonCancel, Assistant.GetMessageText(111))
            Me.ToolTipHelp.SetToolTip(Me.ButtonExit, Assistant.GetMessageText(112))
            Me.ToolTipHelp.SetToolTip(Me.ButtonRegist, Assistant.GetMessageText(113))

            Return
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies a settings object onto the controls. The click-key boxes are enabled only if already
    ''' visible, that is, after a successful unlock.
    ''' </summary>
    Private Sub ApplySettingsToControls(currentSettings As CursorAssistant.AppSettings)

        Try
            Me.CheckBoxStartup.Checked = currentSettings.StartUpEnabled
            Me.CheckBoxAutoRun.Checked = currentSettings.AutoRunEnabled

            Me.CheckBoxShortCutKeyFlg.Checked = currentSettings.ShortCutKeyEnabled
            Me.TextBoxShortCutKey.Enabled = True
            Me.TextBoxShortCutKey.Text = currentSettings.ShortCutKey
            Me.TextBoxShortCutLeftClickKey.Text = currentSettings.ShortCutLeftClickKey
            Me.TextBoxShortCutRightClickKey.Text = currentSettings.ShortCutRightClickKey
            If currentSettings.ShortCutKeyEnabled = True Then
                Me.TextBoxShortCutKey.Enabled = True
                If Me.TextBoxShortCutLeftClickKey.Visible = True Then
                    Me.TextBoxShortCutLeftClickKey.Enabled = True
                    Me.TextBoxShortCutRightClickKey.Enabled = True

                End If
            Else
                Me.TextBoxShortCutKey.Enabled = False
                Me.TextBoxShortCutLeftClickKey.Enabled = False
                Me.TextBoxShortCutRightClickKey.Enabled = False
            End If
            Me.TextBoxCursorCheckTime.Text = currentSettings.CursorCheckTime.ToString()

            Me.CheckBoxToranzamuCursorFlg.Checked = currentSettings.TurboCursorEnabled
            ' Value throws if the setting lies outside the track bar's range; the Catch then skips
            ' the direction selection below.
            Me.TrackBarTranzam.Value = currentSettings.TurboCursorRange
            ' Directions 0–7 select one radio button each (note 5 and 6 are not in numeric order);
            ' 777 selects Reverse, and any other value falls back to Ue.
            Select Case currentSettings.CursorArrow
                Case 0
                    Me.RadioButtonUe.Checked = True
                Case 1
                    Me.RadioButtonSita.Checked = True
                Case 2
                    Me.RadioButtonHidari.Checked = True
                Case 3
                    Me.RadioButtonMigi.Checked = True
                Case 4
                    Me.RadioButtonSajou.Checked = True
                Case 6
                    Me.RadioButtonSagen.Checked = True
                Case 7
                    Me.RadioButtonUjou.Checked = True
                Case 5
                    Me.RadioButtonUgen.Checked = True
                Case 777
                    Me.RadioButtonReverse.Checked = True
                Case Else
                    Me.RadioButtonUe.Checked = True
            End Select


        Catch ex As Exception

        End Try

    End Sub


End Class
