Imports Brilavel.SmartSite.MainObject

''' <summary>
''' 内部アラーム設定: the internal alarm (watched while the alarm-watch mode is on) of each channel,
''' edited like DialogAlarmSetting.
''' </summary>
Public Class DialogIntAlarmSetting
    Inherits DialogAlarmSetting

    Public Sub New(ByVal SystemManager As ClassSystemManager)
        MyBase.New(SystemManager, True)
    End Sub
End Class
