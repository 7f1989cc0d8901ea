Imports Brilavel.StandardUnit

Public Module Module2300MeasModule

    ''' <summary>
    ''' アラームコレクト設定
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()>
    Public Class ClassAlarmCollectSetting

        ''' <summary>
        ''' 収集するアラーム番号
        ''' </summary>
        ''' <remarks></remarks>
        Public CollectedAlarmNo As Integer = 0

        ''' <summary>
        ''' 収集時間
        ''' </summary>
        ''' <remarks></remarks>
        Public CollectedAlarmTime As Integer = 0

        ''' <summary>
        ''' コピーオブジェクトを生成する
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>単純構造のため　シャローコピード</remarks>
        Public Function Clone() As ClassAlarmCollectSetting
            ' Both fields are Integer values, so the copy shares no state with the original.
            Dim n As New ClassAlarmCollectSetting
            With n
                .CollectedAlarmNo = CollectedAlarmNo
                .CollectedAlarmTime = CollectedAlarmTime
            End With
            Return n
        End Function
    End Class

End Module
