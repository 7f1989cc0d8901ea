<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormAlarmList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAlarmList))
        Me.ListViewAlarm = New System.Windows.Forms.ListView()
        Me.ColumnDate = New System.Windows.Forms.ColumnHeader()
        Me.ColumnName = New System.Windows.Forms.ColumnHeader()
        Me.ColumnType = New System.Windows.Forms.ColumnHeader()
        Me.ColumnValue = New System.Windows.Forms.ColumnHeader()
        Me.ColumnLimit = New System.Windows.Forms.ColumnHeader()
        Me.ColumnRecovery = New System.Windows.Forms.ColumnHeader()
        Me.ColumnRecognized = New System.Windows.Forms.ColumnHeader()
        Me.PanelButtons = New System.Windows.Forms.Panel()
        Me.ButtonRecognize = New System.Windows.Forms.Button()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.PanelButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListViewAlarm
        '
        resources.ApplyResources(Me.ListViewAlarm, "ListViewAlarm")
        Me.ListViewAlarm.Name = "ListViewAlarm"
        Me.ListViewAlarm.TabIndex = 0
        Me.ListViewAlarm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewAlarm.View = System.Windows.Forms.View.Details
        Me.ListViewAlarm.FullRowSelect = True
        Me.ListViewAlarm.GridLines = True
        Me.ListViewAlarm.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnDate, Me.ColumnName, Me.ColumnType, Me.ColumnValue, Me.ColumnLimit, Me.ColumnRecovery, Me.ColumnRecognized})
        '
        'ColumnDate
        '
        resources.ApplyResources(Me.ColumnDate, "ColumnDate")
        Me.ColumnDate.Width = 140
        '
        'ColumnName
        '
        resources.ApplyResources(Me.ColumnName, "ColumnName")
        Me.ColumnName.Width = 160
        '
        'ColumnType
        '
        resources.ApplyResources(Me.ColumnType, "ColumnType")
        Me.ColumnType.Width = 80
        '
        'ColumnValue
        '
        resources.ApplyResources(Me.ColumnValue, "ColumnValue")
        Me.ColumnValue.Width = 90
        '
        'ColumnLimit
        '
        resources.ApplyResources(Me.ColumnLimit, "ColumnLimit")
        Me.ColumnLimit.Width = 120
        '
        'ColumnRecovery
        '
        resources.ApplyResources(Me.ColumnRecovery, "ColumnRecovery")
        Me.ColumnRecovery.Width = 140
        '
        'ColumnRecognized
        '
        resources.ApplyResources(Me.ColumnRecognized, "ColumnRecognized")
        Me.ColumnRecognized.Width = 140
        '
        'PanelButtons
        '
        resources.ApplyResources(Me.PanelButtons, "PanelButtons")
        Me.PanelButtons.Controls.Add(Me.ButtonClose)
        Me.PanelButtons.Controls.Add(Me.ButtonRecognize)
        Me.PanelButtons.Name = "PanelButtons"
        Me.PanelButtons.TabIndex = 8
        Me.PanelButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        '
        'ButtonRecognize
        '
        resources.ApplyResources(Me.ButtonRecognize, "ButtonRecognize")
        Me.ButtonRecognize.Name = "ButtonRecognize"
        Me.ButtonRecognize.TabIndex = 9
        '
        'ButtonClose
        '
        resources.ApplyResources(Me.ButtonClose, "ButtonClose")
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.TabIndex = 10
        '
        'FormAlarmList
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.PanelButtons)
        Me.Controls.Add(Me.ListViewAlarm)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormAlarmList"
        Me.PanelButtons.ResumeLayout(False)
        Me.PanelButtons.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ListViewAlarm As System.Windows.Forms.ListView
    Friend WithEvents ColumnDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnType As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnLimit As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnRecovery As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnRecognized As System.Windows.Forms.ColumnHeader
    Friend WithEvents PanelButtons As System.Windows.Forms.Panel
    Friend WithEvents ButtonRecognize As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button

End Class
