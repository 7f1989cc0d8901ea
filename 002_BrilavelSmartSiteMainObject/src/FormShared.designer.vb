Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormShared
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormShared))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ImageList16x16Module = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList32x32Module = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(78, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(282, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ImageListなどフォーム共有リソースをこのフォームに置く"
        '
        'ImageList16x16Module
        '
        Me.ImageList16x16Module.ImageStream = CType(resources.GetObject("ImageList16x16Module.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList16x16Module.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList16x16Module.Images.SetKeyName(0, "")
        Me.ImageList16x16Module.Images.SetKeyName(1, "")
        Me.ImageList16x16Module.Images.SetKeyName(2, "")
        Me.ImageList16x16Module.Images.SetKeyName(3, "")
        Me.ImageList16x16Module.Images.SetKeyName(4, "")
        Me.ImageList16x16Module.Images.SetKeyName(5, "")
        Me.ImageList16x16Module.Images.SetKeyName(6, "")
        Me.ImageList16x16Module.Images.SetKeyName(7, "")
        Me.ImageList16x16Module.Images.SetKeyName(8, "")
        Me.ImageList16x16Module.Images.SetKeyName(9, "")
        Me.ImageList16x16Module.Images.SetKeyName(10, "")
        Me.ImageList16x16Module.Images.SetKeyName(11, "")
        Me.ImageList16x16Module.Images.SetKeyName(12, "")
        Me.ImageList16x16Module.Images.SetKeyName(13, "")
        Me.ImageList16x16Module.Images.SetKeyName(14, "2354_16x16.gif")
        Me.ImageList16x16Module.Images.SetKeyName(15, "calculator16.ico")
        Me.ImageList16x16Module.Images.SetKeyName(16, "performance.ico")
        Me.ImageList16x16Module.Images.SetKeyName(17, "calc_16x16hs.GIF")
        Me.ImageList16x16Module.Images.SetKeyName(18, "2372_16x16.gif")
        Me.ImageList16x16Module.Images.SetKeyName(19, "LR8400.ico")
        Me.ImageList16x16Module.Images.SetKeyName(20, "LR8410.ico")
        Me.ImageList16x16Module.Images.SetKeyName(21, "PQ3100.ico")
        Me.ImageList16x16Module.Images.SetKeyName(22, "PW3360.ico")
        Me.ImageList16x16Module.Images.SetKeyName(23, "hub.ico")
        Me.ImageList16x16Module.Images.SetKeyName(24, "PW3365.ico")
        Me.ImageList16x16Module.Images.SetKeyName(25, "PW3390.ico")
        Me.ImageList16x16Module.Images.SetKeyName(26, "3390.ico")
        Me.ImageList16x16Module.Images.SetKeyName(27, "PW6001.ico")
        Me.ImageList16x16Module.Images.SetKeyName(28, "PQ3198.ico")
        Me.ImageList16x16Module.Images.SetKeyName(29, "MR6000.ico")
        Me.ImageList16x16Module.Images.SetKeyName(30, "MR8875.ico")
        Me.ImageList16x16Module.Images.SetKeyName(31, "LR8450.ico")
        Me.ImageList16x16Module.Images.SetKeyName(32, "PW8001.ico")
        Me.ImageList16x16Module.Images.SetKeyName(33, "PW3335.ico")
        Me.ImageList16x16Module.Images.SetKeyName(34, "IM2704_16.ico")
        Me.ImageList16x16Module.Images.SetKeyName(35, "RM3545A.ico")
        Me.ImageList16x16Module.Images.SetKeyName(36, "RM3546.ico")
        Me.ImageList16x16Module.Images.SetKeyName(37, "MR8847A.ico")
        Me.ImageList16x16Module.Images.SetKeyName(38, "BT5525.ico")
        Me.ImageList16x16Module.Images.SetKeyName(39, "IM2704.ico")
        Me.ImageList16x16Module.Images.SetKeyName(40, "BT6065.ico")
        Me.ImageList16x16Module.Images.SetKeyName(41, "BT6075.ico")
        Me.ImageList16x16Module.Images.SetKeyName(42, "IM3523A.ico")
        Me.ImageList16x16Module.Images.SetKeyName(43, "IM2706.ico")
        Me.ImageList16x16Module.Images.SetKeyName(44, "LR8101.ico")
        Me.ImageList16x16Module.Images.SetKeyName(45, "BT4560-50.ico")
        Me.ImageList16x16Module.Images.SetKeyName(46, "DM7275.ico")
        Me.ImageList16x16Module.Images.SetKeyName(47, "DM7276.ico")
        Me.ImageList16x16Module.Images.SetKeyName(48, "MR8848.ico")
        Me.ImageList16x16Module.Images.SetKeyName(49, "PW4001.ico")
        Me.ImageList16x16Module.Images.SetKeyName(50, "BT4560-60.ico")
        '
        'ImageList32x32Module
        '
        Me.ImageList32x32Module.ImageStream = CType(resources.GetObject("ImageList32x32Module.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList32x32Module.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList32x32Module.Images.SetKeyName(0, "")
        Me.ImageList32x32Module.Images.SetKeyName(1, "")
        Me.ImageList32x32Module.Images.SetKeyName(2, "")
        Me.ImageList32x32Module.Images.SetKeyName(3, "")
        Me.ImageList32x32Module.Images.SetKeyName(4, "")
        Me.ImageList32x32Module.Images.SetKeyName(5, "")
        Me.ImageList32x32Module.Images.SetKeyName(6, "")
        Me.ImageList32x32Module.Images.SetKeyName(7, "")
        Me.ImageList32x32Module.Images.SetKeyName(8, "")
        Me.ImageList32x32Module.Images.SetKeyName(9, "")
        Me.ImageList32x32Module.Images.SetKeyName(10, "")
        Me.ImageList32x32Module.Images.SetKeyName(11, "")
        Me.ImageList32x32Module.Images.SetKeyName(12, "")
        Me.ImageList32x32Module.Images.SetKeyName(13, "")
        Me.ImageList32x32Module.Images.SetKeyName(14, "")
        Me.ImageList32x32Module.Images.SetKeyName(15, "calculator.ico")
        Me.ImageList32x32Module.Images.SetKeyName(16, "performance.ico")
        Me.ImageList32x32Module.Images.SetKeyName(17, "calc_16x16hs.GIF")
        Me.ImageList32x32Module.Images.SetKeyName(18, "2372_32x32.gif")
        Me.ImageList32x32Module.Images.SetKeyName(19, "LR8400.ico")
        Me.ImageList32x32Module.Images.SetKeyName(20, "LR8410.ico")
        Me.ImageList32x32Module.Images.SetKeyName(21, "PQ3100.ico")
        Me.ImageList32x32Module.Images.SetKeyName(22, "PW3360.ico")
        Me.ImageList32x32Module.Images.SetKeyName(23, "hub.ico")
        Me.ImageList32x32Module.Images.SetKeyName(24, "PW3365.ico")
        Me.ImageList32x32Module.Images.SetKeyName(25, "PW3390.ico")
        Me.ImageList32x32Module.Images.SetKeyName(26, "3390.ico")
        Me.ImageList32x32Module.Images.SetKeyName(27, "PW6001.ico")
        Me.ImageList32x32Module.Images.SetKeyName(28, "PQ3198.ico")
        Me.ImageList32x32Module.Images.SetKeyName(29, "MR6000.ico")
        Me.ImageList32x32Module.Images.SetKeyName(30, "MR8875.ico")
        Me.ImageList32x32Module.Images.SetKeyName(31, "LR8450.ico")
        Me.ImageList32x32Module.Images.SetKeyName(32, "PW8001.ico")
        Me.ImageList32x32Module.Images.SetKeyName(33, "PW3335.ico")
        Me.ImageList32x32Module.Images.SetKeyName(34, "IM2704_32.ico")
        Me.ImageList32x32Module.Images.SetKeyName(35, "RM3545A.ico")
        Me.ImageList32x32Module.Images.SetKeyName(36, "RM3546.ico")
        Me.ImageList32x32Module.Images.SetKeyName(37, "MR8847A.ico")
        Me.ImageList32x32Module.Images.SetKeyName(38, "BT5525.ico")
        Me.ImageList32x32Module.Images.SetKeyName(39, "IM2704.ico")
        Me.ImageList32x32Module.Images.SetKeyName(40, "BT6065.ico")
        Me.ImageList32x32Module.Images.SetKeyName(41, "BT6075.ico")
        Me.ImageList32x32Module.Images.SetKeyName(42, "IM3523A.ico")
        Me.ImageList32x32Module.Images.SetKeyName(43, "IM2706.ico")
        Me.ImageList32x32Module.Images.SetKeyName(44, "LR8101.ico")
        Me.ImageList32x32Module.Images.SetKeyName(45, "BT4560-50.ico")
        Me.ImageList32x32Module.Images.SetKeyName(46, "DM7275.ico")
        Me.ImageList32x32Module.Images.SetKeyName(47, "DM7276.ico")
        Me.ImageList32x32Module.Images.SetKeyName(48, "MR8848.ico")
        Me.ImageList32x32Module.Images.SetKeyName(49, "PW4001.ico")
        Me.ImageList32x32Module.Images.SetKeyName(50, "BT4560-60.ico")
        '
        'FormShared
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(497, 230)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormShared"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FormHide"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents ImageList16x16Module As ImageList
    Friend WithEvents ImageList32x32Module As ImageList
End Class
End Namespace
