Imports Brilavel.SmartSite.MainObject

''' <summary>
''' 設定送信: from the map editor, sends the settings of a communication module's measurement
''' modules (those that need it) to the modules. The communication module comes in Tag.
''' </summary>
Public Class FormSendSetting

    Private Function GetComModule() As ClassComModule
        Return TryCast(Tag, ClassComModule)
    End Function

    Private Sub FormSendSetting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim c As ClassComModule = GetComModule()
        ListViewModule.Items.Clear()
        If c Is Nothing Then Return
        LabelComModule.Text = c.FullName
        Dim Meass() As ClassMeasModule = c.GetAllMeasModule()
        If Meass Is Nothing Then Return
        For Each m As ClassMeasModule In Meass
            If Not m.IsNeedSendSetting Then Continue For
            Dim Item As New ListViewItem(New String() {m.FullName, ""})
            Item.Tag = m
            ListViewModule.Items.Add(Item)
        Next
        ButtonSend.Enabled = ListViewModule.Items.Count > 0
    End Sub

    ''' <summary>
    ''' Sends each listed module's settings; the result column shows each module's result code
    ''' (1 = sent).
    ''' </summary>
    Private Sub ButtonSend_Click(sender As Object, e As EventArgs) Handles ButtonSend.Click
        For Each Item As ListViewItem In ListViewModule.Items
            Dim m As ClassMeasModule = CType(Item.Tag, ClassMeasModule)
            Item.SubItems(1).Text = m.SendSetting(Nothing).ToString()
        Next
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
