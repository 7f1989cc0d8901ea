Imports Brilavel.SmartSite.Lib

''' <summary>
''' Application-wide helpers shared by the SmartSite parts.
''' </summary>
Public Module ModuleApp

    ''' <summary>
    ''' The viewer program started for record files; it lies beside the application.
    ''' </summary>
    Public Const SmartSiteViewerFile As String = "SmartSiteViewer.exe"

    ''' <summary>
    ''' Reports a state the code never expects to reach.
    ''' </summary>
    Public Sub BugMsgBox(ByVal Place As String)
        ModuleSystem.ClassLog.OutLog("Bug: " & Place, ModuleSystem.ClassLog.LogLevel.High)
        ModuleSystem.AppMsgBox("Bug: " & Place, MsgBoxStyle.Critical)
    End Sub

    ''' <summary>
    ''' Starts the viewer program with a record file (an empty name opens it without one).
    ''' </summary>
    Public Sub OpenSmartSiteViewer(ByVal FileName As String, ByVal Owner As IWin32Window)
        Dim ViewerPath As String = ModuleSystem.AppPathYen & SmartSiteViewerFile
        If Not IO.File.Exists(ViewerPath) Then
            ModuleSystem.AppMsgBox(ViewerPath, MsgBoxStyle.Exclamation)
            Return
        End If
        Dim Args As String = If(String.IsNullOrEmpty(FileName), "", """" & FileName & """")
        Process.Start(ViewerPath, Args)
    End Sub

End Module
