Imports Brilavel.SmartSite.MainObject

''' <summary>
''' 収集設定: automatic collection of the recorded data and its next date; Collect now collects
''' at once.
''' </summary>
Public Class FormCollect

    Private SystemManager As ClassSystemManager

    Public Sub New(ByVal SystemManager As ClassSystemManager)
        InitializeComponent()
        Me.SystemManager = SystemManager
    End Sub

    Private Sub FormCollect_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The record manager holds the automatic-collection flag and the next collection date that
        ' this dialog edits.
        Dim r As ClassRecordManager = SystemManager.GetRecordManager
        CheckAutoCollect.Checked = r.AutoCollect
        ' A next date still at its default value shows as tomorrow at 0:00, derived from Now.Date
        ' plus one day.
        DateTimePickerNext.Value = If(r.NextCollectDate = Nothing, Now.Date.AddDays(1), r.NextCollectDate)
        DateTimePickerNext.Enabled = r.AutoCollect
    End Sub

    Private Sub CheckAutoCollect_CheckedChanged(sender As Object, e As EventArgs) Handles CheckAutoCollect.CheckedChanged
        ' The date matters only for automatic collection, so the picker follows the checkbox.
        DateTimePickerNext.Enabled = CheckAutoCollect.Checked
    End Sub

    Private Sub ButtonCollectNow_Click(sender As Object, e As EventArgs) Handles ButtonCollectNow.Click
        ' Collects right away, whether the dialog is later closed with OK or Cancel.
        SystemManager.GetRecordManager.DataCollect(False)
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        Dim r As ClassRecordManager = SystemManager.GetRecordManager
        r.AutoCollect = CheckAutoCollect.Checked
        ' The picker's date is stored even when automatic collection is turned off.
        r.NextCollectDate = DateTimePickerNext.Value
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
