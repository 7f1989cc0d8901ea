Imports Brilavel.SmartSite.MainObject

''' <summary>
''' アラームリスト: the alarms of the alarm manager, newest first; an alarm that has not been
''' recognized is shown red until its channel's alarms are recognized.
''' </summary>
Public Class FormAlarmList

    ''' <summary>
    ''' WithEvents makes this manager's AlarmOccur and AlarmRecognized events reach the handlers
    ''' below, which rebuild the list.
    ''' </summary>
    Private WithEvents AlarmManager As ClassAlarmManager
    Private SystemManager As ClassSystemManager
    Private ListType As Integer

    Public Sub New(ByVal AlarmManager As ClassAlarmManager, ByVal SystemManager As ClassSystemManager, ByVal ListType As Integer)
        InitializeComponent()
        Me.AlarmManager = AlarmManager
        Me.SystemManager = SystemManager
        Me.ListType = ListType
    End Sub

    ''' <summary>
    ''' The text of one alarm: date, source, type, value, limits, recovery and recognition dates.
    ''' </summary>
    Public Shared Function GetAlarmItemTexts(ByVal a As ClassAlarmData) As String()
        ' Types maps AlarmType to its text. A type outside the array's bounds is shown as its
        ' plain number instead.
        Dim Types() As String = ClassAlarmData.GetAlarmTypeString()
        ' Name comes from the first of AlarmMember, AlarmModule and ErrorComModule that is set,
        ' and stays empty if none is.
        Dim Name As String = ""
        If a.AlarmMember IsNot Nothing Then
            Name = a.AlarmMember.FullName
        ElseIf a.AlarmModule IsNot Nothing Then
            Name = a.AlarmModule.FullName
        ElseIf a.ErrorComModule IsNot Nothing Then
            Name = a.ErrorComModule.FullName
        End If
        Dim TypeStr As String = If(a.AlarmType >= 0 AndAlso a.AlarmType <= Types.GetUpperBound(0), Types(a.AlarmType), a.AlarmType.ToString())
        Dim Limit As String = ""
        ' Limits appear only for channel alarms that carry their channel, written as "lo / hi"
        ' through that channel's ToAlarmString.
        If a.IsMeasMemberAlarm() AndAlso a.AlarmMember IsNot Nothing Then
            Limit = a.AlarmMember.ToAlarmString(a.LoValue) & " / " & a.AlarmMember.ToAlarmString(a.HiValue)
        End If
        ' Seven texts, one per list column. A recovery or recognition date still at its default
        ' value shows as empty, so an unrecognized alarm has an empty last column.
        Return New String() {a.AlarmDate.ToString("G"), Name, TypeStr, a.strValue, Limit,
                             If(a.RecoveryDate = Nothing, "", a.RecoveryDate.ToString("G")),
                             If(a.RecognizedDate = Nothing, "", a.RecognizedDate.ToString("G"))}
    End Function

    Private Sub RefreshList()
        ' Alarm events may arrive on another thread, so the call is re-posted to the UI thread
        ' with BeginInvoke. A disposed form is skipped first, so nothing is posted to a closed
        ' window.
        If IsDisposed Then Return
        If InvokeRequired Then
            BeginInvoke(New MethodInvoker(AddressOf RefreshList))
            Return
        End If
        Dim Alarms() As ClassAlarmData = AlarmManager.GetAlarmList()
        ListViewAlarm.BeginUpdate()
        ListViewAlarm.Items.Clear()
        ' Walks the manager's array from its last entry down to index 0, so the last entry is
        ' listed on top. With an empty array the upper bound is -1 and no row is added.
        For i As Integer = Alarms.GetUpperBound(0) To 0 Step -1
            Dim a As ClassAlarmData = Alarms(i)
            Dim Item As New ListViewItem(GetAlarmItemTexts(a))
            Item.Tag = a
            ' Red stays on until RecognizedDate is set, which happens through AlarmRecognize on
            ' the alarm's channel.
            If a.RecognizedDate = Nothing Then Item.ForeColor = Color.Red
            ListViewAlarm.Items.Add(Item)
        Next
        ListViewAlarm.EndUpdate()
    End Sub

    Private Sub AlarmManager_AlarmOccur(sender As ClassAlarmManager, AlarmList() As ClassAlarmData) Handles AlarmManager.AlarmOccur
        RefreshList()
    End Sub

    Private Sub AlarmManager_AlarmRecognized(sender As ClassAlarmManager, AlarmList() As ClassAlarmData) Handles AlarmManager.AlarmRecognized
        RefreshList()
    End Sub

    ''' <summary>
    ''' Since the window is hidden rather than closed, the list is rebuilt each time it becomes
    ''' visible again.
    ''' </summary>
    Private Sub FormAlarmList_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Visible Then RefreshList()
    End Sub

    ''' <summary>
    ''' Recognizes the alarms of the selected alarms' channels.
    ''' </summary>
    Private Sub ButtonRecognize_Click(sender As Object, e As EventArgs) Handles ButtonRecognize.Click
        ' Recognition goes by channel: passing one selected alarm's channel to AlarmRecognize
        ' covers that channel's alarms. Alarms without a channel, such as module or communication
        ' errors, are passed over.
        For Each Item As ListViewItem In ListViewAlarm.SelectedItems
            Dim a As ClassAlarmData = CType(Item.Tag, ClassAlarmData)
            If a.AlarmMember IsNot Nothing Then AlarmManager.AlarmRecognize(a.AlarmMember)
        Next
        RefreshList()
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Hide()
    End Sub

    ''' <summary>
    ''' A close by the user only hides the window, so the same instance and its event handlers stay
    ''' alive for later use. Other close reasons let it close.
    ''' </summary>
    Private Sub FormAlarmList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub
End Class
