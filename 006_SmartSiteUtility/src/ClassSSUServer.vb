''' <summary>
''' The SSU server that SysMain opens when the server option (SmartSiteServer.exe beside the
''' program) is present, and closes after the last main window. The server program and its
''' protocol are not part of this tree and the option is a licence check, so this build never
''' reaches it: the object only marks the server as open until Close.
''' </summary>
Public Class ClassSSUServer

    Private fOpen As Boolean

    Public Sub New()
        fOpen = True
        Brilavel.SmartSite.Lib.ModuleSystem.ClassLog.OutLog("SSU server open", Brilavel.SmartSite.Lib.ModuleSystem.ClassLog.LogLevel.High)
    End Sub

    Public Sub Close()
        If Not fOpen Then Return
        fOpen = False
        Brilavel.SmartSite.Lib.ModuleSystem.ClassLog.OutLog("SSU server close", Brilavel.SmartSite.Lib.ModuleSystem.ClassLog.LogLevel.High)
    End Sub
End Class
