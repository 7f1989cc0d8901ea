Imports Brilavel.SmartSite.MainObject

''' <summary>
''' Picks one entry: a layout name for a link button (LayoutNames given), or a measurement item
''' (Members given).
''' </summary>
Public Class DialogLayoutButton

    Private Members As List(Of ClassMeasMember)

    Public Sub New(ByVal LayoutNames() As String, ByVal a_Members As List(Of ClassMeasMember), ByVal Selected As ClassMeasMember)
        InitializeComponent()

        Members = a_Members
        If LayoutNames IsNot Nothing Then
            LabelList.Text = My.Resources.Res_ClassLayout.Res_FileLayout
            ItemList.Items.AddRange(LayoutNames)
        ElseIf Members IsNot Nothing Then
            LabelList.Text = My.Resources.Res_ClassLayout.Res_ChangeDispMeasItem
            For Each m As ClassMeasMember In Members
                ItemList.Items.Add(m.FullName)
            Next
            If Selected IsNot Nothing Then ItemList.SelectedIndex = Members.IndexOf(Selected)
        End If
        If ItemList.SelectedIndex < 0 AndAlso ItemList.Items.Count > 0 Then ItemList.SelectedIndex = 0
        ButtonCancel.Text = Global.My.Resources.Res_Common.Res_Cancel
    End Sub

    ''' <summary>
    ''' The chosen measurement item, or Nothing when none is chosen or names are listed.
    ''' </summary>
    Public Function GetSelectMember() As ClassMeasMember
        If Members Is Nothing OrElse ItemList.SelectedIndex < 0 OrElse ItemList.SelectedIndex >= Members.Count Then Return Nothing
        Return Members(ItemList.SelectedIndex)
    End Function

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub ItemList_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles ItemList.DoubleClick
        If ItemList.SelectedIndex >= 0 Then Me.DialogResult = DialogResult.OK
    End Sub
End Class
