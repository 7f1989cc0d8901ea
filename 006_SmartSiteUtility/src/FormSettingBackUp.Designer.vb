<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormSettingBackUp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSettingBackUp))
        Me.LabelFolder = New System.Windows.Forms.Label()
        Me.TextFolder = New System.Windows.Forms.TextBox()
        Me.ButtonBrowse = New System.Windows.Forms.Button()
        Me.GroupTarget = New System.Windows.Forms.GroupBox()
        Me.RadioOne = New System.Windows.Forms.RadioButton()
        Me.RadioAll = New System.Windows.Forms.RadioButton()
        Me.ListBoxModList = New System.Windows.Forms.ListBox()
        Me.LabelBackUpDate = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.GroupTarget.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelFolder
        '
        resources.ApplyResources(Me.LabelFolder, "LabelFolder")
        Me.LabelFolder.Name = "LabelFolder"
        Me.LabelFolder.TabIndex = 0
        '
        'TextFolder
        '
        resources.ApplyResources(Me.TextFolder, "TextFolder")
        Me.TextFolder.Name = "TextFolder"
        Me.TextFolder.TabIndex = 1
        '
        'ButtonBrowse
        '
        resources.ApplyResources(Me.ButtonBrowse, "ButtonBrowse")
        Me.ButtonBrowse.Name = "ButtonBrowse"
        Me.ButtonBrowse.TabIndex = 2
        '
        'GroupTarget
        '
        resources.ApplyResources(Me.GroupTarget, "GroupTarget")
        Me.GroupTarget.Controls.Add(Me.RadioAll)
        Me.GroupTarget.Controls.Add(Me.RadioOne)
        Me.GroupTarget.Name = "GroupTarget"
        Me.GroupTarget.TabIndex = 3
        '
        'RadioOne
        '
        resources.ApplyResources(Me.RadioOne, "RadioOne")
        Me.RadioOne.Name = "RadioOne"
        Me.RadioOne.TabIndex = 4
        Me.RadioOne.Checked = True
        '
        'RadioAll
        '
        resources.ApplyResources(Me.RadioAll, "RadioAll")
        Me.RadioAll.Name = "RadioAll"
        Me.RadioAll.TabIndex = 5
        '
        'ListBoxModList
        '
        resources.ApplyResources(Me.ListBoxModList, "ListBoxModList")
        Me.ListBoxModList.Name = "ListBoxModList"
        Me.ListBoxModList.TabIndex = 6
        '
        'LabelBackUpDate
        '
        resources.ApplyResources(Me.LabelBackUpDate, "LabelBackUpDate")
        Me.LabelBackUpDate.Name = "LabelBackUpDate"
        Me.LabelBackUpDate.TabIndex = 7
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.TabIndex = 8
        '
        'ButtonCancel
        '
        resources.ApplyResources(Me.ButtonCancel, "ButtonCancel")
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.TabIndex = 9
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'FormSettingBackUp
        '
        Me.AcceptButton = Me.ButtonOK
        Me.CancelButton = Me.ButtonCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelBackUpDate)
        Me.Controls.Add(Me.ListBoxModList)
        Me.Controls.Add(Me.GroupTarget)
        Me.Controls.Add(Me.ButtonBrowse)
        Me.Controls.Add(Me.TextFolder)
        Me.Controls.Add(Me.LabelFolder)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormSettingBackUp"
        Me.GroupTarget.ResumeLayout(False)
        Me.GroupTarget.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelFolder As System.Windows.Forms.Label
    Friend WithEvents TextFolder As System.Windows.Forms.TextBox
    Friend WithEvents ButtonBrowse As System.Windows.Forms.Button
    Friend WithEvents GroupTarget As System.Windows.Forms.GroupBox
    Friend WithEvents RadioOne As System.Windows.Forms.RadioButton
    Friend WithEvents RadioAll As System.Windows.Forms.RadioButton
    Friend WithEvents ListBoxModList As System.Windows.Forms.ListBox
    Friend WithEvents LabelBackUpDate As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
