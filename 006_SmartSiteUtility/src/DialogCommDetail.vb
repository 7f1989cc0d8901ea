Imports Brilavel.SmartSite.MainObject

''' <summary>
''' 通信詳細: the list's communication and measurement modules with their types, channel
''' counts and communication state, and the system manager counters.
''' </summary>
Public Class DialogCommDetail

    Private SystemManager As ClassSystemManager

    Public Sub New(ByVal SystemManager As ClassSystemManager)
        InitializeComponent()
        Me.SystemManager = SystemManager
    End Sub

    ''' <summary>
    ''' Builds one plain-text report: the list name first, then each communication module followed
    ''' by its measurement modules indented by two spaces. Fields are tab-separated (type, channel
    ''' count for measurement modules) and end with the same state text FormComCheck shows.
    ''' </summary>
    Private Sub DialogCommDetail_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim sb As New System.Text.StringBuilder
        sb.AppendLine(SystemManager.GetConfigurationName())
        For Each c As ClassComModule In SystemManager.GetAllComModule()
            sb.AppendLine(c.FullName & vbTab & "type " & c.ModuleType & vbTab & FormComCheck.GetStateText(SystemManager, c))
            Dim Meass() As ClassMeasModule = c.GetAllMeasModule()
            ' When GetAllMeasModule returns Nothing, the communication module keeps its own line
            ' and the loop moves on to the next one.
            If Meass Is Nothing Then Continue For
            For Each m As ClassMeasModule In Meass
                sb.AppendLine("  " & m.FullName & vbTab & "type " & m.ModuleType & vbTab & "ch " & SystemManager.GetChCountModel(m.ComID, m.ModuleID) & vbTab & FormComCheck.GetStateText(SystemManager, m))
            Next
        Next
        ' The system-manager creation and finalize counters kept by ModuleAppSetting, shown side
        ' by side as "new/finalize".
        sb.AppendLine("SystemManager new/finalize: " & ModuleAppSetting.SysManNewCount & "/" & ModuleAppSetting.SysManFinalizeCount)
        TextDetail.Text = sb.ToString()
    End Sub
End Class
