Imports Brilavel.SmartSite.Lib

Public Module ModuleMeasMember

    ''' <summary>
    ''' 測定項目の設定: name, comment, display digits and units, scaling and the PC and internal
    ''' alarm limits of one channel. A limit that is not set holds Single.MinValue (low) or
    ''' Single.MaxValue (high).
    ''' </summary>
    <Serializable()>
    Public Class ClassMeasMemberSetting

        Public Enum CheckAlarmStringResult
            Success = 0
            ERRMIN = 1
            MinError = 1
            ERRMAX = 2
            MaxError = 2
        End Enum

        Public Enum eScaleMode
            None = 0
            Gain
        End Enum

        <Serializable()>
        Public Structure StructDisp
            Public DgtNum As Integer
            Public DefDgtNum As Integer
            Public DgtExpIndex As Integer
            Public DefDgtExpIndex As Integer
            Public DgtCustomized As Boolean
            Public IsDgtModeCustom As Boolean
            Public UnitWithoutExp As String
            Public DefUnitWithoutExp As String
            Public ScaleMode As eScaleMode
        End Structure

        <Serializable()>
        Public Structure StructAlarm
            Public Enabled As Boolean
            Public LoValue As Single
            Public HiValue As Single
            Public FilterWidth As Integer
        End Structure

        Public Name As String = ""
        Public Comment As String = ""
        Public Enabled As Boolean = True
        Public IsLogic As Boolean
        Public ScaleEnabled As Boolean
        Public ScaleGain As Double = 1
        Public ScaleOffset As Double = 0
        Public ModuleScale As Boolean
        Public ModuleAlarmOut As Boolean
        Public ModuleAlarmFilter As Boolean
        Public Disp As StructDisp
        Public Alarm As StructAlarm
        Public IntAlarm As StructAlarm

        Public Sub New()
            Disp.UnitWithoutExp = ""
            Disp.DefUnitWithoutExp = ""
            Disp.DgtExpIndex = ModuleValue.ToExpIndex(0)
            Disp.DefDgtExpIndex = Disp.DgtExpIndex
            Alarm.LoValue = Single.MinValue
            Alarm.HiValue = Single.MaxValue
            IntAlarm.LoValue = Single.MinValue
            IntAlarm.HiValue = Single.MaxValue
        End Sub

        Public ReadOnly Property Unit As String
            Get
                Return If(Disp.UnitWithoutExp, "")
            End Get
        End Property

        Public Function Clone() As ClassMeasMemberSetting
            ' Every field is a value or a string, so a member-wise copy shares nothing.
            Return DirectCast(Me.MemberwiseClone(), ClassMeasMemberSetting)
        End Function

        Public Function CalcScalingValue(ByVal Value As Single) As Double
            If Disp.ScaleMode = eScaleMode.None Then Return Value
            Return Value * ScaleGain + ScaleOffset
        End Function

        ''' <summary>
        ''' In custom digit mode the value is shown in the chosen prefix (DgtExpIndex) of the
        ''' default unit; otherwise as it is, with the unit it came with. The unit text starts with
        ''' a blank.
        ''' </summary>
        Public Sub Format(ByVal Value As Single, ByRef MeasStr As String, ByRef UnitStr As String)
            Dim v As Double = Value
            Dim u As String
            If Disp.IsDgtModeCustom Then
                Dim e As Integer = ModuleValue.ToExpReal(Disp.DgtExpIndex)
                v = Value / Math.Pow(10, e)
                u = ModuleValue.ToExpString(e).Trim() & If(Disp.DefUnitWithoutExp, "").Trim()
            Else
                u = Unit.Trim()
            End If
            If Single.IsNaN(Value) OrElse Single.IsInfinity(Value) Then
                MeasStr = "----"
            ElseIf Disp.DgtNum >= 0 Then
                MeasStr = v.ToString("F" & Math.Min(Disp.DgtNum, 15).ToString(), Globalization.CultureInfo.InvariantCulture)
            Else
                MeasStr = v.ToString("G7", Globalization.CultureInfo.InvariantCulture)
            End If
            UnitStr = If(u = "", "", " " & u)
        End Sub

        ''' <summary>
        ''' The value rounded to the digits it is shown with.
        ''' </summary>
        Public Function AdjustDigit(ByVal Value As Single) As Single
            If Disp.DgtNum < 0 OrElse Single.IsNaN(Value) OrElse Single.IsInfinity(Value) Then Return Value
            Dim e As Integer = If(Disp.IsDgtModeCustom, ModuleValue.ToExpReal(Disp.DgtExpIndex), 0)
            Dim p As Double = Math.Pow(10, e)
            Return CSng(Math.Round(Value / p, Math.Min(Disp.DgtNum, 15), MidpointRounding.AwayFromZero) * p)
        End Function

        Public Function ToAlarmString(ByVal value As Single) As String
            Return ToAlarmString(value, ModuleValue.ToExpIndex(0))
        End Function
        Public Function ToAlarmLoValue(ByVal str As String) As Single
            Return ToAlarmLoValue(str, ModuleValue.ToExpIndex(0))
        End Function
        Public Function ToAlarmHiValue(ByVal str As String) As Single
            Return ToAlarmHiValue(str, ModuleValue.ToExpIndex(0))
        End Function

        ''' <summary>
        ''' An unset limit gives an empty text; otherwise the limit in the prefix of ExpIndex.
        ''' </summary>
        Public Shared Function ToAlarmString(ByVal value As Single, ByVal ExpIndex As Integer) As String
            If value <= Single.MinValue OrElse value >= Single.MaxValue Then Return ""
            Dim v As Double = value / Math.Pow(10, ModuleValue.ToExpReal(ExpIndex))
            Return CSng(v).ToString(Globalization.CultureInfo.InvariantCulture)
        End Function
        Public Shared Function ToAlarmLoValue(ByVal str As String, ByVal ExpIndex As Integer) As Single
            Return ToAlarmValue(str, ExpIndex, Single.MinValue)
        End Function
        Public Shared Function ToAlarmHiValue(ByVal str As String, ByVal ExpIndex As Integer) As Single
            Return ToAlarmValue(str, ExpIndex, Single.MaxValue)
        End Function
        ''' <summary>
        ''' The exponent text ("E-03" ...) a sub-unit key stands for; "E+00" for any other key.
        ''' </summary>
        Public Shared Function GetSubUnitValueString(ByVal KeyChar As Char) As String
            Dim c As String = If(KeyChar = "u"c, "μ", CStr(KeyChar))
            Dim i As Integer = Array.IndexOf(ModuleValue.ExpStringArray, c)
            If i < 0 OrElse c.Trim() = "" Then Return "E+00"
            Return "E" & ModuleValue.ToExpReal(i).ToString("+00;-00")
        End Function

        ''' <summary>
        ''' Tidies two typed limits: a number is written back in plain invariant form, a text that
        ''' is no number stays as typed.
        ''' </summary>
        Public Shared Sub FormatInputValue(ByVal MinBox As TextBox, ByVal MaxBox As TextBox, ByRef MinStr As String, ByRef MaxStr As String)
            MinStr = FormatInput(MinBox.Text)
            MaxStr = FormatInput(MaxBox.Text)
            MinBox.Text = MinStr
            MaxBox.Text = MaxStr
        End Sub
        Private Shared Function FormatInput(ByVal str As String) As String
            Dim t As String = If(str, "").Trim()
            Dim v As Double
            If Double.TryParse(t, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, v) Then
                Return v.ToString("G", Globalization.CultureInfo.InvariantCulture)
            End If
            Return t
        End Function

        ''' <summary>
        ''' Both limits must be numbers within Single and the low one not above the high one.
        ''' </summary>
        Public Shared Function CheckAlarmString_Monitoring(ByVal MinStr As String, ByVal MaxStr As String, ByRef Msg As String) As CheckAlarmStringResult
            Dim lo As Double, hi As Double
            Msg = ""
            If Not Double.TryParse(MinStr, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, lo) OrElse Math.Abs(lo) > Single.MaxValue Then
                Msg = My.Resources.Res_ClassFuncAlarm.Res_InputLoError
                Return CheckAlarmStringResult.ERRMIN
            End If
            If Not Double.TryParse(MaxStr, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, hi) OrElse Math.Abs(hi) > Single.MaxValue Then
                Msg = My.Resources.Res_ClassFuncAlarm.Res_InputHiError
                Return CheckAlarmStringResult.ERRMAX
            End If
            If lo > hi Then
                Msg = My.Resources.Res_ClassFuncAlarm.Res_InputLoHiError
                Return CheckAlarmStringResult.ERRMAX
            End If
            Return CheckAlarmStringResult.Success
        End Function

        Private Shared Function ToAlarmValue(ByVal str As String, ByVal ExpIndex As Integer, ByVal Unset As Single) As Single
            If String.IsNullOrWhiteSpace(str) Then Return Unset
            Dim v As Double
            If Not Double.TryParse(str.Trim(), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, v) Then Return Unset
            Return CSng(v * Math.Pow(10, ModuleValue.ToExpReal(ExpIndex)))
        End Function
    End Class

End Module
