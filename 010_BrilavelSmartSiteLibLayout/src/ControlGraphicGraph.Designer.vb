<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlGraphicGraph
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PictureGraph = New System.Windows.Forms.PictureBox()
        Me.PictureBack = New System.Windows.Forms.PictureBox()
        CType(Me.PictureGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureGraph
        '
        Me.PictureGraph.BackColor = System.Drawing.Color.Blue
        Me.PictureGraph.Location = New System.Drawing.Point(17, 10)
        Me.PictureGraph.Name = "PictureGraph"
        Me.PictureGraph.Size = New System.Drawing.Size(80, 78)
        Me.PictureGraph.TabIndex = 3
        Me.PictureGraph.TabStop = False
        '
        'PictureBack
        '
        Me.PictureBack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBack.Location = New System.Drawing.Point(0, 0)
        Me.PictureBack.Name = "PictureBack"
        Me.PictureBack.Size = New System.Drawing.Size(100, 100)
        Me.PictureBack.TabIndex = 2
        Me.PictureBack.TabStop = False
        '
        'ControlGraphicGraph
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PictureGraph)
        Me.Controls.Add(Me.PictureBack)
        Me.Name = "ControlGraphicGraph"
        Me.Size = New System.Drawing.Size(100, 100)
        CType(Me.PictureGraph, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureGraph As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBack As System.Windows.Forms.PictureBox

End Class
