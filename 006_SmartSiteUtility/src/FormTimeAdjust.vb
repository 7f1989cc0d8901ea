Imports Brilavel.SmartSite.MainObject

''' <summary>
''' 時刻合わせ: the PC clock beside each measurement module's last measurement time (the
''' instrument's clock), so that a module whose clock runs apart can be seen.
''' </summary>
Public Class FormTimeAdjust

    Private SystemManager As ClassSystemManager

    Public Sub New(ByVal SystemManager As ClassSystemManager)
        InitializeComponent()
        Me.SystemManager = SystemManager
    End Sub

    ''' <summary>
    ''' The module's last measurement time and its difference to PcTime, or "" before any value.
    ''' </summary>
    Public Shared Function GetModuleTimeText(ByVal m As ClassMeasModule, ByVal PcTime As Date) As String
        If m.MeasMember Is Nothing OrElse m.MeasMember.Length = 0 Then Return ""
        Dim t As Date = m.MeasMember(0).MeasDate
        If t = Nothing Then Return ""
        Return t.ToString("G") & " (" & CLng((t - PcTime).TotalSeconds).ToString("+0;-0;0") & " s)"
    End Function

    Private Sub FormTimeAdjust_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ListViewModule.Items.Clear()
        For Each m As ClassMeasModule In SystemManager.GetAllMeasModule()
            Dim Item As New ListViewItem(New String() {m.FullName, ""})
            Item.Tag = m
            ListViewModule.Items.Add(Item)
        Next
        ShowTimes()
        TimerClock.Enabled = True
    End Sub

    Private Sub ShowTimes()
        Dim PcTime As Date = Now
        TextPcTime.Text = PcTime.ToString("G")
        For Each Item As ListViewItem In ListViewModule.Items
            Item.SubItems(1).Text = GetModuleTimeText(CType(Item.Tag, ClassMeasModule), PcTime)
        Next
    End Sub

    Private Sub TimerClock_Tick(sender As Object, e As EventArgs) Handles TimerClock.Tick
        ShowTimes()
    End Sub

    Private Sub FormTimeAdjust_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        TimerClock.Enabled = False
    End Sub
End Class
