''' <summary>
''' Tests the startup checkbox, which adds or removes a shortcut on OK, and the serial entry dialog.
''' They also test how the key file's name=value lines are read and decrypted.
''' </summary>
Public Class StartupAndSerialTests

    ''' <summary>
    ''' The key file sits beside the settings file.
    ''' </summary>
    Private Shared ReadOnly KeyFile As String = Path.Combine(Path.GetDirectoryName(SettingsPath), "CursorAssistKey.txt")

    <Fact>
    Public Sub StartupBoxAddsAndRemovesTheShortcut()
        Dim shortcut = Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\CursorAssist.lnk"
        Dim form = StartApp()
        Try
            RightClickRunButton()
            form.CheckBoxStartup.Checked = True
            Assert.Empty(Boxes(AddressOf form.ButtonOK.PerformClick))
            ' The shortcut file's text holds the executable path followed by a space before the
            ' arguments.
            Assert.Contains(Application.ExecutablePath & " ", File.ReadAllText(shortcut))
            RightClickRunButton()
            form.CheckBoxStartup.Checked = False
            Assert.Empty(Boxes(AddressOf form.ButtonOK.PerformClick))
            Assert.False(File.Exists(shortcut))
        Finally
            CloseApp(form)
        End Try
    End Sub

    <Fact>
    Public Sub SerialIsWrittenReadBackAndRefused()
        Dim serial = "SerialID=0102030405060708" & vbCrLf & "SerialPS=abc"
        Dim messages As New List(Of String)
        Dim dialogStayed As Boolean
        Dim form = StartApp()
        Try
            RightClickRunButton()
            ' The timer acts on the dialog while ButtonRegist's click has it open, and stops
            ' itself so it runs once.
            Dim script As New Timer With {.Interval = 300}
            AddHandler script.Tick,
                Sub()
                    script.Stop()
                    Dim dialog = Application.OpenForms.OfType(Of SerialInputForm)().Single()
                    messages.AddRange(Boxes(AddressOf dialog.ButtonOK.PerformClick))
                    dialog.TextBoxSerial.Text = serial
                    messages.AddRange(Boxes(AddressOf dialog.ButtonOK.PerformClick))
                    dialogStayed = dialog.Visible
                    dialog.Close()
                End Sub
            script.Start()
            form.ButtonRegist.PerformClick()
            script.Dispose()
            ' Over both OK presses, only the empty-text one showed a box, with message 302.
            Assert.Equal({form.Assistant.GetMessageText(302)}, messages)
            Assert.True(dialogStayed)
            ' The key file holds the entered text exactly, CRLF included.
            Assert.Equal(serial, File.ReadAllText(KeyFile))
            Assert.Equal("0102030405060708", form.Settings.SerialId)
            Assert.Equal("abc", form.Settings.SerialPs)
            Assert.False(form.LabelSerialID.Visible)
            Assert.False(form.TrackBarTranzam.Visible)
        Finally
            CloseApp(form)
        End Try
    End Sub

    <Fact>
    Public Sub KeyFileIsReadByNameAndDecryptedByTheTable()
        Dim form = StartApp()
        Try
            ' Line one's name is Serial rather than SerialID, line two has no "=", and line three
            ' carries spaces and a second "=".
            form.AppState.SerialKeyText = "Serial=0102" & vbLf & "no name" & vbLf & " SerialPS = a=b "
            form.LoadSerialFromKeyFile()
            Assert.Equal("", form.Settings.SerialId)
            Assert.Equal("", form.Settings.SerialPs)
            Assert.Equal(form.Assistant.GetMessageText(302), form.StatusStripInfo.Items(0).Text)
            Dim values As New Dictionary(Of String, String)
            Assert.True(form.Messages.LoadEncryptIniFile(KeyFile, values, True))
            ' A line without "=" is dropped, names and values are trimmed, and a value splits only
            ' at its first "=".
            Assert.Equal(New Dictionary(Of String, String) From {{"Serial", "0102"}, {"SerialPS", "a=b"}}, values)
            ' Each table key in the text is replaced by its value, so a gives x and b drops out,
            ' turning ab-c into x-c.
            Assert.Equal("x-c", form.Messages.Decrypt("ab-c", New Dictionary(Of String, String) From {{"a", "x"}, {"b", ""}}))
        Finally
            CloseApp(form)
        End Try
    End Sub

End Class
