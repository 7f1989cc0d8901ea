Imports Brilavel.SmartSite.MainObject

''' <summary>
''' 集録開始／停止: starts recording on every module that has channels to record (with an optional
''' stop date) or stops the recording of all modules.
''' </summary>
Public Class FormStartStop

    Private SystemManager As ClassSystemManager

    Public Sub New(ByVal SystemManager As ClassSystemManager)
        InitializeComponent()
        Me.SystemManager = SystemManager
    End Sub

    Private Sub FormStartStop_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DateTimePickerStop.Value = Now.AddDays(1)
        ShowState()
    End Sub

    Private Sub ShowState()
        Dim fRec As Boolean = SystemManager.IsRecording
        LabelRecording.Visible = fRec
        Dim Started = SystemManager.GetAllMeasModule().Where(Function(m) m.IsRecording).Select(Function(m) m.RecordStartDate)
        TextStart.Text = If(Started.Any(), Started.Min().ToString("G"), "")
        ButtonStart.Enabled = Not fRec
        ButtonStop.Enabled = fRec
        CheckStopDate.Enabled = Not fRec
        DateTimePickerStop.Enabled = Not fRec AndAlso CheckStopDate.Checked
    End Sub

    ''' <summary>
    ''' Hands the record setting to every module with members to record; a module whose check
    ''' fails stops the start before any module records. False with the failing module's message.
    ''' </summary>
    Public Shared Function StartRecord(ByVal SystemManager As ClassSystemManager, ByVal StopDate As Date, ByRef Msg As String) As Boolean
        Dim s As New ModuleRecord.ClassRecordSetting
        s.Setting.RecStartDate = Now
        s.Setting.RecStopDate = StopDate
        Dim Targets = SystemManager.GetAllMeasModule().Where(Function(m) m.RecMemberCount <> 0).ToList()
        Msg = ""
        For Each m As ClassMeasModule In Targets
            If Not m.CheckRecord(s, Msg) Then Return False
        Next
        For Each m As ClassMeasModule In Targets
            m.SetRecordSetting(s)
        Next
        SystemManager.SaveSetting()
        Return True
    End Function

    ''' <summary>
    ''' Ends the recording of every module.
    ''' </summary>
    Public Shared Sub StopRecord(ByVal SystemManager As ClassSystemManager)
        For Each m As ClassMeasModule In SystemManager.GetAllMeasModule()
            If Not m.IsRecording Then Continue For
            Dim c As ModuleRecord.ClassCollectionSetting = m.GetCollectionSetting()
            c.Recording = False
            m.SetCollectionSetting(c)
        Next
        SystemManager.SaveSetting()
    End Sub

    Private Sub CheckStopDate_CheckedChanged(sender As Object, e As EventArgs) Handles CheckStopDate.CheckedChanged
        DateTimePickerStop.Enabled = CheckStopDate.Checked
    End Sub

    Private Sub ButtonStart_Click(sender As Object, e As EventArgs) Handles ButtonStart.Click
        Dim Msg As String = ""
        If Not StartRecord(SystemManager, If(CheckStopDate.Checked, DateTimePickerStop.Value, Nothing), Msg) Then
            MsgBox(Msg, MsgBoxStyle.Exclamation)
        End If
        ShowState()
    End Sub

    Private Sub ButtonStop_Click(sender As Object, e As EventArgs) Handles ButtonStop.Click
        StopRecord(SystemManager)
        ShowState()
    End Sub
End Class
