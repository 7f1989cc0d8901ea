<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormComCheck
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormComCheck))
        Me.ListViewCheck = New System.Windows.Forms.ListView()
        Me.ColumnModule = New System.Windows.Forms.ColumnHeader()
        Me.ColumnState = New System.Windows.Forms.ColumnHeader()
        Me.ButtonCheck = New System.Windows.Forms.Button()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ListViewCheck
        '
        resources.ApplyResources(Me.ListViewCheck, "ListViewCheck")
        Me.ListViewCheck.Name = "ListViewCheck"
        Me.ListViewCheck.TabIndex = 0
        Me.ListViewCheck.View = System.Windows.Forms.View.Details
        Me.ListViewCheck.FullRowSelect = True
        Me.ListViewCheck.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnModule, Me.ColumnState})
        '
        'ColumnModule
        '
        resources.ApplyResources(Me.ColumnModule, "ColumnModule")
        Me.ColumnModule.Width = 260
        '
        'ColumnState
        '
        resources.ApplyResources(Me.ColumnState, "ColumnState")
        Me.ColumnState.Width = 160
        '
        'ButtonCheck
        '
        resources.ApplyResources(Me.ButtonCheck, "ButtonCheck")
        Me.ButtonCheck.Name = "ButtonCheck"
        Me.ButtonCheck.TabIndex = 3
        '
        'ButtonClose
        '
        resources.ApplyResources(Me.ButtonClose, "ButtonClose")
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.TabIndex = 4
        Me.ButtonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'FormComCheck
        '
        Me.CancelButton = Me.ButtonClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.ButtonCheck)
        Me.Controls.Add(Me.ListViewCheck)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormComCheck"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ListViewCheck As System.Windows.Forms.ListView
    Friend WithEvents ColumnModule As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnState As System.Windows.Forms.ColumnHeader
    Friend WithEvents ButtonCheck As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button

End Class
