Imports Brilavel.SmartSite.MainObject

''' <summary>
''' 波形一覧: the waveform triggers (trigger alarms) of the list's wave modules, newest first.
''' </summary>
Public Class FormWaveList

    ''' <summary>
    ''' WithEvents lets AlarmOccur rebuild the list for as long as this instance exists, including
    ''' while it is hidden.
    ''' </summary>
    Private WithEvents AlarmManager As ClassAlarmManager
    Private SystemManager As ClassSystemManager

    Public Sub New(ByVal AlarmManager As ClassAlarmManager, ByVal SystemManager As ClassSystemManager)
        InitializeComponent()
        Me.AlarmManager = AlarmManager
        Me.SystemManager = SystemManager
    End Sub

    ''' <summary>
    ''' The whole list is rebuilt from the manager's current alarm array on every call.
    ''' </summary>
    Private Sub RefreshList()
        ' A disposed form is skipped, so a late alarm event does nothing once the form is gone.
        If IsDisposed Then Return
        ' Alarm events may arrive on another thread, so the call is queued to the UI thread with
        ' BeginInvoke and then repeated there.
        If InvokeRequired Then
            BeginInvoke(New MethodInvoker(AddressOf RefreshList))
            Return
        End If
        Dim Alarms() As ClassAlarmData = AlarmManager.GetAlarmList()
        ListViewWave.BeginUpdate()
        ListViewWave.Items.Clear()
        ' The array is walked from its last element back to its first, so the list is in reverse
        ' array order; an empty array has upper bound -1 and adds no rows.
        For i As Integer = Alarms.GetUpperBound(0) To 0 Step -1
            Dim a As ClassAlarmData = Alarms(i)
            If a.AlarmType <> ClassAlarmData.AlarmTypeItem.TRIGGER Then Continue For
            ' The name comes from the member, then from the module, then is empty.
            Dim Name As String = If(a.AlarmMember IsNot Nothing, a.AlarmMember.FullName, If(a.AlarmModule IsNot Nothing, a.AlarmModule.FullName, ""))
            ListViewWave.Items.Add(New ListViewItem(New String() {a.AlarmDate.ToString("G"), Name, a.strValue}))
        Next
        ListViewWave.EndUpdate()
    End Sub

    Private Sub AlarmManager_AlarmOccur(sender As ClassAlarmManager, AlarmList() As ClassAlarmData) Handles AlarmManager.AlarmOccur
        RefreshList()
    End Sub

    Private Sub FormWaveList_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        ' Rebuilt whenever the form becomes visible.
        If Visible Then RefreshList()
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Hide()
    End Sub

    Private Sub FormWaveList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' A user close only hides the form, so this instance can be shown again; other close
        ' reasons let it close.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub
End Class
