<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogSettingElapsedTime
    Inherits System.Windows.Forms.Form

    'Form

    'Dispose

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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpColor = New System.Windows.Forms.GroupBox()
        Me.btnTextColor = New System.Windows.Forms.Button()
        Me.btnBackColor = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.radText2 = New System.Windows.Forms.RadioButton()
        Me.radText1 = New System.Windows.Forms.RadioButton()
        Me.radText0 = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.radElapsedTime1 = New System.Windows.Forms.RadioButton()
        Me.radElapsedTime0 = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.radOtherTime1 = New System.Windows.Forms.RadioButton()
        Me.radOtherTime0 = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkMode4 = New System.Windows.Forms.CheckBox()
        Me.chkMode3 = New System.Windows.Forms.CheckBox()
        Me.chkMode2 = New System.Windows.Forms.CheckBox()
        Me.chkMode1 = New System.Windows.Forms.CheckBox()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.grpColor.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpColor
        '
        Me.grpColor.Controls.Add(Me.btnTextColor)
        Me.grpColor.Controls.Add(Me.btnBackColor)
        Me.grpColor.Location = New System.Drawing.Point(20, 192)
        Me.grpColor.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.grpColor.Name = "grpColor"
        Me.grpColor.Padding = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.grpColor.Size = New System.Drawing.Size(633, 96)
        Me.grpColor.TabIndex = 1
        Me.grpColor.TabStop = False
        Me.grpColor.Text = "色設定"
        '
        'btnTextColor
        '
        Me.btnTextColor.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTextColor.Location = New System.Drawing.Point(287, 36)
        Me.btnTextColor.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.btnTextColor.Name = "btnTextColor"
        Me.btnTextColor.Size = New System.Drawing.Size(167, 38)
        Me.btnTextColor.TabIndex = 1
        Me.btnTextColor.Text = "文字色"
        Me.btnTextColor.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnTextColor.UseVisualStyleBackColor = True
        '
        'btnBackColor
        '
        Me.btnBackColor.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBackColor.Location = New System.Drawing.Point(43, 36)
        Me.btnBackColor.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.btnBackColor.Name = "btnBackColor"
        Me.btnBackColor.Size = New System.Drawing.Size(167, 38)
        Me.btnBackColor.TabIndex = 0
        Me.btnBackColor.Text = "背景色"
        Me.btnBackColor.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnBackColor.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radText2)
        Me.GroupBox1.Controls.Add(Me.radText1)
        Me.GroupBox1.Controls.Add(Me.radText0)
        Me.GroupBox1.Location = New System.Drawing.Point(20, 294)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(633, 96)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "文字の大きさ"
        '
        'radText2
        '
        Me.radText2.AutoSize = True
        Me.radText2.Location = New System.Drawing.Point(263, 46)
        Me.radText2.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.radText2.Name = "radText2"
        Me.radText2.Size = New System.Drawing.Size(44, 22)
        Me.radText2.TabIndex = 2
        Me.radText2.TabStop = True
        Me.radText2.Text = "大"
        Me.radText2.UseVisualStyleBackColor = True
        '
        'radText1
        '
        Me.radText1.AutoSize = True
        Me.radText1.Location = New System.Drawing.Point(153, 46)
        Me.radText1.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.radText1.Name = "radText1"
        Me.radText1.Size = New System.Drawing.Size(44, 22)
        Me.radText1.TabIndex = 1
        Me.radText1.TabStop = True
        Me.radText1.Text = "中"
        Me.radText1.UseVisualStyleBackColor = True
        '
        'radText0
        '
        Me.radText0.AutoSize = True
        Me.radText0.Checked = True
        Me.radText0.Location = New System.Drawing.Point(43, 46)
        Me.radText0.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.radText0.Name = "radText0"
        Me.radText0.Size = New System.Drawing.Size(44, 22)
        Me.radText0.TabIndex = 0
        Me.radText0.TabStop = True
        Me.radText0.Text = "小"
        Me.radText0.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.radElapsedTime1)
        Me.GroupBox2.Controls.Add(Me.radElapsedTime0)
        Me.GroupBox2.Location = New System.Drawing.Point(20, 400)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.GroupBox2.Size = New System.Drawing.Size(633, 96)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "経過時間表示方法"
        '
        'radElapsedTime1
        '
        Me.radElapsedTime1.AutoSize = True
        Me.radElapsedTime1.Location = New System.Drawing.Point(300, 42)
        Me.radElapsedTime1.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.radElapsedTime1.Name = "radElapsedTime1"
        Me.radElapsedTime1.Size = New System.Drawing.Size(112, 22)
        Me.radElapsedTime1.TabIndex = 1
        Me.radElapsedTime1.TabStop = True
        Me.radElapsedTime1.Text = "hhhh:mm:ss"
        Me.radElapsedTime1.UseVisualStyleBackColor = True
        '
        'radElapsedTime0
        '
        Me.radElapsedTime0.AutoSize = True
        Me.radElapsedTime0.Checked = True
        Me.radElapsedTime0.Location = New System.Drawing.Point(43, 42)
        Me.radElapsedTime0.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.radElapsedTime0.Name = "radElapsedTime0"
        Me.radElapsedTime0.Size = New System.Drawing.Size(111, 22)
        Me.radElapsedTime0.TabIndex = 0
        Me.radElapsedTime0.TabStop = True
        Me.radElapsedTime0.Text = "日 時:分:秒"
        Me.radElapsedTime0.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.radOtherTime1)
        Me.GroupBox3.Controls.Add(Me.radOtherTime0)
        Me.GroupBox3.Location = New System.Drawing.Point(20, 512)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.GroupBox3.Size = New System.Drawing.Size(633, 96)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "その他時刻表示"
        '
        'radOtherTime1
        '
        Me.radOtherTime1.AutoSize = True
        Me.radOtherTime1.Location = New System.Drawing.Point(300, 40)
        Me.radOtherTime1.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.radOtherTime1.Name = "radOtherTime1"
        Me.radOtherTime1.Size = New System.Drawing.Size(127, 22)
        Me.radOtherTime1.TabIndex = 1
        Me.radOtherTime1.TabStop = True
        Me.radOtherTime1.Text = "RadioButton1"
        Me.radOtherTime1.UseVisualStyleBackColor = True
        '
        'radOtherTime0
        '
        Me.radOtherTime0.AutoSize = True
        Me.radOtherTime0.Checked = True
        Me.radOtherTime0.Location = New System.Drawing.Point(43, 40)
        Me.radOtherTime0.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.radOtherTime0.Name = "radOtherTime0"
        Me.radOtherTime0.Size = New System.Drawing.Size(211, 22)
        Me.radOtherTime0.TabIndex = 0
        Me.radOtherTime0.TabStop = True
        Me.radOtherTime0.Text = "YYYY-MM-DD hh:mm:ss"
        Me.radOtherTime0.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(385, 616)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(125, 34)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(528, 616)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(125, 34)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkMode4)
        Me.GroupBox4.Controls.Add(Me.chkMode3)
        Me.GroupBox4.Controls.Add(Me.chkMode2)
        Me.GroupBox4.Controls.Add(Me.chkMode1)
        Me.GroupBox4.Location = New System.Drawing.Point(20, 6)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.GroupBox4.Size = New System.Drawing.Size(633, 182)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "表示モード"
        '
        'chkMode4
        '
        Me.chkMode4.AutoSize = True
        Me.chkMode4.Location = New System.Drawing.Point(43, 130)
        Me.chkMode4.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.chkMode4.Name = "chkMode4"
        Me.chkMode4.Size = New System.Drawing.Size(255, 22)
        Me.chkMode4.TabIndex = 3
        Me.chkMode4.Text = "表示レイアウトに切り替えた時間"
        Me.chkMode4.UseVisualStyleBackColor = True
        '
        'chkMode3
        '
        Me.chkMode3.AutoSize = True
        Me.chkMode3.Location = New System.Drawing.Point(43, 98)
        Me.chkMode3.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.chkMode3.Name = "chkMode3"
        Me.chkMode3.Size = New System.Drawing.Size(216, 22)
        Me.chkMode3.TabIndex = 2
        Me.chkMode3.Text = "モニタ開始からの経過時間"
        Me.chkMode3.UseVisualStyleBackColor = True
        '
        'chkMode2
        '
        Me.chkMode2.AutoSize = True
        Me.chkMode2.Location = New System.Drawing.Point(43, 64)
        Me.chkMode2.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.chkMode2.Name = "chkMode2"
        Me.chkMode2.Size = New System.Drawing.Size(138, 22)
        Me.chkMode2.TabIndex = 1
        Me.chkMode2.Text = "モニタ停止時刻"
        Me.chkMode2.UseVisualStyleBackColor = True
        '
        'chkMode1
        '
        Me.chkMode1.AutoSize = True
        Me.chkMode1.Location = New System.Drawing.Point(43, 32)
        Me.chkMode1.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.chkMode1.Name = "chkMode1"
        Me.chkMode1.Size = New System.Drawing.Size(138, 22)
        Me.chkMode1.TabIndex = 0
        Me.chkMode1.Text = "モニタ開始時刻"
        Me.chkMode1.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        Me.btnReset.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnReset.Location = New System.Drawing.Point(20, 616)
        Me.btnReset.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(167, 38)
        Me.btnReset.TabIndex = 5
        Me.btnReset.Text = "初期化"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'DialogSettingElapsedTime
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(673, 662)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grpColor)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogSettingElapsedTime"
        Me.Text = "時間表示設定"
        Me.grpColor.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpColor As GroupBox
    Friend WithEvents btnTextColor As Button
    Friend WithEvents btnBackColor As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents radText2 As RadioButton
    Friend WithEvents radText1 As RadioButton
    Friend WithEvents radText0 As RadioButton
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents radElapsedTime0 As RadioButton
    Friend WithEvents radElapsedTime1 As RadioButton
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents radOtherTime0 As RadioButton
    Friend WithEvents radOtherTime1 As RadioButton
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents chkMode4 As CheckBox
    Friend WithEvents chkMode3 As CheckBox
    Friend WithEvents chkMode2 As CheckBox
    Friend WithEvents chkMode1 As CheckBox
    Friend WithEvents btnReset As Button
End Class
