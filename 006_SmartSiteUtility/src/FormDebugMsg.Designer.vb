<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormDebugMsg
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormDebugMsg))
        Me.TextLog = New System.Windows.Forms.TextBox()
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
        'FormDebugMsg
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.TextLog)
        Me.ShowInTaskbar = False
        Me.Name = "FormDebugMsg"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TextLog As System.Windows.Forms.TextBox

End Class
