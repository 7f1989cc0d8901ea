' Serializable alarm option settings: an output folder path plus a list of event entries, each a
' saved measurement member with PID and two integer event values.
Imports Brilavel.MeasEnum

'アラームオプションのためのシリアライズクラス。UI的にはスマートサイトオプションの一つ
<Serializable()> Public Class ClassAlarmOptionSoltetia
  Public OutputFolder As String
  Public EventList As New List(Of ClassEvent)
  <Serializable()> Public Class ClassEvent
    Public Member As SysDefine.MeasMemberSaveLoad
    Public PID As Integer
    Public EVTOccur As Integer
    Public EVTRecovery As Integer
  End Class
End Class
