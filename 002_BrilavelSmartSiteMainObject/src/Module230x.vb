Public Module Module230x

    ''' <summary>
    ''' Module-wide settings of a measurement module: its comment, and the power saving mode of
    ''' the battery modules.
    ''' </summary>
    <Serializable()>
    Public Class ClassLowPower
        Public Comment As String = ""
        Public LowPowerMode As Boolean

        Public Function Clone() As ClassLowPower
            Return DirectCast(Me.MemberwiseClone(), ClassLowPower)
        End Function
    End Class

End Module
