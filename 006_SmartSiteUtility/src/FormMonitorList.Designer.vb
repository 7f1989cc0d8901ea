<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormMonitorList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMonitorList))
        Me.ListViewMonitor = New System.Windows.Forms.ListView()
        Me.ColumnName = New System.Windows.Forms.ColumnHeader()
        Me.ColumnComment = New System.Windows.Forms.ColumnHeader()
        Me.ColumnValue = New System.Windows.Forms.ColumnHeader()
        Me.ColumnUnit = New System.Windows.Forms.ColumnHeader()
        Me.TimerRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'ListViewMonitor
        '
        resources.ApplyResources(Me.ListViewMonitor, "ListViewMonitor")
        Me.ListViewMonitor.Name = "ListViewMonitor"
        Me.ListViewMonitor.TabIndex = 0
        Me.ListViewMonitor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewMonitor.View = System.Windows.Forms.View.Details
        Me.ListViewMonitor.FullRowSelect = True
        Me.ListViewMonitor.GridLines = True
        Me.ListViewMonitor.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnName, Me.ColumnComment, Me.ColumnValue, Me.ColumnUnit})
        '
        'ColumnName
        '
        resources.ApplyResources(Me.ColumnName, "ColumnName")
        Me.ColumnName.Width = 160
        '
        'ColumnComment
        '
        resources.ApplyResources(Me.ColumnComment, "ColumnComment")
        Me.ColumnComment.Width = 160
        '
        'ColumnValue
        '
        resources.ApplyResources(Me.ColumnValue, "ColumnValue")
        Me.ColumnValue.Width = 110
        Me.ColumnValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ColumnUnit
        '
        resources.ApplyResources(Me.ColumnUnit, "ColumnUnit")
        Me.ColumnUnit.Width = 60
        '
        'TimerRefresh
        '
        Me.TimerRefresh.Interval = 1000
        '
        'FormMonitorList
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.ListViewMonitor)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormMonitorList"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ListViewMonitor As System.Windows.Forms.ListView
    Friend WithEvents ColumnName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnComment As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnUnit As System.Windows.Forms.ColumnHeader
    Friend WithEvents TimerRefresh As System.Windows.Forms.Timer

End Class
