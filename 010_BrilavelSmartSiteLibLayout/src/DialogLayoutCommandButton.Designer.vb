<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogLayoutCommandButton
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
        Me.LabelName = New System.Windows.Forms.Label()
        Me.TextName = New System.Windows.Forms.TextBox()
        Me.LabelFile = New System.Windows.Forms.Label()
        Me.TextFile = New System.Windows.Forms.TextBox()
        Me.ButtonFile = New System.Windows.Forms.Button()
        Me.LabelOption = New System.Windows.Forms.Label()
        Me.txtOption = New System.Windows.Forms.TextBox()
        Me.ChkDisp = New System.Windows.Forms.CheckBox()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelName
        '
        Me.LabelName.Location = New System.Drawing.Point(12, 15)
        Me.LabelName.Name = "LabelName"
        Me.LabelName.Size = New System.Drawing.Size(100, 16)
        Me.LabelName.TabIndex = 0
        Me.LabelName.Text = "Button name"
        '
        'TextName
        '
        Me.TextName.Location = New System.Drawing.Point(120, 12)
        Me.TextName.Name = "TextName"
        Me.TextName.Size = New System.Drawing.Size(288, 22)
        Me.TextName.TabIndex = 1
        '
        'LabelFile
        '
        Me.LabelFile.Location = New System.Drawing.Point(12, 49)
        Me.LabelFile.Name = "LabelFile"
        Me.LabelFile.Size = New System.Drawing.Size(100, 16)
        Me.LabelFile.TabIndex = 2
        Me.LabelFile.Text = "Program"
        '
        'TextFile
        '
        Me.TextFile.Location = New System.Drawing.Point(120, 46)
        Me.TextFile.Name = "TextFile"
        Me.TextFile.Size = New System.Drawing.Size(207, 22)
        Me.TextFile.TabIndex = 3
        '
        'ButtonFile
        '
        Me.ButtonFile.Location = New System.Drawing.Point(333, 44)
        Me.ButtonFile.Name = "ButtonFile"
        Me.ButtonFile.Size = New System.Drawing.Size(75, 26)
        Me.ButtonFile.TabIndex = 4
        Me.ButtonFile.Text = "Browse..."
        '
        'LabelOption
        '
        Me.LabelOption.Location = New System.Drawing.Point(12, 83)
        Me.LabelOption.Name = "LabelOption"
        Me.LabelOption.Size = New System.Drawing.Size(100, 16)
        Me.LabelOption.TabIndex = 5
        Me.LabelOption.Text = "Options"
        '
        'txtOption
        '
        Me.txtOption.Location = New System.Drawing.Point(120, 80)
        Me.txtOption.Name = "txtOption"
        Me.txtOption.Size = New System.Drawing.Size(288, 22)
        Me.txtOption.TabIndex = 6
        '
        'ChkDisp
        '
        Me.ChkDisp.Location = New System.Drawing.Point(120, 114)
        Me.ChkDisp.Name = "ChkDisp"
        Me.ChkDisp.Size = New System.Drawing.Size(288, 22)
        Me.ChkDisp.TabIndex = 7
        Me.ChkDisp.Text = "Show the button"
        Me.ChkDisp.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(252, 166)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 28)
        Me.ButtonOK.TabIndex = 8
        Me.ButtonOK.Text = "OK"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(333, 166)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 28)
        Me.ButtonCancel.TabIndex = 9
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'DialogLayoutCommandButton
        '
        Me.AcceptButton = Me.ButtonOK
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(420, 210)
        Me.Controls.Add(Me.LabelName)
        Me.Controls.Add(Me.TextName)
        Me.Controls.Add(Me.LabelFile)
        Me.Controls.Add(Me.TextFile)
        Me.Controls.Add(Me.ButtonFile)
        Me.Controls.Add(Me.LabelOption)
        Me.Controls.Add(Me.txtOption)
        Me.Controls.Add(Me.ChkDisp)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogLayoutCommandButton"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Command button"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelName As System.Windows.Forms.Label
    Friend WithEvents TextName As System.Windows.Forms.TextBox
    Friend WithEvents LabelFile As System.Windows.Forms.Label
    Friend WithEvents TextFile As System.Windows.Forms.TextBox
    Friend WithEvents ButtonFile As System.Windows.Forms.Button
    Friend WithEvents LabelOption As System.Windows.Forms.Label
    Friend WithEvents txtOption As System.Windows.Forms.TextBox
    Friend WithEvents ChkDisp As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
End Class
