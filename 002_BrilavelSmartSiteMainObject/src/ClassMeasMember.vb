' Represents one measurement channel of a parent measuring module. Readings come in through
' SetMeasValue, SetMeasValue_Monitoring or SetMeasValueDashboard, and each follows the same path:
' refresh the display units where needed, stamp MeasDatePC, swap in a simulated value in
' simulation mode, scale the value, judge alarms, then raise UpdateMeasValue on the main thread
' through ExecMainThread. JudgePcAlarm and JudgePcAlarm_Monitoring share fNowStatus, fInAlarm and
' LastSameJudgeDate, so InitAlarm should run before the first reading. Setting must be supplied
' through SetMemberSetting before readings are accepted. Simulated values come either from alarm
' limits or from ranges read once from DebugValue.csv into a shared table.
Option Explicit On
Option Infer Off
Option Strict On

Imports Brilavel.SmartSite.MainObject.ModuleMeasMember
Imports Brilavel.SmartSite.Lib

Public Class ClassMeasMember
    Implements SysDefine.ISaveLoadObject
    ''' <summary>
    ''' Owning module. Remove clears it, after which Parent returns Nothing and every name and
    ''' alarm-limit property that goes through Parent can no longer be used.
    ''' </summary>
    Private MeasModule As ClassMeasModule
    ''' <summary>
    ''' Zero-based position in the module, shown one-based with two digits, so index 0 appears as
    ''' "#01".
    ''' </summary>
    Private MemberIndex As Integer
    ''' <summary>
    ''' Stays Nothing until SetMemberSetting is called, and the three Set methods ignore readings
    ''' until then.
    ''' </summary>
    Private Setting As ClassMeasMemberSetting
#Region "測定値"
    ''' <summary>
    ''' Single.MaxValue marks "no reading yet", and IsMeasValueValid rejects it because its
    ''' magnitude exceeds 1E+15.
    ''' </summary>
    Private m_MeasValue As Single = Single.MaxValue
    ''' <summary>
    ''' HRD,ODF用の測定値（標準固定桁）
    ''' </summary>
    ''' <remarks></remarks>
    Private m_measValueExp As Single = Single.MaxValue
    ''' <summary>
    ''' Set only by the monitoring and dashboard paths and holds the display text that came with the
    ''' last reading.
    ''' </summary>
    Private m_strMeasValue As String = ""
    ''' <summary>
    ''' DateTime.MinValue means unset, and in that case the getters return the current time passed
    ''' through ToYMDHMS.
    ''' </summary>
    Private _MeasDate As DateTime = DateTime.MinValue
    Private _MeasDatePC As DateTime = DateTime.MinValue
    Public ReadOnly Property MeasMemberIndex() As Integer
        Get
            Return MemberIndex
        End Get
    End Property
#End Region
    Public Sub New(ByVal a_MemberIndex As Integer, ByVal a_MeasModule As ClassMeasModule)
        Me.MemberIndex = a_MemberIndex
        Me.MeasModule = a_MeasModule
    End Sub
    Public Sub Remove()
        ' Removing is raised before the parent link is dropped, so handlers can still read Parent,
        ' FullName and HalfName.
        ExecMainThread(AddressOf RaiseEventRemoving, False)
        MeasModule = Nothing
    End Sub
#Region "イベント"
    Public Event Removing(ByVal sender As ClassMeasMember)
    Private Sub RaiseEventRemoving()
        RaiseEvent Removing(Me)
    End Sub

    ''' <summary>
    ''' All three Set methods raise this event through ExecMainThread and pass the stored, already
    ''' scaled value.
    ''' </summary>
    Public Event UpdateMeasValue(ByVal sender As ClassMeasMember, ByVal MeasValue As Single) 'スレッドから呼んではあかんよ
    Private Sub RaiseEventUpdateMeasValue()
        RaiseEvent UpdateMeasValue(Me, m_MeasValue)
    End Sub


    Public Event UpdateSetting(ByVal sender As ClassMeasMember)
    Private Sub RaiseEventUpdateSetting()
        RaiseEvent UpdateSetting(Me)
    End Sub
    ''' <summary>
    ''' For logic members the limits passed are Single.MinValue and Single.MaxValue rather than the
    ''' configured ones.
    ''' </summary>
    Public Event AlarmOccur(ByVal sender As ClassMeasMember, ByVal Value As Single, ByVal LoValue As Single, ByVal HiValue As Single)
    ''' <summary>
    ''' Its limits are the alarm limits divided by the display exponent factor, and it also carries
    ''' the reading's text.
    ''' </summary>
    Public Event AlarmOccur_Monitoring(ByVal sender As ClassMeasMember, ByVal Value As Single, ByVal strValue As String, ByVal LoValue As Single, ByVal HiValue As Single)
    ''' <summary>
    ''' Raised once a reading has stayed back in range for at least Setting.Alarm.FilterWidth
    ''' seconds.
    ''' </summary>
    Public Event AlarmRecovery(ByVal sender As ClassMeasMember)
#End Region
    Public ReadOnly Property IsLogic As Boolean
        Get
            Return Setting.IsLogic
        End Get
    End Property

    Public ReadOnly Property IsScaling As Boolean
        Get
            ' Any ScaleMode other than None counts, even though the Set methods skip scaling when
            ' Setting.ModuleScale is True.
            If Setting.Disp.ScaleMode <> ClassMeasMemberSetting.eScaleMode.None Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property Comment As String
        Get
            Return Setting.Comment
        End Get
    End Property

    Public ReadOnly Property FullName As String Implements SysDefine.ISaveLoadObject.FullName
        Get
            Return GetFullName()
        End Get
    End Property
    Public ReadOnly Property IDString As String
        Get
            Return GetStringID()
        End Get
    End Property
    Public ReadOnly Property HalfName As String
        Get
            Return GetHalfName()
        End Get
    End Property
    Private Function GetFullName() As String
        ' Example: MemberIndex 2 gives "model#serial #03 (comment - module comment)", with model
        ' and serial taken from ModuleHelper.
        Return String.Format("{0}#{1} #{2:D2} ({3} - {4})", ModuleHelper.GetModelName(Parent), ModuleHelper.GetSerialName(Parent), (MemberIndex + 1), Comment, Parent.ModuleComment)
    End Function
    Private Function GetHalfName() As String
        Return String.Format("{0} - {1}", Comment, Parent.ModuleComment)
    End Function
    Private Function GetStringID() As String
        ' Same model, serial and index as FullName but with no separators or comments, e.g.
        ' "model#serial#03".
        Return String.Format("{0}#{1}#{2:D2}", ModuleHelper.GetModelName(Parent), ModuleHelper.GetSerialName(Parent), (MemberIndex + 1))
    End Function
    Public ReadOnly Property DigitNumber As Integer
        Get
            Return Setting.Disp.DgtNum
        End Get
    End Property

    Public ReadOnly Property DgtExpIndex As Integer
        Get
            Return Setting.Disp.DgtExpIndex
        End Get
    End Property

    Public ReadOnly Property Unit As String
        Get
            Return Setting.Unit
        End Get
    End Property
    Public ReadOnly Property DefaultUnit As String
        Get
            Return Setting.Disp.DefUnitWithoutExp
        End Get
    End Property
    Public ReadOnly Property UnitWithoutExp As String
        Get
            Return Setting.Disp.UnitWithoutExp
        End Get
    End Property


    Public ReadOnly Property Enabled As Boolean
        Get
            Return Setting.Enabled
        End Get
    End Property

    Public ReadOnly Property AlarmEnabled As Boolean
        Get
            ' A disabled member never reports alarms. Otherwise the system manager's watch mode
            ' picks between the IntAlarm and Alarm settings, and AlarmHiValue and AlarmLoValue use
            ' the same switch.
            If Not Setting.Enabled Then
                Return False
            Else
                If Parent.GetSystemManager.IsIntAlarmWatchMode Then
                    Return Setting.IntAlarm.Enabled
                Else
                    Return Setting.Alarm.Enabled
                End If
            End If
        End Get
    End Property
    Public ReadOnly Property AlarmHiValue As Single
        Get
            If Parent.GetSystemManager.IsIntAlarmWatchMode Then
                Return Setting.IntAlarm.HiValue
            Else
                Return Setting.Alarm.HiValue
            End If
        End Get
    End Property
    Public ReadOnly Property AlarmLoValue As Single
        Get

            If Parent.GetSystemManager.IsIntAlarmWatchMode Then
                Return Setting.IntAlarm.LoValue
            Else
                Return Setting.Alarm.LoValue
            End If
        End Get
    End Property

    Public ReadOnly Property IntAlarmEnabled As Boolean
        Get
            ' Unlike AlarmEnabled, this ignores the current watch mode.
            Return Setting.Enabled And Setting.IntAlarm.Enabled
        End Get
    End Property
    Public ReadOnly Property IntAlarmLoValue As Single
        Get
            Return Setting.IntAlarm.LoValue
        End Get
    End Property
    Public ReadOnly Property IntAlarmHiValue As Single
        Get
            Return Setting.IntAlarm.HiValue
        End Get
    End Property
    Public Function ToAlarmString(ByVal value As Single) As String
        Return Setting.ToAlarmString(value)
    End Function
    Public Function ToAlarmLoValue(ByVal str As String) As Single
        Return Setting.ToAlarmLoValue(str)
    End Function
    Public Function ToAlarmHiValue(ByVal str As String) As Single
        Return Setting.ToAlarmHiValue(str)
    End Function
    Public ReadOnly Property Parent As ClassMeasModule
        Get
            Return MeasModule
        End Get
    End Property
    Public ReadOnly Property MeasValue As Single
        Get
            Return m_MeasValue
        End Get
    End Property
    '' HRD,ODF用の測定値（標準固定桁）
    Public ReadOnly Property MeasValueExp As Single
        Get
            Return m_measValueExp
        End Get
    End Property
    Public ReadOnly Property StrMeasValue As String
        Get
            Return m_strMeasValue
        End Get
    End Property


    Public Property MeasDate As System.DateTime
        Get
            If _MeasDate <> DateTime.MinValue Then
                Return _MeasDate
            End If
            Return ToYMDHMS(Now)
        End Get
        Private Set(ByVal Value As System.DateTime)
            ' The setter normalises the value through ToYMDHMS, matching the fallback used by the
            ' getter.
            _MeasDate = ToYMDHMS(Value)
        End Set
    End Property

    Public Property MeasDatePC As System.DateTime
        Get
            If _MeasDatePC <> DateTime.MinValue Then
                Return _MeasDatePC

            End If
            Return ToYMDHMS(Now)
        End Get
        Private Set(ByVal Value As System.DateTime)
            _MeasDatePC = ToYMDHMS(Value)
        End Set
    End Property

    Public Function IsMeasValueValid() As Boolean
        Return IsMeasValueValid(m_MeasValue)
    End Function
    Public Shared Function IsMeasValueValid(ByVal v As Single) As Boolean
        ' NaN and infinities fail this test because the comparison is false for them, as does the
        ' initial Single.MaxValue.
        Return Math.Abs(v) < 1.0E+15F
    End Function

    ''' <summary>
    ''' IntAlarmWatchMode is passed to JudgePcAlarm, which then updates only IsAlarm and leaves the
    ''' filtered alarm state alone.
    ''' </summary>
    Public Sub SetMeasValue(ByVal Value As Single, ByVal IntAlarmWatchMode As Boolean)
        If Setting Is Nothing Then
            Return
        End If

        Try

            ' The timestamp is taken first, so the alarm filter measures elapsed time against this
            ' reading.
            MeasDatePC = Now

            ' In simulation every module except MODULE_CALC has its incoming value replaced by
            ' CalcDebugValue.
            If ModuleSystem.SIMULATION AndAlso Parent.ModuleType <> MODULE_CALC Then
                Value = CalcDebugValue()
            End If

            ' When ModuleScale is True the value is stored as received and scaling is left to the
            ' module.
            If Setting.Disp.ScaleMode <> ClassMeasMemberSetting.eScaleMode.None AndAlso Not Setting.ModuleScale Then
                m_MeasValue = CSng(Setting.CalcScalingValue(Value))
            Else
                m_MeasValue = Value
            End If

        Catch ex As Exception
            ' On any exception the stored value stays as it was, and no alarm judgement or update
            ' event follows, though MeasDatePC has already moved.
            Return
        End Try

        ' The alarm is judged before the update event, so handlers see an IsAlarm that matches the
        ' new value.
        JudgePcAlarm(m_MeasValue, IntAlarmWatchMode)

        ExecMainThread(AddressOf RaiseEventUpdateMeasValue, False)
    End Sub

    Public Sub SetMeasValue_Monitoring(ByVal Value As Single, ByVal strValue As String, ByVal IntAlarmWatchMode As Boolean, ByVal _DgtNum As Integer, ByVal _SubUnit As String, ByVal _DefaultUnitType As ClassMeasModule.DefaultUnitType)
        If Setting Is Nothing Then
            Return
        End If
        Dim _defUnitWithoutExp As String
        ' Every monitoring call overwrites the digit count and the displayed unit with what the
        ' parent reports.
        Setting.Disp.DgtNum = _DgtNum    ' add 2017.09.21 v3
        ' UnitWithoutExpを取得 add 2017.09.21 v3
        _defUnitWithoutExp = If(String.IsNullOrEmpty(Setting.Disp.DefUnitWithoutExp), String.Empty, Setting.Disp.DefUnitWithoutExp)
        If String.IsNullOrWhiteSpace(_SubUnit) Then
            Setting.Disp.UnitWithoutExp = _defUnitWithoutExp
        Else
            ' Example: sub unit "k " and default unit "Hz" give "kHz", while a blank sub unit
            ' leaves just "Hz".
            Setting.Disp.UnitWithoutExp = _SubUnit.Trim() + _defUnitWithoutExp
        End If


        Try

            MeasDatePC = Now

            If ModuleSystem.SIMULATION AndAlso Parent.ModuleType <> MODULE_CALC Then
                Value = CalcDebugValue()
            End If

            If Setting.Disp.ScaleMode <> ClassMeasMemberSetting.eScaleMode.None AndAlso Not Setting.ModuleScale Then
                m_MeasValue = CSng(Setting.CalcScalingValue(Value))
            Else
                m_MeasValue = Value
            End If

        Catch ex As Exception
            Return
        End Try

        ' The alarm is judged before the text is stored, and AlarmOccur_Monitoring receives
        ' strValue directly.
        JudgePcAlarm_Monitoring(m_MeasValue, strValue)
        m_strMeasValue = strValue
        ExecMainThread(AddressOf RaiseEventUpdateMeasValue, False)
    End Sub
    Public Sub SetMeasValueDashboard(ByVal _measValue As Single, ByVal _measValueStr As String, ByVal _measValueExp As String, ByVal _subUnit As String, ByVal IntAlarmWatchMode As Boolean, ByVal _DefaultUnitType As ClassMeasModule.DefaultUnitType)
        If Setting Is Nothing Then
            Return
        End If
        ' In custom digit mode the sub unit comes from DefDgtExpIndex rather than the caller. The
        ' numeric value is parsed from _measValueExp instead of using _measValue.
        If Setting.Disp.IsDgtModeCustom Then
            _subUnit = ToExpString(ToExpReal(Setting.Disp.DefDgtExpIndex))
            Dim _tmpDefUnit As String = ""
            _tmpDefUnit = If(String.IsNullOrEmpty(Setting.Disp.DefUnitWithoutExp), String.Empty, Setting.Disp.DefUnitWithoutExp)
            If String.IsNullOrWhiteSpace(_subUnit) Then
                Setting.Disp.UnitWithoutExp = _tmpDefUnit
            Else
                Setting.Disp.UnitWithoutExp = _subUnit.Trim() + _tmpDefUnit
            End If
            ' Invariant culture lets text such as "1.5E-3" parse the same on any locale. Text that
            ' cannot be parsed becomes NaN, which the alarm check treats as out of range.
            If Not Single.TryParse(_measValueExp, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, _measValue) Then
                '' 値をNaNとして扱う
                _measValue = Single.NaN
            End If
        Else
            ' The digit count only ever grows. Example: an incoming 12.345 has precision 3, so
            ' DigitNumber 2 becomes 3.
            Setting.Disp.DgtNum = Math.Max(GetPrecision(_measValue), DigitNumber)  ' 更新した精度と表示用精度の場大きい方を設定
            Dim _defUnitWithoutExp As String = If(String.IsNullOrEmpty(Setting.Disp.DefUnitWithoutExp), String.Empty, Setting.Disp.DefUnitWithoutExp)
            If String.IsNullOrWhiteSpace(_subUnit) Then
                Setting.Disp.UnitWithoutExp = _defUnitWithoutExp
            Else
                Setting.Disp.UnitWithoutExp = _subUnit.Trim() + _defUnitWithoutExp
            End If
        End If

        Try
            MeasDatePC = Now

            If ModuleSystem.SIMULATION AndAlso Parent.ModuleType <> MODULE_CALC Then
                _measValue = CalcDebugValue()
            End If

            If Setting.Disp.ScaleMode <> ClassMeasMemberSetting.eScaleMode.None AndAlso Not Setting.ModuleScale Then
                ' NaN and infinite values skip scaling and are stored as NaN.
                m_MeasValue = If(Single.IsNaN(_measValue) OrElse Single.IsInfinity(_measValue), Single.NaN, CSng(Setting.CalcScalingValue(_measValue)))
            Else
                m_MeasValue = _measValue
            End If
            '' HRD,ODF用の測定値（標準固定桁）
            If Not Single.TryParse(_measValueExp, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Me.m_measValueExp) Then
                '' 値をNaNとして扱う
                Me.m_measValueExp = Single.NaN
            End If

        Catch ex As Exception
            Return
        End Try

        ' If the dashboard sent text that cannot be parsed, m_MeasValue is NaN here, and with
        ' alarms enabled that counts as out of range.
        JudgePcAlarm_Monitoring(m_MeasValue, _measValueStr)
        m_strMeasValue = _measValueStr
        ExecMainThread(AddressOf RaiseEventUpdateMeasValue, False)
    End Sub

    ''' <summary>
    ''' Counts the characters after the first "." in the invariant text. Example: 0.25 gives 2, and
    ''' 100 gives 0 because there is no dot.
    ''' </summary>
    Private Function GetPrecision(ByVal Val As Single) As Integer
        If Single.IsNaN(Val) OrElse Single.IsInfinity(Val) Then
            Return 0
        End If
        Dim str As String = Val.ToString(Globalization.CultureInfo.InvariantCulture)
        Dim pos As Integer = str.IndexOf(".")
        If pos = -1 Then
            Return 0
        Else
            Return str.Substring(pos + 1).Length
        End If
    End Function
    ''' <summary>
    ''' 添え字の取得
    ''' </summary>
    ''' <param name="_SubUnit"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Get_ExpStringIndex(ByVal _SubUnit As String) As Double
        ' Returns 10 raised to ToExpReal of the matching ExpStringArray position, or -1 when
        ' nothing matches.
        Dim defIndex As Integer = -1 ' 見つからない場合は-1
        Dim ret As Double
        If ModuleValue.ExpStringArray Is Nothing Then
            Return defIndex
        End If
        If ModuleValue.ExpStringArray.Length < 0 Then
            Return defIndex
        End If

        For i As Integer = 0 To ModuleValue.ExpStringArray.Length - 1
            If ModuleValue.ExpStringArray(i) = _SubUnit Then
                ret = Math.Pow(10, ToExpReal(i))
                Exit For
            End If
        Next
        ' ret keeps its default of 0 only when no entry matched, because a power of ten is never
        ' 0.
        If ret = 0 Then
            ret = defIndex
        End If
        Return ret
    End Function
    ''' <summary>
    ''' 親測定器表示桁数での上下限桁数をチェック
    ''' </summary>
    ''' <param name="_DgtExpIndex"></param>
    ''' <remarks></remarks>
    Public Sub GetAlarmValue_DgtExpIndex(ByRef _DgtExpIndex As Integer)


        ' Index 4 is used whenever the units are empty or their prefix is not found in
        ' ExpStringArray.
        _DgtExpIndex = 4
        If Setting.Disp.UnitWithoutExp.Trim() = "" And Setting.Disp.DefUnitWithoutExp.Trim() = "" Then

        Else
            Dim strUnitWithoutExp As String
            strUnitWithoutExp = Setting.Disp.UnitWithoutExp.Trim()

            If Setting.Disp.DefUnitWithoutExp.Trim() <> "" Then
                ' Removing the default unit leaves the prefix. Example: "kHz" minus "Hz" leaves
                ' "k", which is then looked up in ExpStringArray.
                strUnitWithoutExp = strUnitWithoutExp.Replace(Setting.Disp.DefUnitWithoutExp.Trim(), "")
            End If

            If strUnitWithoutExp.Trim() <> "" Then

                _DgtExpIndex = FindIndex(strUnitWithoutExp.Trim())

                If _DgtExpIndex < 0 Then
                    _DgtExpIndex = 4 'base
                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' Linear search that returns the first position equal to _subUnit, or -1 when the array is
    ''' Nothing or holds no match.
    ''' </summary>
    Private Function FindIndex(ByVal _subUnit As String) As Integer
        Dim defIndex As Integer = -1 ' 見つからない場合は-1
        If ModuleValue.ExpStringArray Is Nothing Then
            Return defIndex
        End If
        Dim ret As Integer = defIndex
        For i As Integer = 0 To ModuleValue.ExpStringArray.Length - 1
            If ModuleValue.ExpStringArray(i) = _subUnit Then
                ret = i
                Exit For
            End If
        Next
        Return ret
    End Function
    Private Function CalcDebugValue() As Single
        Dim v As Single
        Dim LoHi As ClassLowerUpper
        Dim phase As Double
        LoHi = GetLowerUpper()
        ' With this option on, every member uses random mode, and this also changes a LoHi entry
        ' that came from the shared table.
        If Module9768Option.IsOptionRalviNoEnabled = True Then
            LoHi.fMode = 1
        End If
        phase = Now.Second
        ' phase is the current second offset per member, and Sin1 completes one cycle per minute.
        ' Example: second 10, ModuleID 1, index 2 give phase 27, and Sin1 = sin(2π·27/60) ≈ 0.31.
        phase += Parent.ModuleID * 3 + MemberIndex * 7
        Dim t As Double
        t = 1 / 60
        Dim Sin1 As Double
        Sin1 = Math.Sin(Math.PI * 2 * t * phase)
        ' Class2342 parents produce their own simulated values, and the checks below are skipped
        ' for them.
        If (TypeOf Parent Is Class2342) Then
            Return CType(Parent, Class2342).Calc2342DebugValue(Me)
        End If


        If IsLogic Then
            v = CSng(Sin1)
            ' Sin1 is at least 0.707 between π/4 and 3π/4, so a logic member reads 1 for about 15
            ' seconds each minute.
            If v >= 0.707 Then
                v = 1
            Else
                v = 0
            End If
        ElseIf LoHi.Lower > Single.MinValue AndAlso _
            LoHi.Upper < Single.MaxValue Then
            If LoHi.fMode = 1 Then
                v = RndMon(LoHi.Lower, LoHi.Upper)
            ElseIf LoHi.fMode = 2 Then ''''''Hiレシオ
                ' Step mode walks through Interval evenly spaced values, one per second. Example:
                ' Lower 0, Upper 100, Interval 11 give 0, 10, 20 … 100.
                v = CInt(Now.Ticks \ TimeSpan.TicksPerSecond Mod LoHi.Interval) * (LoHi.Upper - LoHi.Lower) / (LoHi.Interval - 1) + LoHi.Lower
            Else
                Dim Amp As Double
                If Setting.Alarm.Enabled Then
                    ' With alarms enabled the swing crosses both limits. Example: Lower 100 and
                    ' Upper 300 give Amp 140 around 200, so the value runs from 60 to 340.
                    Amp = (LoHi.Upper * 1.2 - LoHi.Lower * 0.8) / 2 '警報範囲ギリギリ内外
                Else
                    Amp = (LoHi.Upper - LoHi.Lower) / 2 '警報範囲
                End If
                v = CSng((LoHi.Upper + LoHi.Lower) / 2 + Amp * Sin1)
            End If
        ElseIf LoHi.Upper < Single.MaxValue Then '一方警報　上限のみ設定
            Dim Hi As Double
            Hi = LoHi.Upper
            ' Only an upper limit is set. Example: Hi 100 gives values from -75 to 125, which
            ' passes the limit near the peak.
            v = CSng(Hi / 4 + Hi * Sin1)
        Else '下限のみ設定
            Dim Lo As Double
            Lo = LoHi.Lower
            ' Only a lower limit is set. Example: Lo 100 gives values from 75 to 275, which dips
            ' below the limit near the trough.
            v = CSng(Lo * 7 / 4 + Lo * Sin1)
        End If
        If Module9768Option.IsOptionRalviNoEnabled AndAlso MyClass.Parent.MonitorDebugMode <> ClassMeasModule.DebugMode.Off Then
            ' Forces a value 10 % above the normal alarm's upper limit, so every evaluation is out
            ' of range.
            v = CSng(Setting.Alarm.HiValue * 1.1)
        End If
        Return v
    End Function
    Private Function GetLowerUpper() As ClassLowerUpper
        Dim LoHi As ClassLowerUpper
        LoHi = Nothing
        ReadDebugValue()
        Dim key As Integer
        If DebugHashTable IsNot Nothing Then
            With Parent
                ' Example: ComID 1, ModuleID 2 and member index 0 give key 65536 + 512 + 1 =
                ' 66049, the same packing ReadDebugValue uses for its CSV rows.
                key = .ComID << 16 Or .ModuleID << 8 Or (MemberIndex + 1)
            End With
            LoHi = TryCast(DebugHashTable(key), ClassLowerUpper)
            If Not LoHi Is Nothing Then
                Return LoHi
            End If
        End If
        LoHi = New ClassLowerUpper
        ' With no table entry, the range comes from the active alarm limits, or is 100 to 300 when
        ' alarms are off.
        If AlarmEnabled Then
            LoHi.Lower = AlarmLoValue
            LoHi.Upper = AlarmHiValue
        Else
            LoHi.Lower = 100
            LoHi.Upper = 300
        End If
        Return LoHi
    End Function
    Private Function RndMon(ByVal Lower As Single, ByVal Upper As Single) As Single

        ' Rnd returns a value in [0, 1), so the result lies in [Lower, Upper).
        Return (Upper - Lower) * Rnd() + Lower
    End Function

    ''' <summary>
    ''' Simulation range for one member. fMode 0 is a sine wave, 1 is random and 2 is stepping.
    ''' Single.MinValue and Single.MaxValue mean "no limit".
    ''' </summary>
    Private Class ClassLowerUpper

        Public Sub New()
            Lower = Single.MinValue
            Upper = Single.MaxValue
            fMode = 0
            Interval = 60
        End Sub

        Public Lower As Single, Upper As Single
        Public fMode As Integer
        Public Interval As Integer
    End Class
    ''' <summary>
    ''' Shared by all members and keyed the same way as GetLowerUpper builds its keys. It stays
    ''' Nothing when the file cannot be opened.
    ''' </summary>
    Private Shared DebugHashTable As Hashtable
    Private Shared fDone As Boolean
    Private Shared Sub ReadDebugValue()
        If fDone Then Return
        Dim sr As System.IO.StreamReader
        Try
            sr = New System.IO.StreamReader(System.IO.Path.Combine(Application.StartupPath, "DebugValue.csv"), System.Text.Encoding.GetEncoding("shift_jis"))
        Catch ex As Exception
            Return
        Finally
            ' fDone is set in Finally, so the file is tried only once per process even if opening
            ' it fails.
            fDone = True
        End Try
        DebugHashTable = New Hashtable
        Try
            Do Until sr.EndOfStream
                Dim line As String

                line = sr.ReadLine
                Dim Parts() As String
                Parts = Split(line, ",")
                Dim key As Integer
                ' Columns are ComID, ModuleID, one-based member number, lower and upper, then an
                ' optional "R" for random or "I" followed by an interval.
                key = CInt(Parts(0)) << 16 Or CInt(Parts(1)) << 8 Or CInt(Parts(2))
                Dim LoHi As ClassLowerUpper
                LoHi = New ClassLowerUpper
                LoHi.Lower = CSng(Parts(3))
                LoHi.Upper = CSng(Parts(4))
                If Parts.GetUpperBound(0) >= 5 Then
                    If Parts(5).ToUpperInvariant = "R" Then
                        LoHi.fMode = 1
                    End If
                End If
                If Parts.GetUpperBound(0) >= 6 Then
                    ' "I" takes effect only with a positive seventh column. An interval that
                    ' cannot be parsed is ignored and leaves sine mode.
                    If Parts(5).ToUpperInvariant = "I" Then
                        Try
                            LoHi.Interval = CInt(Parts(6))
                            If LoHi.Interval > 0 Then
                                LoHi.fMode = 2
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                End If
                ' Hashtable.Add throws on a repeated key, and the outer Catch then stops reading,
                ' keeping the rows loaded so far. A row that cannot be parsed stops it the same
                ' way.
                DebugHashTable.Add(key, LoHi)
            Loop
        Catch ex As Exception
        Finally
            sr.Close()
            sr.Dispose()
        End Try
    End Sub

    Private Function Calc2342DebugValue() As Single

    End Function

    Public Sub SetMemberDisplaySetting(ByVal disp As ModuleMeasMember.ClassMeasMemberSetting.StructDisp)
        ' Replaces the whole display block without raising UpdateSetting, unlike SetMemberSetting.
        Me.Setting.Disp = disp
    End Sub
    Public Sub SetMemberDisplayCustomSetting(ByVal disp As ModuleMeasMember.ClassMeasMemberSetting.StructDisp)
        ' Copies only the four digit-related fields and keeps the units and scale mode already
        ' set.
        Me.Setting.Disp.DgtCustomized = disp.DgtCustomized
        Me.Setting.Disp.DgtNum = disp.DgtNum
        Me.Setting.Disp.DgtExpIndex = disp.DgtExpIndex
        Me.Setting.Disp.IsDgtModeCustom = disp.IsDgtModeCustom
    End Sub
    Public Sub SetMemberDefaultUnitDisplaySetting(ByVal defaultUnit As String)
        Me.Setting.Disp.DefUnitWithoutExp = defaultUnit
    End Sub
    Public Sub SetMemberSetting(ByVal m As ClassMeasMemberSetting)
        ' Stores the instance as given, while GetMemberSetting hands out Setting.Clone instead of
        ' the stored object.
        Setting = m
        ExecMainThread(AddressOf RaiseEventUpdateSetting, False)
    End Sub
    Public Function GetMemberSetting() As ClassMeasMemberSetting
        Return Setting.Clone
    End Function
    Public Sub Format(ByVal Value As Single, ByRef MeasStr As String, ByRef UnitStr As String)
        Setting.Format(Value, MeasStr, UnitStr)
    End Sub
    Public Function Format(ByVal Value As Single) As String
        Dim MeasStr As String = Nothing, UnitStr As String = Nothing
        Setting.Format(Value, MeasStr, UnitStr)
        ' The unit follows the number directly. FormatWithSpace puts one space between them and
        ' strips spaces from the unit, and FormatNoExpAndUnit returns only the number part.
        Return MeasStr & UnitStr
    End Function
    Public Function FormatWithSpace(ByVal Value As Single) As String
        Dim MeasStr As String = Nothing, UnitStr As String = Nothing
        Setting.Format(Value, MeasStr, UnitStr)
        Return MeasStr + " " + If(String.IsNullOrEmpty(UnitStr), String.Empty, UnitStr.Replace(" ", String.Empty))
    End Function
    Public Function FormatNoExpAndUnit(ByVal Value As Single) As String
        Dim MeasStr As String = Nothing, UnitStr As String = Nothing
        Setting.Format(Value, MeasStr, UnitStr)
        Return MeasStr
    End Function

    Public Function AdjustDigit(ByVal Value As Single) As Single
        Return Setting.AdjustDigit(Value)
    End Function

#Region "アラーム処理"
    ''' <summary>
    ''' fNowStatus is the unfiltered result of the latest judgement and is exposed as IsAlarm.
    ''' fInAlarm is the filtered state that changes only when an event is raised.
    ''' </summary>
    Private fNowStatus As Boolean
    Private fInAlarm As Boolean

    Public Sub InitAlarm()
        fNowStatus = False
        fInAlarm = False
        ' Without this, LastSameJudgeDate starts at DateTime.MinValue, and a first reading that is
        ' out of range would pass the filter at once.
        LastSameJudgeDate = Now
    End Sub
    Private LastSameJudgeDate As DateTime
    Private Sub JudgePcAlarm(ByVal v As Single, ByVal IntAlarmWatchMode As Boolean)
        Dim Setting As ClassMeasMemberSetting
        Dim Lo As Single, Hi As Single

        Setting = Me.Setting
        Lo = AlarmLoValue
        Hi = AlarmHiValue

        fNowStatus = False

        If AlarmEnabled Then
            If Setting.IsLogic Then
                ' For logic members the upper limit becomes 0.5, so a reading of 1 is out of
                ' range.
                Hi = 0.5!
            Else
                ' The value is compared after AdjustDigit, so digits beyond the displayed
                ' precision do not decide the alarm.
                v = Me.Setting.AdjustDigit(v)
            End If
            If v < Lo OrElse v > Hi Then fNowStatus = True
        End If


        ' In internal watch mode only fNowStatus changes, and the filter state and events are left
        ' alone.
        If IntAlarmWatchMode Then Return

        ' LastSameJudgeDate holds the last time a reading agreed with fInAlarm. Example with
        ' FilterWidth 5: readings out of range at t=2, 4 and 6 after an in-range one at t=0 raise
        ' AlarmOccur at t=6. A FilterWidth of 0 reacts to the first differing reading.
        If fInAlarm Then
            If fNowStatus Then
                LastSameJudgeDate = MeasDatePC
            Else
                If (MeasDatePC - LastSameJudgeDate).TotalSeconds >= Me.Setting.Alarm.FilterWidth Then
                    ExecMainThread(AddressOf RaiseEventAlarmRecovery, True)
                    fInAlarm = False
                    LastSameJudgeDate = MeasDatePC
                End If
            End If
        Else
            If Not fNowStatus Then
                LastSameJudgeDate = MeasDatePC
            Else
                If (MeasDatePC - LastSameJudgeDate).TotalSeconds >= Me.Setting.Alarm.FilterWidth Then
                    If IsLogic Then
                        Lo = Single.MinValue
                        Hi = Single.MaxValue
                    End If
                    ExecMainThread(AddressOf RaiseEventAlarmOccur, v, Lo, Hi, True)
                    fInAlarm = True
                    LastSameJudgeDate = MeasDatePC
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Monitoring用のアラーム判定
    ''' </summary>
    ''' <param name="v"></param>
    ''' <param name="strValue"></param>
    ''' <remarks></remarks>
    Private Sub JudgePcAlarm_Monitoring(ByVal v As Single, ByVal strValue As String)
        ' add 2017.09.21 v3
        Dim _DgtExpIndex As Integer = -1
        ' Finds the exponent index of the displayed unit prefix, and _subExp is the factor that
        ' converts alarm limits into display units.
        Call GetAlarmValue_DgtExpIndex(_DgtExpIndex)
        Dim _subExp As Double = Math.Pow(10, ToExpReal(_DgtExpIndex))  ' 実数にする
        Dim Setting As ClassMeasMemberSetting
        Dim Lo As Single, Hi As Single

        ' With alarms enabled, NaN counts as out of range. With alarms off, NaN fails every
        ' comparison and stays in range.
        If Single.IsNaN(v) AndAlso AlarmEnabled Then
            fNowStatus = True
        Else
            Setting = Me.Setting
            '' アラームは基準単位で設定されているが、deltaモニタリングは親機の表示単位になり
            '' スケール変換が加わるため、現在の指数に合せたアラーム値を計算する
            ' 単位を合せて判定
            Lo = If(AlarmLoValue <= Single.MinValue, Single.MinValue, CSng(AlarmLoValue / _subExp))
            Hi = If(AlarmHiValue >= Single.MaxValue, Single.MaxValue, CSng(AlarmHiValue / _subExp))

            ' 以下、通常の判定と同様
            fNowStatus = False

            If AlarmEnabled Then
                If Setting.IsLogic Then
                    Hi = 0.5!
                Else
                    v = Me.Setting.AdjustDigit(v)
                End If
                If v < Lo OrElse v > Hi Then fNowStatus = True
            End If
        End If

        If fInAlarm Then
            If fNowStatus Then
                LastSameJudgeDate = MeasDatePC
            Else
                If (MeasDatePC - LastSameJudgeDate).TotalSeconds >= Me.Setting.Alarm.FilterWidth Then
                    ExecMainThread(AddressOf RaiseEventAlarmRecovery, True)
                    fInAlarm = False
                    LastSameJudgeDate = MeasDatePC
                End If
            End If
        Else
            If Not fNowStatus Then
                LastSameJudgeDate = MeasDatePC
            Else
                If (MeasDatePC - LastSameJudgeDate).TotalSeconds >= Me.Setting.Alarm.FilterWidth Then
                    If IsLogic Then
                        Lo = Single.MinValue
                        Hi = Single.MaxValue
                    End If
                    ' lowerとupperは、exp切り替え時に変更されている。
                    ' その部分を合わせる処理
                    Lo = If(AlarmLoValue <= Single.MinValue, Single.MinValue, CSng(AlarmLoValue / _subExp))
                    Hi = If(AlarmHiValue >= Single.MaxValue, Single.MaxValue, CSng(AlarmHiValue / _subExp))

                    ExecMainThread(AddressOf RaiseEventAlarmOccur_Monitoring, v, strValue, Lo, Hi, True)
                    fInAlarm = True
                    LastSameJudgeDate = MeasDatePC
                End If
            End If
        End If
    End Sub


    Public ReadOnly Property IsAlarm As Boolean
        Get
            ' Unfiltered, so it can be True before AlarmOccur has been raised.
            Return fNowStatus
        End Get
    End Property

    Private Sub RaiseEventAlarmRecovery()
        RaiseEvent AlarmRecovery(Me)
    End Sub

    Private Sub RaiseEventAlarmOccur(ByVal Value As Single, ByVal LoValue As Single, ByVal HiValue As Single)
        RaiseEvent AlarmOccur(Me, Value, LoValue, HiValue)
    End Sub
    Private Sub RaiseEventAlarmOccur_Monitoring(ByVal Value As Single, ByVal strValue As String, ByVal LoValue As Single, ByVal HiValue As Single)
        RaiseEvent AlarmOccur_Monitoring(Me, Value, strValue, LoValue, HiValue)
    End Sub
#End Region

    ''' <summary>
    ''' 親測定器と同一指数でのunit文字列取得
    ''' </summary>
    ''' <param name="dgvExp">整数化された指数</param>
    ''' <returns>先頭の指数文字を空白に変換された文字列</returns>
    Public Function GetUnitString(ByVal dgvExp As Integer) As String
        ' Replaces a leading prefix of the default unit with the prefix for dgvExp. Example: if
        ' "k" is in ExpStringArray, default "kHz" becomes that prefix plus "Hz". A one-character
        ' unit is always kept whole.
        Dim tmpUnit As String = DefaultUnit.Trim()
        If String.IsNullOrEmpty(tmpUnit) Then
            Return ToExpString(dgvExp).Trim()
        Else
            If tmpUnit.Length >= 2 Then
                If Array.FindIndex(Of String)(ModuleValue.ExpStringArray, Function(x) x = CStr(tmpUnit(0))) >= 0 Then
                    ' 先頭文字が指数表現の文字あれば、指数を付加する
                    Return ToExpString(dgvExp).Trim() + tmpUnit.Substring(1)
                End If
            End If
            ' 指数文字がなければ単位をそのまま返す
            Return ToExpString(dgvExp).Trim() + tmpUnit
        End If

    End Function

    ''' <summary>
    ''' 親測定器と同一指数での指数取得
    ''' </summary>
    ''' <returns>繰り上げられた指数</returns>
    Public Function GetUnitSubExp() As Integer
        ' Returns ToExpReal of the default unit's leading prefix position, and 0 for an empty
        ' unit, a one-character unit or a first character that is not a prefix.
        Dim tmpUnit As String = DefaultUnit.Trim()
        If String.IsNullOrEmpty(tmpUnit) Then
            Return 0
        Else
            If tmpUnit.Length >= 2 Then
                Dim idx As Integer = Array.FindIndex(Of String)(ModuleValue.ExpStringArray, Function(x) x = CStr(tmpUnit(0)))
                If idx >= 0 Then
                    ' 先頭文字が指数表現の文字あれば、指数を付加する
                    Return ToExpReal(idx)
                End If
            End If
            ' 指数文字がなければ指数を0とする
            Return 0
        End If
    End Function
End Class
