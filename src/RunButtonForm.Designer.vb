<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RunButtonForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        ButtonRun = New Button()
        ToolTipBtn = New ToolTip(components)
        SuspendLayout()
        ' 
        ' ButtonRun
        ' 
        ButtonRun.AccessibleDescription = "Left-Click is Run. Right-Click is Setting."
        ButtonRun.AccessibleName = "ButtonRunOrSetting"
        ButtonRun.BackgroundImageLayout = ImageLayout.Zoom
        ButtonRun.Location = New Point(1, 1)
        ButtonRun.MaximumSize = New Size(230, 230)
        ButtonRun.MinimumSize = New Size(33, 33)
        ButtonRun.Name = "ButtonRun"
        ButtonRun.Size = New Size(33, 33)
        ButtonRun.TabIndex = 0
        ButtonRun.UseVisualStyleBackColor = True
        ' 
        ' FrmBtn
        ' 
        AcceptButton = ButtonRun
        AutoScaleDimensions = New SizeF(6F, 12F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(34, 34)
        ControlBox = False
        Controls.Add(ButtonRun)
        FormBorderStyle = FormBorderStyle.None
        MaximizeBox = False
        MaximumSize = New Size(240, 240)
        MinimizeBox = False
        MinimumSize = New Size(34, 34)
        Name = "FrmBtn"
        Opacity = 0.95R
        ShowIcon = False
        ShowInTaskbar = False
        Text = "MagRoleArrow"
        ResumeLayout(False)
    End Sub
    Friend WithEvents ButtonRun As Button
    Friend WithEvents ToolTipBtn As ToolTip
End Class
