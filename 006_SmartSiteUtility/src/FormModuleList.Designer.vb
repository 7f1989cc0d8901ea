<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormModuleList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormModuleList))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TreeViewModule = New System.Windows.Forms.TreeView()
        Me.PanelLayout = New System.Windows.Forms.Panel()
        Me.PictureBoxLayout = New System.Windows.Forms.PictureBox()
        Me.LabelCurrentLayoutName = New System.Windows.Forms.Label()
        Me.ContextMenuLayout = New System.Windows.Forms.ContextMenu()
        Me.MenuLayoutAppQuit = New System.Windows.Forms.MenuItem()
        Me.ContextMenuLabel = New System.Windows.Forms.ContextMenu()
        Me.MenuLayoutAppQuitU = New System.Windows.Forms.MenuItem()
        Me.SplitContainer1.SuspendLayout()
        Me.PanelLayout.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.TabIndex = 0
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        '
        'TreeViewModule
        '
        resources.ApplyResources(Me.TreeViewModule, "TreeViewModule")
        Me.TreeViewModule.Name = "TreeViewModule"
        Me.TreeViewModule.TabIndex = 1
        Me.TreeViewModule.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'PanelLayout
        '
        resources.ApplyResources(Me.PanelLayout, "PanelLayout")
        Me.PanelLayout.Controls.Add(Me.PictureBoxLayout)
        Me.PanelLayout.Name = "PanelLayout"
        Me.PanelLayout.TabIndex = 2
        Me.PanelLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelLayout.AutoScroll = True
        Me.PanelLayout.BackColor = System.Drawing.SystemColors.Window
        Me.PanelLayout.ContextMenu = Me.ContextMenuLayout
        '
        'PictureBoxLayout
        '
        resources.ApplyResources(Me.PictureBoxLayout, "PictureBoxLayout")
        Me.PictureBoxLayout.Name = "PictureBoxLayout"
        Me.PictureBoxLayout.TabIndex = 3
        Me.PictureBoxLayout.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        '
        'LabelCurrentLayoutName
        '
        resources.ApplyResources(Me.LabelCurrentLayoutName, "LabelCurrentLayoutName")
        Me.LabelCurrentLayoutName.Name = "LabelCurrentLayoutName"
        Me.LabelCurrentLayoutName.TabIndex = 4
        Me.LabelCurrentLayoutName.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelCurrentLayoutName.ContextMenu = Me.ContextMenuLabel
        '
        'ContextMenuLayout
        '
        Me.ContextMenuLayout.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuLayoutAppQuit})
        '
        'MenuLayoutAppQuit
        '
        '
        'ContextMenuLabel
        '
        Me.ContextMenuLabel.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuLayoutAppQuitU})
        '
        'MenuLayoutAppQuitU
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeViewModule)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LabelCurrentLayoutName)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PanelLayout)
        '
        'FormModuleList
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.SplitContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.ControlBox = False
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Name = "FormModuleList"
        Me.SplitContainer1.ResumeLayout(False)
        Me.PanelLayout.ResumeLayout(False)
        Me.PanelLayout.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TreeViewModule As System.Windows.Forms.TreeView
    Friend WithEvents PanelLayout As System.Windows.Forms.Panel
    Friend WithEvents PictureBoxLayout As System.Windows.Forms.PictureBox
    Friend WithEvents LabelCurrentLayoutName As System.Windows.Forms.Label
    Friend WithEvents ContextMenuLayout As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuLayoutAppQuit As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenuLabel As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuLayoutAppQuitU As System.Windows.Forms.MenuItem

End Class
