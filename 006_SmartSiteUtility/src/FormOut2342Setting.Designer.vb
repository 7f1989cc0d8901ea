<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormOut2342Setting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormOut2342Setting))
        Me.DataGridOut = New System.Windows.Forms.DataGridView()
        Me.ColumnName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnComment = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnAlarmOut = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ColumnAlarmFilter = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.PanelButtons = New System.Windows.Forms.Panel()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.PanelButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridOut
        '
        resources.ApplyResources(Me.DataGridOut, "DataGridOut")
        Me.DataGridOut.Name = "DataGridOut"
        Me.DataGridOut.TabIndex = 0
        Me.DataGridOut.AllowUserToAddRows = False
        Me.DataGridOut.AllowUserToDeleteRows = False
        Me.DataGridOut.RowHeadersVisible = False
        Me.DataGridOut.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridOut.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridOut.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnName, Me.ColumnComment, Me.ColumnAlarmOut, Me.ColumnAlarmFilter})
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
        'ColumnAlarmOut
        '
        resources.ApplyResources(Me.ColumnAlarmOut, "ColumnAlarmOut")
        Me.ColumnAlarmOut.Name = "ColumnAlarmOut"
        Me.ColumnAlarmOut.Width = 90
        '
        'ColumnAlarmFilter
        '
        resources.ApplyResources(Me.ColumnAlarmFilter, "ColumnAlarmFilter")
        Me.ColumnAlarmFilter.Name = "ColumnAlarmFilter"
        Me.ColumnAlarmFilter.Width = 90
        '
        'PanelButtons
        '
        resources.ApplyResources(Me.PanelButtons, "PanelButtons")
        Me.PanelButtons.Controls.Add(Me.ButtonCancel)
        Me.PanelButtons.Controls.Add(Me.ButtonOK)
        Me.PanelButtons.Name = "PanelButtons"
        Me.PanelButtons.TabIndex = 5
        Me.PanelButtons.Dock = System.Windows.Forms.DockStyle.Bottom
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
        'FormOut2342Setting
        '
        Me.AcceptButton = Me.ButtonOK
        Me.CancelButton = Me.ButtonCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.PanelButtons)
        Me.Controls.Add(Me.DataGridOut)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormOut2342Setting"
        Me.PanelButtons.ResumeLayout(False)
        Me.PanelButtons.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DataGridOut As System.Windows.Forms.DataGridView
    Friend WithEvents ColumnName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnComment As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnAlarmOut As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ColumnAlarmFilter As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents PanelButtons As System.Windows.Forms.Panel
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
