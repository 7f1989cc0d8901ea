<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogLayoutPictureSetting
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkAutoRefresh = New System.Windows.Forms.CheckBox()
        Me.LabelInterval = New System.Windows.Forms.Label()
        Me.NumericInterval = New System.Windows.Forms.NumericUpDown()
        Me.LabelFile = New System.Windows.Forms.Label()
        Me.TextFile = New System.Windows.Forms.TextBox()
        Me.ButtonFile = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'chkAutoRefresh
        '
        Me.chkAutoRefresh.Location = New System.Drawing.Point(12, 12)
        Me.chkAutoRefresh.Name = "chkAutoRefresh"
        Me.chkAutoRefresh.Size = New System.Drawing.Size(396, 22)
        Me.chkAutoRefresh.TabIndex = 0
        Me.chkAutoRefresh.Text = "Switch pictures"
        Me.chkAutoRefresh.UseVisualStyleBackColor = True
        '
        'LabelInterval
        '
        Me.LabelInterval.Location = New System.Drawing.Point(12, 47)
        Me.LabelInterval.Name = "LabelInterval"
        Me.LabelInterval.Size = New System.Drawing.Size(120, 16)
        Me.LabelInterval.TabIndex = 1
        Me.LabelInterval.Text = "Interval (s)"
        '
        'NumericInterval
        '
        Me.NumericInterval.Location = New System.Drawing.Point(140, 44)
        Me.NumericInterval.Name = "NumericInterval"
        Me.NumericInterval.Size = New System.Drawing.Size(100, 22)
        Me.NumericInterval.TabIndex = 2
        Me.NumericInterval.Maximum = New Decimal(New Integer() {86400, 0, 0, 0})
        Me.NumericInterval.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericInterval.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LabelFile
        '
        Me.LabelFile.Location = New System.Drawing.Point(12, 81)
        Me.LabelFile.Name = "LabelFile"
        Me.LabelFile.Size = New System.Drawing.Size(120, 16)
        Me.LabelFile.TabIndex = 3
        Me.LabelFile.Text = "Second picture"
        '
        'TextFile
        '
        Me.TextFile.Location = New System.Drawing.Point(140, 78)
        Me.TextFile.Name = "TextFile"
        Me.TextFile.Size = New System.Drawing.Size(187, 22)
        Me.TextFile.TabIndex = 4
        '
        'ButtonFile
        '
        Me.ButtonFile.Location = New System.Drawing.Point(333, 76)
        Me.ButtonFile.Name = "ButtonFile"
        Me.ButtonFile.Size = New System.Drawing.Size(75, 26)
        Me.ButtonFile.TabIndex = 5
        Me.ButtonFile.Text = "Browse..."
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(252, 136)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 28)
        Me.ButtonOK.TabIndex = 6
        Me.ButtonOK.Text = "OK"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(333, 136)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 28)
        Me.ButtonCancel.TabIndex = 7
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'DialogLayoutPictureSetting
        '
        Me.AcceptButton = Me.ButtonOK
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(420, 180)
        Me.Controls.Add(Me.chkAutoRefresh)
        Me.Controls.Add(Me.LabelInterval)
        Me.Controls.Add(Me.NumericInterval)
        Me.Controls.Add(Me.LabelFile)
        Me.Controls.Add(Me.TextFile)
        Me.Controls.Add(Me.ButtonFile)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogLayoutPictureSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Picture setting"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents chkAutoRefresh As System.Windows.Forms.CheckBox
    Friend WithEvents LabelInterval As System.Windows.Forms.Label
    Friend WithEvents NumericInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelFile As System.Windows.Forms.Label
    Friend WithEvents TextFile As System.Windows.Forms.TextBox
    Friend WithEvents ButtonFile As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
End Class
