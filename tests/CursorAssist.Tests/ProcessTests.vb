''' <summary>
''' The jobs that end the process run in copies of the program started from its native start.
''' </summary>
Public Class ProcessTests

    <Fact>
    Public Sub SecondStartEndsAndExitEndsTheFirst()
        ' The run button is placed at 600,500, so the right click at 610,510 lands on it.
        File.WriteAllText(SettingsPath, "IconPointX=600" & vbLf & "IconPointY=500")
        Dim program As New ProcessStartInfo(Path.Combine(Path.GetDirectoryName(SettingsPath), "CursorAssist")) With {.UseShellExecute = False}
        ' Waits up to 20 s for a visible window whose name matches the pattern; exit code 0 means
        ' it appeared.
        Dim shown = Function(name As String) As Boolean
                        Using search = Process.Start("timeout", "20 xdotool search --sync --onlyvisible --name " & name)
                            search.WaitForExit()
                            Return search.ExitCode = 0
                        End Using
                    End Function
        Using first = Process.Start(program)
            Try
                Assert.True(shown("^MagRoleArrow$"))
                Using second = Process.Start(program)
                    Try
                        ' The second copy's message box 二重起動できません。
                        Assert.True(shown("^OK$"))
                        Xdo("key Return")
                        Assert.True(second.WaitForExit(20000))
                    Finally
                        If Not second.HasExited Then second.Kill()
                    End Try
                End Using
                ' Only the second copy ended, after its OK was pressed.
                Assert.False(first.HasExited)
                Xdo("mousemove 610 510 click 3")
                ' 終了 sits at the settings window's top right.
                Assert.True(shown("^CursorAssist.Ver"))
                ' %1 is the window the search found, and 320,50 is relative to it.
                Xdo("search --onlyvisible --name ^CursorAssist.Ver mousemove --window %1 320 50 click 1")
                Assert.True(first.WaitForExit(20000))
            Finally
                If Not first.HasExited Then first.Kill()
            End Try
        End Using
    End Sub

End Class
