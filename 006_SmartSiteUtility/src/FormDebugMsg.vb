Imports Brilavel.SmartSite.MainObject

''' <summary>
''' デバッグ表示: the list's modules and the state of the system manager, refreshed by the
''' manager's refresher.
''' </summary>
Public Class FormDebugMsg

    Private SystemManager As ClassSystemManager

    Public Sub New(ByVal SystemManager As ClassSystemManager)
        InitializeComponent()
        Me.SystemManager = SystemManager
    End Sub

    ''' <summary>
    ''' The text is built once on Load from the system manager's current state.
    ''' </summary>
    Private Sub FormDebugMsg_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim sb As New System.Text.StringBuilder
        sb.AppendLine("List: " & SystemManager.GetConfigurationName())
        sb.AppendLine("Monitoring: " & SystemManager.IsMonitoring.ToString() & "  Recording: " & SystemManager.IsRecording.ToString())
        ' The creation and finalize counters kept by ModuleAppSetting, shown side by side as
        ' "new/finalize".
        sb.AppendLine("SystemManager new/finalize: " & ModuleAppSetting.SysManNewCount & "/" & ModuleAppSetting.SysManFinalizeCount)
        Dim Coms() As ClassComModule = SystemManager.GetAllComModule()
        ' When GetAllComModule returns Nothing, the text stays at the three header lines.
        If Coms IsNot Nothing Then
            For Each c As ClassComModule In Coms
                sb.AppendLine(c.FullName)
                Dim Meass() As ClassMeasModule = c.GetAllMeasModule()
                ' A communication module whose GetAllMeasModule returns Nothing gets only its own
                ' line.
                If Meass Is Nothing Then Continue For
                For Each m As ClassMeasModule In Meass
                    sb.AppendLine("  " & m.FullName & " (type " & m.ModuleType & ")")
                Next
            Next
        End If
        TextLog.Text = sb.ToString()
    End Sub
End Class
