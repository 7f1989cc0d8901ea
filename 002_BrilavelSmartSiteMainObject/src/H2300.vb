''' <summary>
''' Record settings and identity of a measurement module, and the 2300-series time (seconds since
''' 2000-01-01 00:00:00).
''' </summary>
Public Module H2300

    Private ReadOnly Time2300Base As New DateTime(2000, 1, 1, 0, 0, 0)

    Public Function To2300Time(ByVal d As DateTime) As Integer
        ' A date before the base, such as the unset start date of a module that never recorded, gives 0.
        If d < Time2300Base Then Return 0
        Return CInt(Math.Floor((d - Time2300Base).TotalSeconds))
    End Function

    Public Function ToDate(ByVal t As Integer) As DateTime
        Return Time2300Base.AddSeconds(t)
    End Function

    ''' <summary>
    ''' 記録設定
    ''' </summary>
    <Serializable()>
    Public Class ClassRecord
        Public Interval As Integer = 60
        Public SaveAlarm As Boolean
        Public Enabled As Boolean = True

        Public Function Clone() As ClassRecord
            Return DirectCast(Me.MemberwiseClone(), ClassRecord)
        End Function
    End Class

    ''' <summary>
    ''' モジュール識別情報
    ''' </summary>
    <Serializable()>
    Public Class ClassModuleIdentity
        Public InternalID As Long
        Public Version As Integer
        Public DataEnabled As Boolean
    End Class

End Module
