''' <summary>
''' Slots through which the object model (002) creates modules and opens windows that live in the
''' application (006). The application fills them in at start-up, before any module exists.
''' </summary>
Public Class ClassBridge

    Public Delegate Function ComModuleCreatorDelegate(ByVal ModuleManager As Object, ByVal ModuleType As Integer, ByVal ID As Integer, ByVal fNewCreate As Boolean) As Object
    Public Delegate Function MeasModuleCreatorDelegate(ByVal ModuleManager As Object, ByVal ModuleType As Integer, ByVal ID As Integer, ByVal ComModule As Object, ByVal fNewCreate As Boolean) As Object
    Public Delegate Function MonitorWindowCreatorDelegate(ByVal ModObj As Object, ByVal Save As MonitorSave) As UserControl
    Public Delegate Function SettingFormShowerDelegate(ByVal ModObj As Object, ByVal InMapEditor As Boolean, ByVal TabPageIndex As Integer) As DialogResult
    Public Delegate Function MapEditorSendSettingShowerDelegate(ByVal ComModule As Object) As DialogResult
    Public Delegate Function AllPcAlarmSettingShowerDelegate(ByVal SysManager As Object, ByVal Member As Object) As DialogResult

    Public Shared ComModuleCreator As ComModuleCreatorDelegate
    Public Shared MeasModuleCreator As MeasModuleCreatorDelegate
    Public Shared MonitorWindowCreator As MonitorWindowCreatorDelegate
    Public Shared SettingFormShower As SettingFormShowerDelegate
    Public Shared MapEditorSendSettingShower As MapEditorSendSettingShowerDelegate
    Public Shared AllPcAlarmSettingShower As AllPcAlarmSettingShowerDelegate

    ''' <summary>
    ''' Opens a module's setting form through the slot the application filled in; Cancel when
    ''' no slot is set.
    ''' </summary>
    Public Shared Function ShowSettingFormFunc(ByVal ModObj As Object, ByVal InMapEditor As Boolean, ByVal TabPageIndex As Integer) As DialogResult
        If SettingFormShower Is Nothing Then Return DialogResult.Cancel
        Return SettingFormShower(ModObj, InMapEditor, TabPageIndex)
    End Function

End Class
