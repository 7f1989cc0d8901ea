<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormElapsedTime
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
        Me.components = New System.ComponentModel.Container()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.lblLayout = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblElapsed = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblStart = New System.Windows.Forms.Label()
        Me.lblStop = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.conMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.toolSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolTitleBar = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolAutoArrage = New System.Windows.Forms.ToolStripMenuItem()
        Me.EventTimer = New System.Windows.Forms.Timer(Me.components)
        Me.pnlMain.SuspendLayout()
        Me.conMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.lblLayout)
        Me.pnlMain.Controls.Add(Me.Label2)
        Me.pnlMain.Controls.Add(Me.lblElapsed)
        Me.pnlMain.Controls.Add(Me.Label3)
        Me.pnlMain.Controls.Add(Me.lblStart)
        Me.pnlMain.Controls.Add(Me.lblStop)
        Me.pnlMain.Controls.Add(Me.Label4)
        Me.pnlMain.Controls.Add(Me.Label1)
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(286, 99)
        Me.pnlMain.TabIndex = 0
        '
        'lblLayout
        '
        Me.lblLayout.AutoSize = True
        Me.lblLayout.Location = New System.Drawing.Point(133, 75)
        Me.lblLayout.Name = "lblLayout"
        Me.lblLayout.Size = New System.Drawing.Size(38, 12)
        Me.lblLayout.TabIndex = 7
        Me.lblLayout.Text = "Label8"
        Me.lblLayout.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 35)
        Me.Label2.Margin = New System.Windows.Forms.Padding(10, 0, 3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "停止時刻"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblElapsed
        '
        Me.lblElapsed.AutoSize = True
        Me.lblElapsed.Location = New System.Drawing.Point(133, 55)
        Me.lblElapsed.Name = "lblElapsed"
        Me.lblElapsed.Size = New System.Drawing.Size(38, 12)
        Me.lblElapsed.TabIndex = 6
        Me.lblElapsed.Text = "Label7"
        Me.lblElapsed.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 55)
        Me.Label3.Margin = New System.Windows.Forms.Padding(10, 0, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "経過時間"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStart
        '
        Me.lblStart.AutoSize = True
        Me.lblStart.Location = New System.Drawing.Point(133, 15)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.Size = New System.Drawing.Size(38, 12)
        Me.lblStart.TabIndex = 4
        Me.lblStart.Text = "Label5"
        Me.lblStart.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStop
        '
        Me.lblStop.AutoSize = True
        Me.lblStop.Location = New System.Drawing.Point(133, 35)
        Me.lblStop.Name = "lblStop"
        Me.lblStop.Size = New System.Drawing.Size(38, 12)
        Me.lblStop.TabIndex = 5
        Me.lblStop.Text = "Label6"
        Me.lblStop.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 75)
        Me.Label4.Margin = New System.Windows.Forms.Padding(10, 0, 3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "レイアウト"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 15)
        Me.Label1.Margin = New System.Windows.Forms.Padding(10, 0, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "開始時刻"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'conMenu
        '
        Me.conMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolSetting, Me.toolTitleBar, Me.toolClear, Me.toolAutoArrage})
        Me.conMenu.Name = "conMenu"
        Me.conMenu.Size = New System.Drawing.Size(153, 92)
        '
        'toolSetting
        '
        Me.toolSetting.Name = "toolSetting"
        Me.toolSetting.Size = New System.Drawing.Size(152, 22)
        Me.toolSetting.Text = "設定"
        '
        'toolTitleBar
        '
        Me.toolTitleBar.Name = "toolTitleBar"
        Me.toolTitleBar.Size = New System.Drawing.Size(152, 22)
        Me.toolTitleBar.Text = "タイトルバー表示"
        '
        'toolClear
        '
        Me.toolClear.Name = "toolClear"
        Me.toolClear.Size = New System.Drawing.Size(152, 22)
        Me.toolClear.Text = "クリア"
        '
        'toolAutoArrage
        '
        Me.toolAutoArrage.Name = "toolAutoArrage"
        Me.toolAutoArrage.Size = New System.Drawing.Size(152, 22)
        Me.toolAutoArrage.Text = "自動調整"
        '
        'EventTimer
        '
        Me.EventTimer.Interval = 1000
        '
        'FormElapsedTime
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(286, 100)
        Me.ContextMenuStrip = Me.conMenu
        Me.Controls.Add(Me.pnlMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "FormElapsedTime"
        Me.ShowInTaskbar = False
        Me.Text = "時間表示"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.conMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents conMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents toolSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolTitleBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblLayout As System.Windows.Forms.Label
    Friend WithEvents lblElapsed As System.Windows.Forms.Label
    Friend WithEvents lblStop As System.Windows.Forms.Label
    Friend WithEvents lblStart As System.Windows.Forms.Label
    Friend WithEvents toolClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents toolAutoArrage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EventTimer As System.Windows.Forms.Timer
End Class
