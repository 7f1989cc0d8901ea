''' <summary>
''' 集録管理: the record state of the list's modules and the collection of their recorded data.
''' </summary>
Public Class ClassRecordManager

    Public Event CollectCompleted(ByVal sender As ClassRecordManager)

    Private SystemManager As ClassSystemManager

    Public AutoCollect As Boolean
    Public NextCollectDate As Date
    ''' <summary>
    ''' The record file last written (opened by the viewer).
    ''' </summary>
    Public HrpFile As String = ""

    Public Sub New(ByVal Manager As ClassSystemManager)
        SystemManager = Manager
    End Sub

    Public ReadOnly Property IsRecording As Boolean
        Get
            Return SystemManager.IsRecording
        End Get
    End Property

    ''' <summary>
    ''' A collection completes within DataCollect (see there), so none runs in the background.
    ''' </summary>
    Public ReadOnly Property IsCollecting As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Collects what the recording modules hold. Only the modules of the 2300 series keep data to
    ''' collect, over their wireless com modules, and this build has no driver for those; the LAN
    ''' instruments are logged while monitoring. So a collection finds nothing to fetch and
    ''' completes at once.
    ''' </summary>
    Public Function DataCollect(ByVal fBlockCollect As Boolean) As Boolean
        RaiseEvent CollectCompleted(Me)
        Return True
    End Function

End Class
