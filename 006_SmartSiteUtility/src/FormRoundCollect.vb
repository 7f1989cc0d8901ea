Imports Brilavel.SmartSite.MainObject

''' <summary>
''' 巡回計測: the time of day of the round collection and whether it collects in blocks (kept in
''' SSUtil.xml).
''' </summary>
Public Class FormRoundCollect

    Private SystemManager As ClassSystemManager

    Public Sub New(ByVal SystemManager As ClassSystemManager)
        InitializeComponent()
        Me.SystemManager = SystemManager
    End Sub

    Private Sub FormRoundCollect_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Reads the stored round collection setting into the controls.
        Dim s = ModuleAppSetting.FormRoundCollectSetting
        CheckBlockCollect.Checked = s.fBlockCollect
        ' The stored hour and minute are clamped to 0–23 and 0–59 before they reach the controls,
        ' so a stored 25 shows as 23 and a stored -1 shows as 0.
        NumericHour.Value = Math.Max(0, Math.Min(23, s.Hour))
        NumericMinute.Value = Math.Max(0, Math.Min(59, s.Minute))
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        Dim s = ModuleAppSetting.FormRoundCollectSetting
        s.fBlockCollect = CheckBlockCollect.Checked
        s.Hour = CInt(NumericHour.Value)
        s.Minute = CInt(NumericMinute.Value)
        ' The edited value is assigned back to the property, so the store does not depend on s
        ' referring to the stored object.
        ModuleAppSetting.FormRoundCollectSetting = s
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
