Imports Brilavel.SmartSite.MainObject

''' <summary>
''' モニタリスト: every enabled channel of the list with its comment, value and unit; the values
''' follow the measurement while the window is shown.
''' </summary>
Public Class FormMonitorList

    Private SystemManager As ClassSystemManager

    Public Sub New(ByVal SystemManager As ClassSystemManager)
        InitializeComponent()
        Me.SystemManager = SystemManager
        CreateItems()
    End Sub

    ''' <summary>
    ''' The number of channels the list shows.
    ''' </summary>
    Public Function GetMonitorItemCount() As Integer
        Return GetMonitorMembers(SystemManager).Count
    End Function

    ''' <summary>
    ''' The enabled channels of all measurement modules, in module order.
    ''' </summary>
    Public Shared Function GetMonitorMembers(ByVal SystemManager As ClassSystemManager) As List(Of ClassMeasMember)
        Dim Ret As New List(Of ClassMeasMember)
        Dim Members() As ClassMeasMember = SystemManager.GetAllMeasMember()
        If Members Is Nothing Then Return Ret
        For Each m As ClassMeasMember In Members
            If m IsNot Nothing AndAlso m.Enabled Then Ret.Add(m)
        Next
        Return Ret
    End Function

    Private Sub CreateItems()
        ListViewMonitor.BeginUpdate()
        ListViewMonitor.Items.Clear()
        For Each m As ClassMeasMember In GetMonitorMembers(SystemManager)
            Dim Item As New ListViewItem(New String() {m.FullName, m.Comment, "", ""})
            Item.Tag = m
            ListViewMonitor.Items.Add(Item)
        Next
        ListViewMonitor.EndUpdate()
        RefreshValues()
    End Sub

    Private Sub RefreshValues()
        For Each Item As ListViewItem In ListViewMonitor.Items
            Dim m As ClassMeasMember = CType(Item.Tag, ClassMeasMember)
            If m.IsMeasValueValid() Then
                Dim ValueStr As String = ""
                Dim UnitStr As String = ""
                m.Format(m.MeasValue, ValueStr, UnitStr)
                Item.SubItems(2).Text = ValueStr
                Item.SubItems(3).Text = UnitStr
            Else
                Item.SubItems(2).Text = m.StrMeasValue
                Item.SubItems(3).Text = m.Unit
            End If
            Item.ForeColor = If(m.IsAlarm, Color.Red, SystemColors.WindowText)
        Next
    End Sub

    Private Sub FormMonitorList_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Visible Then CreateItems()
        TimerRefresh.Enabled = Visible
    End Sub

    Private Sub TimerRefresh_Tick(sender As Object, e As EventArgs) Handles TimerRefresh.Tick
        RefreshValues()
    End Sub

    ''' <summary>
    ''' Closing only hides the window; the main window disposes it with the module list.
    ''' </summary>
    Private Sub FormMonitorList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub
End Class
