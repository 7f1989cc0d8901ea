<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DialogAlarmSetting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogAlarmSetting))
        Me.DataGridAlarm = New System.Windows.Forms.DataGridView()
        Me.ColumnName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnComment = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnEnabled = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ColumnLo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnHi = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnUnit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PanelButtons = New System.Windows.Forms.Panel()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.PanelButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridAlarm
        '
        resources.ApplyResources(Me.DataGridAlarm, "DataGridAlarm")
        Me.DataGridAlarm.Name = "DataGridAlarm"
        Me.DataGridAlarm.TabIndex = 0
        Me.DataGridAlarm.AllowUserToAddRows = False
        Me.DataGridAlarm.AllowUserToDeleteRows = False
        Me.DataGridAlarm.RowHeadersVisible = False
        Me.DataGridAlarm.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridAlarm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridAlarm.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnName, Me.ColumnComment, Me.ColumnEnabled, Me.ColumnLo, Me.ColumnHi, Me.ColumnUnit})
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
        Me.ColumnComment.ReadOnly = True
        Me.ColumnComment.Width = 140
        '
        'ColumnEnabled
        '
        resources.ApplyResources(Me.ColumnEnabled, "ColumnEnabled")
        Me.ColumnEnabled.Name = "ColumnEnabled"
        Me.ColumnEnabled.Width = 60
        '
        'ColumnLo
        '
        resources.ApplyResources(Me.ColumnLo, "ColumnLo")
        Me.ColumnLo.Name = "ColumnLo"
        Me.ColumnLo.Width = 90
        '
        'ColumnHi
        '
        resources.ApplyResources(Me.ColumnHi, "ColumnHi")
        Me.ColumnHi.Name = "ColumnHi"
        Me.ColumnHi.Width = 90
        '
        'ColumnUnit
        '
        resources.ApplyResources(Me.ColumnUnit, "ColumnUnit")
        Me.ColumnUnit.Name = "ColumnUnit"
        Me.ColumnUnit.ReadOnly = True
        Me.ColumnUnit.Width = 60
        '
        'PanelButtons
        '
        resources.ApplyResources(Me.PanelButtons, "PanelButtons")
        Me.PanelButtons.Controls.Add(Me.ButtonCancel)
        Me.PanelButtons.Controls.Add(Me.ButtonOK)
        Me.PanelButtons.Name = "PanelButtons"
        Me.PanelButtons.TabIndex = 7
        Me.PanelButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.TabIndex = 8
        '
        'ButtonCancel
        '
        resources.ApplyResources(Me.ButtonCancel, "ButtonCancel")
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.TabIndex = 9
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'DialogAlarmSetting
        '
        Me.AcceptButton = Me.ButtonOK
        Me.CancelButton = Me.ButtonCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.PanelButtons)
        Me.Controls.Add(Me.DataGridAlarm)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "DialogAlarmSetting"
        Me.PanelButtons.ResumeLayout(False)
        Me.PanelButtons.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DataGridAlarm As System.Windows.Forms.DataGridView
    Friend WithEvents ColumnName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnComment As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnEnabled As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ColumnLo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnHi As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnUnit As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PanelButtons As System.Windows.Forms.Panel
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
