<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DialogCommDetail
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogCommDetail))
        Me.TextDetail = New System.Windows.Forms.TextBox()
        Me.PanelButtons = New System.Windows.Forms.Panel()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.PanelButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextDetail
        '
        resources.ApplyResources(Me.TextDetail, "TextDetail")
        Me.TextDetail.Name = "TextDetail"
        Me.TextDetail.TabIndex = 0
        Me.TextDetail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextDetail.Multiline = True
        Me.TextDetail.ReadOnly = True
        Me.TextDetail.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextDetail.WordWrap = False
        '
        'PanelButtons
        '
        resources.ApplyResources(Me.PanelButtons, "PanelButtons")
        Me.PanelButtons.Controls.Add(Me.ButtonClose)
        Me.PanelButtons.Name = "PanelButtons"
        Me.PanelButtons.TabIndex = 1
        Me.PanelButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        '
        'ButtonClose
        '
        resources.ApplyResources(Me.ButtonClose, "ButtonClose")
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.TabIndex = 2
        Me.ButtonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'DialogCommDetail
        '
        Me.CancelButton = Me.ButtonClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.PanelButtons)
        Me.Controls.Add(Me.TextDetail)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "DialogCommDetail"
        Me.PanelButtons.ResumeLayout(False)
        Me.PanelButtons.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TextDetail As System.Windows.Forms.TextBox
    Friend WithEvents PanelButtons As System.Windows.Forms.Panel
    Friend WithEvents ButtonClose As System.Windows.Forms.Button

End Class
