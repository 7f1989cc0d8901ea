<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form2354ReadCF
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form2354ReadCF))
        Me.LabelDrive = New System.Windows.Forms.Label()
        Me.TextDrive = New System.Windows.Forms.TextBox()
        Me.ButtonBrowse = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelDrive
        '
        resources.ApplyResources(Me.LabelDrive, "LabelDrive")
        Me.LabelDrive.Name = "LabelDrive"
        Me.LabelDrive.TabIndex = 0
        '
        'TextDrive
        '
        resources.ApplyResources(Me.TextDrive, "TextDrive")
        Me.TextDrive.Name = "TextDrive"
        Me.TextDrive.TabIndex = 1
        '
        'ButtonBrowse
        '
        resources.ApplyResources(Me.ButtonBrowse, "ButtonBrowse")
        Me.ButtonBrowse.Name = "ButtonBrowse"
        Me.ButtonBrowse.TabIndex = 2
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.TabIndex = 3
        '
        'ButtonCancel
        '
        resources.ApplyResources(Me.ButtonCancel, "ButtonCancel")
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.TabIndex = 4
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'Form2354ReadCF
        '
        Me.AcceptButton = Me.ButtonOK
        Me.CancelButton = Me.ButtonCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonBrowse)
        Me.Controls.Add(Me.TextDrive)
        Me.Controls.Add(Me.LabelDrive)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "Form2354ReadCF"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelDrive As System.Windows.Forms.Label
    Friend WithEvents TextDrive As System.Windows.Forms.TextBox
    Friend WithEvents ButtonBrowse As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
