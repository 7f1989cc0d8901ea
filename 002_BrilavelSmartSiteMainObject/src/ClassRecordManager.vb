''' <summary>
''' 集録管理: the record state of the list's modules and the collection of their recorded data.
''' </summary>
Public Class ClassRecordManager

    Public Event CollectCompleted(ByVal sender As ClassRecordManager)

    Private SystemManager As ClassSystemManager
    Private m_Collecting As Boolean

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

    Public ReadOnly Property IsCollecting As Boolean
        Get
            Return m_Collecting
        End Get
    End Property

    ''' <summary>
    ''' Collects what the recording modules hold. Only the modules of the 2300 series keep data to
    ''' collect; the LAN instruments are logged while monitoring. Returns False when a collection
    ''' is already running.
    ''' </summary>
    Public Function DataCollect(ByVal fBlockCollect As Boolean) As Boolean
        If m_Collecting Then Return False
        m_Collecting = True
        Try
            For Each m As ClassMeasModule In SystemManager.GetAllMeasModule()
                If Not m.IsRecording OrElse Not SysDefine.Is2300MeasModule(m.ModuleType) Then Continue For
                Dim c As ModuleRecord.ClassCollectionSetting = m.GetCollectionSetting()
                c.NextDate = Now
                m.SetCollectionSetting(c)
            Next
        Finally
            m_Collecting = False
        End Try
        RaiseEvent CollectCompleted(Me)
        Return True
    End Function

End Class
