<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormAllModuleList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAllModuleList))
        Me.ListViewModule = New System.Windows.Forms.ListView()
        Me.ColumnModule = New System.Windows.Forms.ColumnHeader()
        Me.ColumnType = New System.Windows.Forms.ColumnHeader()
        Me.ColumnChannel = New System.Windows.Forms.ColumnHeader()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ListViewModule
        '
        resources.ApplyResources(Me.ListViewModule, "ListViewModule")
        Me.ListViewModule.Name = "ListViewModule"
        Me.ListViewModule.TabIndex = 0
        Me.ListViewModule.View = System.Windows.Forms.View.Details
        Me.ListViewModule.FullRowSelect = True
        Me.ListViewModule.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnModule, Me.ColumnType, Me.ColumnChannel})
        '
        'ColumnModule
        '
        resources.ApplyResources(Me.ColumnModule, "ColumnModule")
        Me.ColumnModule.Width = 260
        '
        'ColumnType
        '
        resources.ApplyResources(Me.ColumnType, "ColumnType")
        Me.ColumnType.Width = 80
        '
        'ColumnChannel
        '
        resources.ApplyResources(Me.ColumnChannel, "ColumnChannel")
        Me.ColumnChannel.Width = 80
        '
        'ButtonClose
        '
        resources.ApplyResources(Me.ButtonClose, "ButtonClose")
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.TabIndex = 4
        Me.ButtonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'FormAllModuleList
        '
        Me.CancelButton = Me.ButtonClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.ListViewModule)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormAllModuleList"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ListViewModule As System.Windows.Forms.ListView
    Friend WithEvents ColumnModule As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnType As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnChannel As System.Windows.Forms.ColumnHeader
    Friend WithEvents ButtonClose As System.Windows.Forms.Button

End Class
