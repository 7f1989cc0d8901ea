<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormTimeAdjust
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormTimeAdjust))
        Me.LabelPcTime = New System.Windows.Forms.Label()
        Me.TextPcTime = New System.Windows.Forms.TextBox()
        Me.ListViewModule = New System.Windows.Forms.ListView()
        Me.ColumnModule = New System.Windows.Forms.ColumnHeader()
        Me.ColumnState = New System.Windows.Forms.ColumnHeader()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.TimerClock = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'LabelPcTime
        '
        resources.ApplyResources(Me.LabelPcTime, "LabelPcTime")
        Me.LabelPcTime.Name = "LabelPcTime"
        Me.LabelPcTime.TabIndex = 0
        '
        'TextPcTime
        '
        resources.ApplyResources(Me.TextPcTime, "TextPcTime")
        Me.TextPcTime.Name = "TextPcTime"
        Me.TextPcTime.TabIndex = 1
        Me.TextPcTime.ReadOnly = True
        '
        'ListViewModule
        '
        resources.ApplyResources(Me.ListViewModule, "ListViewModule")
        Me.ListViewModule.Name = "ListViewModule"
        Me.ListViewModule.TabIndex = 2
        Me.ListViewModule.View = System.Windows.Forms.View.Details
        Me.ListViewModule.FullRowSelect = True
        Me.ListViewModule.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnModule, Me.ColumnState})
        '
        'ColumnModule
        '
        resources.ApplyResources(Me.ColumnModule, "ColumnModule")
        Me.ColumnModule.Width = 220
        '
        'ColumnState
        '
        resources.ApplyResources(Me.ColumnState, "ColumnState")
        Me.ColumnState.Width = 160
        '
        'ButtonClose
        '
        resources.ApplyResources(Me.ButtonClose, "ButtonClose")
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.TabIndex = 5
        Me.ButtonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'TimerClock
        '
        Me.TimerClock.Interval = 500
        '
        'FormTimeAdjust
        '
        Me.CancelButton = Me.ButtonClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.ListViewModule)
        Me.Controls.Add(Me.TextPcTime)
        Me.Controls.Add(Me.LabelPcTime)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormTimeAdjust"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelPcTime As System.Windows.Forms.Label
    Friend WithEvents TextPcTime As System.Windows.Forms.TextBox
    Friend WithEvents ListViewModule As System.Windows.Forms.ListView
    Friend WithEvents ColumnModule As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnState As System.Windows.Forms.ColumnHeader
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents TimerClock As System.Windows.Forms.Timer

End Class
