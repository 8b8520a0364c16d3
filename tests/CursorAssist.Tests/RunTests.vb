Public Class RunTests

    Private Shared Function PictureColor() As Color
        Return CType(RunButton.ButtonRun.BackgroundImage, Bitmap).GetPixel(16, 16)
    End Function

    <Fact>
    Public Sub ClickStartsAndStopsTheTurnedRun()
        Dim form = StartApp("CursorArrow=1" & vbLf & "IconPointX=600" & vbLf & "IconPointY=500")
        Try
            Dim stopped = PictureColor()
            Xdo("mousemove 610 510 click 1")
            Assert.True(form.TimerRegular.Enabled)
            Assert.NotEqual(stopped, PictureColor())
            Xdo("mousemove_relative -- 0 40")
            Assert.Equal(New Point(610, 470), Cursor.Position)
            ' Up turns into down: back onto the button.
            Xdo("mousemove_relative -- 0 -40")
            Assert.Equal(New Point(610, 510), Cursor.Position)
            Xdo("click 1")
            Assert.False(form.TimerRegular.Enabled)
            Assert.Equal(stopped, PictureColor())
            Xdo("mousemove_relative -- 0 40")
            Assert.Equal(New Point(610, 550), Cursor.Position)
        Finally
            CloseApp(form)
        End Try
    End Sub

    <Fact>
    Public Sub AutoRunStartsTheRunAtLoad()
        Dim form = StartApp("AutoRunEnabled=True")
        Try
            Assert.True(form.TimerRegular.Enabled)
            Assert.True(form.AppState.IsRunning)
        Finally
            CloseApp(form)
        End Try
    End Sub

    <Fact>
    Public Sub DraggedRunButtonKeepsItsPlace()
        Dim form = StartApp()
        Dim moved As Point
        Try
            Xdo("mousemove 10 10 mousedown 1")
            Xdo("mousemove 200 150")
            Xdo("mousemove 300 200 mouseup 1")
            moved = RunButton.Location
            Assert.NotEqual(New Point(0, 0), moved)
            Assert.False(form.TimerRegular.Enabled)
            Assert.Equal(moved, form.AppState.Origin)
            RightClickRunButton()
            Assert.Empty(Boxes(AddressOf form.ButtonOK.PerformClick))
            Assert.Contains($"IconPointX={moved.X}", File.ReadAllLines(SettingsPath))
        Finally
            CloseApp(form)
        End Try
        form = StartAgain()
        Try
            Assert.Equal(moved, RunButton.Location)
        Finally
            CloseApp(form)
        End Try
    End Sub

    <Fact>
    Public Sub EachDirectionTurnsTheMovement()
        Dim form As New MainForm With {.Messages = New Notifier(Nothing)}
        form.Assistant = New CursorAssistant(form)
        form.Assistant.InitializeState(form.AppState)
        form.Messages.SetCoordinates(form.AppState.MinBounds, form.AppState.MaxBounds)
        Dim moved As Point? = Nothing
        form.Assistant.PointerMoved = Sub(p) moved = p
        Dim moveUp40 = Function(start As Point) As Point?
                           moved = Nothing
                           form.AppState.CursorStartPosition = start
                           Cursor.Position = New Point(start.X, start.Y - 40)
                           form.Assistant.MoveCursor()
                           Return moved
                       End Function
        ' Direction code, then where 40 px up from (500, 500) takes the cursor.
        For Each turn In {(0, 500, 460), (1, 500, 540), (2, 460, 500), (3, 540, 500), (4, 472, 472),
                          (5, 528, 528), (6, 472, 528), (7, 528, 472), (777, 500, 540)}
            form.CurrentSettings.CursorArrow = turn.Item1
            Assert.Equal(New Point(turn.Item2, turn.Item3), moveUp40(New Point(500, 500)))
        Next
        form.CurrentSettings.CursorArrow = 0
        Assert.Equal(New Point(500, 0), moveUp40(New Point(500, 20)))
        form.CurrentSettings.TurboCursorEnabled = True
        form.CurrentSettings.TurboCursorRange = 1
        Assert.Equal(New Point(500, 380), moveUp40(New Point(500, 500)))
        form.AppState.CursorStartPosition = Cursor.Position
        moved = Nothing
        form.Assistant.MoveCursor()
        Assert.Null(moved)
    End Sub

End Class
