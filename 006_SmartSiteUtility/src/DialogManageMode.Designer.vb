<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DialogManageMode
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogManageMode))
        Me.CheckUseTwoMode = New System.Windows.Forms.CheckBox()
        Me.CheckUseLoginMode = New System.Windows.Forms.CheckBox()
        Me.LabelPassword = New System.Windows.Forms.Label()
        Me.TextPassword = New System.Windows.Forms.TextBox()
        Me.LabelPasswordConfirm = New System.Windows.Forms.Label()
        Me.TextPasswordConfirm = New System.Windows.Forms.TextBox()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'CheckUseTwoMode
        '
        resources.ApplyResources(Me.CheckUseTwoMode, "CheckUseTwoMode")
        Me.CheckUseTwoMode.Name = "CheckUseTwoMode"
        Me.CheckUseTwoMode.TabIndex = 0
        '
        'CheckUseLoginMode
        '
        resources.ApplyResources(Me.CheckUseLoginMode, "CheckUseLoginMode")
        Me.CheckUseLoginMode.Name = "CheckUseLoginMode"
        Me.CheckUseLoginMode.TabIndex = 1
        '
        'LabelPassword
        '
        resources.ApplyResources(Me.LabelPassword, "LabelPassword")
        Me.LabelPassword.Name = "LabelPassword"
        Me.LabelPassword.TabIndex = 2
        '
        'TextPassword
        '
        resources.ApplyResources(Me.TextPassword, "TextPassword")
        Me.TextPassword.Name = "TextPassword"
        Me.TextPassword.TabIndex = 3
        Me.TextPassword.UseSystemPasswordChar = True
        '
        'LabelPasswordConfirm
        '
        resources.ApplyResources(Me.LabelPasswordConfirm, "LabelPasswordConfirm")
        Me.LabelPasswordConfirm.Name = "LabelPasswordConfirm"
        Me.LabelPasswordConfirm.TabIndex = 4
        '
        'TextPasswordConfirm
        '
        resources.ApplyResources(Me.TextPasswordConfirm, "TextPasswordConfirm")
        Me.TextPasswordConfirm.Name = "TextPasswordConfirm"
        Me.TextPasswordConfirm.TabIndex = 5
        Me.TextPasswordConfirm.UseSystemPasswordChar = True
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
        'DialogManageMode
        '
        Me.AcceptButton = Me.ButtonOK
        Me.CancelButton = Me.ButtonCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.TextPasswordConfirm)
        Me.Controls.Add(Me.LabelPasswordConfirm)
        Me.Controls.Add(Me.TextPassword)
        Me.Controls.Add(Me.LabelPassword)
        Me.Controls.Add(Me.CheckUseLoginMode)
        Me.Controls.Add(Me.CheckUseTwoMode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "DialogManageMode"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CheckUseTwoMode As System.Windows.Forms.CheckBox
    Friend WithEvents CheckUseLoginMode As System.Windows.Forms.CheckBox
    Friend WithEvents LabelPassword As System.Windows.Forms.Label
    Friend WithEvents TextPassword As System.Windows.Forms.TextBox
    Friend WithEvents LabelPasswordConfirm As System.Windows.Forms.Label
    Friend WithEvents TextPasswordConfirm As System.Windows.Forms.TextBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
