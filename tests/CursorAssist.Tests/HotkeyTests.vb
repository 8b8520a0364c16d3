''' <summary>
''' Tests the run hotkey and the two click keys at three levels. The first test feeds a hotkey
''' message straight into the main form. The second runs the program as its own process, feeds it
''' key lines through a named pipe and reads its user32 calls back from the error output. The third
''' calls the module functions that map key codes to click codes.
''' </summary>
Public Class HotkeyTests

    <Fact>
    Public Sub HotkeyStartsAndStopsTheRun()
        Dim form As MainForm = Nothing
        Assert.Empty(Boxes(Sub() form = StartApp("ShortCutKeyEnabled=True" & vbLf & "ShortCutKey=[Ctrl]Q")))
        Try
            ' &H312 is WM_HOTKEY, and the wParam of 1 is the run hotkey's id, the one logged as
            ' id=1 in the next test.
            Dim hotkey = Message.Create(form.Handle, &H312, New IntPtr(1), IntPtr.Zero)
            form.WindowTarget.OnMessage(hotkey)
            ' Each hotkey message flips the run, so the first starts the timer and the second
            ' stops it.
            Assert.True(form.TimerRegular.Enabled)
            form.WindowTarget.OnMessage(hotkey)
            Assert.False(form.TimerRegular.Enabled)
            ' The key stays taken until the settings window frees it.
            Assert.False(form.Messages.RegisterHotKey(2, "[Ctrl]Q"))
            RightClickRunButton()
            Assert.True(form.Messages.RegisterHotKey(2, "Q[Ctrl]"))
        Finally
            ' CloseApp frees hotkey ids 1 to 9 so the next test can take the key again.
            CloseApp(form)
        End Try
    End Sub

    <Fact>
    Public Sub ClickKeysHoldTheMouseButtons()
        Dim folder = Path.GetDirectoryName(GetType(MainForm).Assembly.Location)
        File.WriteAllText(Path.Combine(folder, "CursorAssist.ini"), "ShortCutKeyEnabled=True" & vbLf & "ShortCutKey=[Ctrl]Q" & vbLf & "ShortCutLeftClickKey=Z" & vbLf & "ShortCutRightClickKey=X")
        Dim pipe = Path.Combine(Path.GetTempPath(), "cursorassist-" & Guid.NewGuid().ToString())
        ' mkfifo makes a named pipe, and the program gets its path through CURSORASSIST_KEY_PIPE.
        Process.Start("mkfifo", pipe).WaitForExit()
        Dim info As New ProcessStartInfo(Path.Combine(folder, "CursorAssist")) With {.UseShellExecute = False, .RedirectStandardError = True}
        info.EnvironmentVariables("CURSORASSIST_KEY_PIPE") = pipe
        Dim lines As New List(Of String)
        Using app = Process.Start(info)
            Try
                ' Output lines arrive on another thread, so every access to lines goes through the
                ' same lock.
                AddHandler app.ErrorDataReceived, Sub(sender, e)
                                                      SyncLock lines
                                                          lines.Add(e.Data)
                                                      End SyncLock
                                                  End Sub
                app.BeginErrorReadLine()
                ' Polls every 50 ms for up to 20 s until at least count lines contain text, and
                ' reports whether they did.
                Dim waitFor = Function(text As String, count As Integer) As Boolean
                                  Dim watch = Stopwatch.StartNew()
                                  While watch.ElapsedMilliseconds < 20000 AndAlso Snapshot(lines).Count(Function(l) l.Contains(text)) < count
                                      Threading.Thread.Sleep(50)
                                  End While
                                  Return Snapshot(lines).Count(Function(l) l.Contains(text)) >= count
                              End Function
                ' Keys are written only once the hook is logged as set.
                Assert.True(waitFor("SetWindowsHookEx", 1))
                ' Opening a FIFO for writing blocks until the program opens it for reading.
                Using keys As New StreamWriter(New FileStream(pipe, FileMode.Open, FileAccess.Write))
                    ' 90 is Z, the left click key, and 88 is X, the right one; the second Z down
                    ' comes while Z is already down.
                    keys.Write("90 down" & vbLf & "90 down" & vbLf & "90 up" & vbLf & "88 down" & vbLf & "88 up" & vbLf)
                End Using
                waitFor("SendInput", 4)
            Finally
                If Not app.HasExited Then app.Kill()
                File.Delete(pipe)
            End Try
        End Using
        Dim seen = Snapshot(lines)
        Assert.Contains("user32: RegisterHotKey id=1 modifiers=2 Ctrl vk=81 -> 1", seen)
        Assert.Contains("user32: RegisterHotKey id=4 modifiers=1 Alt vk=90 -> 1", seen)
        ' The fourth word of each SendInput line is its flag. Left down, left up, right down and
        ' right up give 2, 4, 8 and 16, so the repeated Z down sends nothing.
        Assert.Equal({"flags=2", "flags=4", "flags=8", "flags=16"}, seen.Where(Function(l) l.Contains("SendInput")).Select(Function(l) l.Split(" "c)(3)))
    End Sub

    ''' <summary>
    ''' Copies under the lock and drops the Nothing that ends the stream.
    ''' </summary>
    Private Shared Function Snapshot(lines As List(Of String)) As String()
        SyncLock lines
            Return lines.Where(Function(l) l IsNot Nothing).ToArray()
        End SyncLock
    End Function

    <Fact>
    Public Sub CheckShortCutKeyTellsTheClickKeysApart()
        Dim state As New CursorAssistant.RuntimeState
        Dim settings As New CursorAssistant.AppSettings With {.ShortCutLeftClickKey = "Z", .ShortCutRightClickKey = "X"}
        InitRuntimeState(state, settings)
        ' Z maps to 90 and X to 88, while 65 (A) is neither click key and gives 0.
        Assert.Equal({1, 2, 3, 4, 0}, {CheckShortCutKey(state, 90, True), CheckShortCutKey(state, 90, False), CheckShortCutKey(state, 88, True), CheckShortCutKey(state, 88, False), CheckShortCutKey(state, 65, True)})
        ' Until ApplySettings clears IsInitialized, new settings change nothing.
        settings.ShortCutLeftClickKey = "A"
        InitRuntimeState(state, settings)
        Assert.Equal(0, CheckShortCutKey(state, 65, True))
        state.IsInitialized = False
        InitRuntimeState(state, settings)
        Assert.Equal(1, CheckShortCutKey(state, 65, True))
    End Sub

End Class
