Imports Brilavel.SmartSite.MainObject

''' <summary>
''' Shows the upper (AlarmHiLabel) or lower (AlarmLoLabel) alarm limit of one member.
''' </summary>
Public Class ClassAlarmLabel
    Inherits ClassFormControl

    Private Label1 As New Label
    Private Tool As New ToolTip
    ''' <summary>
    ''' Chooses which limit is shown: AlarmHiLabel shows AlarmHiValue and any other type shows
    ''' AlarmLoValue.
    ''' </summary>
    Private PartsType As EnumLayoutPartsType

    Public Sub New(ByVal a_PartsType As EnumLayoutPartsType, ByVal CreateData As ClassMeasMember, ByVal SaveData As ControlSave, ByVal Pos As Point, ByVal a_Parent As Control, ByVal LayoutManager As ClassLayoutManager)
        MyBase.New(LayoutManager)

        PartsType = a_PartsType
        With Label1
            .Location = Pos
            .TextAlign = ContentAlignment.MiddleRight
        End With

        a_Parent.Controls.Add(Label1)

        ' Init runs before the tooltip and the text are set, because both read MeasMember.
        Init(Label1, PartsType, CreateData, SaveData, EnumAttribute.UseMeasMember)

        SetToolTip_MeasMember()
        ov_UpdateMeasValue()
    End Sub

    Protected Overrides Sub DisposeFunc()
        Tool.Dispose()
        Tool = Nothing
        Label1.Dispose()
        Label1 = Nothing
    End Sub

    Private Sub SetToolTip_MeasMember()
        If MeasMember IsNot Nothing Then
            Tool.SetToolTip(Label1, MeasMember.FullName)
        Else
            Tool.SetToolTip(Label1, My.Resources.Res_ClassLayout.Res_MemberNothing)
        End If
    End Sub

    ''' <summary>
    ''' An unset limit, or a member whose alarm is off, shows "----".
    ''' </summary>
    Protected Overrides Sub ov_UpdateMeasValue()
        Dim m As ClassMeasMember = MeasMember
        ' The colour is reset to normal on every update, and this label never switches to the
        ' alarm colour.
        Label1.ForeColor = ForeColor(Colors.Normal)
        If m Is Nothing OrElse Not m.AlarmEnabled Then
            Label1.Text = "----"
            Exit Sub
        End If

        ' For example, an AlarmHiLabel part reads AlarmHiValue; an AlarmLoLabel part reads
        ' AlarmLoValue.
        Dim v As Single = If(PartsType = EnumLayoutPartsType.AlarmHiLabel, m.AlarmHiValue, m.AlarmLoValue)
        If ClassMeasMember.IsMeasValueValid(v) Then
            ' A valid limit is shown in the member's own number format.
            Label1.Text = m.Format(v)
        Else
            Label1.Text = "----"
        End If
    End Sub

    Protected Overrides Sub ov_ChangedForeColor()
        ' Run again after a colour change so that the new normal colour is applied.
        ov_UpdateMeasValue()
    End Sub

    Protected Overrides Sub ov_ChangedMeasMember()
        ' A change of member updates only the tooltip here.
        SetToolTip_MeasMember()
    End Sub

    Protected Overrides Sub ov_UpdateSetting(ByVal sender As ClassMeasMember)
        ' A settings change can alter the name and the limits, so both the tooltip and the text
        ' are refreshed.
        SetToolTip_MeasMember()
        ov_UpdateMeasValue()
    End Sub
End Class
