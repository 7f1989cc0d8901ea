' Holds one alarm or event record (its type, occurrence, recovery and acknowledgement times,
' measured value and limits) and turns it into display strings for list columns. SetAlarmObject
' ties a record to the measuring member, module or communication module that raised it and copies
' that object's IDs into plain fields. This lets the record be serialized while the object links
' themselves are left out. The rp-prefixed read-only properties build text from those fields and,
' where present, the linked objects, and SetInformation composes the value-and-limits text.
' CompareTo orders records by time, type and origin, and IsSameAlarm reuses it as the identity
' test.
Imports Brilavel.SmartSite.Lib
Imports System.Xml.Serialization
Imports Brilavel.SmartSite.MainObject.My.Resources

<Serializable()>
Public Class ClassAlarmData
  Implements IComparable(Of ClassAlarmData)

  ''' <summary>
  ''' AlarmType stores these kinds as an Integer, and their order matters: range checks such as
  ''' DEMAND1 to DEMANDPREDICT2 and CNT_EVENT to CNT_OTHER rely on it, and AlarmTypeStr must list
  ''' one text per value in the same order.
  ''' </summary>
  Public Enum AlarmTypeItem
    MEAS = 0              '測定アラーム
    TRIGGER               'トリガー
    COMERROR              '通信異常
    POWERDOWN             'アラームの発生日時をPowerDowのトリガー日時とする
    NOT_EXIST
    COMMENT
    NEAR_MEAS             '要素(CMM)の警戒
    CNT_EVENT
    CNT_ERROR
    CNT_ABNORMAL_OCCUR
    CNT_ABNORMAR_RECOVERY
    CNT_OTHER
    DEMAND1
    DEMAND2
    DEMANDPREDICT1       '9261:予測されるデマンド値の上限(第1折れ線)
    DEMANDPREDICT2       '9261:予測されるデマンド値の上限(第2折れ線)
    MEAS_DEMO
    ''' <summary>
    ''' LAST aliases the final value, so adding a kind after MEAS_DEMO means moving LAST and adding
    ''' a matching AlarmTypeStr entry.
    ''' </summary>
    LAST = MEAS_DEMO
  End Enum

  ''' <summary>
  ''' Live object links are excluded from binary serialization, and their properties carry
  ''' XmlIgnore. After deserialization they are Nothing until SetAlarmObject is called, and the
  ''' display properties that check them then return empty text.
  ''' </summary>
  <NonSerialized()>
  Private _AlarmMember As ClassMeasMember
  <NonSerialized()>
  Private _ErrorComModule As ClassComModule
  <NonSerialized()>
  Private _AlarmModule As ClassMeasModule

  Private _WarningType As Integer
  Private _WarningDate As DateTime
  Private _MeasValue As Single
  Private _StrMeasValue As String
  Private _LoValue As Single
  Private _HiValue As Single
  Private _RecoveryDate As DateTime
  Private _RecognizedDate As DateTime
  Private _Comment As String = ""
  ''' <summary>
  ''' Stays 0 when the record was built without binding or was re-linked with IsReadXML True.
  ''' SetAlarmObject sets 1 for live-bound records, and the private SetInformation then formats from
  ''' the stored unit strings instead of asking the member.
  ''' </summary>
  Private _Version As Integer = 0                       '2018.02.00以前のデータを判断するのに利用
  Private _ExpUnitStr As String = ""                    '--2018.02.00で追加使用
  Private _DefautlUnitStr As String = ""                '--2018.02.00で追加使用

  '2020.10.00でアラームデータの履歴を追加ために要素をセーブする
  Private _ComID As Integer
  Private _ModuleID As Integer
  Private _ModuleType As Integer
  ''' <summary>
  ''' Holds the upper bound of the parent module's member array when the record was bound, not a
  ''' count; for an eight-member array it is 7.
  ''' </summary>
  Private _MaxMemberIndex As Integer
  Private _MemberIndex As Integer

  ''' <summary>
  ''' Filled only for CNT kinds. rpCode, rpOutLine and rpDetail fall back to other text when it is
  ''' Nothing, but CompareTo reads it from both records whenever IsCNTData is true.
  ''' </summary>
  Public CntData As ClassCNT


  <Serializable()>
  Public Class ClassCNT
    Public LogCode As String
    Public OutLine As String
    Public Detail As String

  End Class

  Public Const ALARMTYPE_MEAS As Integer = 0           '測定アラーム

  'Resource undefine
  Private Shared AlarmTypeStr() As String =
    {Res_ClassFuncAlarm.Res_MEAS,
     Res_ClassFuncAlarm.Res_TRIGGER,
     Res_ClassFuncAlarm.Res_COMERROR,
     Res_ClassFuncAlarm.Res_POWERDOWN,
     Res_ClassFuncAlarm.Res_NotExist,
     Res_ClassFuncAlarm.Res_COMMENT,
     Res_ClassFuncAlarm.Res_AlarmNear,
     Res_ClassFuncAlarm.Res_Event,
     Res_ClassFuncAlarm.Res_Error,
     Res_ClassFuncAlarm.Res_AbnormalOccur,
     Res_ClassFuncAlarm.Res_AbnormalRecovery,
     Res_ClassFuncAlarm.Res_Other,
     Res_ClassFuncAlarm.Res_Demand1,
     Res_ClassFuncAlarm.Res_Demand2,
     Res_ClassFuncAlarm.Res_DemandProspect1,
     Res_ClassFuncAlarm.Res_DemandProspect2,
     Res_ClassFuncAlarm.Res_MEAS_DEMO}

  ''' <summary>
  ''' The date pattern is computed once, when the type is first initialized, and every record's
  ''' SetString call reuses it.
  ''' </summary>
  Private Shared Format As String = ModuleString.getDateFormat(False, True, True, False, "-", False) + " HH:mm:ss"

  ''' <summary>
  ''' Leaves Version at 0 and no object links, so formatting goes through the member only after
  ''' SetAlarmObject has linked one.
  ''' </summary>
  Public Sub New()
    _Version = 0
    _ExpUnitStr = String.Empty
    _DefautlUnitStr = String.Empty
  End Sub

  Friend Sub New(MainObject As Object)
    SetAlarmObject(MainObject)
  End Sub

  ''' <summary>
  ''' Links the record to the object that raised it and copies that object's identifying numbers
  ''' into serializable fields. A measuring member fills every ID and both member and module links;
  ''' a measuring module fills ComID, ModuleID and ModuleType; a communication module fills only
  ''' ComID; any other object changes nothing. With IsReadXML True, Version and ExpUnitStr keep
  ''' their loaded values, while DefaultUnitStr is still refreshed from the member.
  ''' </summary>
  Public Sub SetAlarmObject(MainObject As Object, Optional IsReadXML As Boolean = False)
    If TypeOf MainObject Is ClassMeasMember Then
      Dim mm As ClassMeasMember = DirectCast(MainObject, ClassMeasMember)
      _ComID = mm.Parent.ComID
      _ModuleID = mm.Parent.ModuleID
      _ModuleType = mm.Parent.ModuleType
      _MemberIndex = mm.MeasMemberIndex
      _MaxMemberIndex = mm.Parent.MeasMember.GetUpperBound(0)
      _AlarmMember = mm
      _AlarmModule = mm.Parent
      If Not IsReadXML Then
        _Version = 1
      End If
      SetAlarmExpAndUnit(mm, IsReadXML)
    ElseIf TypeOf MainObject Is ClassMeasModule Then
      Dim mm As ClassMeasModule = DirectCast(MainObject, ClassMeasModule)
      _ComID = mm.Parent.ComID
      _ModuleID = mm.ModuleID
      _ModuleType = mm.ModuleType
      _AlarmModule = mm
    ElseIf TypeOf MainObject Is ClassComModule Then
      Dim cm As ClassComModule = DirectCast(MainObject, ClassComModule)
      _ComID = cm.ComID
      _ErrorComModule = cm
    End If
  End Sub

  ''' <summary>
  ''' Returns a copy, so callers can change the array without altering the shared table; element i
  ''' is the text for AlarmTypeItem value i.
  ''' </summary>
  Public Shared Function GetAlarmTypeString() As String()
    Dim result(AlarmTypeStr.GetUpperBound(0)) As String
    For i As Integer = 0 To result.GetUpperBound(0) Step +1
      result(i) = AlarmTypeStr(i)
    Next
    Return result
  End Function

  ''' <summary>
  ''' True for every type value up to TRIGGER, for NEAR_MEAS, MEAS_DEMO and the four demand kinds;
  ''' these are the kinds tied to a measuring member.
  ''' </summary>
  Public Function IsMeasMemberAlarm() As Boolean
    Return AlarmType <= AlarmTypeItem.TRIGGER OrElse
           AlarmType = AlarmTypeItem.NEAR_MEAS OrElse
           AlarmType = AlarmTypeItem.MEAS_DEMO OrElse
           (AlarmType >= AlarmTypeItem.DEMAND1 AndAlso AlarmType <= AlarmTypeItem.DEMANDPREDICT2)
  End Function

  ''' <summary>
  ''' Relies on the enum order placing all CNT kinds contiguously from CNT_EVENT to CNT_OTHER.
  ''' </summary>
  Public Function IsCNTData() As Boolean
    Return (AlarmType >= AlarmTypeItem.CNT_EVENT AndAlso AlarmType <= AlarmTypeItem.CNT_OTHER)
  End Function

  Private Function IsDemandAlarm() As Boolean
    Return (AlarmType >= AlarmTypeItem.DEMAND1 AndAlso AlarmType <= AlarmTypeItem.DEMANDPREDICT2)
  End Function

  ''' <summary>
  ''' Stores the member's default unit text. For live records it also stores the exponent prefix
  ''' picked by the member's alarm digit setting, with the micro sign replaced by "u". expindex
  ''' starts at 4, and the value after the call is used only if it lies within ExpStringArray's
  ''' bounds; otherwise _ExpUnitStr is left unchanged.
  ''' </summary>
  Private Sub SetAlarmExpAndUnit(mm As ClassMeasMember, IsReadXML As Boolean)
    _DefautlUnitStr = mm.GetMemberSetting.Disp.DefUnitWithoutExp.Trim
    If mm IsNot Nothing Then
      Dim expindex As Integer = 4
      mm.GetAlarmValue_DgtExpIndex(expindex)
      If expindex >= 0 And expindex <= ModuleValue.ExpStringArray.GetUpperBound(0) Then
        If Not IsReadXML Then
          _ExpUnitStr = ModuleValue.ExpString(expindex).Trim.Replace("μ", "u")
        End If
      End If
    End If
  End Sub

  <System.Xml.Serialization.XmlIgnore>
  Public ReadOnly Property ErrorComModule As ClassComModule
    Get
      Return _ErrorComModule
    End Get
  End Property

  <System.Xml.Serialization.XmlIgnore>
  Public ReadOnly Property AlarmModule As ClassMeasModule
    Get
      Return _AlarmModule
    End Get
  End Property

  <System.Xml.Serialization.XmlIgnore>
  Public ReadOnly Property AlarmMember As ClassMeasMember
    Get
      Return _AlarmMember
    End Get
  End Property


  Public Property AlarmType As Integer
    Get
      Return _WarningType
    End Get
    Set(value As Integer)
      _WarningType = value
    End Set
  End Property


  Public Property AlarmDate As DateTime
    Get
      Return _WarningDate
    End Get
    Set(value As DateTime)
      _WarningDate = value
    End Set
  End Property

  Public Property Value As Single
    Get
      Return _MeasValue
    End Get
    Set(value As Single)
      _MeasValue = value
    End Set
  End Property

  Public Property strValue As String
    Get
      Return _StrMeasValue
    End Get
    Set(value As String)
      _StrMeasValue = value
    End Set
  End Property

  Public Property LoValue As Single
    Get
      Return _LoValue
    End Get
    Set(value As Single)
      _LoValue = value
    End Set
  End Property

  Public Property HiValue As Single
    Get
      Return _HiValue
    End Get
    Set(value As Single)
      _HiValue = value
    End Set
  End Property

  Public Property RecoveryDate As DateTime
    Get
      Return _RecoveryDate
    End Get
    Set(value As DateTime)
      _RecoveryDate = value
    End Set
  End Property

  Public Property RecognizedDate As DateTime
    Get
      Return _RecognizedDate
    End Get
    Set(value As DateTime)
      _RecognizedDate = value
    End Set
  End Property

  Public Property Comment As String
    Get
      Return _Comment
    End Get
    Set(value As String)
      _Comment = value
    End Set
  End Property

  '2020.10.00でアラームデータの履歴を追加するために要素をセーブする
  Public Property ComID As Integer
    Get
      Return _ComID
    End Get
    Set(value As Integer)
      _ComID = value
    End Set
  End Property

  Public Property ModuleID As Integer
    Get
      Return _ModuleID
    End Get
    Set(value As Integer)
      _ModuleID = value
    End Set
  End Property

  Public Property ModuleType As Integer
    Get
      Return _ModuleType
    End Get
    Set(value As Integer)
      _ModuleType = value
    End Set
  End Property

  Public Property MaxMemberIndex As Integer
    Get
      Return _MaxMemberIndex
    End Get
    Set(value As Integer)
      _MaxMemberIndex = value
    End Set
  End Property

  Public Property MemberIndex As Integer
    Get
      Return _MemberIndex
    End Get
    Set(value As Integer)
      _MemberIndex = value
    End Set
  End Property

  Public Property Version As Integer
    Get
      Return _Version
    End Get
    Set(value As Integer)
      _Version = value
    End Set
  End Property

  Public Property DefaultUnitStr As String
    Get
      Return _DefautlUnitStr
    End Get
    Set(value As String)
      _DefautlUnitStr = value
    End Set
  End Property

  Public Property ExpUnitStr As String
    Get
      Return _ExpUnitStr
    End Get
    Set(value As String)
      _ExpUnitStr = value
    End Set
  End Property

  ''' <summary>
  ''' A type value past the end of the text table is shown as "????".
  ''' </summary>
  Public ReadOnly Property rpAlarmType As String
    Get
      Dim result As String
      If AlarmType > AlarmTypeStr.GetUpperBound(0) Then
        result = "????"
      Else
        result = AlarmTypeStr(AlarmType)
      End If
      Return result
    End Get
  End Property

  Public ReadOnly Property rpAlarmDate As String
    Get
      Return SetString(AlarmDate)
    End Get
  End Property

  Public ReadOnly Property rpRecoveryDate As String
    Get
      Return SetString(RecoveryDate)
    End Get
  End Property

  Public ReadOnly Property rpRecognizedDate As String
    Get
      Return SetString(RecognizedDate)
    End Get
  End Property

  ''' <summary>
  ''' Two sentinels are handled: an unset DateTime (Nothing, the default value) gives an empty cell,
  ''' and the OLE Automation zero date written by RecognizeAsDisabled gives "-".
  ''' </summary>
  Private Function SetString(Data As DateTime) As String
    Dim result As String
    If Data = Nothing Then
      result = ""
    ElseIf Data = Date.FromOADate(0) Then
      result = "-"
    Else
      result = Data.ToString(Format)
    End If
    Return result
  End Function

  Public ReadOnly Property rpID As String
    Get
      Return GetrpID()
    End Get
  End Property

  ''' <summary>
  ''' Returns empty when no module is linked, for example for communication-module records or
  ''' unbound ones.
  ''' </summary>
  Private Function GetrpID() As String
    '2023.06.50 単位系設定(ユニットID表記・ユニットカテゴリ表記)の追加
    Return If(_AlarmModule Is Nothing, String.Empty, _AlarmModule.ToStringID)
  End Function


  ''' <summary>
  ''' Checks the communication module first, then the member's parent module, then the directly
  ''' linked module, so each way a record can be bound yields its module comment.
  ''' </summary>
  Public ReadOnly Property rpModuleComment As String
    Get
      Dim result As String
      If ErrorComModule IsNot Nothing Then
        result = ErrorComModule.ModuleComment
      ElseIf AlarmMember IsNot Nothing Then
        result = AlarmMember.Parent.ModuleComment
      ElseIf AlarmModule IsNot Nothing Then
        result = AlarmModule.ModuleComment
      Else
        result = String.Empty
      End If
      Return result
    End Get
  End Property

  Public ReadOnly Property rpAlarmComment As String
    Get
      Dim result As String
      If AlarmMember IsNot Nothing Then
        result = AlarmMember.Comment
      Else
        result = String.Empty
      End If
      Return result
    End Get
  End Property

  Public ReadOnly Property rpInformation As String
    Get
      Return SetInformation(True)
    End Get
  End Property

  Public ReadOnly Property rpComment As String
    Get
      Return Comment
    End Get
  End Property

  Public ReadOnly Property rpCode As String
    Get
      Dim result As String
      If CntData IsNot Nothing Then
        result = CntData.LogCode
      Else
        result = String.Empty
      End If
      Return result
    End Get
  End Property

  Public ReadOnly Property rpOutLine As String
    Get
      Dim result As String
      If CntData IsNot Nothing Then
        result = CntData.OutLine
      Else
        result = String.Empty
      End If
      Return result
    End Get
  End Property

  ''' <summary>
  ''' Records without CntData show the value-and-limits text without a header.
  ''' </summary>
  Public ReadOnly Property rpDetail As String
    Get
      Dim result As String
      If CntData IsNot Nothing Then
        result = CntData.Detail
      Else
        result = SetInformation(False)
      End If
      Return result
    End Get
  End Property
  Public ReadOnly Property rpInformationNoHeader As String
    Get
      Return SetInformation(False)
    End Get
  End Property

  '2021.01.00 アラーム情報のコメントに関する改善・警戒設定時にユニット変換を行わないように仕様変更 rpInformationから切り出し
  Private Function SetInformation(ByVal fHeader As Boolean) As String
    ' Builds the value-and-limits text for a record. NOT_EXIST gives a fixed message, TRIGGER
    ' delegates to the parent module, and CNT and demand kinds give empty text, as does a record
    ' with no member. Logic members give "ON". Analog members join the value and unit with the Lo
    ' and Hi limits between resource labels, and a NaN value shows the stored string instead.
    Dim result As String
    Dim mm As ClassMeasMember = AlarmMember

    If AlarmType = AlarmTypeItem.NOT_EXIST Then
      result = Res_ClassFuncAlarm.Res_ModuleNotFound
    ElseIf AlarmType = AlarmTypeItem.TRIGGER Then
      ' The member's parent must be a Class2321 here; fHeader, the member index and HiValue are
      ' passed through to it.
      result = DirectCast(AlarmMember.Parent, Class2321).GetTriggerTypeString(Value, fHeader, mm.MeasMemberIndex, HiValue)
    ElseIf Me.IsCNTData OrElse IsDemandAlarm() Then
      result = String.Empty
    ElseIf AlarmMember IsNot Nothing Then
      If AlarmMember.IsLogic Then
        If AlarmMember.Parent.ModuleType = MODULE_2342 Then
          mm = RealAlarmMemberOn2342()
          ' On MODULE_2342, "ON" is shown only when the resolver returns the record's own
          ' member. Otherwise result stays Nothing and mm now points at the analog member, so the
          ' value text below is formatted with that member.
          If mm Is AlarmMember Then
            result = "ON"
          End If
        Else
          result = "ON"
        End If
      End If

      ' result is still Nothing unless a logic member produced "ON". Analog members, and logic
      ' members on MODULE_2342 that resolved to another member, continue to the value formatting.
      If result Is Nothing Then
        Dim valueExp As String = Nothing
        Dim valueUnit As String = Nothing

        If Single.IsNaN(_MeasValue) Then
          result = _StrMeasValue
        Else
          ' Version 0 records format through the linked member, so the text follows its current
          ' unit and digit settings. Version 1 records use the unit strings captured when the
          ' record was bound.
          If Version < 1 Then
            mm.Format(Value, valueExp, valueUnit)
            ' The unit gets one leading space and loses its inner spaces, so "k W" becomes " kW";
            ' an empty unit adds nothing.
            valueUnit = If(String.IsNullOrEmpty(valueUnit), String.Empty, " " & valueUnit.Replace(" ", String.Empty))
            If AlarmType = AlarmTypeItem.NEAR_MEAS Then
              result = valueExp & valueUnit & Res_ClassFuncAlarm.Res_NearLoValue
            Else
              result = valueExp & valueUnit & Res_ClassFuncAlarm.Res_LoValue
            End If
            ' A limit at or beyond ±3.4E+38 is treated as unset and shown as "---". The Hi part
            ' always ends the text with ")".
            If LoValue <= -3.4E+38F Then
              result += "---"
            Else
              result += mm.FormatWithSpace(LoValue)
            End If
            If AlarmType = AlarmTypeItem.NEAR_MEAS Then
              result += Res_ClassFuncAlarm.Res_NearHiValue
            Else
              result += Res_ClassFuncAlarm.Res_HiValue
            End If
            If HiValue >= 3.4E+38F Then
              result += "---)"
            Else
              result += mm.FormatWithSpace(HiValue) & ")"
            End If
          Else
            If AlarmType = AlarmTypeItem.NEAR_MEAS Then
              ' Value.ToString uses default Single formatting rather than the member's digit
              ' settings. For example, 12.5 with prefix "k" and unit "W" gives "12.5 kW" followed
              ' by the label.
              result = Value.ToString & " " & _ExpUnitStr & _DefautlUnitStr.Replace(" ", String.Empty) & Res_ClassFuncAlarm.Res_NearLoValue
            Else
              result = Value.ToString & " " & _ExpUnitStr & _DefautlUnitStr.Replace(" ", String.Empty) & Res_ClassFuncAlarm.Res_LoValue
            End If
            If LoValue <= -3.4E+38F Then
              result += "---"
            Else
              result = result & LoValue.ToString & " " & _ExpUnitStr & _DefautlUnitStr.Replace(" ", String.Empty)
            End If
            If AlarmType = AlarmTypeItem.NEAR_MEAS Then
              result += Res_ClassFuncAlarm.Res_NearHiValue
            Else
              result += Res_ClassFuncAlarm.Res_HiValue
            End If
            If HiValue >= 3.4E+38F Then
              result += "---)"
            Else
              result = result & HiValue.ToString & " " & _ExpUnitStr & _DefautlUnitStr.Replace(" ", String.Empty) & ")"
            End If
          End If
        End If
      End If
    Else
      result = String.Empty
    End If
    Return result
  End Function

  ''' <summary>
  ''' Uses the same branching as the private overload, but always formats the analog text through
  ''' the linked member's Format and FormatWithSpace, whatever Version holds.
  ''' </summary>
  Public Function SetInformation(ByVal fHeader As Boolean, alarmOccur As Boolean) As String
    Dim result As String
    Dim mm As ClassMeasMember = AlarmMember

    If AlarmType = AlarmTypeItem.NOT_EXIST Then
      result = Res_ClassFuncAlarm.Res_ModuleNotFound
    ElseIf AlarmType = AlarmTypeItem.TRIGGER Then
      result = DirectCast(AlarmMember.Parent, Class2321).GetTriggerTypeString(Value, fHeader, mm.MeasMemberIndex, HiValue)
    ElseIf Me.IsCNTData OrElse IsDemandAlarm() Then
      result = String.Empty
    ElseIf AlarmMember IsNot Nothing Then
      If AlarmMember.IsLogic Then
        If AlarmMember.Parent.ModuleType = MODULE_2342 Then
          mm = RealAlarmMemberOn2342()
          If mm Is AlarmMember Then
            result = "ON"
          End If
        Else
          result = "ON"
        End If
      End If

      If result Is Nothing Then
        Dim valueExp As String = Nothing
        Dim valueUnit As String = Nothing

        If Single.IsNaN(_MeasValue) Then
          result = _StrMeasValue
        Else
          mm.Format(Value, valueExp, valueUnit)
          valueUnit = If(String.IsNullOrEmpty(valueUnit), String.Empty, " " & valueUnit.Replace(" ", String.Empty))
          If AlarmType = AlarmTypeItem.NEAR_MEAS Then
            result = valueExp & valueUnit & Res_ClassFuncAlarm.Res_NearLoValue
          Else
            result = valueExp & valueUnit & Res_ClassFuncAlarm.Res_LoValue
          End If
          If LoValue <= -3.4E+38F Then
            result += "---"
          Else
            result += mm.FormatWithSpace(LoValue)
          End If
          If AlarmType = AlarmTypeItem.NEAR_MEAS Then
            result += Res_ClassFuncAlarm.Res_NearHiValue
          Else
            result += Res_ClassFuncAlarm.Res_HiValue
          End If
          If HiValue >= 3.4E+38F Then
            result += "---)"
          Else
            result += mm.FormatWithSpace(HiValue) & ")"
          End If
        End If
      End If
    Else
      result = String.Empty
    End If

    Return result
  End Function

  ''' <summary>
  ''' Chooses which member formats a MODULE_2342 record. When at least one limit is set, the
  ''' parent's analog member for this index is used, except when none exists or the record has a
  ''' nonzero millisecond, Value 1, no Lo limit and HiValue 0.5. Otherwise the record's own member
  ''' is returned. Example: Lo unset, Hi 100 and an analog member found gives that analog member.
  ''' </summary>
  Private Function RealAlarmMemberOn2342() As ClassMeasMember
    Dim result As ClassMeasMember
    If LoValue > -3.4E+38F OrElse HiValue < 3.4E+38F Then
      Dim mm As ClassMeasMember = DirectCast(AlarmMember.Parent, Class2342).GetAnalogMemberInWatchModule(AlarmMember.MeasMemberIndex)
      If mm IsNot Nothing AndAlso Not (AlarmDate.Millisecond <> 0 AndAlso Value = 1 AndAlso LoValue <= -3.4E+38F AndAlso HiValue = 0.5) Then
        result = mm
      Else
        result = AlarmMember
      End If
    Else
      result = AlarmMember
    End If
    Return result
  End Function

  Public ReadOnly Property rpAlarmValueString As String
    Get
      Dim result As String
      ' MODULE_2342 formats the value with the member chosen by RealAlarmMemberOn2342.
      If AlarmMember Is Nothing Then
        result = String.Empty
      ElseIf AlarmMember.Parent.ModuleType <> MODULE_2342 Then
        ' Formats the value without exponent prefix or unit, using the record's own member.
        result = AlarmMember.FormatNoExpAndUnit(Value)
      Else
        result = RealAlarmMemberOn2342().FormatNoExpAndUnit(Value)
      End If
      Return result
    End Get
  End Property

  ''' <summary>
  ''' MemberwiseClone copies every field shallowly. CntData is then replaced by a new instance, so
  ''' editing the copy's code, outline or detail leaves the original unchanged. The three object
  ''' links still point at the same objects.
  ''' </summary>
  Public Function Clone() As ClassAlarmData
    Dim result As ClassAlarmData = DirectCast(Me.MemberwiseClone(), ClassAlarmData)
    If CntData IsNot Nothing Then
      result.CntData = New ClassCNT With {.LogCode = CntData.LogCode, .OutLine = CntData.OutLine, .Detail = CntData.Detail}
    End If

    result._AlarmMember = _AlarmMember
    result._ErrorComModule = _ErrorComModule
    result._AlarmModule = _AlarmModule
    Return result
  End Function
  ''' <summary>
  ''' Orders by AlarmDate, then by type. COMMENT records of equal time and type are then ordered
  ''' only by RecognizedDate. Others continue with ComID, ModuleID and MemberIndex, and CNT records
  ''' finally use a case-sensitive comparison of code, outline and detail. Example: two MEAS records
  ''' at the same time on ComID 1 and 2 give a negative result.
  ''' </summary>
  Public Function CompareTo(other As ClassAlarmData) As Integer Implements IComparable(Of ClassAlarmData).CompareTo
    Dim result As Integer
    result = DateTime.Compare(AlarmDate, other.AlarmDate)
    If result <> 0 Then
      Return result
    End If
    result = AlarmType - other.AlarmType
    If result <> 0 Then
      Return result
    End If

    'RecognizedDateでの整列
    If AlarmType = AlarmTypeItem.COMMENT Then
      Return DateTime.Compare(RecognizedDate, other.RecognizedDate)
    End If

    'IDとItemでの整列
    result = ComID - other.ComID
    If result <> 0 Then
      Return result
    End If
    result = ModuleID - other.ModuleID
    If result <> 0 Then
      Return result
    End If
    result = MemberIndex - other.MemberIndex
    If result <> 0 Then
      Return result
    End If

    'CntDataでの比較
    If IsCNTData Then
      ' By this point both types are equal, so the other record is a CNT kind too and both must
      ' carry CntData.
      result = String.Compare(CntData.LogCode, other.CntData.LogCode, False)
      If result <> 0 Then
        Return result
      End If
      result = String.Compare(CntData.OutLine, other.CntData.OutLine, False)
      If result <> 0 Then
        Return result
      End If
      result = String.Compare(CntData.Detail, other.CntData.Detail, False)
      If result <> 0 Then
        Return result
      End If
    End If

    Return 0

  End Function


  ''' <summary>
  ''' A record counts as unacknowledged only while RecognizedDate is the default DateTime; the zero
  ''' OLE date set by RecognizeAsDisabled counts as acknowledged.
  ''' </summary>
  Public Function IsUnRecognized() As Boolean
    Return RecognizedDate = Nothing
  End Function


  ''' <summary>
  ''' Marks the record as acknowledged with the sentinel that rpRecognizedDate shows as "-".
  ''' </summary>
  Public Sub RecognizeAsDisabled()
    RecognizedDate = Date.FromOADate(0)
  End Sub

  Public Sub Recognize(d As DateTime)
    RecognizedDate = d
  End Sub

  ''' <summary>
  ''' Two records are the same alarm when CompareTo finds no difference. Value, limits, comment and
  ''' recovery date are therefore not considered.
  ''' </summary>
  Public Function IsSameAlarm(other As ClassAlarmData) As Boolean
    Return CompareTo(other) = 0
  End Function

End Class
