''' <summary>
''' One monitor window of a layout, as stored in the layout XML and handed to
''' ClassBridge.MonitorWindowCreator.
''' </summary>
<Serializable()>
Public Class MonitorSave
    Public Point As Point
    Public Zindex As Integer
    Public NowMonitorSize As Integer
    Public OldMonitosize As Integer
    Public AllowMove As Boolean
    Public InternalID As Long
    Public ComID As Integer
    Public ModuleID As Integer
    Public ModuleType As Integer
    Public MaxMemberIndex As Integer
    Public AlarmColor As Integer
    Public NormalColor As Integer
    Public BackgroundColor As Integer
    Public ItemEnabled() As Integer
    Public Item2332_Enabled() As Boolean
End Class
