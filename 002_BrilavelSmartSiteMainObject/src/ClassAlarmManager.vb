''' <summary>
''' アラーム管理: listens to every member of the module list and keeps the alarms they raise, as
''' ClassAlarmData, until they are recognized.
''' </summary>
Public Class ClassAlarmManager

    ''' <summary>
    ''' Each value equals its ClassAlarmData.AlarmTypeItem, so a value of this enum passed as the
    ''' Integer AlarmType of GetAlarmStatus compares directly with ClassAlarmData.AlarmType.
    ''' </summary>
    Public Enum EnumAlarmType
        MemberAlarm = ClassAlarmData.AlarmTypeItem.MEAS
        ComError = ClassAlarmData.AlarmTypeItem.COMERROR
    End Enum

    ''' <summary>
    ''' The bits combine: an alarm that has neither recovered nor been recognized gives 3 (Occur Or
    ''' UnRecognized).
    ''' </summary>
    <Flags()>
    Public Enum EnumAlarmStatus
        AlarmStatus_None = 0
        AlarmStatus_Occur = 1
        AlarmStatus_UnRecognized = 2
    End Enum

    ''' <summary>
    ''' AlarmOccur carries a one-element array per alarm. AlarmRecognized is raised only when at
    ''' least one alarm changed.
    ''' </summary>
    Public Event AlarmOccur(ByVal sender As ClassAlarmManager, ByVal AlarmList() As ClassAlarmData)
    Public Event AlarmRecognized(ByVal sender As ClassAlarmManager, ByVal AlarmList() As ClassAlarmData)

    Private SystemManager As ClassSystemManager
    ''' <summary>
    ''' Shared by the member handlers and the public queries; every read or write of it is done
    ''' inside SyncLock AlarmList.
    ''' </summary>
    Private AlarmList As New List(Of ClassAlarmData)
    ''' <summary>
    ''' Holds the members hooked by Attach so that Detach can unhook exactly those.
    ''' </summary>
    Private Members As New List(Of ClassMeasMember)

    ''' <summary>
    ''' Nothing is hooked here; alarms are collected only after Attach has been called.
    ''' </summary>
    Public Sub New(ByVal Manager As ClassSystemManager)
        SystemManager = Manager
    End Sub

    ''' <summary>
    ''' Starts listening to the members of the list's modules. Detach leaves Removing attached, so
    ''' the alarms of a member removed while the map editor is open go with it.
    ''' </summary>
    Friend Sub Attach()
        ' Unhooks the members of an earlier Attach first, so that calling Attach again does not
        ' add the alarm handlers twice.
        Detach()
        For Each m As ClassMeasModule In SystemManager.GetAllMeasModule()
            For Each mm As ClassMeasMember In m.MeasMember
                AddHandler mm.AlarmOccur, AddressOf Member_AlarmOccur
                AddHandler mm.AlarmOccur_Monitoring, AddressOf Member_AlarmOccur_Monitoring
                AddHandler mm.AlarmRecovery, AddressOf Member_AlarmRecovery
                AddHandler mm.Removing, AddressOf Member_Removing
                Members.Add(mm)
            Next
        Next
    End Sub

    Friend Sub Detach()
        For Each mm As ClassMeasMember In Members
            RemoveHandler mm.AlarmOccur, AddressOf Member_AlarmOccur
            RemoveHandler mm.AlarmOccur_Monitoring, AddressOf Member_AlarmOccur_Monitoring
            RemoveHandler mm.AlarmRecovery, AddressOf Member_AlarmRecovery
        Next
        ' Cleared so that the next Attach fills it from the current module list.
        Members.Clear()
    End Sub

    ''' <summary>
    ''' Shared path for both occur events: the alarm is stamped with the member's MeasDatePC and
    ''' typed MEAS, and it is stored under the lock. The event is raised after the lock is released.
    ''' </summary>
    Private Sub Occur(ByVal sender As ClassMeasMember, ByVal Value As Single, ByVal strValue As String, ByVal Lo As Single, ByVal Hi As Single)
        Dim a As New ClassAlarmData(sender)
        a.AlarmType = ClassAlarmData.AlarmTypeItem.MEAS
        a.AlarmDate = sender.MeasDatePC
        a.Value = Value
        a.strValue = strValue
        a.LoValue = Lo
        a.HiValue = Hi
        SyncLock AlarmList
            AlarmList.Add(a)
        End SyncLock
        RaiseEvent AlarmOccur(Me, New ClassAlarmData() {a})
    End Sub

    Private Sub Member_AlarmOccur(ByVal sender As ClassMeasMember, ByVal Value As Single, ByVal LoValue As Single, ByVal HiValue As Single)
        ' This event carries no text, so the value is formatted culture-independently; for
        ' example, 1.5 becomes "1.5" on any system locale.
        Occur(sender, Value, Value.ToString(Globalization.CultureInfo.InvariantCulture), LoValue, HiValue)
    End Sub

    Private Sub Member_AlarmOccur_Monitoring(ByVal sender As ClassMeasMember, ByVal Value As Single, ByVal strValue As String, ByVal LoValue As Single, ByVal HiValue As Single)
        ' The monitoring event already carries the text as displayed, so it is kept unchanged.
        Occur(sender, Value, strValue, LoValue, HiValue)
    End Sub

    Private Sub Member_Removing(ByVal sender As ClassMeasMember)
        SyncLock AlarmList
            ' Drops every alarm of the member, whether or not it has recovered or been recognized,
            ' and raises no event.
            AlarmList.RemoveAll(Function(a) a.AlarmMember Is sender)
        End SyncLock
    End Sub

    Private Sub Member_AlarmRecovery(ByVal sender As ClassMeasMember)
        SyncLock AlarmList
            For Each a As ClassAlarmData In AlarmList
                ' Closes every open alarm of the member (RecoveryDate still the default Date) of
                ' any type, all with the same time. Alarms that are already closed keep their
                ' first recovery time.
                If a.AlarmMember Is sender AndAlso a.RecoveryDate = Nothing Then
                    a.RecoveryDate = sender.MeasDatePC
                End If
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' Copies of the alarms kept (those from Start on, when given), oldest first.
    ''' </summary>
    Public Function GetAlarmList(Optional ByVal Start As Date = Nothing) As ClassAlarmData()
        SyncLock AlarmList
            ' An omitted Start is the default Date, so every alarm passes. The clones keep callers
            ' from changing the stored alarms, and Sort uses ClassAlarmData's own ordering.
            Dim l As List(Of ClassAlarmData) = AlarmList.Where(Function(a) a.AlarmDate >= Start).Select(Function(a) a.Clone()).ToList()
            l.Sort()
            Return l.ToArray()
        End SyncLock
    End Function

    ''' <summary>
    ''' Recognizes every unrecognized alarm of the member.
    ''' </summary>
    Public Sub AlarmRecognize(ByVal Member As ClassMeasMember)
        ' Recognized alarms are gathered here so that AlarmRecognized can be raised after the lock
        ' is released.
        Dim l As New List(Of ClassAlarmData)
        SyncLock AlarmList
            For Each a As ClassAlarmData In AlarmList
                If a.AlarmMember Is Member AndAlso a.IsUnRecognized() Then
                    a.Recognize(Now)
                    l.Add(a)
                End If
            Next
        End SyncLock
        If l.Count > 0 Then RaiseEvent AlarmRecognized(Me, l.ToArray())
    End Sub

    ''' <summary>
    ''' Occur while the member's latest alarm has not recovered; UnRecognized while one of its
    ''' alarms waits for recognition.
    ''' </summary>
    Public Function GetAlarmStatus(ByVal Member As ClassMeasMember, ByVal AlarmType As Integer) As EnumAlarmStatus
        ' The result ORs over all of the member's alarms of that type. For example, one recovered
        ' but unrecognized alarm plus one open but recognized alarm give Occur Or UnRecognized =
        ' 3.
        Dim s As EnumAlarmStatus = EnumAlarmStatus.AlarmStatus_None
        SyncLock AlarmList
            For Each a As ClassAlarmData In AlarmList
                If a.AlarmMember IsNot Member OrElse a.AlarmType <> AlarmType Then Continue For
                If a.RecoveryDate = Nothing Then s = s Or EnumAlarmStatus.AlarmStatus_Occur
                If a.IsUnRecognized() Then s = s Or EnumAlarmStatus.AlarmStatus_UnRecognized
            Next
        End SyncLock
        Return s
    End Function

    ''' <summary>
    ''' The communication error state of a module or com module.
    ''' </summary>
    Public Function GetErrorStatus(ByVal Obj As Object) As EnumAlarmStatus
        Dim s As EnumAlarmStatus = EnumAlarmStatus.AlarmStatus_None
        SyncLock AlarmList
            For Each a As ClassAlarmData In AlarmList
                ' Only COMERROR alarms count. Obj matches either the alarm's module or its com
                ' module, so a com module also reports the errors of its modules.
                If a.AlarmType <> ClassAlarmData.AlarmTypeItem.COMERROR Then Continue For
                If a.AlarmModule Is Obj OrElse a.ErrorComModule Is Obj Then
                    If a.RecoveryDate = Nothing Then s = s Or EnumAlarmStatus.AlarmStatus_Occur
                    If a.IsUnRecognized() Then s = s Or EnumAlarmStatus.AlarmStatus_UnRecognized
                End If
            Next
        End SyncLock
        Return s
    End Function

End Class
