<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormLog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormLog))
        Me.TextLog = New System.Windows.Forms.TextBox()
        Me.PanelButtons = New System.Windows.Forms.Panel()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.PanelButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextLog
        '
        resources.ApplyResources(Me.TextLog, "TextLog")
        Me.TextLog.Name = "TextLog"
        Me.TextLog.TabIndex = 0
        Me.TextLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextLog.Multiline = True
        Me.TextLog.ReadOnly = True
        Me.TextLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextLog.WordWrap = False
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
        'FormLog
        '
        Me.CancelButton = Me.ButtonClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.PanelButtons)
        Me.Controls.Add(Me.TextLog)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormLog"
        Me.PanelButtons.ResumeLayout(False)
        Me.PanelButtons.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TextLog As System.Windows.Forms.TextBox
    Friend WithEvents PanelButtons As System.Windows.Forms.Panel
    Friend WithEvents ButtonClose As System.Windows.Forms.Button

End Class
