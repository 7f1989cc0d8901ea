Imports BRILAVEL.GENNECT.One.Common.IpcCommunication.Guids

''' <summary>
''' The program's values from its GENNECT One start arguments (GennectGuid::, GennectRootDir::,
''' UiLanguage::, read by SysMain) and the names the program and its parent use on the IPC pipes
''' (as 013's RealTimeLoggingMainController names them).
''' </summary>
Public NotInheritable Class GennectGlobalVariable

    ''' <summary>This program's name on the IPC pipes.</summary>
    Public Shared ReadOnly AppFriendlyName As String = "Dashboard"

    ''' <summary>The parent program's name on the IPC pipes.</summary>
    Public Shared ReadOnly ParentAppFriendlyName As String = "GennectOne"

    ''' <summary>The parent's process id (GennectGuid::).</summary>
    Public Shared ProcessIdReceiver As Integer

    ''' <summary>The parent's pipe, when the program was started by it; Nothing otherwise.</summary>
    Public Shared IpcGuidReceiver As IpcGuidReceiver

    ''' <summary>The data folder given by the parent (GennectRootDir::).</summary>
    Public Shared DataRootDir As String

    ''' <summary>The language given by the parent (UiLanguage::), before the saved setting.</summary>
    Public Shared UiLanguage As String

    Private Sub New()
    End Sub
End Class
