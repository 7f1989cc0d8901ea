<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogLayoutDispObject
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
        Me.LabelObject = New System.Windows.Forms.Label()
        Me.NumericObjectID = New System.Windows.Forms.NumericUpDown()
        Me.LabelItem = New System.Windows.Forms.Label()
        Me.NumericItemIndex = New System.Windows.Forms.NumericUpDown()
        Me.LabelType = New System.Windows.Forms.Label()
        Me.ComboType = New System.Windows.Forms.ComboBox()
        Me.LabelText = New System.Windows.Forms.Label()
        Me.TextText = New System.Windows.Forms.TextBox()
        Me.LabelBorder = New System.Windows.Forms.Label()
        Me.ComboBorder = New System.Windows.Forms.ComboBox()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelObject
        '
        Me.LabelObject.Location = New System.Drawing.Point(12, 15)
        Me.LabelObject.Name = "LabelObject"
        Me.LabelObject.Size = New System.Drawing.Size(120, 16)
        Me.LabelObject.TabIndex = 0
        Me.LabelObject.Text = "Object ID"
        '
        'NumericObjectID
        '
        Me.NumericObjectID.Location = New System.Drawing.Point(140, 12)
        Me.NumericObjectID.Name = "NumericObjectID"
        Me.NumericObjectID.Size = New System.Drawing.Size(100, 22)
        Me.NumericObjectID.TabIndex = 1
        Me.NumericObjectID.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        '
        'LabelItem
        '
        Me.LabelItem.Location = New System.Drawing.Point(12, 47)
        Me.LabelItem.Name = "LabelItem"
        Me.LabelItem.Size = New System.Drawing.Size(120, 16)
        Me.LabelItem.TabIndex = 2
        Me.LabelItem.Text = "Item index"
        '
        'NumericItemIndex
        '
        Me.NumericItemIndex.Location = New System.Drawing.Point(140, 44)
        Me.NumericItemIndex.Name = "NumericItemIndex"
        Me.NumericItemIndex.Size = New System.Drawing.Size(100, 22)
        Me.NumericItemIndex.TabIndex = 3
        Me.NumericItemIndex.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        '
        'LabelType
        '
        Me.LabelType.Location = New System.Drawing.Point(12, 79)
        Me.LabelType.Name = "LabelType"
        Me.LabelType.Size = New System.Drawing.Size(120, 16)
        Me.LabelType.TabIndex = 4
        Me.LabelType.Text = "Display"
        '
        'ComboType
        '
        Me.ComboType.Location = New System.Drawing.Point(140, 76)
        Me.ComboType.Name = "ComboType"
        Me.ComboType.Size = New System.Drawing.Size(188, 22)
        Me.ComboType.TabIndex = 5
        Me.ComboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'LabelText
        '
        Me.LabelText.Location = New System.Drawing.Point(12, 111)
        Me.LabelText.Name = "LabelText"
        Me.LabelText.Size = New System.Drawing.Size(120, 16)
        Me.LabelText.TabIndex = 6
        Me.LabelText.Text = "Button text"
        '
        'TextText
        '
        Me.TextText.Location = New System.Drawing.Point(140, 108)
        Me.TextText.Name = "TextText"
        Me.TextText.Size = New System.Drawing.Size(188, 22)
        Me.TextText.TabIndex = 7
        '
        'LabelBorder
        '
        Me.LabelBorder.Location = New System.Drawing.Point(12, 143)
        Me.LabelBorder.Name = "LabelBorder"
        Me.LabelBorder.Size = New System.Drawing.Size(120, 16)
        Me.LabelBorder.TabIndex = 8
        Me.LabelBorder.Text = "Border"
        '
        'ComboBorder
        '
        Me.ComboBorder.Location = New System.Drawing.Point(140, 140)
        Me.ComboBorder.Name = "ComboBorder"
        Me.ComboBorder.Size = New System.Drawing.Size(188, 22)
        Me.ComboBorder.TabIndex = 9
        Me.ComboBorder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(172, 206)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 28)
        Me.ButtonOK.TabIndex = 10
        Me.ButtonOK.Text = "OK"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(253, 206)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 28)
        Me.ButtonCancel.TabIndex = 11
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'DialogLayoutDispObject
        '
        Me.AcceptButton = Me.ButtonOK
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(340, 250)
        Me.Controls.Add(Me.LabelObject)
        Me.Controls.Add(Me.NumericObjectID)
        Me.Controls.Add(Me.LabelItem)
        Me.Controls.Add(Me.NumericItemIndex)
        Me.Controls.Add(Me.LabelType)
        Me.Controls.Add(Me.ComboType)
        Me.Controls.Add(Me.LabelText)
        Me.Controls.Add(Me.TextText)
        Me.Controls.Add(Me.LabelBorder)
        Me.Controls.Add(Me.ComboBorder)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogLayoutDispObject"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Display object"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelObject As System.Windows.Forms.Label
    Friend WithEvents NumericObjectID As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelItem As System.Windows.Forms.Label
    Friend WithEvents NumericItemIndex As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelType As System.Windows.Forms.Label
    Friend WithEvents ComboType As System.Windows.Forms.ComboBox
    Friend WithEvents LabelText As System.Windows.Forms.Label
    Friend WithEvents TextText As System.Windows.Forms.TextBox
    Friend WithEvents LabelBorder As System.Windows.Forms.Label
    Friend WithEvents ComboBorder As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
End Class
