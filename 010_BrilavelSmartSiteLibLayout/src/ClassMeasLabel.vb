Imports Brilavel.SmartSite.MainObject

''' <summary>
''' Shows the measured value of one member with its unit, in the normal or the alarm colour.
''' </summary>
Public Class ClassMeasLabel
    Inherits ClassFormControl

    Private Label1 As New Label
    Private Tool As New ToolTip

    ''' <summary>
    ''' CreateData is the member of a new part (it may be Nothing); a loaded part takes it from
    ''' SaveData.
    ''' </summary>
    Public Sub New(ByVal CreateData As ClassMeasMember, ByVal SaveData As ControlSave, ByVal Pos As Point, ByVal a_Parent As Control, ByVal LayoutManager As ClassLayoutManager)
        MyBase.New(LayoutManager)

        With Label1
            .Location = Pos
            .TextAlign = ContentAlignment.MiddleRight
        End With

        a_Parent.Controls.Add(Label1)

        Init(Label1, EnumLayoutPartsType.MeasLabel, CreateData, SaveData, EnumAttribute.UseMeasMember)

        ' This runs after Init, so MeasMember is already known. The label shows a value at once
        ' instead of waiting for the first update.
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

    Protected Overrides Sub ov_UpdateMeasValue()
        Dim m As ClassMeasMember = MeasMember
        If m Is Nothing Then
            ' With no member, "----" is shown in the normal colour.
            Label1.Text = "----"
            Label1.ForeColor = ForeColor(Colors.Normal)
            Exit Sub
        End If

        If m.IsMeasValueValid() Then
            If m.IsLogic Then
                ' A logic member shows ON only when the value is exactly 1; any other valid value
                ' shows OFF.
                Label1.Text = If(m.MeasValue = 1, "ON", "OFF")
            Else
                Label1.Text = m.Format(m.MeasValue)
            End If
        Else
            ' An invalid value is not formatted; the member's own text for it is shown.
            Label1.Text = m.StrMeasValue
        End If
        ' The colour is chosen apart from the text, so an alarm shows in the alarm colour even
        ' when the value is invalid.
        Label1.ForeColor = ForeColor(If(m.IsAlarm, Colors.Alarm, Colors.Normal))
    End Sub

    Protected Overrides Sub ov_ChangedForeColor()
        ov_UpdateMeasValue()
    End Sub

    Protected Overrides Sub ov_ChangedMeasMember()
        ' A member change refreshes only the tooltip; the text follows on the next value update.
        SetToolTip_MeasMember()
    End Sub

    Protected Overrides Sub ov_UpdateSetting(ByVal sender As ClassMeasMember)
        SetToolTip_MeasMember()
        ov_UpdateMeasValue()
    End Sub
End Class
