<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormRoundCollect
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormRoundCollect))
        Me.CheckBlockCollect = New System.Windows.Forms.CheckBox()
        Me.LabelTime = New System.Windows.Forms.Label()
        Me.NumericHour = New System.Windows.Forms.NumericUpDown()
        Me.NumericMinute = New System.Windows.Forms.NumericUpDown()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'CheckBlockCollect
        '
        resources.ApplyResources(Me.CheckBlockCollect, "CheckBlockCollect")
        Me.CheckBlockCollect.Name = "CheckBlockCollect"
        Me.CheckBlockCollect.TabIndex = 0
        '
        'LabelTime
        '
        resources.ApplyResources(Me.LabelTime, "LabelTime")
        Me.LabelTime.Name = "LabelTime"
        Me.LabelTime.TabIndex = 1
        '
        'NumericHour
        '
        resources.ApplyResources(Me.NumericHour, "NumericHour")
        Me.NumericHour.Name = "NumericHour"
        Me.NumericHour.TabIndex = 2
        Me.NumericHour.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        '
        'NumericMinute
        '
        resources.ApplyResources(Me.NumericMinute, "NumericMinute")
        Me.NumericMinute.Name = "NumericMinute"
        Me.NumericMinute.TabIndex = 3
        Me.NumericMinute.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.TabIndex = 4
        '
        'ButtonCancel
        '
        resources.ApplyResources(Me.ButtonCancel, "ButtonCancel")
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.TabIndex = 5
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'FormRoundCollect
        '
        Me.AcceptButton = Me.ButtonOK
        Me.CancelButton = Me.ButtonCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.NumericMinute)
        Me.Controls.Add(Me.NumericHour)
        Me.Controls.Add(Me.LabelTime)
        Me.Controls.Add(Me.CheckBlockCollect)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormRoundCollect"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CheckBlockCollect As System.Windows.Forms.CheckBox
    Friend WithEvents LabelTime As System.Windows.Forms.Label
    Friend WithEvents NumericHour As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericMinute As System.Windows.Forms.NumericUpDown
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
