<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormStartStop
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormStartStop))
        Me.LabelRecording = New System.Windows.Forms.Label()
        Me.LabelStart = New System.Windows.Forms.Label()
        Me.TextStart = New System.Windows.Forms.TextBox()
        Me.CheckStopDate = New System.Windows.Forms.CheckBox()
        Me.DateTimePickerStop = New System.Windows.Forms.DateTimePicker()
        Me.ButtonStart = New System.Windows.Forms.Button()
        Me.ButtonStop = New System.Windows.Forms.Button()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelRecording
        '
        resources.ApplyResources(Me.LabelRecording, "LabelRecording")
        Me.LabelRecording.Name = "LabelRecording"
        Me.LabelRecording.TabIndex = 0
        '
        'LabelStart
        '
        resources.ApplyResources(Me.LabelStart, "LabelStart")
        Me.LabelStart.Name = "LabelStart"
        Me.LabelStart.TabIndex = 1
        '
        'TextStart
        '
        resources.ApplyResources(Me.TextStart, "TextStart")
        Me.TextStart.Name = "TextStart"
        Me.TextStart.TabIndex = 2
        Me.TextStart.ReadOnly = True
        '
        'CheckStopDate
        '
        resources.ApplyResources(Me.CheckStopDate, "CheckStopDate")
        Me.CheckStopDate.Name = "CheckStopDate"
        Me.CheckStopDate.TabIndex = 3
        '
        'DateTimePickerStop
        '
        resources.ApplyResources(Me.DateTimePickerStop, "DateTimePickerStop")
        Me.DateTimePickerStop.Name = "DateTimePickerStop"
        Me.DateTimePickerStop.TabIndex = 4
        Me.DateTimePickerStop.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePickerStop.CustomFormat = "yyyy/MM/dd HH:mm"
        '
        'ButtonStart
        '
        resources.ApplyResources(Me.ButtonStart, "ButtonStart")
        Me.ButtonStart.Name = "ButtonStart"
        Me.ButtonStart.TabIndex = 5
        '
        'ButtonStop
        '
        resources.ApplyResources(Me.ButtonStop, "ButtonStop")
        Me.ButtonStop.Name = "ButtonStop"
        Me.ButtonStop.TabIndex = 6
        '
        'ButtonClose
        '
        resources.ApplyResources(Me.ButtonClose, "ButtonClose")
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.TabIndex = 7
        Me.ButtonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'FormStartStop
        '
        Me.CancelButton = Me.ButtonClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.ButtonStop)
        Me.Controls.Add(Me.ButtonStart)
        Me.Controls.Add(Me.DateTimePickerStop)
        Me.Controls.Add(Me.CheckStopDate)
        Me.Controls.Add(Me.TextStart)
        Me.Controls.Add(Me.LabelStart)
        Me.Controls.Add(Me.LabelRecording)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormStartStop"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelRecording As System.Windows.Forms.Label
    Friend WithEvents LabelStart As System.Windows.Forms.Label
    Friend WithEvents TextStart As System.Windows.Forms.TextBox
    Friend WithEvents CheckStopDate As System.Windows.Forms.CheckBox
    Friend WithEvents DateTimePickerStop As System.Windows.Forms.DateTimePicker
    Friend WithEvents ButtonStart As System.Windows.Forms.Button
    Friend WithEvents ButtonStop As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button

End Class
