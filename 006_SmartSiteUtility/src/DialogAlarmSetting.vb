Imports Brilavel.SmartSite.MainObject
Imports Brilavel.SmartSite.MainObject.ModuleMeasMember

''' <summary>
''' アラーム設定: per channel, whether its alarm is on and its low and high limits (in the
''' channel's base unit; an empty limit is unset). DialogIntAlarmSetting edits the internal
''' alarm of the same channels.
''' </summary>
Public Class DialogAlarmSetting

    Protected SystemManager As ClassSystemManager
    Private fIntAlarm As Boolean

    Public Sub New(ByVal SystemManager As ClassSystemManager)
        Me.New(SystemManager, False)
    End Sub

    Protected Sub New(ByVal SystemManager As ClassSystemManager, ByVal fIntAlarm As Boolean)
        InitializeComponent()
        Me.SystemManager = SystemManager
        Me.fIntAlarm = fIntAlarm
    End Sub

    Private Sub DialogAlarmSetting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DataGridAlarm.Rows.Clear()
        For Each m As ClassMeasMember In SystemManager.GetAllMeasMember()
            Dim s As ClassMeasMemberSetting = m.GetMemberSetting()
            Dim a As ClassMeasMemberSetting.StructAlarm = If(fIntAlarm, s.IntAlarm, s.Alarm)
            Dim i As Integer = DataGridAlarm.Rows.Add(m.FullName, m.Comment, a.Enabled, s.ToAlarmString(a.LoValue), s.ToAlarmString(a.HiValue), m.UnitWithoutExp)
            DataGridAlarm.Rows(i).Tag = m
        Next
    End Sub

    ''' <summary>
    ''' The alarm of a setting with the typed limits; False with a message when a limit is no
    ''' number or the low limit lies above the high one.
    ''' </summary>
    Public Shared Function SetAlarm(ByVal s As ClassMeasMemberSetting, ByVal fIntAlarm As Boolean, ByVal Enabled As Boolean, ByVal LoStr As String, ByVal HiStr As String, ByRef Msg As String) As Boolean
        Msg = ""
        ' An empty limit is unset; the other one stands in for it in the check.
        Dim Lo As String = If(String.IsNullOrWhiteSpace(LoStr), HiStr, LoStr)
        Dim Hi As String = If(String.IsNullOrWhiteSpace(HiStr), LoStr, HiStr)
        If Not String.IsNullOrWhiteSpace(Lo) AndAlso
           ClassMeasMemberSetting.CheckAlarmString_Monitoring(Lo.Trim(), Hi.Trim(), Msg) <> ClassMeasMemberSetting.CheckAlarmStringResult.Success Then
            Return False
        End If
        Dim a As ClassMeasMemberSetting.StructAlarm = If(fIntAlarm, s.IntAlarm, s.Alarm)
        a.Enabled = Enabled
        a.LoValue = s.ToAlarmLoValue(LoStr)
        a.HiValue = s.ToAlarmHiValue(HiStr)
        If fIntAlarm Then s.IntAlarm = a Else s.Alarm = a
        Return True
    End Function

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        Dim Settings As New List(Of KeyValuePair(Of ClassMeasMember, ClassMeasMemberSetting))
        For Each r As DataGridViewRow In DataGridAlarm.Rows
            Dim m As ClassMeasMember = CType(r.Tag, ClassMeasMember)
            Dim s As ClassMeasMemberSetting = m.GetMemberSetting()
            Dim Msg As String = ""
            If Not SetAlarm(s, fIntAlarm, CBool(r.Cells(ColumnEnabled.Index).Value), CStr(r.Cells(ColumnLo.Index).Value), CStr(r.Cells(ColumnHi.Index).Value), Msg) Then
                DataGridAlarm.CurrentCell = r.Cells(ColumnLo.Index)
                MsgBox(m.FullName & vbCrLf & Msg, MsgBoxStyle.Exclamation)
                Return
            End If
            Settings.Add(New KeyValuePair(Of ClassMeasMember, ClassMeasMemberSetting)(m, s))
        Next
        For Each p In Settings
            p.Key.SetMemberSetting(p.Value)
        Next
        SystemManager.SaveSetting()
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
