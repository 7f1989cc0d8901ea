Imports Brilavel.SmartSite.LibLayout
Imports Brilavel.SmartSite.MainObject

''' <summary>
''' The main window's MDI child: the module list (communication modules, their measurement modules
''' and channels) beside the layout screen, on which the layout manager places its parts.
''' </summary>
Public Class FormModuleList

    Private SystemManager As ClassSystemManager
    Private LayoutManager As ClassLayoutManager
    Private WithEvents MdiClientArea As MdiClient

    Public Sub New(ByVal SystemManager As ClassSystemManager, ByVal LayoutManager As ClassLayoutManager)
        InitializeComponent()
        Me.SystemManager = SystemManager
        Me.LayoutManager = LayoutManager
        Me.MdiParent = SystemManager.GetMainForm()
        Dim s = ModuleAppSetting.FormModuleListSetting
        SplitContainer1.Panel1Collapsed = Not s.ModuleListVisible
        SplitContainer1.SplitterDistance = If(s.SplitterDistance > 0, s.SplitterDistance, 200)
        ' The window fills the main window's MDI client and follows its size. It is not maximized:
        ' a maximized MDI child shows a copy of the main menu taken when it opens, so later menu
        ' changes of the main window would not show.
        Dim Client As MdiClient = SysMain.GetMainForm().GetMdiClient()
        If Client IsNot Nothing Then
            MdiClientArea = Client
            Me.StartPosition = FormStartPosition.Manual
            Me.Bounds = Client.ClientRectangle
        End If
        CreateModuleTree()
    End Sub

    ''' <summary>
    ''' The control that holds the layout's parts.
    ''' </summary>
    Public Function GetLayoutOwnerControl() As ScrollableControl
        Return PanelLayout
    End Function

    ''' <summary>
    ''' The layout's background picture.
    ''' </summary>
    Public Function GetLayoutPictureBox() As PictureBox
        Return PictureBoxLayout
    End Function

    ''' <summary>
    ''' Whether the module list is shown beside the layout (kept in SSUtil.xml).
    ''' </summary>
    Public Property ModuleListVisible As Boolean
        Get
            Return Not SplitContainer1.Panel1Collapsed
        End Get
        Set(value As Boolean)
            SplitContainer1.Panel1Collapsed = Not value
            Dim s = ModuleAppSetting.FormModuleListSetting
            s.ModuleListVisible = value
            ModuleAppSetting.FormModuleListSetting = s
        End Set
    End Property

    ''' <summary>
    ''' One node per communication module, under it its measurement modules and their channels.
    ''' </summary>
    Private Sub CreateModuleTree()
        TreeViewModule.BeginUpdate()
        TreeViewModule.Nodes.Clear()
        Dim Root As TreeNode = TreeViewModule.Nodes.Add(SystemManager.GetConfigurationName)
        Dim Coms() As ClassComModule = SystemManager.GetAllComModule()
        If Coms IsNot Nothing Then
            For Each Com As ClassComModule In Coms
                Dim ComNode As TreeNode = Root.Nodes.Add(Com.FullName)
                ComNode.Tag = Com
                Dim Meass() As ClassMeasModule = Com.GetAllMeasModule()
                If Meass Is Nothing Then Continue For
                For Each Meas As ClassMeasModule In Meass
                    Dim MeasNode As TreeNode = ComNode.Nodes.Add(Meas.FullName)
                    MeasNode.Tag = Meas
                    If Meas.MeasMember Is Nothing Then Continue For
                    For Each Member As ClassMeasMember In Meas.MeasMember
                        MeasNode.Nodes.Add(Member.FullName).Tag = Member
                    Next
                Next
            Next
        End If
        Root.ExpandAll()
        TreeViewModule.EndUpdate()
    End Sub

    Private Sub SplitContainer1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        Dim s = ModuleAppSetting.FormModuleListSetting
        s.SplitterDistance = SplitContainer1.SplitterDistance
        ModuleAppSetting.FormModuleListSetting = s
    End Sub

    Private Sub MdiClientArea_Resize(sender As Object, e As EventArgs) Handles MdiClientArea.Resize
        If Not IsDisposed Then Me.Bounds = MdiClientArea.ClientRectangle
    End Sub

    Private Sub FormModuleList_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        MdiClientArea = Nothing
    End Sub

    Private Sub MenuLayoutAppQuit_Click(sender As Object, e As EventArgs) Handles MenuLayoutAppQuit.Click, MenuLayoutAppQuitU.Click
        SysMain.GetMainForm().DisplayFullScreen_AppQuit(sender, e)
    End Sub

End Class
