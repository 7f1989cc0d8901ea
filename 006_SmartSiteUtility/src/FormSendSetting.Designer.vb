<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormSendSetting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSendSetting))
        Me.LabelComModule = New System.Windows.Forms.Label()
        Me.ListViewModule = New System.Windows.Forms.ListView()
        Me.ColumnModule = New System.Windows.Forms.ColumnHeader()
        Me.ColumnResult = New System.Windows.Forms.ColumnHeader()
        Me.ButtonSend = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelComModule
        '
        resources.ApplyResources(Me.LabelComModule, "LabelComModule")
        Me.LabelComModule.Name = "LabelComModule"
        Me.LabelComModule.TabIndex = 0
        '
        'ListViewModule
        '
        resources.ApplyResources(Me.ListViewModule, "ListViewModule")
        Me.ListViewModule.Name = "ListViewModule"
        Me.ListViewModule.TabIndex = 1
        Me.ListViewModule.View = System.Windows.Forms.View.Details
        Me.ListViewModule.FullRowSelect = True
        Me.ListViewModule.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnModule, Me.ColumnResult})
        '
        'ColumnModule
        '
        resources.ApplyResources(Me.ColumnModule, "ColumnModule")
        Me.ColumnModule.Width = 240
        '
        'ColumnResult
        '
        resources.ApplyResources(Me.ColumnResult, "ColumnResult")
        Me.ColumnResult.Width = 120
        '
        'ButtonSend
        '
        resources.ApplyResources(Me.ButtonSend, "ButtonSend")
        Me.ButtonSend.Name = "ButtonSend"
        Me.ButtonSend.TabIndex = 4
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.TabIndex = 5
        '
        'ButtonCancel
        '
        resources.ApplyResources(Me.ButtonCancel, "ButtonCancel")
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.TabIndex = 6
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'FormSendSetting
        '
        Me.AcceptButton = Me.ButtonOK
        Me.CancelButton = Me.ButtonCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonSend)
        Me.Controls.Add(Me.ListViewModule)
        Me.Controls.Add(Me.LabelComModule)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormSendSetting"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelComModule As System.Windows.Forms.Label
    Friend WithEvents ListViewModule As System.Windows.Forms.ListView
    Friend WithEvents ColumnModule As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnResult As System.Windows.Forms.ColumnHeader
    Friend WithEvents ButtonSend As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
