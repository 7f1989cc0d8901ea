Public Module ModuleCALC

    ''' <summary>
    ''' 計算モジュールの設定: the module comment and one RPN expression per channel. An
    ''' expression names the other members by their IDString (model#serial#NN).
    ''' </summary>
    <Serializable()>
    Public Class ClassSettingCALC
        Public Comment As String = ""
        Public Expressions As New List(Of String)

        Public Function Clone() As ClassSettingCALC
            Dim c As New ClassSettingCALC
            c.Comment = Comment
            c.Expressions = New List(Of String)(Expressions)
            Return c
        End Function
    End Class

    ''' <summary>
    ''' What a calculation module writes to its setting file.
    ''' </summary>
    <Serializable()>
    Public Structure StructSaveCALC
        Public Identity As H2300.ClassModuleIdentity
        Public SettingCALC As ClassSettingCALC
        Public MemberSetting As ModuleMeasMember.ClassMeasMemberSetting()
    End Structure

End Module
