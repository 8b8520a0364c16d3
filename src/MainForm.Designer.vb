Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Me.LabelSetting = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CheckBoxStartup = New System.Windows.Forms.CheckBox()
        Me.CheckBoxAutoRun = New System.Windows.Forms.CheckBox()
        Me.CheckBoxShortCutKeyFlg = New System.Windows.Forms.CheckBox()
        Me.TextBoxShortCutKey = New System.Windows.Forms.TextBox()
        Me.LabelOperationOption = New System.Windows.Forms.Label()
        Me.CheckBoxToranzamuCursorFlg = New System.Windows.Forms.CheckBox()
        Me.GroupBoxRadioArrow = New System.Windows.Forms.GroupBox()
        Me.RadioButtonReverse = New System.Windows.Forms.RadioButton()
        Me.RadioButtonUe = New System.Windows.Forms.RadioButton()
        Me.RadioButtonUgen = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSagen = New System.Windows.Forms.RadioButton()
        Me.RadioButtonUjou = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSajou = New System.Windows.Forms.RadioButton()
        Me.RadioButtonMigi = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSita = New System.Windows.Forms.RadioButton()
        Me.RadioButtonHidari = New System.Windows.Forms.RadioButton()
        Me.LabelCursorConv = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.StatusStripInfo = New System.Windows.Forms.StatusStrip()
        Me.LabelConvValue = New System.Windows.Forms.Label()
        Me.ToolTipHelp = New System.Windows.Forms.ToolTip(Me._components)
        Me.LabelNow = New System.Windows.Forms.Label()
        Me.TimerRegular = New System.Windows.Forms.Timer(Me._components)
        Me.ButtonExit = New System.Windows.Forms.Button()
        Me.LabelCursorCheckTime = New System.Windows.Forms.Label()
        Me.TextBoxCursorCheckTime = New System.Windows.Forms.TextBox()
        Me.ButtonRegist = New System.Windows.Forms.Button()
        Me.LabelSerialID = New System.Windows.Forms.Label()
        Me.TrackBarTranzam = New System.Windows.Forms.TrackBar()
        Me.TextBoxShortCutLeftClickKey = New System.Windows.Forms.TextBox()
        Me.LabelShortCutKey = New System.Windows.Forms.Label()
        Me.LabelShortCutLeftClickKey = New System.Windows.Forms.Label()
        Me.LabelShortCutRightClickKey = New System.Windows.Forms.Label()
        Me.TextBoxShortCutRightClickKey = New System.Windows.Forms.TextBox()
        Me.GroupBoxRadioArrow.SuspendLayout()
        CType(Me.TrackBarTranzam, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelSetting
        '
        Me.LabelSetting.AccessibleName = "Setting"
        Me.LabelSetting.AutoSize = True
        Me.LabelSetting.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelSetting.Location = New System.Drawing.Point(12, 10)
        Me.LabelSetting.Name = "LabelSetting"
        Me.LabelSetting.Size = New System.Drawing.Size(93, 19)
        Me.LabelSetting.TabIndex = 0
        Me.LabelSetting.Text = "設定画面"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(31, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(135, 16)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "起動時オプション"
        '
        'CheckBoxStartup
        '
        Me.CheckBoxStartup.AccessibleName = "CheckBox_StartUp"
        Me.CheckBoxStartup.AutoSize = True
        Me.CheckBoxStartup.Location = New System.Drawing.Point(51, CheckBoxStartupTop)
        Me.CheckBoxStartup.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxStartup.MinimumSize = New System.Drawing.Size(293, 21)
        Me.CheckBoxStartup.Name = "CheckBoxStartup"
        Me.CheckBoxStartup.Size = New System.Drawing.Size(293, 21)
        Me.CheckBoxStartup.TabIndex = 1
        Me.CheckBoxStartup.Text = "スタートアップ登録（自動起動）"
        Me.CheckBoxStartup.UseVisualStyleBackColor = True
        '
        'CheckBoxAutoRun
        '
        Me.CheckBoxAutoRun.AccessibleName = "CheckBox_AutoRun"
        Me.CheckBoxAutoRun.AutoSize = True
        Me.CheckBoxAutoRun.Location = New System.Drawing.Point(51, 102)
        Me.CheckBoxAutoRun.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxAutoRun.MinimumSize = New System.Drawing.Size(158, 21)
        Me.CheckBoxAutoRun.Name = "CheckBoxAutoRun"
        Me.CheckBoxAutoRun.Size = New System.Drawing.Size(158, 21)
        Me.CheckBoxAutoRun.TabIndex = 2
        Me.CheckBoxAutoRun.Text = "起動と同時に実行"
        Me.CheckBoxAutoRun.UseVisualStyleBackColor = True
        '
        'CheckBoxShortCutKeyFlg
        '
        Me.CheckBoxShortCutKeyFlg.AccessibleDescription = "A key and execution are associated and carried out."
        Me.CheckBoxShortCutKeyFlg.AccessibleName = "CheckBox_ShortCutKeyFlg"
        Me.CheckBoxShortCutKeyFlg.AutoSize = True
        Me.CheckBoxShortCutKeyFlg.Location = New System.Drawing.Point(51, 132)
        Me.CheckBoxShortCutKeyFlg.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxShortCutKeyFlg.MinimumSize = New System.Drawing.Size(190, 21)
        Me.CheckBoxShortCutKeyFlg.Name = "CheckBoxShortCutKeyFlg"
        Me.CheckBoxShortCutKeyFlg.Size = New System.Drawing.Size(190, 21)
        Me.CheckBoxShortCutKeyFlg.TabIndex = 3
        Me.CheckBoxShortCutKeyFlg.Text = "実行に割当キーを使う"
        Me.CheckBoxShortCutKeyFlg.UseVisualStyleBackColor = True
        '
        'TextBoxShortCutKey
        '
        Me.TextBoxShortCutKey.AccessibleName = "TextBox_ShortCutKey"
        Me.TextBoxShortCutKey.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TextBoxShortCutKey.Location = New System.Drawing.Point(139, 161)
        Me.TextBoxShortCutKey.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxShortCutKey.MaxLength = 32
        Me.TextBoxShortCutKey.MinimumSize = New System.Drawing.Size(208, 20)
        Me.TextBoxShortCutKey.Name = "TextBoxShortCutKey"
        Me.TextBoxShortCutKey.Size = New System.Drawing.Size(208, 23)
        Me.TextBoxShortCutKey.TabIndex = 4
        Me.TextBoxShortCutKey.WordWrap = False
        '
        'LabelOperationOption
        '
        Me.LabelOperationOption.AutoSize = True
        Me.LabelOperationOption.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelOperationOption.Location = New System.Drawing.Point(31, 271)
        Me.LabelOperationOption.Name = "LabelOperationOption"
        Me.LabelOperationOption.Size = New System.Drawing.Size(119, 16)
        Me.LabelOperationOption.TabIndex = 26
        Me.LabelOperationOption.Text = "動作オプション"
        '
        'CheckBoxToranzamuCursorFlg
        '
        Me.CheckBoxToranzamuCursorFlg.AccessibleDescription = "Acceleration of a mouse cursor."
        Me.CheckBoxToranzamuCursorFlg.AccessibleName = "CheckBox_ToranzamuCursorFlg"
        Me.CheckBoxToranzamuCursorFlg.AutoSize = True
        Me.CheckBoxToranzamuCursorFlg.Location = New System.Drawing.Point(51, 357)
        Me.CheckBoxToranzamuCursorFlg.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxToranzamuCursorFlg.MinimumSize = New System.Drawing.Size(126, 21)
        Me.CheckBoxToranzamuCursorFlg.Name = "CheckBoxToranzamuCursorFlg"
        Me.CheckBoxToranzamuCursorFlg.Size = New System.Drawing.Size(126, 21)
        Me.CheckBoxToranzamuCursorFlg.TabIndex = 8
        Me.CheckBoxToranzamuCursorFlg.Text = "カーソル加速"
        Me.CheckBoxToranzamuCursorFlg.UseVisualStyleBackColor = True
        '
        'GroupBoxRadioArrow
        '
        Me.GroupBoxRadioArrow.Controls.Add(Me.RadioButtonReverse)
        Me.GroupBoxRadioArrow.Controls.Add(Me.RadioButtonUe)
        Me.GroupBoxRadioArrow.Controls.Add(Me.RadioButtonUgen)
        Me.GroupBoxRadioArrow.Controls.Add(Me.RadioButtonSagen)
        Me.GroupBoxRadioArrow.Controls.Add(Me.RadioButtonUjou)
        Me.GroupBoxRadioArrow.Controls.Add(Me.RadioButtonSajou)
        Me.GroupBoxRadioArrow.Controls.Add(Me.RadioButtonMigi)
        Me.GroupBoxRadioArrow.Controls.Add(Me.RadioButtonSita)
        Me.GroupBoxRadioArrow.Controls.Add(Me.RadioButtonHidari)
        Me.GroupBoxRadioArrow.Location = New System.Drawing.Point(51, 461)
        Me.GroupBoxRadioArrow.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBoxRadioArrow.MinimumSize = New System.Drawing.Size(95, 108)
        Me.GroupBoxRadioArrow.Name = "GroupBoxRadioArrow"
        Me.GroupBoxRadioArrow.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBoxRadioArrow.Size = New System.Drawing.Size(95, 108)
        Me.GroupBoxRadioArrow.TabIndex = 10
        Me.GroupBoxRadioArrow.TabStop = False
        '
        'RadioButtonReverse
        '
        Me.RadioButtonReverse.AccessibleDescription = ""
        Me.RadioButtonReverse.AccessibleName = "RadioButton_UpDownReverse"
        Me.RadioButtonReverse.AutoSize = True
        Me.RadioButtonReverse.Location = New System.Drawing.Point(40, 49)
        Me.RadioButtonReverse.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButtonReverse.Name = "RadioButtonReverse"
        Me.RadioButtonReverse.Size = New System.Drawing.Size(14, 13)
        Me.RadioButtonReverse.TabIndex = 16
        Me.RadioButtonReverse.TabStop = True
        Me.RadioButtonReverse.UseVisualStyleBackColor = True
        Me.RadioButtonReverse.Visible = False
        '
        'RadioButtonUe
        '
        Me.RadioButtonUe.AccessibleName = "RadioButtonUp"
        Me.RadioButtonUe.AutoSize = True
        Me.RadioButtonUe.Location = New System.Drawing.Point(40, 17)
        Me.RadioButtonUe.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButtonUe.MinimumSize = New System.Drawing.Size(16, 16)
        Me.RadioButtonUe.Name = "RadioButtonUe"
        Me.RadioButtonUe.Size = New System.Drawing.Size(16, 16)
        Me.RadioButtonUe.TabIndex = 11
        Me.RadioButtonUe.TabStop = True
        Me.RadioButtonUe.UseVisualStyleBackColor = True
        '
        'RadioButtonUgen
        '
        Me.RadioButtonUgen.AccessibleName = "RadioButton_LowerRight"
        Me.RadioButtonUgen.AutoSize = True
        Me.RadioButtonUgen.Location = New System.Drawing.Point(56, 68)
        Me.RadioButtonUgen.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButtonUgen.MinimumSize = New System.Drawing.Size(16, 16)
        Me.RadioButtonUgen.Name = "RadioButtonUgen"
        Me.RadioButtonUgen.Size = New System.Drawing.Size(16, 16)
        Me.RadioButtonUgen.TabIndex = 16
        Me.RadioButtonUgen.TabStop = True
        Me.RadioButtonUgen.UseVisualStyleBackColor = True
        '
        'RadioButtonSagen
        '
        Me.RadioButtonSagen.AccessibleName = "RadioButton_LowerLeft"
        Me.RadioButtonSagen.AutoSize = True
        Me.RadioButtonSagen.Location = New System.Drawing.Point(22, 68)
        Me.RadioButtonSagen.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButtonSagen.MinimumSize = New System.Drawing.Size(16, 16)
        Me.RadioButtonSagen.Name = "RadioButtonSagen"
        Me.RadioButtonSagen.Size = New System.Drawing.Size(16, 16)
        Me.RadioButtonSagen.TabIndex = 18
        Me.RadioButtonSagen.TabStop = True
        Me.RadioButtonSagen.UseVisualStyleBackColor = True
        '
        'RadioButtonUjou
        '
        Me.RadioButtonUjou.AccessibleName = "RadioButton_UpperRight"
        Me.RadioButtonUjou.AutoSize = True
        Me.RadioButtonUjou.Location = New System.Drawing.Point(56, 31)
        Me.RadioButtonUjou.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButtonUjou.MinimumSize = New System.Drawing.Size(16, 16)
        Me.RadioButtonUjou.Name = "RadioButtonUjou"
        Me.RadioButtonUjou.Size = New System.Drawing.Size(16, 16)
        Me.RadioButtonUjou.TabIndex = 17
        Me.RadioButtonUjou.TabStop = True
        Me.RadioButtonUjou.UseVisualStyleBackColor = True
        '
        'RadioButtonSajou
        '
        Me.RadioButtonSajou.AccessibleName = "RadioButton_UpperLeft"
        Me.RadioButtonSajou.AutoSize = True
        Me.RadioButtonSajou.Location = New System.Drawing.Point(22, 31)
        Me.RadioButtonSajou.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButtonSajou.MinimumSize = New System.Drawing.Size(16, 16)
        Me.RadioButtonSajou.Name = "RadioButtonSajou"
        Me.RadioButtonSajou.Size = New System.Drawing.Size(16, 16)
        Me.RadioButtonSajou.TabIndex = 15
        Me.RadioButtonSajou.TabStop = True
        Me.RadioButtonSajou.UseVisualStyleBackColor = True
        '
        'RadioButtonMigi
        '
        Me.RadioButtonMigi.AccessibleName = "RadioButton_Right"
        Me.RadioButtonMigi.AutoSize = True
        Me.RadioButtonMigi.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButtonMigi.Location = New System.Drawing.Point(67, 49)
        Me.RadioButtonMigi.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButtonMigi.MinimumSize = New System.Drawing.Size(16, 16)
        Me.RadioButtonMigi.Name = "RadioButtonMigi"
        Me.RadioButtonMigi.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RadioButtonMigi.Size = New System.Drawing.Size(16, 16)
        Me.RadioButtonMigi.TabIndex = 14
        Me.RadioButtonMigi.TabStop = True
        Me.RadioButtonMigi.UseVisualStyleBackColor = True
        '
        'RadioButtonSita
        '
        Me.RadioButtonSita.AccessibleName = "RadioButton_Down"
        Me.RadioButtonSita.AutoSize = True
        Me.RadioButtonSita.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.RadioButtonSita.Location = New System.Drawing.Point(40, 81)
        Me.RadioButtonSita.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButtonSita.MinimumSize = New System.Drawing.Size(16, 16)
        Me.RadioButtonSita.Name = "RadioButtonSita"
        Me.RadioButtonSita.Size = New System.Drawing.Size(16, 16)
        Me.RadioButtonSita.TabIndex = 12
        Me.RadioButtonSita.TabStop = True
        Me.RadioButtonSita.UseVisualStyleBackColor = True
        '
        'RadioButtonHidari
        '
        Me.RadioButtonHidari.AccessibleName = "RadioButton_Left"
        Me.RadioButtonHidari.AutoSize = True
        Me.RadioButtonHidari.Location = New System.Drawing.Point(9, 49)
        Me.RadioButtonHidari.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButtonHidari.MinimumSize = New System.Drawing.Size(16, 16)
        Me.RadioButtonHidari.Name = "RadioButtonHidari"
        Me.RadioButtonHidari.Size = New System.Drawing.Size(16, 16)
        Me.RadioButtonHidari.TabIndex = 13
        Me.RadioButtonHidari.TabStop = True
        Me.RadioButtonHidari.UseVisualStyleBackColor = True
        '
        'LabelCursorConv
        '
        Me.LabelCursorConv.AccessibleDescription = "A standard is the direction of upper."
        Me.LabelCursorConv.AccessibleName = "The direction of a mouse cursor."
        Me.LabelCursorConv.AutoSize = True
        Me.LabelCursorConv.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelCursorConv.Location = New System.Drawing.Point(31, 441)
        Me.LabelCursorConv.Name = "LabelCursorConv"
        Me.LabelCursorConv.Size = New System.Drawing.Size(279, 16)
        Me.LabelCursorConv.TabIndex = 28
        Me.LabelCursorConv.Text = "マウスカーソル方向変換（基準：上）"
        '
        'ButtonOK
        '
        Me.ButtonOK.AccessibleDescription = "Change is saved."
        Me.ButtonOK.AccessibleName = "Button_OK"
        Me.ButtonOK.Location = New System.Drawing.Point(169, 526)
        Me.ButtonOK.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonOK.MinimumSize = New System.Drawing.Size(86, 36)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(86, 36)
        Me.ButtonOK.TabIndex = 20
        Me.ButtonOK.Text = "決定"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.AccessibleDescription = "Change is canceled."
        Me.ButtonCancel.AccessibleName = "Button_Cancel"
        Me.ButtonCancel.Location = New System.Drawing.Point(261, 526)
        Me.ButtonCancel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonCancel.MinimumSize = New System.Drawing.Size(86, 36)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(86, 36)
        Me.ButtonCancel.TabIndex = 21
        Me.ButtonCancel.Text = "取消"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'StatusStripInfo
        '
        Me.StatusStripInfo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StatusStripInfo.Location = New System.Drawing.Point(0, 522)
        Me.StatusStripInfo.MinimumSize = New System.Drawing.Size(370, 27)
        Me.StatusStripInfo.Name = "StatusStripInfo"
        Me.StatusStripInfo.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.StatusStripInfo.Size = New System.Drawing.Size(370, 27)
        Me.StatusStripInfo.TabIndex = 12
        Me.StatusStripInfo.Visible = False
        '
        'LabelConvValue
        '
        Me.LabelConvValue.AccessibleName = "Direction"
        Me.LabelConvValue.AutoSize = True
        Me.LabelConvValue.Location = New System.Drawing.Point(165, 472)
        Me.LabelConvValue.Name = "LabelConvValue"
        Me.LabelConvValue.Size = New System.Drawing.Size(87, 16)
        Me.LabelConvValue.TabIndex = 29
        Me.LabelConvValue.Text = "変換方向："
        '
        'LabelNow
        '
        Me.LabelNow.AccessibleDescription = "The present conversion direction."
        Me.LabelNow.AccessibleName = "DirectionNow"
        Me.LabelNow.AutoSize = True
        Me.LabelNow.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelNow.Location = New System.Drawing.Point(253, 470)
        Me.LabelNow.Name = "LabelNow"
        Me.LabelNow.Size = New System.Drawing.Size(29, 19)
        Me.LabelNow.TabIndex = 30
        Me.LabelNow.Text = "上"
        '
        'TimerRegular
        '
        Me.TimerRegular.Interval = 3
        '
        'ButtonExit
        '
        Me.ButtonExit.AccessibleDescription = "The exit of software"
        Me.ButtonExit.AccessibleName = "Button_Exit"
        Me.ButtonExit.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ButtonExit.Location = New System.Drawing.Point(288, 10)
        Me.ButtonExit.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonExit.MinimumSize = New System.Drawing.Size(59, 36)
        Me.ButtonExit.Name = "ButtonExit"
        Me.ButtonExit.Size = New System.Drawing.Size(59, 38)
        Me.ButtonExit.TabIndex = 23
        Me.ButtonExit.Text = "終了"
        Me.ButtonExit.UseVisualStyleBackColor = False
        '
        'LabelCursorCheckTime
        '
        Me.LabelCursorCheckTime.AccessibleName = "The check of a mouse cursor."
        Me.LabelCursorCheckTime.AutoSize = True
        Me.LabelCursorCheckTime.Location = New System.Drawing.Point(48, 299)
        Me.LabelCursorCheckTime.Name = "LabelCursorCheckTime"
        Me.LabelCursorCheckTime.Size = New System.Drawing.Size(167, 16)
        Me.LabelCursorCheckTime.TabIndex = 27
        Me.LabelCursorCheckTime.Text = "カーソルチェック間隔"
        '
        'TextBoxCursorCheckTime
        '
        Me.TextBoxCursorCheckTime.AccessibleName = "TextBox_MouseCursorInterval"
        Me.TextBoxCursorCheckTime.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TextBoxCursorCheckTime.Location = New System.Drawing.Point(51, 325)
        Me.TextBoxCursorCheckTime.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxCursorCheckTime.MaxLength = 2
        Me.TextBoxCursorCheckTime.MinimumSize = New System.Drawing.Size(114, 20)
        Me.TextBoxCursorCheckTime.Name = "TextBoxCursorCheckTime"
        Me.TextBoxCursorCheckTime.Size = New System.Drawing.Size(114, 23)
        Me.TextBoxCursorCheckTime.TabIndex = 7
        '
        'ButtonRegist
        '
        Me.ButtonRegist.AccessibleDescription = "Product registration."
        Me.ButtonRegist.AccessibleName = "Button_Regist"
        Me.ButtonRegist.Location = New System.Drawing.Point(223, 10)
        Me.ButtonRegist.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonRegist.MinimumSize = New System.Drawing.Size(59, 36)
        Me.ButtonRegist.Name = "ButtonRegist"
        Me.ButtonRegist.Size = New System.Drawing.Size(59, 38)
        Me.ButtonRegist.TabIndex = 22
        Me.ButtonRegist.Text = "登録"
        Me.ButtonRegist.UseVisualStyleBackColor = True
        '
        'LabelSerialID
        '
        Me.LabelSerialID.AccessibleName = "Label_SerialID"
        Me.LabelSerialID.AutoSize = True
        Me.LabelSerialID.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSerialID.ForeColor = System.Drawing.Color.White
        Me.LabelSerialID.Image = ImageResources.SerialTag
        Me.LabelSerialID.Location = New System.Drawing.Point(168, 498)
        Me.LabelSerialID.MinimumSize = New System.Drawing.Size(104, 16)
        Me.LabelSerialID.Name = "LabelSerialID"
        Me.LabelSerialID.Size = New System.Drawing.Size(105, 18)
        Me.LabelSerialID.TabIndex = 19
        Me.LabelSerialID.Text = "シリアルID："
        Me.LabelSerialID.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelSerialID.Visible = False
        '
        'TrackBarTranzam
        '
        Me.TrackBarTranzam.LargeChange = 1
        Me.TrackBarTranzam.Location = New System.Drawing.Point(67, 385)
        Me.TrackBarTranzam.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TrackBarTranzam.Maximum = 6
        Me.TrackBarTranzam.Name = "TrackBarTranzam"
        Me.TrackBarTranzam.Size = New System.Drawing.Size(207, 45)
        Me.TrackBarTranzam.TabIndex = 9
        Me.TrackBarTranzam.Visible = False
        '
        'TextBoxShortCutLeftClickKey
        '
        Me.TextBoxShortCutLeftClickKey.AccessibleName = "TextBox_ShortCutKeyLeftClick"
        Me.TextBoxShortCutLeftClickKey.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TextBoxShortCutLeftClickKey.Location = New System.Drawing.Point(139, 192)
        Me.TextBoxShortCutLeftClickKey.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxShortCutLeftClickKey.MaxLength = 32
        Me.TextBoxShortCutLeftClickKey.MinimumSize = New System.Drawing.Size(208, 20)
        Me.TextBoxShortCutLeftClickKey.Name = "TextBoxShortCutLeftClickKey"
        Me.TextBoxShortCutLeftClickKey.Size = New System.Drawing.Size(208, 23)
        Me.TextBoxShortCutLeftClickKey.TabIndex = 5
        Me.TextBoxShortCutLeftClickKey.Visible = False
        Me.TextBoxShortCutLeftClickKey.WordWrap = False
        '
        'LabelShortCutKey
        '
        Me.LabelShortCutKey.AutoSize = True
        Me.LabelShortCutKey.Location = New System.Drawing.Point(48, 164)
        Me.LabelShortCutKey.Name = "LabelShortCutKey"
        Me.LabelShortCutKey.Size = New System.Drawing.Size(71, 16)
        Me.LabelShortCutKey.TabIndex = 24
        Me.LabelShortCutKey.Text = "方向変換"
        '
        'LabelShortCutLeftClickKey
        '
        Me.LabelShortCutLeftClickKey.AutoSize = True
        Me.LabelShortCutLeftClickKey.Location = New System.Drawing.Point(48, 195)
        Me.LabelShortCutLeftClickKey.Name = "LabelShortCutLeftClickKey"
        Me.LabelShortCutLeftClickKey.Size = New System.Drawing.Size(87, 16)
        Me.LabelShortCutLeftClickKey.TabIndex = 25
        Me.LabelShortCutLeftClickKey.Text = "左クリック"
        Me.LabelShortCutLeftClickKey.Visible = False
        '
        'LabelShortCutRightClickKey
        '
        Me.LabelShortCutRightClickKey.AutoSize = True
        Me.LabelShortCutRightClickKey.Location = New System.Drawing.Point(48, 226)
        Me.LabelShortCutRightClickKey.Name = "LabelShortCutRightClickKey"
        Me.LabelShortCutRightClickKey.Size = New System.Drawing.Size(87, 16)
        Me.LabelShortCutRightClickKey.TabIndex = 32
        Me.LabelShortCutRightClickKey.Text = "右クリック"
        Me.LabelShortCutRightClickKey.Visible = False
        '
        'TextBoxShortCutRightClickKey
        '
        Me.TextBoxShortCutRightClickKey.AccessibleName = "TextBox_ShortCutKeyRightClick"
        Me.TextBoxShortCutRightClickKey.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TextBoxShortCutRightClickKey.Location = New System.Drawing.Point(139, 223)
        Me.TextBoxShortCutRightClickKey.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxShortCutRightClickKey.MaxLength = 32
        Me.TextBoxShortCutRightClickKey.MinimumSize = New System.Drawing.Size(208, 20)
        Me.TextBoxShortCutRightClickKey.Name = "TextBoxShortCutRightClickKey"
        Me.TextBoxShortCutRightClickKey.Size = New System.Drawing.Size(208, 23)
        Me.TextBoxShortCutRightClickKey.TabIndex = 6
        Me.TextBoxShortCutRightClickKey.Visible = False
        Me.TextBoxShortCutRightClickKey.WordWrap = False
        '
        '本体
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(374, 583)
        Me.ControlBox = False
        Me.Controls.Add(Me.LabelShortCutRightClickKey)
        Me.Controls.Add(Me.TextBoxShortCutRightClickKey)
        Me.Controls.Add(Me.LabelShortCutLeftClickKey)
        Me.Controls.Add(Me.LabelShortCutKey)
        Me.Controls.Add(Me.TextBoxShortCutLeftClickKey)
        Me.Controls.Add(Me.TrackBarTranzam)
        Me.Controls.Add(Me.LabelSerialID)
        Me.Controls.Add(Me.ButtonRegist)
        Me.Controls.Add(Me.TextBoxCursorCheckTime)
        Me.Controls.Add(Me.LabelCursorCheckTime)
        Me.Controls.Add(Me.ButtonExit)
        Me.Controls.Add(Me.LabelNow)
        Me.Controls.Add(Me.LabelConvValue)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelCursorConv)
        Me.Controls.Add(Me.GroupBoxRadioArrow)
        Me.Controls.Add(Me.CheckBoxToranzamuCursorFlg)
        Me.Controls.Add(Me.LabelOperationOption)
        Me.Controls.Add(Me.TextBoxShortCutKey)
        Me.Controls.Add(Me.CheckBoxShortCutKeyFlg)
        Me.Controls.Add(Me.CheckBoxAutoRun)
        Me.Controls.Add(Me.CheckBoxStartup)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LabelSetting)
        Me.Controls.Add(Me.StatusStripInfo)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(390, 642)
        Me.MinimumSize = New System.Drawing.Size(390, 505)
        Me.Name = "FrmMain"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MagRoleArrow"
        Me.TopMost = True
        Me.GroupBoxRadioArrow.ResumeLayout(False)
        Me.GroupBoxRadioArrow.PerformLayout()
        CType(Me.TrackBarTranzam, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelSetting As System.Windows.Forms.Label
End Class
