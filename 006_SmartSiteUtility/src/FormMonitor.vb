Imports Brilavel.SmartSite.LibBridge
Imports Brilavel.SmartSite.LibLayout
Imports Brilavel.SmartSite.MainObject

''' <summary>
''' モニター窓: a measurement module on the layout, with one tile (ControlMonitor) per channel
''' showing the measured value in the normal or alarm colour. Its context menu asks the main
''' window for the display digits of the module's channels.
''' </summary>
Public Class FormMonitor
    Inherits FormBaseMonitor

    ''' <summary>
    ''' Raised from the Digits menu with this one module and the names of all its channels,
    ''' including disabled ones.
    ''' </summary>
    Public Event MeasValueDigitEvent(ByVal measModules As List(Of ClassMeasModule), ByVal channels As List(Of String))

    Protected LayoutManager As ClassLayoutManager
    Protected WithEvents ModObj As ClassMeasModule
    Protected Tiles As New List(Of ControlMonitor)
    ''' <summary>
    ''' Index 0 holds the normal colour and index 1 the alarm colour. Each tile gets the pair
    ''' together.
    ''' </summary>
    Protected MonitorColor() As Color = {Color.Lime, Color.Red}
    Protected MonitorSize As Integer

    Private TitleLabel As New Label()
    Private TilePanel As New FlowLayoutPanel()
    Private WithEvents MenuDigit As New MenuItem()
    Private DragStart As Point
    Private Dragging As Boolean

    ''' <summary>
    ''' With a save, this restores movability, size and colours. A stored colour of 0 keeps the
    ''' default. Without a save, every default stays.
    ''' </summary>
    Public Sub New(ByVal LayoutManager As ClassLayoutManager, ByVal ModObj As ClassMeasModule, ByVal Save As MonitorSave)
        Me.LayoutManager = LayoutManager
        Me.ModObj = ModObj
        If Save IsNot Nothing Then
            MoveEnabled = Save.AllowMove
            MonitorSize = Save.NowMonitorSize
            If Save.NormalColor <> 0 Then MonitorColor(0) = Color.FromArgb(Save.NormalColor)
            If Save.AlarmColor <> 0 Then MonitorColor(1) = Color.FromArgb(Save.AlarmColor)
            If Save.BackgroundColor <> 0 Then BackColor = Color.FromArgb(Save.BackgroundColor)
        End If
        BorderStyle = BorderStyle.FixedSingle
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        TitleLabel.Dock = DockStyle.Top
        TitleLabel.Text = ModObj.FullName
        TilePanel.Dock = DockStyle.Fill
        TilePanel.AutoSize = True
        TilePanel.FlowDirection = FlowDirection.TopDown
        ' Tiles exist only for enabled channels. So a tile's index differs from its channel's
        ' index once any earlier channel is disabled.
        For Each m As ClassMeasMember In ModObj.MeasMember
            If Not m.Enabled Then Continue For
            Dim Tile As New ControlMonitor(m)
            Tile.MonitorSize = MonitorSize
            Tiles.Add(Tile)
            TilePanel.Controls.Add(Tile)
        Next
        ' The control added last docks first, so the title takes the top and the tile panel fills
        ' what remains.
        Controls.Add(TilePanel)
        Controls.Add(TitleLabel)
        MenuDigit.Text = "Digits..."
        ContextMenu = New ContextMenu(New MenuItem() {MenuDigit})
        ' The title shares the window's menu, so a right-click on the title opens it too.
        TitleLabel.ContextMenu = ContextMenu
        AddHandler TitleLabel.MouseDown, AddressOf Title_MouseDown
        AddHandler TitleLabel.MouseMove, AddressOf Title_MouseMove
        AddHandler TitleLabel.MouseUp, AddressOf Title_MouseUp
        RefreshValues()
    End Sub

    Public Overrides Function SaveMonitor() As MonitorSave
        Dim m As MonitorSave = MyBase.SaveMonitor()
        m.InternalID = ModObj.InternalID
        m.ComID = ModObj.ComID
        m.ModuleID = ModObj.ModuleID
        m.ModuleType = ModObj.ModuleType
        ' MaxMemberIndex counts every channel, disabled ones included, not only those with tiles.
        m.MaxMemberIndex = ModObj.MeasMember.Length - 1
        m.NowMonitorSize = MonitorSize
        m.NormalColor = MonitorColor(0).ToArgb
        m.AlarmColor = MonitorColor(1).ToArgb
        Return m
    End Function

    ''' <summary>
    ''' Each tile redraws its value with the colour pair. A tile whose width changed is set back to
    ''' the window's monitor size.
    ''' </summary>
    Protected Sub RefreshValues()
        For Each t As ControlMonitor In Tiles
            t.RefreshMeasValue(MonitorColor)
            If t.IsWidthChanged Then t.MonitorSize = MonitorSize
        Next
    End Sub

    ''' <summary>
    ''' The event may arrive off the UI thread. BeginInvoke queues the refresh on the UI thread
    ''' without waiting, and a disposed window is not refreshed.
    ''' </summary>
    Private Sub ModObj_UpdateMeasValue(sender As ClassMeasModule) Handles ModObj.UpdateMeasValue
        If IsDisposed Then Return
        If InvokeRequired Then
            BeginInvoke(New MethodInvoker(AddressOf RefreshValues))
        Else
            RefreshValues()
        End If
    End Sub

    Private Sub MenuDigit_Click(sender As Object, e As EventArgs) Handles MenuDigit.Click
        Dim Channels As List(Of String) = ModObj.MeasMember.Select(Function(m) m.GetMemberSetting.Name).ToList()
        RaiseEvent MeasValueDigitEvent(New List(Of ClassMeasModule) From {ModObj}, Channels)
    End Sub

    ''' <summary>
    ''' The window is dragged by its title while moving is allowed.
    ''' </summary>
    Private Sub Title_MouseDown(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Left AndAlso MoveEnabled Then
            Dragging = True
            DragStart = e.Location
        End If
    End Sub

    Private Sub Title_MouseMove(sender As Object, e As MouseEventArgs)
        ' e is relative to the title, which moves with the window, so each move applies only the
        ' offset from the press point. For example, pressed at (10,5) and moved to (14,8), the
        ' window shifts 4 right and 3 down.
        If Dragging Then Location = New Point(Left + e.X - DragStart.X, Top + e.Y - DragStart.Y)
    End Sub

    Private Sub Title_MouseUp(sender As Object, e As MouseEventArgs)
        Dragging = False
    End Sub
End Class

''' <summary>
''' The monitor window of the 2321 module.
''' </summary>
Public Class FormMonitor2321
    Inherits FormMonitor

    Public Sub New(ByVal LayoutManager As ClassLayoutManager, ByVal ModObj As ClassMeasModule, ByVal Save As MonitorSave)
        MyBase.New(LayoutManager, ModObj, Save)
    End Sub
End Class

''' <summary>
''' The monitor window of the 2332 module: its items are shown as stored (Item2332_Enabled).
''' </summary>
Public Class FormMonitor2332_2
    Inherits FormMonitor

    Public Sub New(ByVal LayoutManager As ClassLayoutManager, ByVal ModObj As ClassMeasModule, ByVal Save As MonitorSave)
        MyBase.New(LayoutManager, ModObj, Save)
        If Save IsNot Nothing AndAlso Save.Item2332_Enabled IsNot Nothing Then
            ' Stored flags are applied to the first tiles, up to the shorter length. With 4 tiles
            ' and 3 flags, the fourth tile keeps its visibility.
            For i As Integer = 0 To Math.Min(Tiles.Count, Save.Item2332_Enabled.Length) - 1
                Tiles(i).Visible = Save.Item2332_Enabled(i)
            Next
        End If
    End Sub

    Public Overrides Function SaveMonitor() As MonitorSave
        Dim m As MonitorSave = MyBase.SaveMonitor()
        ' One flag is stored per tile, in tile order, which matches the order the constructor
        ' reads back.
        m.Item2332_Enabled = Tiles.Select(Function(t) t.Visible).ToArray()
        Return m
    End Function
End Class

''' <summary>
''' The monitor window of the 2341 and 2342 modules.
''' </summary>
Public Class FormMonitor234x
    Inherits FormMonitor

    ''' <summary>
    ''' All restoring of the save happens in the base constructor.
    ''' </summary>
    Public Sub New(ByVal LayoutManager As ClassLayoutManager, ByVal ModObj As ClassMeasModule, ByVal Save As MonitorSave)
        MyBase.New(LayoutManager, ModObj, Save)
    End Sub
End Class
