<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormAllAlarmSetting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAllAlarmSetting))
        Me.LabelTarget = New System.Windows.Forms.Label()
        Me.CheckAlarmEnabled = New System.Windows.Forms.CheckBox()
        Me.LabelLo = New System.Windows.Forms.Label()
        Me.TextLo = New System.Windows.Forms.TextBox()
        Me.LabelHi = New System.Windows.Forms.Label()
        Me.TextHi = New System.Windows.Forms.TextBox()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelTarget
        '
        resources.ApplyResources(Me.LabelTarget, "LabelTarget")
        Me.LabelTarget.Name = "LabelTarget"
        Me.LabelTarget.TabIndex = 0
        '
        'CheckAlarmEnabled
        '
        resources.ApplyResources(Me.CheckAlarmEnabled, "CheckAlarmEnabled")
        Me.CheckAlarmEnabled.Name = "CheckAlarmEnabled"
        Me.CheckAlarmEnabled.TabIndex = 1
        '
        'LabelLo
        '
        resources.ApplyResources(Me.LabelLo, "LabelLo")
        Me.LabelLo.Name = "LabelLo"
        Me.LabelLo.TabIndex = 2
        '
        'TextLo
        '
        resources.ApplyResources(Me.TextLo, "TextLo")
        Me.TextLo.Name = "TextLo"
        Me.TextLo.TabIndex = 3
        '
        'LabelHi
        '
        resources.ApplyResources(Me.LabelHi, "LabelHi")
        Me.LabelHi.Name = "LabelHi"
        Me.LabelHi.TabIndex = 4
        '
        'TextHi
        '
        resources.ApplyResources(Me.TextHi, "TextHi")
        Me.TextHi.Name = "TextHi"
        Me.TextHi.TabIndex = 5
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.TabIndex = 6
        '
        'ButtonCancel
        '
        resources.ApplyResources(Me.ButtonCancel, "ButtonCancel")
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.TabIndex = 7
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'FormAllAlarmSetting
        '
        Me.AcceptButton = Me.ButtonOK
        Me.CancelButton = Me.ButtonCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.TextHi)
        Me.Controls.Add(Me.LabelHi)
        Me.Controls.Add(Me.TextLo)
        Me.Controls.Add(Me.LabelLo)
        Me.Controls.Add(Me.CheckAlarmEnabled)
        Me.Controls.Add(Me.LabelTarget)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormAllAlarmSetting"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelTarget As System.Windows.Forms.Label
    Friend WithEvents CheckAlarmEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents LabelLo As System.Windows.Forms.Label
    Friend WithEvents TextLo As System.Windows.Forms.TextBox
    Friend WithEvents LabelHi As System.Windows.Forms.Label
    Friend WithEvents TextHi As System.Windows.Forms.TextBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
