' A borderless-style tool window holding one run button, sized on load to the screen it opens on,
' with a tooltip chosen by the current input language. The Resize handler keeps the button three
' pixels smaller than the form each way, and GetTooltipText supplies tooltip text by numeric id.
Partial Public Class RunButtonForm
    Sub New()
        InitializeComponent()
    End Sub


    Private Sub FormBtn_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim wa As Size = New Size(System.Windows.Forms.Screen.FromControl(Me).Bounds.Width, System.Windows.Forms.Screen.FromControl(Me).Bounds.Height)
            ' Screens up to 1920 wide get a fixed 34-pixel form; wider ones scale with width, e.g.
            ' 2560 × 0.0172 = 44.032, so the form becomes 47 and the button 44 after CInt
            ' rounding.
            If wa.Width <= 1920 Then
                Me.Width = 34
                Me.Height = 34
                ButtonRun.Width = 33
                ButtonRun.Height = 33
            ElseIf wa.Width > 1920 Then
                Me.Width = CInt(wa.Width * 0.0172 + 3)
                Me.Height = CInt(wa.Width * 0.0172 + 3)
                ButtonRun.Width = CInt(wa.Width * 0.0172)
                ButtonRun.Height = CInt(wa.Width * 0.0172)
            End If

            With Me.ToolTipBtn
                .UseFading = True
                .UseAnimation = True
                .ToolTipTitle = Application.ProductName
                .InitialDelay = 1200
                .ReshowDelay = 700
                .AutoPopDelay = 12000
                .SetToolTip(ButtonRun, GetTooltipText(100))
            End With
        Catch ex As Exception

        End Try
    End Sub
    Private Const WS_EX_TOOLWINDOW As Integer = &H80

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim myCp As CreateParams = MyBase.CreateParams
            ' The tool-window style keeps the form off the taskbar and the Alt+Tab list.
            myCp.ExStyle = myCp.ExStyle Or WS_EX_TOOLWINDOW
            Return myCp
        End Get
    End Property

    Private Sub FormBtn_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ButtonRun.Size = New Size(Me.Size.Width - 3, Me.Size.Height - 3)
    End Sub


    Friend Function GetTooltipText(ByVal textId As Integer) As String
        Dim g As String = ""
        ' Language follows the active input language, not the UI culture; ids other than 0 and 100
        ' return an empty string.
        If Application.CurrentInputLanguage.Culture.TwoLetterISOLanguageName = "ja" Then
            Select Case textId
                Case 0
                    g = ""
                Case 100
                    g = "左クリック = 実行 ／ 右クリック = 設定画面"
                Case Else

            End Select
        Else
            Select Case textId
                Case 0
                    g = ""
                Case 100
                    g = "Left-click = execution / Right-click = setting"
                Case Else

            End Select
        End If

        Return g
    End Function


End Class
