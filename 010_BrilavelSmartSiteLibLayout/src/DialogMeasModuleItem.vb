Imports Brilavel.SmartSite.MainObject

''' <summary>
''' Picks the measurement module whose monitor window is put on the layout.
''' </summary>
Public Class DialogMeasModuleItem

    Private Modules As List(Of ClassMeasModule)

    Public Sub New(ByVal a_Modules As List(Of ClassMeasModule))
        InitializeComponent()

        Modules = a_Modules
        ' Modules are listed in their list order, so GetSelectModule can map the list index
        ' straight back to a module.
        For Each m As ClassMeasModule In Modules
            ModuleList.Items.Add(m.FullName)
        Next
        ' The first module is preselected, so OK returns a module whenever any exist.
        If ModuleList.Items.Count > 0 Then ModuleList.SelectedIndex = 0
        ButtonCancel.Text = Global.My.Resources.Res_Common.Res_Cancel
    End Sub

    Public Function GetSelectModule() As ClassMeasModule
        ' An empty list, or no selection, gives Nothing.
        If ModuleList.SelectedIndex < 0 Then Return Nothing
        Return Modules(ModuleList.SelectedIndex)
    End Function

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub ModuleList_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles ModuleList.DoubleClick
        ' A double-click with nothing selected does not close the dialog.
        If ModuleList.SelectedIndex >= 0 Then Me.DialogResult = DialogResult.OK
    End Sub
End Class
