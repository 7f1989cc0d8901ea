' Shows a state either as a picture or as a solid colour. The picture box displays one of two
' images (or an entry of the extended image list) or one of two colours, depending on whether any
' assigned member, module or communication module counts as ON. ov_UpdateMeasValue makes that
' choice and IsON decides ON for each object type and mode (connection status, alarm status or
' plain value). The constructor, the settings dialog and SetOperationMode all change the shared
' Setting, then call SetEventHandler and ov_UpdateMeasValue so alarm subscriptions and the display
' follow it. Alarm events and clicks feed back into the same update and acknowledgement path.
Imports Brilavel.SmartSite.MainObject

Public Class ClassIoPicture
    Inherits ClassFormControl

#Region "Field"
    Private PictureBox1 As New PictureBox
    Private Tool As New ToolTip
    ''' <summary>
    ''' Holds every persisted option for this control; when UseImage is False, ForeColor(0) and
    ''' ForeColor(1) supply the OFF and ON colours instead of images.
    ''' </summary>
    Private Setting As IoPictureItem
#End Region

#Region "Function"

    Public Sub New(ByVal CreateData As Object, ByVal SaveData As ControlSave, ByVal Pos As Point, ByVal a_Parent As Control, ByVal LayoutManager As ClassLayoutManager)
        MyBase.New(LayoutManager)

        If SaveData IsNot Nothing AndAlso SaveData.IoPicture IsNot Nothing Then
            ' 設定の復元
            Setting = SaveData.IoPicture

            ' Registers each saved image file with the layout manager before the first draw;
            ' GetUpperBound(0) makes the loop cover the whole array.
            Dim upb As Integer = Setting.Images.GetUpperBound(0)
            For cnt As Integer = 0 To upb
                LayManager.InitSetupImageFile(Setting.Images(cnt))
            Next
        Else
            ' 新規設定
            Setting = New IoPictureItem
        End If

        With PictureBox1
            ' 配置時のサイズ
            If SaveData Is Nothing Then .Size = New Size(32, 32)

            .Location = Pos
            .SizeMode = PictureBoxSizeMode.StretchImage
            .BorderStyle = Setting.BorderStyle
        End With

        a_Parent.Controls.Add(PictureBox1)

        ' 基本initialization
        ' 自動サイズ設定はIoPictureクラス内で行う
        Dim attr As EnumAttribute = EnumAttribute.FontSetEnable Or EnumAttribute.ForeColorSetEnable Or _
            EnumAttribute.BackColorSetEnable Or EnumAttribute.ColorBarSetEnable Or EnumAttribute.DispPartsMenu
        ' In colour mode no image can drive auto-size, so it is disabled from the start, matching
        ' what UpdateAttributeAutoSize does later.
        If Not Setting.UseImage Then
            attr = attr Or EnumAttribute.DisableAutoSize
        End If
        Init(PictureBox1, EnumLayoutPartsType.IoPicture, CreateData, SaveData, attr)

        ' メニュー追加
        Dim menuItemPartsSetting As New MenuItem _
            (My.Resources.Res_ClassLayout.Res_PartsSetting, AddressOf PartsSetting_Click)
        ' Index 0 puts the settings entry first in the context menu.
        Context.MenuItems.Add(0, menuItemPartsSetting)

        ' ForeColorでセットするので、この設定は無効
        DispMenuFont(False)
        DispMenuForeColor(False)
        ' BackColorでセットするので、この設定は無効
        DispMenuBackColor(False)
        ' 色帯でセットするので、この設定は無効
        DispMenuColorBar(False)

        SetToolTip_MeasMember()

        SetEventHandler()
        ov_UpdateMeasValue()
    End Sub

    Protected Overrides Sub DisposeFunc()
        Tool.Dispose()
        Tool = Nothing

        If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
        PictureBox1.Dispose()
        PictureBox1 = Nothing

        ' Without removal the alarm manager would keep a reference to this control and could call
        ' AlarmStatusChanged after PictureBox1 has been set to Nothing.
        RemoveHandler SysManager.GetAlarmManager().AlarmOccur, AddressOf AlarmStatusChanged
        RemoveHandler SysManager.GetAlarmManager().AlarmRecognized, AddressOf AlarmStatusChanged
    End Sub

    Private Sub SetEventHandler()
        ' 念のため念入りに
        RemoveHandler SysManager.GetAlarmManager().AlarmOccur, AddressOf AlarmStatusChanged
        RemoveHandler SysManager.GetAlarmManager().AlarmRecognized, AddressOf AlarmStatusChanged

        If Setting.fDispAlarmStatus Then
            ' アラームの状態を表示するか
            AddHandler SysManager.GetAlarmManager().AlarmOccur, AddressOf AlarmStatusChanged
            AddHandler SysManager.GetAlarmManager().AlarmRecognized, AddressOf AlarmStatusChanged
        End If
    End Sub

    ''' <summary>
    ''' Only member alarms for a member assigned to this control cause a redraw, and only one redraw
    ''' per event even when several alarms in the list match.
    ''' </summary>
    Private Sub AlarmStatusChanged(ByVal sender As ClassAlarmManager, ByVal aList() As ClassAlarmData)
        For Each a As ClassAlarmData In aList
            If a.AlarmType = ClassAlarmManager.EnumAlarmType.MemberAlarm Then
                If MeasMemberList.IndexOf(a.AlarmMember) >= 0 Then
                    ov_UpdateMeasValue()
                    Return
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Joins the assigned members' full names with line breaks, so three members give a three-line
    ''' tooltip; with none assigned a resource text is shown instead.
    ''' </summary>
    Private Sub SetToolTip_MeasMember()
        If MeasMemberList.Count > 0 Then
            Dim tips As String = MeasMemberList(0).FullName
            For cnt As Integer = 1 To MeasMemberList.Count - 1
                tips &= vbNewLine & MeasMemberList(cnt).FullName
            Next
            Tool.SetToolTip(PictureBox1, tips)
        Else
            Tool.SetToolTip(PictureBox1, My.Resources.Res_ClassLayout.Res_MemberNothing)
        End If
    End Sub

    Private Sub PartsSetting_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim Dlg As New DialogIoPicture(SysManager, AddressOf CallBack_CopyImageFile)
        With Dlg
            ' Connection-status mode and alarm-status mode exclude each other, so the dialog is
            ' given only the flag that applies; the same rule guards the write-back below.
            If Setting.ConnectionStatus Then
                .ConnectStatus = Setting.ConnectionStatus
            Else
                .DispAlarmStatus = Setting.fDispAlarmStatus
            End If
            ' Index 0 is the OFF colour and index 1 the ON colour, matching idx in
            ' ov_UpdateMeasValue.
            .Colors = New Color() {ForeColor(0), ForeColor(1)}
            .Images = New String() {Setting.Images(0), Setting.Images(1)}
            .UseImage = Setting.UseImage
            .Style = Setting.BorderStyle
            .ImageExMode = Setting.ImageExMode
            .ImageExList = Setting.ImageExList
            .MemberList = MeasMemberList

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Setting.ConnectionStatus = .ConnectStatus
                ' Alarm display is taken from the dialog only when connection status is off, so
                ' turning connection status on keeps the previous alarm flag in Setting.
                If Setting.ConnectionStatus = False Then
                    Setting.fDispAlarmStatus = .DispAlarmStatus
                End If
                ForeColor = .Colors
                Setting.Images = .Images
                Setting.UseImage = .UseImage
                Setting.BorderStyle = .Style
                PictureBox1.BorderStyle = .Style
                Setting.ImageExMode = .ImageExMode ' イメージ拡張モード
                ' When extended mode is switched off the old extended list is kept, so switching
                ' it back on restores those entries.
                If Setting.ImageExMode Then
                    Setting.ImageExList = .ImageExList
                End If
            End If
            ' These three calls run even after Cancel, so auto-size, alarm subscriptions and the
            ' display are resynchronised with Setting whenever the dialog closes.
            UpdateAttributeAutoSize()
            SetEventHandler()

            ov_UpdateMeasValue()
        End With
        Dlg.Dispose()
    End Sub

    ''' <summary>
    ''' Acknowledges the alarm only when exactly one member is assigned, it is a measurement member,
    ''' and alarm display is on.
    ''' </summary>
    Protected Overrides Sub ControlClickFunc()
        ' アラーム復帰確認処理
        If MeasMemberList.Count = 1 Then
            Dim Member As ClassMeasMember = TryCast(MeasMemberList(0), ClassMeasMember)
            If Member IsNot Nothing Then
                If Setting.fDispAlarmStatus Then
                    SysManager.GetAlarmManager.AlarmRecognize(Member)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Colour mode turns auto-size off and flags it disabled; image mode only clears the flag and
    ''' leaves the current auto-size state unchanged.
    ''' </summary>
    Private Sub UpdateAttributeAutoSize()
        If Setting.UseImage = False Then
            SetAutoSize(False, True)
            SetEnumAttribute(EnumAttribute.DisableAutoSize)
        Else
            ClearEnumAttribute(EnumAttribute.DisableAutoSize)
        End If
    End Sub

    ''' <summary>
    ''' Copy callback handed to the dialog. An empty path counts as success. Otherwise the picture
    ''' box is cleared before CopyImageFile runs, and the copy result is returned to the dialog.
    ''' </summary>
    Private Function CallBack_CopyImageFile(ByVal Image As String) As Boolean
        Dim rtn As Boolean
        If String.IsNullOrEmpty(Image) Then
            rtn = True
        Else
            LayManager.DrawImageFile(PictureBox1, "", New Point(0, 0), New Size(0, 0), False)
            rtn = LayManager.CopyImageFile(Image)
        End If
        Return rtn
    End Function

    Protected Overrides Sub ov_ChangedMeasMember()
        SetToolTip_MeasMember()
    End Sub

    Protected Overrides Sub ov_UpdateMeasValue()
        ' In Visual Basic a Static local in an instance method is kept per instance, so each
        ' control remembers the image it last drew and skips redundant redraws.
        Static PrevImageName As String
        Dim idx As Integer = 0
        ' idx becomes 1 as soon as any assigned object is ON, otherwise it stays 0; for example,
        ' two members with only the second in alarm give idx 1.
        For cnt As Integer = 0 To MeasMemberList.Count - 1
            If IsON(MeasMemberList(cnt)) Then
                idx = 1
                Exit For
            End If
        Next

        If Setting.UseImage Then
            Dim imageVal As String = Nothing

            ' OFF, or ON without extended mode, uses the two-image array. ON in extended mode
            ' takes the first ImageEx whose referenced object is ON, and leaves imageVal Nothing
            ' when none is.
            If idx = 0 OrElse Setting.ImageExMode = False Then
                imageVal = Setting.Images(idx).ToUpperInvariant
            Else
                For Each imex As IoPictureItem.ImageEx In Setting.ImageExList
                    Dim o As SysDefine.ISaveLoadObject = SysManager.GetSaveLoadObject(imex.ObjSL)
                    If IsON(o) Then
                        imageVal = imex.Image
                        Exit For
                    End If
                Next
            End If

            ' Redraws when the chosen name differs from the last one drawn, or when a named image
            ' failed to load earlier; Visual Basic string comparison treats Nothing as equal to an
            ' empty string.
            If PrevImageName <> imageVal OrElse (imageVal <> "" AndAlso PictureBox1.Image Is Nothing) Then
                Dim prevSize As Size = PictureBox1.Size
                PrevImageName = imageVal
                LayManager.DrawImageFile(PictureBox1, imageVal, New Point(0, 0), New Size(0, 0), False)

                ' A failed load with auto-size on would leave the box sized for no image, so
                ' auto-size is turned off and the size from before the draw is restored.
                If PictureBox1.Image Is Nothing AndAlso PictureBox1.AutoSize Then
                    SetAutoSize(False, True)
                    PictureBox1.Size = prevSize
                End If
            End If
            ' In image mode the background follows the parent, replacing any colour left over from
            ' colour mode.
            PictureBox1.BackColor = PictureBox1.Parent.BackColor
        Else
            ' Colour mode clears any image and paints ForeColor(idx), so idx 1 paints the ON
            ' colour.
            LayManager.DrawImageFile(PictureBox1, "", New Point(0, 0), New Size(0, 0), False)
            PictureBox1.BackColor = ForeColor(idx)
        End If
    End Sub

    ''' <summary>
    ''' Decides ON for one object by its type and the current mode; any other type, including
    ''' Nothing, gives False.
    ''' </summary>
    Private Function IsON(ByVal o As SysDefine.ISaveLoadObject) As Boolean
        If TypeOf o Is ClassMeasMember Then
            Dim member As ClassMeasMember = CType(o, ClassMeasMember)
            ' Connection mode counts a member as ON only when its value is invalid and its text is
            ' C_ERROR or C_TIMEOUT.
            If Setting.ConnectionStatus Then
                Return Not member.IsMeasValueValid AndAlso _
                    (member.StrMeasValue = "C_ERROR" Or member.StrMeasValue = "C_TIMEOUT")
            ElseIf Setting.fDispAlarmStatus Then
                ' Alarm mode tests only the Occur bit of the member-alarm status flags.
                Return (SysManager.GetAlarmManager.GetAlarmStatus(member, ClassAlarmManager.EnumAlarmType.MemberAlarm) And ClassAlarmManager.EnumAlarmStatus.AlarmStatus_Occur) <> 0
            Else
                ' アラームの状態を表示しない場合は、単純に値等で設定を反映
                Return If(member.IsLogic, member.MeasValue = 1.0F, member.IsAlarm)
            End If
        ElseIf TypeOf o Is ClassMeasModule Then
            Dim mm As ClassMeasModule = CType(o, ClassMeasModule)
            If Setting.fDispAlarmStatus Then
                ' Modules ignore connection mode: with alarm display on they test the Occur bit of
                ' the error status, otherwise a module that does not exist counts as ON.
                Return (SysManager.GetAlarmManager.GetErrorStatus(mm) And ClassAlarmManager.EnumAlarmStatus.AlarmStatus_Occur) <> 0
            Else
                Return Not mm.IsExist
            End If
        ElseIf TypeOf o Is ClassComModule Then
            Dim cm As ClassComModule = CType(o, ClassComModule)
            If Setting.fDispAlarmStatus Then
                Return (SysManager.GetAlarmManager.GetErrorStatus(cm) And ClassAlarmManager.EnumAlarmStatus.AlarmStatus_Occur) <> 0
            Else
                Return cm.IsInCommError
            End If
        End If
        Return False
    End Function

    Protected Overrides Sub ov_UpdateSetting(ByVal sender As ClassMeasMember)
        SetToolTip_MeasMember()
    End Sub

    Protected Overrides Sub ToControlSaveEach(ByVal c As ControlSave)
        c.IoPicture = Setting.ClonePublicObject
    End Sub

    Public Overrides Sub MaskLayoutItem(ByVal data As ControlSave)
        MyBase.MaskLayoutItem(data)

        ' 線の色をマスクにあわせて無色にする
        data.BackgroundColor = Color.Black.ToArgb
    End Sub

    ''' <summary>
    ''' The two modes exclude each other: requesting connection status forces alarm display off. For
    ''' example, (True, True) stores alarm False and connection True, while (True, False) stores
    ''' alarm True and connection False.
    ''' </summary>
    Public Sub SetOperationMode(ByVal fDispAlarmStatus As Boolean, ByVal fDispConnectStatus As Boolean)
        If fDispConnectStatus = False Then
            Setting.fDispAlarmStatus = fDispAlarmStatus
            Setting.ConnectionStatus = fDispConnectStatus
        Else
            Setting.fDispAlarmStatus = Not fDispConnectStatus
            Setting.ConnectionStatus = fDispConnectStatus
        End If

        SetEventHandler()
        ov_UpdateMeasValue()
    End Sub

#End Region

End Class
