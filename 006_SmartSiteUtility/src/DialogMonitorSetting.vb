Imports Brilavel.SmartSite.MainObject

''' <summary>
''' モニター設定: whether monitoring starts by itself when the main window opens.
''' </summary>
Public Class DialogMonitorSetting

    Private SystemManager As ClassSystemManager

    Public Sub New(ByVal SystemManager As ClassSystemManager)
        InitializeComponent()
        Me.SystemManager = SystemManager
    End Sub

    ''' <summary>
    ''' Shows the current AutoStart flag of the system manager's monitor setting.
    ''' </summary>
    Private Sub DialogMonitorSetting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CheckAutoStart.Checked = SystemManager.MonitorSetting.AutoStart
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        ' The flag is set on the system manager and SaveSetting follows at once, so it is stored
        ' with the list's other settings. Cancel leaves both untouched.
        SystemManager.MonitorSetting.AutoStart = CheckAutoStart.Checked
        SystemManager.SaveSetting()
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
