<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormWaveList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormWaveList))
        Me.ListViewWave = New System.Windows.Forms.ListView()
        Me.ColumnDate = New System.Windows.Forms.ColumnHeader()
        Me.ColumnName = New System.Windows.Forms.ColumnHeader()
        Me.ColumnValue = New System.Windows.Forms.ColumnHeader()
        Me.PanelButtons = New System.Windows.Forms.Panel()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.PanelButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListViewWave
        '
        resources.ApplyResources(Me.ListViewWave, "ListViewWave")
        Me.ListViewWave.Name = "ListViewWave"
        Me.ListViewWave.TabIndex = 0
        Me.ListViewWave.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewWave.View = System.Windows.Forms.View.Details
        Me.ListViewWave.FullRowSelect = True
        Me.ListViewWave.GridLines = True
        Me.ListViewWave.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnDate, Me.ColumnName, Me.ColumnValue})
        '
        'ColumnDate
        '
        resources.ApplyResources(Me.ColumnDate, "ColumnDate")
        Me.ColumnDate.Width = 140
        '
        'ColumnName
        '
        resources.ApplyResources(Me.ColumnName, "ColumnName")
        Me.ColumnName.Width = 200
        '
        'ColumnValue
        '
        resources.ApplyResources(Me.ColumnValue, "ColumnValue")
        Me.ColumnValue.Width = 110
        '
        'PanelButtons
        '
        resources.ApplyResources(Me.PanelButtons, "PanelButtons")
        Me.PanelButtons.Controls.Add(Me.ButtonClose)
        Me.PanelButtons.Name = "PanelButtons"
        Me.PanelButtons.TabIndex = 4
        Me.PanelButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        '
        'ButtonClose
        '
        resources.ApplyResources(Me.ButtonClose, "ButtonClose")
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.TabIndex = 5
        '
        'FormWaveList
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.PanelButtons)
        Me.Controls.Add(Me.ListViewWave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormWaveList"
        Me.PanelButtons.ResumeLayout(False)
        Me.PanelButtons.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ListViewWave As System.Windows.Forms.ListView
    Friend WithEvents ColumnDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents PanelButtons As System.Windows.Forms.Panel
    Friend WithEvents ButtonClose As System.Windows.Forms.Button

End Class
