Imports Brilavel.SmartSite.MainObject
Imports Brilavel.SmartSite.MainObject.ModuleMeasMember

''' <summary>
''' The setting form of one module: the comment of a communication module, or each channel's
''' comment and whether it is measured for a measurement module. The forms named after the module types (FormMeas230x ...
''' FormCom2354) are this form for their modules.
''' </summary>
Public Class FormModuleSetting

    ''' <summary>
    ''' The module being edited. Load and ButtonOK_Click both branch on its runtime type, testing
    ''' ClassMeasModule first. A module of any other type gets no label, comment or rows.
    ''' </summary>
    Protected ModuleObj As SysDefine.IModule
    Protected InMapEditor As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Chains to the parameterless constructor so InitializeComponent has built the grid and text
    ''' box before the module and the map-editor flag are stored; Load later reads ModuleObj, so
    ''' this is the constructor that gives the form something to show.
    ''' </summary>
    Public Sub New(ByVal ModuleObj As SysDefine.IModule, ByVal InMapEditor As Boolean)
        Me.New()
        Me.ModuleObj = ModuleObj
        Me.InMapEditor = InMapEditor
    End Sub

    Private Sub FormModuleSetting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Clearing first means loading the form again does not append a second copy of every
        ' channel row.
        DataGridMember.Rows.Clear()
        If TypeOf ModuleObj Is ClassMeasModule Then
            Dim m As ClassMeasModule = CType(ModuleObj, ClassMeasModule)
            LabelModule.Text = m.FullName
            TextComment.Text = m.ModuleComment
            ' ButtonOK_Click writes the comment text back only for communication modules. A
            ' measurement module's comment is therefore only shown, and locking the box keeps an
            ' edit from being silently dropped.
            TextComment.ReadOnly = True
            For Each mm As ClassMeasMember In m.MeasMember
                Dim s As ClassMeasMemberSetting = mm.GetMemberSetting()
                ' Rows.Add returns the new row's index, and the three values must follow the
                ' grid's column order: name, comment, enabled. For example, the second member of a
                ' two-channel module lands in row 1.
                Dim i As Integer = DataGridMember.Rows.Add(mm.FullName, s.Comment, s.Enabled)
                ' The member itself rides on the row, so the OK handler maps each row back to its
                ' member without relying on row order matching MeasMember order.
                DataGridMember.Rows(i).Tag = mm
            Next
        ElseIf TypeOf ModuleObj Is ClassComModule Then
            Dim c As ClassComModule = CType(ModuleObj, ClassComModule)
            LabelModule.Text = c.FullName
            TextComment.Text = c.ModuleComment
            ' A communication module has only its own comment. The grid is hidden and stays empty,
            ' so the row loop in ButtonOK_Click has nothing to write.
            DataGridMember.Visible = False
        End If
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        If TypeOf ModuleObj Is ClassMeasModule Then
            For Each r As DataGridViewRow In DataGridMember.Rows
                Dim mm As ClassMeasMember = CType(r.Tag, ClassMeasMember)
                ' The setting is fetched again from the member, so every field other than comment
                ' and enabled keeps whatever GetMemberSetting returned.
                Dim s As ClassMeasMemberSetting = mm.GetMemberSetting()
                ' An untouched or cleared comment cell can hold Nothing; the If turns that into an
                ' empty string before CStr.
                s.Comment = CStr(If(r.Cells(ColumnComment.Index).Value, ""))
                s.Enabled = CBool(r.Cells(ColumnEnabled.Index).Value)
                ' Nothing reaches the member until SetMemberSetting, so leaving the form any way
                ' other than OK changes no member.
                mm.SetMemberSetting(s)
            Next
        ElseIf TypeOf ModuleObj Is ClassComModule Then
            CType(ModuleObj, ClassComModule).ModuleComment = TextComment.Text
        End If
        ' Runs for both module kinds after their fields are written, so the edits are persisted
        ' before the dialog reports success.
        ModuleObj.SaveFile()
        ' OK is the result the caller sees. ClassBridge.ShowSettingFormFunc passes the shower's
        ' result straight back, and that result is Cancel when no shower is registered.
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
