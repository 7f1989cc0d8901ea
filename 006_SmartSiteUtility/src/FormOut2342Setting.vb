Imports Brilavel.SmartSite.MainObject
Imports Brilavel.SmartSite.MainObject.ModuleMeasMember

''' <summary>
''' 2342 アラーム出力設定: for each channel of the 2342 modules, whether its alarm drives the
''' module's alarm output and whether the output filter applies.
''' </summary>
Public Class FormOut2342Setting

    ''' <summary>
    ''' System manager whose measurement modules fill the grid and whose settings are saved on OK;
    ''' the constructor sets it once.
    ''' </summary>
    Private SystemManager As ClassSystemManager

    Public Sub New(ByVal SystemManager As ClassSystemManager)
        InitializeComponent()
        Me.SystemManager = SystemManager
    End Sub

    Private Sub FormOut2342Setting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DataGridOut.Rows.Clear()
        For Each m As ClassMeasModule In SystemManager.GetAllMeasModule()
            ' Only METERMODULE2342 modules produce rows and other module types are skipped, so the
            ' grid is empty when the list has no such module.
            If m.ModuleType <> SysDefine.eMODULE_TYPE.METERMODULE2342 Then Continue For
            For Each mm As ClassMeasMember In m.MeasMember
                Dim s As ClassMeasMemberSetting = mm.GetMemberSetting()
                Dim i As Integer = DataGridOut.Rows.Add(mm.FullName, mm.Comment, s.ModuleAlarmOut, s.ModuleAlarmFilter)
                ' The member is kept in the row's Tag so that OK can write each row back to its
                ' own member without matching names.
                DataGridOut.Rows(i).Tag = mm
            Next
        Next
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        For Each r As DataGridViewRow In DataGridOut.Rows
            Dim mm As ClassMeasMember = CType(r.Tag, ClassMeasMember)
            Dim s As ClassMeasMemberSetting = mm.GetMemberSetting()
            ' CBool turns an empty cell value (Nothing) into False, so an untouched check cell
            ' clears the flag.
            s.ModuleAlarmOut = CBool(r.Cells(ColumnAlarmOut.Index).Value)
            s.ModuleAlarmFilter = CBool(r.Cells(ColumnAlarmFilter.Index).Value)
            ' The setting is fetched, its two flags are changed, and it is handed back through
            ' SetMemberSetting.
            mm.SetMemberSetting(s)
        Next
        ' All rows are written first and the settings are saved once after them.
        SystemManager.SaveSetting()
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
