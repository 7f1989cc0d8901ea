<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogLayoutSave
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
        Me.LabelNameList = New System.Windows.Forms.Label()
        Me.ListNames = New System.Windows.Forms.ListBox()
        Me.LabelSaveName = New System.Windows.Forms.Label()
        Me.TextName = New System.Windows.Forms.TextBox()
        Me.LabelShortCut = New System.Windows.Forms.Label()
        Me.ComboShortCut = New System.Windows.Forms.ComboBox()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelNameList
        '
        Me.LabelNameList.Location = New System.Drawing.Point(12, 9)
        Me.LabelNameList.Name = "LabelNameList"
        Me.LabelNameList.Size = New System.Drawing.Size(336, 16)
        Me.LabelNameList.TabIndex = 0
        Me.LabelNameList.Text = "Name List"
        '
        'ListNames
        '
        Me.ListNames.Location = New System.Drawing.Point(12, 28)
        Me.ListNames.Name = "ListNames"
        Me.ListNames.Size = New System.Drawing.Size(336, 160)
        Me.ListNames.TabIndex = 1
        Me.ListNames.IntegralHeight = False
        '
        'LabelSaveName
        '
        Me.LabelSaveName.Location = New System.Drawing.Point(12, 200)
        Me.LabelSaveName.Name = "LabelSaveName"
        Me.LabelSaveName.Size = New System.Drawing.Size(100, 16)
        Me.LabelSaveName.TabIndex = 2
        Me.LabelSaveName.Text = "Save Name"
        '
        'TextName
        '
        Me.TextName.Location = New System.Drawing.Point(120, 197)
        Me.TextName.Name = "TextName"
        Me.TextName.Size = New System.Drawing.Size(228, 22)
        Me.TextName.TabIndex = 3
        '
        'LabelShortCut
        '
        Me.LabelShortCut.Location = New System.Drawing.Point(12, 234)
        Me.LabelShortCut.Name = "LabelShortCut"
        Me.LabelShortCut.Size = New System.Drawing.Size(100, 16)
        Me.LabelShortCut.TabIndex = 4
        Me.LabelShortCut.Text = "Short Cut"
        '
        'ComboShortCut
        '
        Me.ComboShortCut.Location = New System.Drawing.Point(120, 231)
        Me.ComboShortCut.Name = "ComboShortCut"
        Me.ComboShortCut.Size = New System.Drawing.Size(120, 22)
        Me.ComboShortCut.TabIndex = 5
        Me.ComboShortCut.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(192, 286)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 28)
        Me.ButtonOK.TabIndex = 6
        Me.ButtonOK.Text = "OK"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(273, 286)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 28)
        Me.ButtonCancel.TabIndex = 7
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'DialogLayoutSave
        '
        Me.AcceptButton = Me.ButtonOK
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(360, 330)
        Me.Controls.Add(Me.LabelNameList)
        Me.Controls.Add(Me.ListNames)
        Me.Controls.Add(Me.LabelSaveName)
        Me.Controls.Add(Me.TextName)
        Me.Controls.Add(Me.LabelShortCut)
        Me.Controls.Add(Me.ComboShortCut)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogLayoutSave"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Save As"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelNameList As System.Windows.Forms.Label
    Friend WithEvents ListNames As System.Windows.Forms.ListBox
    Friend WithEvents LabelSaveName As System.Windows.Forms.Label
    Friend WithEvents TextName As System.Windows.Forms.TextBox
    Friend WithEvents LabelShortCut As System.Windows.Forms.Label
    Friend WithEvents ComboShortCut As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
End Class
