Imports Brilavel.SmartSite.MainObject

''' <summary>
''' 通信チェック: each communication module and measurement module of the list with its
''' communication state (from the alarm manager's communication errors).
''' </summary>
Public Class FormComCheck

    Private SystemManager As ClassSystemManager

    Public Sub New(ByVal SystemManager As ClassSystemManager)
        InitializeComponent()
        Me.SystemManager = SystemManager
    End Sub

    ''' <summary>
    ''' "OK", or the error text while a communication error of the module stands.
    ''' </summary>
    Public Shared Function GetStateText(ByVal SystemManager As ClassSystemManager, ByVal Obj As Object) As String
        Dim s = SystemManager.GetAlarmManager.GetErrorStatus(Obj)
        Dim fError As Boolean = (s And ClassAlarmManager.EnumAlarmStatus.AlarmStatus_Occur) <> 0
        If TypeOf Obj Is ClassComModule AndAlso CType(Obj, ClassComModule).IsInCommError Then fError = True
        Return If(fError, ClassAlarmData.GetAlarmTypeString()(ClassAlarmData.AlarmTypeItem.COMERROR), "OK")
    End Function

    Private Sub CheckAll()
        ListViewCheck.BeginUpdate()
        ListViewCheck.Items.Clear()
        For Each c As ClassComModule In SystemManager.GetAllComModule()
            ListViewCheck.Items.Add(New ListViewItem(New String() {c.FullName, GetStateText(SystemManager, c)}))
            Dim Meass() As ClassMeasModule = c.GetAllMeasModule()
            If Meass Is Nothing Then Continue For
            For Each m As ClassMeasModule In Meass
                ListViewCheck.Items.Add(New ListViewItem(New String() {"  " & m.FullName, GetStateText(SystemManager, m)}))
            Next
        Next
        ListViewCheck.EndUpdate()
        SystemManager.RaiseComCheckCompleted()
    End Sub

    Private Sub FormComCheck_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        CheckAll()
    End Sub

    Private Sub ButtonCheck_Click(sender As Object, e As EventArgs) Handles ButtonCheck.Click
        CheckAll()
    End Sub
End Class
