<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormDemandOption
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormDemandOption))
        Me.LabelModule = New System.Windows.Forms.Label()
        Me.LabelPath = New System.Windows.Forms.Label()
        Me.TextConfig = New System.Windows.Forms.TextBox()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelModule
        '
        resources.ApplyResources(Me.LabelModule, "LabelModule")
        Me.LabelModule.Name = "LabelModule"
        Me.LabelModule.TabIndex = 0
        '
        'LabelPath
        '
        resources.ApplyResources(Me.LabelPath, "LabelPath")
        Me.LabelPath.Name = "LabelPath"
        Me.LabelPath.TabIndex = 1
        '
        'TextConfig
        '
        resources.ApplyResources(Me.TextConfig, "TextConfig")
        Me.TextConfig.Name = "TextConfig"
        Me.TextConfig.TabIndex = 2
        Me.TextConfig.Multiline = True
        Me.TextConfig.ReadOnly = True
        Me.TextConfig.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextConfig.Size = New System.Drawing.Size(400, 120)
        '
        'ButtonClose
        '
        resources.ApplyResources(Me.ButtonClose, "ButtonClose")
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.TabIndex = 3
        Me.ButtonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'FormDemandOption
        '
        Me.CancelButton = Me.ButtonClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.TextConfig)
        Me.Controls.Add(Me.LabelPath)
        Me.Controls.Add(Me.LabelModule)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormDemandOption"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelModule As System.Windows.Forms.Label
    Friend WithEvents LabelPath As System.Windows.Forms.Label
    Friend WithEvents TextConfig As System.Windows.Forms.TextBox
    Friend WithEvents ButtonClose As System.Windows.Forms.Button

End Class
