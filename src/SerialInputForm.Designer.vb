<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SerialInputForm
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        TextBoxSerial = New TextBox()
        ButtonOK = New Button()
        SuspendLayout()
        ' 
        ' TextBoxSerial
        ' 
        TextBoxSerial.AccessibleName = "TextBox_Serial"
        TextBoxSerial.ImeMode = ImeMode.Disable
        TextBoxSerial.Location = New Point(12, 12)
        TextBoxSerial.Multiline = True
        TextBoxSerial.Name = "TextBoxSerial"
        TextBoxSerial.ScrollBars = ScrollBars.Vertical
        TextBoxSerial.Size = New Size(320, 100)
        TextBoxSerial.TabIndex = 0
        ' 
        ' ButtonOK
        ' 
        ButtonOK.AccessibleName = "Button_OK"
        ButtonOK.Location = New Point(246, 120)
        ButtonOK.Name = "ButtonOK"
        ButtonOK.Size = New Size(86, 36)
        ButtonOK.TabIndex = 1
        ButtonOK.Text = "登録"
        ButtonOK.UseVisualStyleBackColor = True
        ' 
        ' SerialInputForm
        ' 
        AutoScaleDimensions = New SizeF(6F, 12F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(344, 168)
        Controls.Add(TextBoxSerial)
        Controls.Add(ButtonOK)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Name = "SerialInputForm"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents TextBoxSerial As TextBox
    Friend WithEvents ButtonOK As Button
End Class
