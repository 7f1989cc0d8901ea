Public Module ModuleRecord

    ''' <summary>
    ''' 集録設定 (what the record start screen hands every module)
    ''' </summary>
    <Serializable()>
    Public Class ClassRecordSetting
        Public Setting As StructRecordSetting

        Public Structure StructRecordSetting
            Public RecStartDate As Date
            Public RecStopDate As Date
        End Structure
    End Class

    ''' <summary>
    ''' 集録状態 of one module
    ''' </summary>
    <Serializable()>
    Public Class ClassCollectionSetting
        Public Recording As Boolean
        Public IntervalSec As Integer
        Public StartDate As Date
        Public StopDate As Date
        Public NextDate As Date

        Public Function Clone() As ClassCollectionSetting
            Return DirectCast(Me.MemberwiseClone(), ClassCollectionSetting)
        End Function
    End Class

End Module
