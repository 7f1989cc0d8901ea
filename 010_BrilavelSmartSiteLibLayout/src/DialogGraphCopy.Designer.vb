<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogGraphCopy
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextDst = New System.Windows.Forms.TextBox()
        Me.ComboSrc = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckData4 = New System.Windows.Forms.CheckBox()
        Me.CheckData2 = New System.Windows.Forms.CheckBox()
        Me.CheckData3 = New System.Windows.Forms.CheckBox()
        Me.CheckData1 = New System.Windows.Forms.CheckBox()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "コピー先"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(21, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 12)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "コピー元"
        '
        'TextDst
        '
        Me.TextDst.Location = New System.Drawing.Point(108, 20)
        Me.TextDst.Name = "TextDst"
        Me.TextDst.ReadOnly = True
        Me.TextDst.Size = New System.Drawing.Size(124, 19)
        Me.TextDst.TabIndex = 0
        '
        'ComboSrc
        '
        Me.ComboSrc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSrc.FormattingEnabled = True
        Me.ComboSrc.Location = New System.Drawing.Point(108, 49)
        Me.ComboSrc.Name = "ComboSrc"
        Me.ComboSrc.Size = New System.Drawing.Size(125, 20)
        Me.ComboSrc.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckData4)
        Me.GroupBox1.Controls.Add(Me.CheckData2)
        Me.GroupBox1.Controls.Add(Me.CheckData3)
        Me.GroupBox1.Controls.Add(Me.CheckData1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 88)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(245, 167)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "コピー内容"
        '
        'CheckData4
        '
        Me.CheckData4.Checked = True
        Me.CheckData4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckData4.Location = New System.Drawing.Point(11, 124)
        Me.CheckData4.Name = "CheckData4"
        Me.CheckData4.Size = New System.Drawing.Size(228, 29)
        Me.CheckData4.TabIndex = 3
        Me.CheckData4.Text = "グラフ設定"
        Me.CheckData4.UseVisualStyleBackColor = True
        '
        'CheckData2
        '
        Me.CheckData2.Checked = True
        Me.CheckData2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckData2.Location = New System.Drawing.Point(11, 54)
        Me.CheckData2.Name = "CheckData2"
        Me.CheckData2.Size = New System.Drawing.Size(228, 29)
        Me.CheckData2.TabIndex = 1
        Me.CheckData2.Text = "縦軸設定"
        Me.CheckData2.UseVisualStyleBackColor = True
        '
        'CheckData3
        '
        Me.CheckData3.Checked = True
        Me.CheckData3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckData3.Location = New System.Drawing.Point(11, 89)
        Me.CheckData3.Name = "CheckData3"
        Me.CheckData3.Size = New System.Drawing.Size(228, 29)
        Me.CheckData3.TabIndex = 2
        Me.CheckData3.Text = "上下限値設定"
        Me.CheckData3.UseVisualStyleBackColor = True
        '
        'CheckData1
        '
        Me.CheckData1.Checked = True
        Me.CheckData1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckData1.Location = New System.Drawing.Point(11, 19)
        Me.CheckData1.Name = "CheckData1"
        Me.CheckData1.Size = New System.Drawing.Size(228, 29)
        Me.CheckData1.TabIndex = 0
        Me.CheckData1.Text = "表示範囲設定"
        Me.CheckData1.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(99, 266)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 3
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(180, 266)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 4
        Me.ButtonCancel.Text = "キャンセル"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'DialogGraphCopy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(267, 295)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ComboSrc)
        Me.Controls.Add(Me.TextDst)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogGraphCopy"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "設定コピー"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents TextDst As TextBox
    Friend WithEvents ComboSrc As ComboBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CheckData4 As CheckBox
    Friend WithEvents CheckData2 As CheckBox
    Friend WithEvents CheckData3 As CheckBox
    Friend WithEvents CheckData1 As CheckBox
    Friend WithEvents ButtonOK As Button
    Friend WithEvents ButtonCancel As Button
End Class
