Imports Brilavel.SmartSite.MainObject

''' <summary>
''' 全モジュール一覧: every measurement module of the list with its type and channel count.
''' </summary>
Public Class FormAllModuleList

    Private SystemManager As ClassSystemManager

    Public Sub New(ByVal SystemManager As ClassSystemManager)
        InitializeComponent()
        Me.SystemManager = SystemManager
    End Sub

    Private Sub FormAllModuleList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ListViewModule.Items.Clear()
        For Each m As ClassMeasModule In SystemManager.GetAllMeasModule()
            ListViewModule.Items.Add(New ListViewItem(New String() {m.FullName, m.ModuleType.ToString(), m.MeasMember.Length.ToString()}))
        Next
    End Sub
End Class
