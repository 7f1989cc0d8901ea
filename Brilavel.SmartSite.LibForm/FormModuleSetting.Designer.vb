<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormModuleSetting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormModuleSetting))
        Me.LabelModule = New System.Windows.Forms.Label()
        Me.LabelComment = New System.Windows.Forms.Label()
        Me.TextComment = New System.Windows.Forms.TextBox()
        Me.DataGridMember = New System.Windows.Forms.DataGridView()
        Me.ColumnName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnComment = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnEnabled = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelModule
        '
        resources.ApplyResources(Me.LabelModule, "LabelModule")
        Me.LabelModule.Name = "LabelModule"
        Me.LabelModule.TabIndex = 0
        '
        'LabelComment
        '
        resources.ApplyResources(Me.LabelComment, "LabelComment")
        Me.LabelComment.Name = "LabelComment"
        Me.LabelComment.TabIndex = 1
        '
        'TextComment
        '
        resources.ApplyResources(Me.TextComment, "TextComment")
        Me.TextComment.Name = "TextComment"
        Me.TextComment.TabIndex = 2
        '
        'DataGridMember
        '
        resources.ApplyResources(Me.DataGridMember, "DataGridMember")
        Me.DataGridMember.Name = "DataGridMember"
        Me.DataGridMember.TabIndex = 3
        Me.DataGridMember.AllowUserToAddRows = False
        Me.DataGridMember.AllowUserToDeleteRows = False
        Me.DataGridMember.RowHeadersVisible = False
        Me.DataGridMember.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnName, Me.ColumnComment, Me.ColumnEnabled})
        '
        'ColumnName
        '
        resources.ApplyResources(Me.ColumnName, "ColumnName")
        Me.ColumnName.Name = "ColumnName"
        Me.ColumnName.ReadOnly = True
        Me.ColumnName.Width = 160
        '
        'ColumnComment
        '
        resources.ApplyResources(Me.ColumnComment, "ColumnComment")
        Me.ColumnComment.Name = "ColumnComment"
        Me.ColumnComment.Width = 180
        '
        'ColumnEnabled
        '
        resources.ApplyResources(Me.ColumnEnabled, "ColumnEnabled")
        Me.ColumnEnabled.Name = "ColumnEnabled"
        Me.ColumnEnabled.Width = 60
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.TabIndex = 7
        '
        'ButtonCancel
        '
        resources.ApplyResources(Me.ButtonCancel, "ButtonCancel")
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.TabIndex = 8
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'FormModuleSetting
        '
        Me.AcceptButton = Me.ButtonOK
        Me.CancelButton = Me.ButtonCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.DataGridMember)
        Me.Controls.Add(Me.TextComment)
        Me.Controls.Add(Me.LabelComment)
        Me.Controls.Add(Me.LabelModule)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormModuleSetting"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelModule As System.Windows.Forms.Label
    Friend WithEvents LabelComment As System.Windows.Forms.Label
    Friend WithEvents TextComment As System.Windows.Forms.TextBox
    Friend WithEvents DataGridMember As System.Windows.Forms.DataGridView
    Friend WithEvents ColumnName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnComment As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnEnabled As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
