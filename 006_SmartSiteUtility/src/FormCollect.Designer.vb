<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormCollect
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCollect))
        Me.CheckAutoCollect = New System.Windows.Forms.CheckBox()
        Me.LabelNext = New System.Windows.Forms.Label()
        Me.DateTimePickerNext = New System.Windows.Forms.DateTimePicker()
        Me.ButtonCollectNow = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'CheckAutoCollect
        '
        resources.ApplyResources(Me.CheckAutoCollect, "CheckAutoCollect")
        Me.CheckAutoCollect.Name = "CheckAutoCollect"
        Me.CheckAutoCollect.TabIndex = 0
        '
        'LabelNext
        '
        resources.ApplyResources(Me.LabelNext, "LabelNext")
        Me.LabelNext.Name = "LabelNext"
        Me.LabelNext.TabIndex = 1
        '
        'DateTimePickerNext
        '
        resources.ApplyResources(Me.DateTimePickerNext, "DateTimePickerNext")
        Me.DateTimePickerNext.Name = "DateTimePickerNext"
        Me.DateTimePickerNext.TabIndex = 2
        Me.DateTimePickerNext.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePickerNext.CustomFormat = "yyyy/MM/dd HH:mm"
        '
        'ButtonCollectNow
        '
        resources.ApplyResources(Me.ButtonCollectNow, "ButtonCollectNow")
        Me.ButtonCollectNow.Name = "ButtonCollectNow"
        Me.ButtonCollectNow.TabIndex = 3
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
        'FormCollect
        '
        Me.AcceptButton = Me.ButtonOK
        Me.CancelButton = Me.ButtonCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonCollectNow)
        Me.Controls.Add(Me.DateTimePickerNext)
        Me.Controls.Add(Me.LabelNext)
        Me.Controls.Add(Me.CheckAutoCollect)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormCollect"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CheckAutoCollect As System.Windows.Forms.CheckBox
    Friend WithEvents LabelNext As System.Windows.Forms.Label
    Friend WithEvents DateTimePickerNext As System.Windows.Forms.DateTimePicker
    Friend WithEvents ButtonCollectNow As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
