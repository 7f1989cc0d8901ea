Imports HiLib = Brilavel.SmartSite.Lib

''' <summary>
''' Marks the start and the end of the program in the application log.
''' </summary>
Public Class ClassLogEx

    Public Shared Sub LogStart()
        HiLib.ModuleSystem.ClassLog.OutLog("Application Start " & Application.ProductVersion, HiLib.ModuleSystem.ClassLog.LogLevel.High)
    End Sub

    Public Shared Sub LogEnd()
        HiLib.ModuleSystem.ClassLog.OutLog("Application End", HiLib.ModuleSystem.ClassLog.LogLevel.High)
    End Sub

End Class
