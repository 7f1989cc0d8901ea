Imports Brilavel.SmartSite.Lib
Imports Brilavel.SmartSite.MainObject

''' <summary>
''' A bar graph of one member's measured value (ControlGraphicBar), set up with FormGraphicBar.
''' </summary>
Public Class ClassMeasGraphic
    Inherits ClassFormControl

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below send the bar's MouseDown2, MouseMove2,
    ''' MouseUp2 and MouseLeave2 events into the base class's mouse handling.
    ''' </summary>
    Private WithEvents measGraphic As New ControlGraphicBar
    Private tool As New ToolTip
    Private menuGraphic As MenuItem

    ''' <summary>
    ''' The part's settings; Graphic holds the bar graph's own ones.
    ''' </summary>
    Private data As ControlSave

    Public Sub New(ByVal CreateData As ClassMeasMember, ByVal SaveData As ControlSave, ByVal Pos As Point, ByVal a_Parent As Control, ByVal LayoutManager As ClassLayoutManager)
        MyBase.New(LayoutManager)

        measGraphic.Location = Pos
        ' Only a new part starts at 40 by 120; with SaveData the size is left to Init.
        If SaveData Is Nothing Then measGraphic.Size = New Size(40, 120)
        a_Parent.Controls.Add(measGraphic)

        Init(measGraphic, EnumLayoutPartsType.GraphicBar, CreateData, SaveData, EnumAttribute.UseMeasMember Or EnumAttribute.DisableAutoSize)

        menuGraphic = New MenuItem(My.Resources.Res_ClassLayout.Res_DispSetting, AddressOf GraphicSetting_Click)
        ' Inserting at index 0 puts the display-settings entry first in the context menu.
        Context.MenuItems.Add(0, menuGraphic)

        DispMenuAutoSize(False)
        DispMenuFont(False)
        DispMenuForeColor(False)
        DispMenuTextAlign(False)

        ' At this point data is still Nothing, so ToControlSaveEach skips Graphic. A loaded
        ' Graphic is then shared by reference with SaveData, not copied. A new part gets a default
        ' GraphicItem, with range 0 to 100 and 5 scale divisions.
        data = ToControlSave()
        If SaveData IsNot Nothing AndAlso SaveData.Graphic IsNot Nothing Then
            data.Graphic = SaveData.Graphic
        Else
            data.Graphic = New GraphicItem
        End If

        ' This must come after data is assigned, because SetControlView reads and writes data.
        SetControlView()
    End Sub

    Protected Overrides Sub DisposeFunc()
        tool.Dispose()
        tool = Nothing
        measGraphic.Dispose()
        measGraphic = Nothing
    End Sub

    ''' <summary>
    ''' Hands the current colours and settings to the bar and draws it again.
    ''' </summary>
    Private Sub SetControlView()
        ' Parts loaded without Monitor get one here, before the colours are written into it.
        If data.Monitor Is Nothing Then data.Monitor = New MonitorItem
        data.Monitor.NormalColor = ForeColor(Colors.Normal).ToArgb
        data.Monitor.AlarmColor = ForeColor(Colors.Alarm).ToArgb
        data.BackgroundColor = LayoutControl.BackColor.ToArgb

        ' The settings are handed over first, so the panel size, proportion and gauge image that
        ' follow are built from the current data. The gauge image is cleared before it is rebuilt.
        measGraphic.SetControlSave(data, MeasMember)
        measGraphic.SetPanelSize()
        measGraphic.ClearGaugeImage()
        measGraphic.ChangeProportion()
        measGraphic.SetGaugeImage()

        If MeasMember IsNot Nothing Then
            measGraphic.SetToolTip(tool, MeasMember.FullName)
        Else
            measGraphic.SetToolTip(tool, My.Resources.Res_ClassLayout.Res_MemberNothing)
        End If
    End Sub

    Private Sub GraphicSetting_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The bar settings need a member, so without one the form is not opened.
        If MeasMember Is Nothing Then
            ModuleSystem.AppMsgBox(My.Resources.Res_ClassLayout.Res_MemberNothing, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' The form gets data itself and the live bar, not copies, so its edits change this part
        ' directly.
        Dim f As New FormGraphicBar(ControlMinLen, LayoutControl.Parent, LayoutControl, data, MeasMember, measGraphic)
        AddHandler f.UpdateControlView, AddressOf UpdateControlView
        f.ShowDialog()
        ' The handler is removed before Dispose, so the disposed form keeps no reference back to
        ' this part.
        RemoveHandler f.UpdateControlView, AddressOf UpdateControlView
        f.Dispose()
    End Sub

    ''' <summary>
    ''' FormGraphicBar wrote its colours into data; they become the part's own.
    ''' </summary>
    Private Sub UpdateControlView(ByVal sender As Object, ByVal e As EventArgs)
        ' The round trip copies the colours from data into the base class, and SetControlView then
        ' writes them back, so both stay in agreement.
        ForeColor(Colors.Normal) = Color.FromArgb(data.Monitor.NormalColor)
        ForeColor(Colors.Alarm) = Color.FromArgb(data.Monitor.AlarmColor)
        LayoutControl.BackColor = Color.FromArgb(data.BackgroundColor)
        SetControlView()
    End Sub

    Protected Overrides Sub ToControlSaveEach(ByVal c As ControlSave)
        ' This guard covers the ToControlSave call in the constructor, which runs before data is
        ' set.
        If data IsNot Nothing Then c.Graphic = data.Graphic
    End Sub

    Protected Overrides Sub ov_UpdateMeasValue()
        ' Value updates that arrive before the constructor has built data are ignored.
        If data Is Nothing Then Exit Sub
        measGraphic.ChangeProportion()
    End Sub

    Protected Overrides Sub ov_ChangedMeasMember()
        SetControlView()
    End Sub

    Protected Overrides Sub ov_ChangedForeColor()
        SetControlView()
    End Sub

    Protected Overrides Sub ov_UpdateSetting(ByVal sender As ClassMeasMember)
        SetControlView()
    End Sub

    Protected Overrides Sub BackColor_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The base class changes LayoutControl.BackColor, and SetControlView copies it into
        ' data.BackgroundColor.
        MyBase.BackColor_Click(sender, e)
        SetControlView()
    End Sub

    Protected Overrides Sub Control_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles measGraphic.MouseMove2
        MyBase.Control_MouseMove(sender, e)
    End Sub

    Protected Overrides Sub Control_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles measGraphic.MouseUp2
        MyBase.Control_MouseUp(sender, e)
        ' After a drag or resize ends, the bar is rebuilt. The guard skips a mouse-up that comes
        ' before setup or after disposal.
        If data IsNot Nothing AndAlso measGraphic IsNot Nothing Then SetControlView()
    End Sub

    Protected Overrides Sub Control_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles measGraphic.MouseDown2
        MyBase.Control_MouseDown(sender, e)
    End Sub

    Protected Overrides Sub Control_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles measGraphic.MouseLeave2
        MyBase.Control_MouseLeave(sender, e)
    End Sub
End Class
