Imports Brilavel.SmartSite.MainObject
Imports Brilavel.SmartSite.MainObject.ModuleMeasMember

''' <summary>
''' 一括アラーム設定: one alarm (on/off, low and high limit) set on the given channel, or on every
''' channel of the list when none is given.
''' </summary>
Public Class FormAllAlarmSetting

    Private SystemManager As ClassSystemManager
    ''' <summary>
    ''' Nothing means the alarm is applied to every channel of the list.
    ''' </summary>
    Private MeasMember As ClassMeasMember

    Public Sub New(ByVal SystemManager As ClassSystemManager, ByVal MeasMember As ClassMeasMember)
        InitializeComponent()
        Me.SystemManager = SystemManager
        Me.MeasMember = MeasMember
    End Sub

    ''' <summary>
    ''' Either the single given channel, wrapped in a one-element array, or all channels from the
    ''' system manager.
    ''' </summary>
    Private Function GetTargets() As ClassMeasMember()
        If MeasMember IsNot Nothing Then Return New ClassMeasMember() {MeasMember}
        Return SystemManager.GetAllMeasMember()
    End Function

    Private Sub FormAllAlarmSetting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' With one channel, the controls start from its current normal alarm. For the whole list
        ' they keep their designer defaults, and the label shows the list name.
        If MeasMember IsNot Nothing Then
            LabelTarget.Text = MeasMember.FullName
            Dim s As ClassMeasMemberSetting = MeasMember.GetMemberSetting()
            CheckAlarmEnabled.Checked = s.Alarm.Enabled
            TextLo.Text = s.ToAlarmString(s.Alarm.LoValue)
            TextHi.Text = s.ToAlarmString(s.Alarm.HiValue)
        Else
            LabelTarget.Text = SystemManager.GetConfigurationName()
        End If
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        ' Two passes: every target's setting is checked and filled first, and only when all
        ' succeed are they applied. A failure on one channel returns with no channel changed.
        Dim Settings As New List(Of KeyValuePair(Of ClassMeasMember, ClassMeasMemberSetting))
        For Each m As ClassMeasMember In GetTargets()
            Dim s As ClassMeasMemberSetting = m.GetMemberSetting()
            Dim Msg As String = ""
            ' Always the normal alarm (fIntAlarm False). Example: Lo "10" with Hi empty checks as
            ' 10 against 10 and passes; the low limit is set from "10" and the high limit is built
            ' from the empty text, which leaves it unset.
            If Not DialogAlarmSetting.SetAlarm(s, False, CheckAlarmEnabled.Checked, TextLo.Text, TextHi.Text, Msg) Then
                MsgBox(Msg, MsgBoxStyle.Exclamation)
                Return
            End If
            Settings.Add(New KeyValuePair(Of ClassMeasMember, ClassMeasMemberSetting)(m, s))
        Next
        For Each p In Settings
            p.Key.SetMemberSetting(p.Value)
        Next
        ' Saved once, after every target has received its setting.
        SystemManager.SaveSetting()
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
