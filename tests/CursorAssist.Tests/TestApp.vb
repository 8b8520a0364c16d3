' The tests run one at a time, under an X display with a window manager.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program in the test process, drives it through the X server and closes what it
''' opens.
''' </summary>
Friend Module TestApp

    Friend ReadOnly Property SettingsPath As String
        Get
            Dim state As CursorAssistant.RuntimeState = Nothing
            Call New CursorAssistant(Nothing).InitializeState(state)
            Return state.SettingsPath
        End Get
    End Property

    ''' <summary>
    ''' Starts the program with the given settings file text, or none.
    ''' </summary>
    Friend Function StartApp(Optional settingsText As String = Nothing) As MainForm
        File.Delete(SettingsPath)
        If settingsText IsNot Nothing Then
            File.WriteAllText(SettingsPath, settingsText)
        End If
        Return StartAgain()
    End Function

    Friend Function StartAgain() As MainForm
        Dim form As New MainForm
        ' Application.Run activates the main form as it shows it.
        form.Show()
        form.Activate()
        Pump(700)
        Return form
    End Function

    Friend ReadOnly Property RunButton As RunButtonForm
        Get
            Return Application.OpenForms.OfType(Of RunButtonForm)().Single()
        End Get
    End Property

    ''' <summary>
    ''' Closes every window and frees the hotkeys, as ending the program does.
    ''' </summary>
    Friend Sub CloseApp(form As MainForm)
        form.TimerRegular.Stop()
        For id As Integer = 1 To 9
            form.Messages.UnregisterHotKey(id)
        Next
        For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
            open.Close()
        Next
        Pump(100)
    End Sub

    Friend Sub Pump(milliseconds As Integer)
        Dim watch = Stopwatch.StartNew()
        While watch.ElapsedMilliseconds < milliseconds
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
    End Sub

    ''' <summary>
    ''' Runs xdotool with the given arguments, keeping the windows answering meanwhile.
    ''' </summary>
    Friend Sub Xdo(arguments As String)
        Using tool = Process.Start(New ProcessStartInfo("xdotool", arguments) With {.UseShellExecute = False})
            While Not tool.HasExited
                Pump(10)
            End While
        End Using
        Pump(300)
    End Sub

    Friend Sub RightClickRunButton()
        Dim place = RunButton.Location
        Xdo($"mousemove {place.X + 10} {place.Y + 10} click 3")
    End Sub

    ''' <summary>
    ''' Runs action, closes each message box it shows and returns their texts.
    ''' </summary>
    Friend Function Boxes(action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim closer As New Timer With {.Interval = 50}
        AddHandler closer.Tick,
            Sub()
                For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                    texts.Add(CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)))
                    box.Close()
                Next
            End Sub
        closer.Start()
        Try
            action()
            Pump(200)
        Finally
            closer.Dispose()
        End Try
        Return texts
    End Function

    ''' <summary>
    ''' Raises a control's KeyDown as a key press would.
    ''' </summary>
    Friend Sub PressKey(target As Control, keyData As Keys)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {New KeyEventArgs(keyData)})
    End Sub

End Module
