''' <summary>
''' Drives the settings window through a right click on the run button, then edits its controls and
''' presses OK or Cancel. Message boxes are collected through Boxes. Results are checked in the
''' settings file, in a fresh start and in the deserialize round trip.
''' </summary>
Public Class SettingsTests

    <Fact>
    Public Sub StartShowsTheRunButtonAndHidesTheSettings()
        Dim form = StartApp()
        Try
            Assert.True(RunButton.Visible)
            Assert.False(form.Visible)
        Finally
            CloseApp(form)
        End Try
    End Sub

    <Fact>
    Public Sub OkSavesTheSettingsAndTheNextStartLoadsThem()
        Dim form = StartApp()
        Try
            RightClickRunButton()
            Assert.True(form.Visible)
            ' With no settings file, the check time starts at 3 and the up direction is chosen.
            Assert.Equal("3", form.TextBoxCursorCheckTime.Text)
            Assert.True(form.RadioButtonUe.Checked)
            form.RadioButtonHidari.Checked = True
            form.TextBoxCursorCheckTime.Text = "5"
            Assert.Empty(Boxes(AddressOf form.ButtonOK.PerformClick))
            Assert.False(form.Visible)
            Dim saved = File.ReadAllLines(SettingsPath)
            ' Choosing RadioButtonHidari is saved as CursorArrow=2.
            Assert.Contains("CursorArrow=2", saved)
            Assert.Contains("CursorCheckTime=5", saved)
        Finally
            CloseApp(form)
        End Try
        ' StartAgain keeps the file that OK wrote, unlike StartApp, which deletes it.
        form = StartAgain()
        Try
            RightClickRunButton()
            Assert.True(form.RadioButtonHidari.Checked)
            Assert.Equal("5", form.TextBoxCursorCheckTime.Text)
        Finally
            CloseApp(form)
        End Try
    End Sub

    <Fact>
    Public Sub CancelBringsBackTheAppliedSettings()
        Dim form = StartApp("CursorArrow=2" & vbLf & "CursorCheckTime=5")
        Try
            RightClickRunButton()
            form.RadioButtonMigi.Checked = True
            form.TextBoxCursorCheckTime.Text = "7"
            form.ButtonCancel.PerformClick()
            Assert.False(form.Visible)
            ' Cancel leaves the applied value 2 in place even though Migi was chosen.
            Assert.Equal(2, form.Settings.CursorArrow)
            RightClickRunButton()
            Assert.True(form.RadioButtonHidari.Checked)
            Assert.Equal("5", form.TextBoxCursorCheckTime.Text)
        Finally
            CloseApp(form)
        End Try
    End Sub

    <Fact>
    Public Sub OkRefusesMissingOrWrongValues()
        Dim form = StartApp()
        Try
            RightClickRunButton()
            Dim okMessages = Function(checkTime As String) As List(Of String)
                                 form.TextBoxCursorCheckTime.Text = checkTime
                                 Return Boxes(AddressOf form.ButtonOK.PerformClick)
                             End Function
            ' A blank check time gives message 204, while 0 and a non-number both give 205.
            Assert.Equal({form.Assistant.GetMessageText(204)}, okMessages(""))
            Assert.Equal({form.Assistant.GetMessageText(205)}, okMessages("0"))
            Assert.Equal({form.Assistant.GetMessageText(205)}, okMessages("x"))
            form.CheckBoxShortCutKeyFlg.Checked = True
            ' With the shortcut turned on but no key entered, OK refuses with 201. Once Q is
            ' entered, it still refuses, now with 202.
            Assert.Equal({form.Assistant.GetMessageText(201)}, okMessages("3"))
            PressKey(form.TextBoxShortCutKey, Keys.Q)
            Assert.Equal({form.Assistant.GetMessageText(202)}, okMessages("3"))
            Assert.True(form.Visible)
            ' Every OK was refused, so no settings file was written.
            Assert.False(File.Exists(SettingsPath))
        Finally
            CloseApp(form)
        End Try
    End Sub

    <Fact>
    Public Sub ShortcutBoxesCaptureKeysAsText()
        Dim form = StartApp()
        Try
            RightClickRunButton()
            form.CheckBoxShortCutKeyFlg.Checked = True
            PressKey(form.TextBoxShortCutKey, Keys.Q Or Keys.Control)
            Assert.Equal("[Ctrl]Q", form.TextBoxShortCutKey.Text)
            PressKey(form.TextBoxShortCutKey, Keys.ControlKey Or Keys.Control)
            ' A modifier pressed alone gives an empty text, which clears the box.
            Assert.Equal("", form.TextBoxShortCutKey.Text)
            PressKey(form.TextBoxShortCutKey, Keys.Up Or Keys.Alt Or Keys.Shift)
            ' Arrows are bracketed, and modifiers always come in the order Ctrl, Alt, Shift.
            Assert.Equal("[Alt][Shift][Up]", form.TextBoxShortCutKey.Text)
            PressKey(form.TextBoxShortCutLeftClickKey, Keys.Z Or Keys.Control)
            ' A click key box keeps only the key and drops the held Ctrl.
            Assert.Equal("Z", form.TextBoxShortCutLeftClickKey.Text)
            form.TextBoxShortCutKey.Text = "changed"
            ' Setting Text directly does not stick; the box keeps the last captured key.
            Assert.Equal("[Alt][Shift][Up]", form.TextBoxShortCutKey.Text)
        Finally
            CloseApp(form)
        End Try
    End Sub

    <Fact>
    Public Sub SettingsFileEntriesThatCannotBeReadKeepTheirDefaults()
        ' Deserializing needs no form, so the assistant is built with Nothing.
        Dim assistant As New CursorAssistant(Nothing)
        Dim values As New Dictionary(Of String, String) From {{"CursorCheckTime", "abc"}, {"CursorArrow", "777"}, {"TurboCursorEnabled", "True"}}
        Dim settings = assistant.DeserializeSettings(values)
        ' The unreadable "abc" leaves the default of 3, while 777 is kept even though no direction
        ' has that code.
        Assert.Equal(3, settings.CursorCheckTime)
        Assert.Equal(777, settings.CursorArrow)
        Assert.True(settings.TurboCursorEnabled)
        Assert.Equal("", settings.ShortCutKey)
        ' Serializing and reading back gives equal settings.
        Assert.Equal(settings, assistant.DeserializeSettings(assistant.SerializeSettings(settings)))
    End Sub

End Class
