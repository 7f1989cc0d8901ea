Imports Brilavel.SmartSite.MainObject

''' <summary>
''' A button that switches the alarm of one member on and off; it shows the alarm colour while
''' the alarm is on.
''' </summary>
Public Class ClassAlarmOnOffButton
    Inherits ClassFormControl

    Private Button1 As New Button
    Private Tool As New ToolTip

    Public Sub New(ByVal CreateData As ClassMeasMember, ByVal SaveData As ControlSave, ByVal Pos As Point, ByVal a_Parent As Control, ByVal LayoutManager As ClassLayoutManager)
        MyBase.New(LayoutManager)

        With Button1
            .Location = Pos
            .TextAlign = ContentAlignment.MiddleCenter
            .UseVisualStyleBackColor = False
        End With

        a_Parent.Controls.Add(Button1)

        ' EnableClickEvent is passed so that clicks reach ControlClickFunc.
        Init(Button1, EnumLayoutPartsType.AlarmOnOff, CreateData, SaveData, EnumAttribute.UseMeasMember Or EnumAttribute.EnableClickEvent)

        SetToolTip_MeasMember()
        ov_UpdateMeasValue()
    End Sub

    Protected Overrides Sub DisposeFunc()
        Tool.Dispose()
        Tool = Nothing
        Button1.Dispose()
        Button1 = Nothing
    End Sub

    Private Sub SetToolTip_MeasMember()
        If MeasMember IsNot Nothing Then
            Tool.SetToolTip(Button1, MeasMember.FullName)
        Else
            Tool.SetToolTip(Button1, My.Resources.Res_ClassLayout.Res_MemberNothing)
        End If
    End Sub

    Protected Overrides Sub ov_UpdateMeasValue()
        Dim m As ClassMeasMember = MeasMember
        ' With no member, the button shows ALARM OFF in the normal colour.
        If m Is Nothing OrElse Not m.AlarmEnabled Then
            Button1.Text = "ALARM OFF"
            Button1.ForeColor = ForeColor(Colors.Normal)
        Else
            Button1.Text = "ALARM ON"
            Button1.ForeColor = ForeColor(Colors.Alarm)
        End If
    End Sub

    ''' <summary>
    ''' Switches the alarm of the limit set in use (internal or normal watch mode).
    ''' </summary>
    Protected Overrides Sub ControlClickFunc()
        Dim m As ClassMeasMember = MeasMember
        ' A click does nothing when no member is set or the member is not enabled.
        If m Is Nothing OrElse Not m.Enabled Then Exit Sub

        ' Reads the member setting, flips one Enabled flag, and writes the setting back through
        ' SetMemberSetting.
        Dim s As ModuleMeasMember.ClassMeasMemberSetting = m.GetMemberSetting
        ' The watch mode picks the flag. For example, in internal watch mode with IntAlarm.Enabled
        ' False, a click sets it True and leaves Alarm unchanged.
        If SysManager.IsIntAlarmWatchMode Then
            s.IntAlarm.Enabled = Not s.IntAlarm.Enabled
        Else
            s.Alarm.Enabled = Not s.Alarm.Enabled
        End If
        m.SetMemberSetting(s)
        ' Redrawn at once from AlarmEnabled instead of waiting for a settings event.
        ov_UpdateMeasValue()
    End Sub

    Protected Overrides Sub ov_ChangedForeColor()
        ' Re-run so the newly chosen colour for the current state is applied.
        ov_UpdateMeasValue()
    End Sub

    Protected Overrides Sub ov_ChangedMeasMember()
        ' A change of member updates only the tooltip here.
        SetToolTip_MeasMember()
    End Sub

    Protected Overrides Sub ov_UpdateSetting(ByVal sender As ClassMeasMember)
        ' A settings change can alter the name and the alarm state, so both the tooltip and the
        ' button are refreshed.
        SetToolTip_MeasMember()
        ov_UpdateMeasValue()
    End Sub
End Class
