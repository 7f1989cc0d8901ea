' Two modules of shared helpers. ModuleGENNECTSetting keeps one process-wide dictionary of channel
' counts keyed by instrument ID. ModuleHelper maps integer module-type codes to concrete
' measurement-module classes. CreateMeasModule builds the right subclass for a code, and many
' codes share Class_PW6001. The name and serial accessors pick their cast from ModuleType, so they
' only work on modules whose class matches what CreateMeasModule builds for that code. GetSetting
' and SetSetting instead dispatch on the object's runtime type, and DeepClone copies any
' serializable object graph through an in-memory binary round trip.
Imports Brilavel.RpnToComplex
Imports System.Xml.XPath
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Public Module ModuleGENNECTSetting
  ''' <summary>
  ''' Module-level field, so every caller in the process shares this one table; keys use the default
  ''' case-sensitive ordinal string comparison, so "A1" and "a1" are separate instruments.
  ''' </summary>
  Public ChCountModelSerial As New Dictionary(Of String, Integer)
  ''' <summary>
  ''' Returns 0 for an ID that was never registered, so a stored count of 0 and a missing entry look
  ''' the same to the caller; a Nothing ID makes ContainsKey throw ArgumentNullException.
  ''' </summary>
  Public Function GetChCountModel(_InstrumentID As String) As Integer
    GetChCountModel = If(ChCountModelSerial.ContainsKey(_InstrumentID), ChCountModelSerial.Item(_InstrumentID), 0)
  End Function
  ''' <summary>
  ''' Insert-or-overwrite: the ContainsKey branch keeps Add from throwing on a duplicate key. For
  ''' example, SetChCountModel("A", 8) then SetChCountModel("A", 16) leaves GetChCountModel("A") =
  ''' 16.
  ''' </summary>
  Public Sub SetChCountModel(_InstrumentID As String, ChCount As Integer)
    If ChCountModelSerial.ContainsKey(_InstrumentID) Then
      ChCountModelSerial.Item(_InstrumentID) = ChCount
    Else
      ChCountModelSerial.Add(_InstrumentID, ChCount)
    End If
  End Sub
  ''' <summary>
  ''' A null, empty or whitespace-only ID acts as "delete all" and clears the whole table. An
  ''' unknown ID is a silent no-op. The blank test runs first, so Nothing never reaches ContainsKey
  ''' and never throws here.
  ''' </summary>
  Public Sub DeleteChCountModel(_InstrumentID As String)
    If String.IsNullOrWhiteSpace(_InstrumentID) Then
      ChCountModelSerial.Clear()
    ElseIf ChCountModelSerial.ContainsKey(_InstrumentID) Then
      ChCountModelSerial.Remove(_InstrumentID)
    End If
  End Sub

End Module
Public Module ModuleHelper
  ''' <summary>
  ''' Factory for measurement modules. Every constructor below gets the same five arguments in the
  ''' order manager, type code, module ID, comm module, new-create flag, which differs from this
  ''' function's own parameter order. The type code is stored on the object as given, and the
  ''' accessors further down rely on it to choose their casts.
  ''' </summary>
  Public Function CreateMeasModule(ByVal _c As ClassComModule, ByVal _Manager As ClassModuleManager, ByVal _ModuleType As Integer, ByVal _ModuleID As Integer, ByVal _fNewCreate As Boolean) As ClassMeasModule
    Dim mm As ClassMeasModule = Nothing

    Select Case _ModuleType
      ' The five 2300-series codes all build Class230x; only the type code passed in tells them
      ' apart. None of the accessors below has a case for these codes.
      Case MODULE_2301, MODULE_2302, MODULE_2303, MODULE_2304, MODULE_2305
        mm = New Class230x(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_2306
        mm = New Class2306(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_2321
        mm = New Class2321(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_2331
        mm = New Class2331(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_2332
        mm = New Class2332(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_2341
        mm = New Class2341(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_2342
        mm = New Class2342(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_2343
        mm = New Class2343(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_LR8400
        mm = New Class_LR8400(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_LR8401
        mm = New Class_LR8401(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_LR8402
        mm = New Class_LR8402(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_LR8410
        mm = New Class_LR8410(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_LR8416
        mm = New Class_LR8416(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_LR8450
        mm = New Class_LR8450(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_PW3360
        mm = New Class_PW3360(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_PW3365
        mm = New Class_PW3365(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_PQ3100
        mm = New Class_PQ3100(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_PW3390
        mm = New Class_PW3390(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_3390
        mm = New Class_3390(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_PW6001
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_PQ3198
        mm = New Class_PQ3198(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_MR6000
        mm = New Class_MR6000(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_MR8875
        mm = New Class_MR8875(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_MR8847A
        mm = New Class_MR8847A(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      ' From here, most instrument codes without a class of their own are built as Class_PW6001.
      ' The passed-through ModuleType is then the only record of the real instrument, and
      ' GetModelName, GetSerialName and GetFullName cast these codes to Class_PW6001 to match.
      Case MODULE_PW8001
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_PW3335
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_PW3336
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_PW3337
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_IM2704
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_RM3545A
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_RM3546
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_BT5525
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_ST5680
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_BT6065
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_BT6075
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_IM3523A
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_IM2706
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      ' LR8101 and LR8102 get their own classes, unlike the shared codes around them; the
      ' accessors cast these two codes to those same classes.
      Case MODULE_LR8101
        mm = New Class_LR8101(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_LR8102
        mm = New Class_LR8102(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_BT4560_50
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_BT4560_60
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_DM7275
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_DM7276
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_MR8848
        mm = New Class_MR8848(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case MODULE_PW4001
        mm = New Class_PW4001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)


      ' MODULE_CALC is the calculation module; the get helpers give it fixed values instead of
      ' reading instrument data.
      Case MODULE_CALC
        mm = New ClassVirtualCalcModule(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)

      ' For an unrecognised code, Exit Function leaves the implicit return value at Nothing, so
      ' callers receive Nothing rather than an exception and must test for it before use.
      Case Else
        Exit Function
    End Select
    Return mm
  End Function
  ''' <summary>
  ''' Reads Model by casting according to m.ModuleType, not the runtime type. If a module's code and
  ''' class disagree, CType throws InvalidCastException. If m is Nothing, reading ModuleType throws
  ''' NullReferenceException. Codes with no case, including the 2300 series and MODULE_CALC's
  ''' sibling codes, fall through to the empty string.
  ''' </summary>
  Public Function GetModelName(m As ClassMeasModule) As String
    ' Starts empty, so the 2300-series codes, which have no case, return an empty string
    ' rather than Nothing.
    Dim _model As String = ""
    ' Example: a module built with MODULE_PW3336 is a Class_PW6001, so its case below casts to
    ' Class_PW6001 and returns that object's Model.
    Select Case m.ModuleType
      Case MODULE_LR8400
        _model = CType(m, Class_LR8400).Model
      Case MODULE_LR8401
        _model = CType(m, Class_LR8401).Model
      Case MODULE_LR8402
        _model = CType(m, Class_LR8402).Model
      Case MODULE_LR8410
        _model = CType(m, Class_LR8410).Model
      Case MODULE_LR8416
        _model = CType(m, Class_LR8416).Model
      Case MODULE_LR8450
        _model = CType(m, Class_LR8450).Model
      Case MODULE_PQ3100
        _model = CType(m, Class_PQ3100).Model
      Case MODULE_PW3360
        _model = CType(m, Class_PW3360).Model
      Case MODULE_PW3365
        _model = CType(m, Class_PW3365).Model
      Case MODULE_PW3390
        _model = CType(m, Class_PW3390).Model
      Case MODULE_3390
        _model = CType(m, Class_3390).Model
      Case MODULE_PW6001
        _model = CType(m, Class_PW6001).Model
      Case MODULE_PQ3198
        _model = CType(m, Class_PQ3198).Model
      Case MODULE_MR6000
        _model = CType(m, Class_MR6000).Model
      Case MODULE_MR8875
        _model = CType(m, Class_MR8875).Model
      Case MODULE_MR8847A
        _model = CType(m, Class_MR8847A).Model
      Case MODULE_PW8001
        _model = CType(m, Class_PW6001).Model
      Case MODULE_PW3335
        _model = CType(m, Class_PW6001).Model
      Case MODULE_PW3336
        _model = CType(m, Class_PW6001).Model
      Case MODULE_PW3337
        _model = CType(m, Class_PW6001).Model
      Case MODULE_IM2704
        _model = CType(m, Class_PW6001).Model
      Case MODULE_RM3545A
        _model = CType(m, Class_PW6001).Model
      Case MODULE_RM3546
        _model = CType(m, Class_PW6001).Model
      Case MODULE_BT5525
        _model = CType(m, Class_PW6001).Model
      Case MODULE_ST5680
        _model = CType(m, Class_PW6001).Model
      Case MODULE_BT6065
        _model = CType(m, Class_PW6001).Model
      Case MODULE_BT6075
        _model = CType(m, Class_PW6001).Model
      Case MODULE_IM3523A
        _model = CType(m, Class_PW6001).Model
      Case MODULE_IM2706
        _model = CType(m, Class_PW6001).Model
      Case MODULE_LR8101
        _model = CType(m, Class_LR8101).Model
      Case MODULE_LR8102
        _model = CType(m, Class_LR8102).Model
      Case MODULE_BT4560_50
        _model = CType(m, Class_PW6001).Model
      Case MODULE_BT4560_60
        _model = CType(m, Class_PW6001).Model
      Case MODULE_DM7275
        _model = CType(m, Class_PW6001).Model
      Case MODULE_DM7276
        _model = CType(m, Class_PW6001).Model
      Case MODULE_MR8848
        _model = CType(m, Class_MR8848).Model
      Case MODULE_PW4001
        _model = CType(m, Class_PW4001).Model
      ' MODULE_CALC returns the constant CALC_MODEL without reading the object, so it works
      ' whatever class the module is.
      Case MODULE_CALC
        _model = CALC_MODEL
    End Select

    Return _model

  End Function

  ''' <summary>
  ''' Returns True whether or not a case matched. MODULE_CALC and the 2300-series codes leave the
  ''' module unchanged. The same ModuleType-to-class cast rule as GetModelName applies.
  ''' </summary>
  Public Function SetModelName(m As ClassMeasModule, _model As String) As Boolean
    ' Each case casts to the same class CreateMeasModule builds for that code, so a following
    ' GetModelName on the same module reads back the value written here. A code whose module is of
    ' another class throws InvalidCastException before anything is assigned.
    Select Case m.ModuleType
      Case MODULE_LR8400
        CType(m, Class_LR8400).Model = _model
      Case MODULE_LR8401
        CType(m, Class_LR8401).Model = _model
      Case MODULE_LR8402
        CType(m, Class_LR8402).Model = _model
      Case MODULE_LR8410
        CType(m, Class_LR8410).Model = _model
      Case MODULE_LR8416
        CType(m, Class_LR8416).Model = _model
      Case MODULE_LR8450
        CType(m, Class_LR8450).Model = _model
      Case MODULE_PQ3100
        CType(m, Class_PQ3100).Model = _model
      Case MODULE_PW3360
        CType(m, Class_PW3360).Model = _model
      Case MODULE_PW3365
        CType(m, Class_PW3365).Model = _model
      Case MODULE_PW3390
        CType(m, Class_PW3390).Model = _model
      Case MODULE_3390
        CType(m, Class_3390).Model = _model
      Case MODULE_PW6001
        CType(m, Class_PW6001).Model = _model
      Case MODULE_PQ3198
        CType(m, Class_PQ3198).Model = _model
      Case MODULE_MR6000
        CType(m, Class_MR6000).Model = _model
      Case MODULE_MR8875
        CType(m, Class_MR8875).Model = _model
      Case MODULE_MR8847A
        CType(m, Class_MR8847A).Model = _model
      ' These codes were constructed as Class_PW6001, so they are written through that class, as
      ' in GetModelName.
      Case MODULE_PW8001
        CType(m, Class_PW6001).Model = _model
      Case MODULE_PW3335
        CType(m, Class_PW6001).Model = _model
      Case MODULE_PW3336
        CType(m, Class_PW6001).Model = _model
      Case MODULE_PW3337
        CType(m, Class_PW6001).Model = _model
      Case MODULE_IM2704
        CType(m, Class_PW6001).Model = _model
      Case MODULE_RM3545A
        CType(m, Class_PW6001).Model = _model
      Case MODULE_RM3546
        CType(m, Class_PW6001).Model = _model
      Case MODULE_BT5525
        CType(m, Class_PW6001).Model = _model
      Case MODULE_ST5680
        CType(m, Class_PW6001).Model = _model
      Case MODULE_BT6065
        CType(m, Class_PW6001).Model = _model
      Case MODULE_BT6075
        CType(m, Class_PW6001).Model = _model
      Case MODULE_IM3523A
        CType(m, Class_PW6001).Model = _model
      Case MODULE_IM2706
        CType(m, Class_PW6001).Model = _model
      Case MODULE_LR8101
        CType(m, Class_LR8101).Model = _model
      Case MODULE_LR8102
        CType(m, Class_LR8102).Model = _model
      Case MODULE_BT4560_50
        CType(m, Class_PW6001).Model = _model
      Case MODULE_BT4560_60
        CType(m, Class_PW6001).Model = _model
      Case MODULE_DM7275
        CType(m, Class_PW6001).Model = _model
      Case MODULE_DM7276
        CType(m, Class_PW6001).Model = _model
      Case MODULE_MR8848
        CType(m, Class_MR8848).Model = _model
      Case MODULE_PW4001
        CType(m, Class_PW4001).Model = _model
    End Select
    Return True
  End Function


  ''' <summary>
  ''' Same cast-by-ModuleType scheme as GetModelName, with the same InvalidCastException if code and
  ''' class disagree. Uncovered codes return "".
  ''' </summary>
  Public Function GetSerialName(m As ClassMeasModule) As String
    Dim _serial As String = ""
    Select Case m.ModuleType
      Case MODULE_LR8400
        _serial = CType(m, Class_LR8400).Serial
      Case MODULE_LR8401
        _serial = CType(m, Class_LR8401).Serial
      Case MODULE_LR8402
        _serial = CType(m, Class_LR8402).Serial
      Case MODULE_LR8410
        _serial = CType(m, Class_LR8410).Serial
      Case MODULE_LR8416
        _serial = CType(m, Class_LR8416).Serial
      Case MODULE_LR8450
        _serial = CType(m, Class_LR8450).Serial
      Case MODULE_PQ3100
        _serial = CType(m, Class_PQ3100).Serial
      Case MODULE_PW3360
        _serial = CType(m, Class_PW3360).Serial
      Case MODULE_PW3365
        _serial = CType(m, Class_PW3365).Serial
      Case MODULE_PW3390
        _serial = CType(m, Class_PW3390).Serial
      Case MODULE_3390
        _serial = CType(m, Class_3390).Serial
      Case MODULE_PW6001
        _serial = CType(m, Class_PW6001).Serial
      Case MODULE_PQ3198
        _serial = CType(m, Class_PQ3198).Serial
      Case MODULE_MR6000
        _serial = CType(m, Class_MR6000).Serial
      Case MODULE_MR8875
        _serial = CType(m, Class_MR8875).Serial
      Case MODULE_MR8847A
        _serial = CType(m, Class_MR8847A).Serial
      Case MODULE_PW8001
        _serial = CType(m, Class_PW6001).Serial
      Case MODULE_PW3335
        _serial = CType(m, Class_PW6001).Serial
      Case MODULE_PW3336
        _serial = CType(m, Class_PW6001).Serial
      Case MODULE_PW3337
        _serial = CType(m, Class_PW6001).Serial
      Case MODULE_IM2704
        _serial = CType(m, Class_PW6001).Serial
      Case MODULE_RM3545A
        _serial = CType(m, Class_PW6001).Serial
      Case MODULE_RM3546
        _serial = CType(m, Class_PW6001).Serial
      Case MODULE_BT5525
        _serial = CType(m, Class_PW6001).Serial
      Case MODULE_ST5680
        _serial = CType(m, Class_PW6001).Serial
      Case MODULE_BT6065
        _serial = CType(m, Class_PW6001).Serial
      Case MODULE_BT6075
        _serial = CType(m, Class_PW6001).Serial
      Case MODULE_IM3523A
        _serial = CType(m, Class_PW6001).Serial
      Case MODULE_IM2706
        _serial = CType(m, Class_PW6001).Serial
      Case MODULE_LR8101
        _serial = CType(m, Class_LR8101).Serial
      Case MODULE_LR8102
        _serial = CType(m, Class_LR8102).Serial
      Case MODULE_BT4560_50
        _serial = CType(m, Class_PW6001).Serial
      Case MODULE_BT4560_60
        _serial = CType(m, Class_PW6001).Serial
      Case MODULE_DM7275
        _serial = CType(m, Class_PW6001).Serial
      Case MODULE_DM7276
        _serial = CType(m, Class_PW6001).Serial
      Case MODULE_MR8848
        _serial = CType(m, Class_MR8848).Serial
      Case MODULE_PW4001
        _serial = CType(m, Class_PW4001).Serial
      ' MODULE_CALC returns the constant CALC_SERIAL rather than reading the object, mirroring
      ' CALC_MODEL in GetModelName.
      Case MODULE_CALC
        _serial = CALC_SERIAL
    End Select

    Return _serial

  End Function

  ''' <summary>
  ''' Returns True even when no case matched. MODULE_CALC has no case here, and GetSerialName returns
  ''' its fixed serial without reading the object.
  ''' </summary>
  Public Function SetSerialName(m As ClassMeasModule, _serial As String) As Boolean
    ' Writes Serial through the class chosen by ModuleType, matching GetSerialName case for case.
    ' A mismatched class throws InvalidCastException before the assignment, leaving the module
    ' unchanged.
    Select Case m.ModuleType
      Case MODULE_LR8400
        CType(m, Class_LR8400).Serial = _serial
      Case MODULE_LR8401
        CType(m, Class_LR8401).Serial = _serial
      Case MODULE_LR8402
        CType(m, Class_LR8402).Serial = _serial
      Case MODULE_LR8410
        CType(m, Class_LR8410).Serial = _serial
      Case MODULE_LR8416
        CType(m, Class_LR8416).Serial = _serial
      Case MODULE_LR8450
        CType(m, Class_LR8450).Serial = _serial
      Case MODULE_PQ3100
        CType(m, Class_PQ3100).Serial = _serial
      Case MODULE_PW3360
        CType(m, Class_PW3360).Serial = _serial
      Case MODULE_PW3365
        CType(m, Class_PW3365).Serial = _serial
      Case MODULE_PW3390
        CType(m, Class_PW3390).Serial = _serial
      Case MODULE_3390
        CType(m, Class_3390).Serial = _serial
      Case MODULE_PW6001
        CType(m, Class_PW6001).Serial = _serial
      Case MODULE_PQ3198
        CType(m, Class_PQ3198).Serial = _serial
      Case MODULE_MR6000
        CType(m, Class_MR6000).Serial = _serial
      Case MODULE_MR8875
        CType(m, Class_MR8875).Serial = _serial
      Case MODULE_MR8847A
        CType(m, Class_MR8847A).Serial = _serial
      ' Shared-class codes again go through Class_PW6001, the class CreateMeasModule builds for
      ' them.
      Case MODULE_PW8001
        CType(m, Class_PW6001).Serial = _serial
      Case MODULE_PW3335
        CType(m, Class_PW6001).Serial = _serial
      Case MODULE_PW3336
        CType(m, Class_PW6001).Serial = _serial
      Case MODULE_PW3337
        CType(m, Class_PW6001).Serial = _serial
      Case MODULE_IM2704
        CType(m, Class_PW6001).Serial = _serial
      Case MODULE_RM3545A
        CType(m, Class_PW6001).Serial = _serial
      Case MODULE_RM3546
        CType(m, Class_PW6001).Serial = _serial
      Case MODULE_BT5525
        CType(m, Class_PW6001).Serial = _serial
      Case MODULE_ST5680
        CType(m, Class_PW6001).Serial = _serial
      Case MODULE_BT6065
        CType(m, Class_PW6001).Serial = _serial
      Case MODULE_BT6075
        CType(m, Class_PW6001).Serial = _serial
      Case MODULE_IM3523A
        CType(m, Class_PW6001).Serial = _serial
      Case MODULE_IM2706
        CType(m, Class_PW6001).Serial = _serial
      Case MODULE_LR8101
        CType(m, Class_LR8101).Serial = _serial
      Case MODULE_LR8102
        CType(m, Class_LR8102).Serial = _serial
      Case MODULE_BT4560_50
        CType(m, Class_PW6001).Serial = _serial
      Case MODULE_BT4560_60
        CType(m, Class_PW6001).Serial = _serial
      Case MODULE_DM7275
        CType(m, Class_PW6001).Serial = _serial
      Case MODULE_DM7276
        CType(m, Class_PW6001).Serial = _serial
      Case MODULE_MR8848
        CType(m, Class_MR8848).Serial = _serial
      Case MODULE_PW4001
        CType(m, Class_PW4001).Serial = _serial
    End Select
    Return True
  End Function


  ''' <summary>
  ''' Same cast rule as GetModelName, except that MODULE_CALC is also cast, so a MODULE_CALC module
  ''' must be a ClassVirtualCalcModule.
  ''' </summary>
  Public Function GetFullName(m As ClassMeasModule) As String
    ' Uses the same case-by-case cast as the other accessors. Case Else sets "" again, so the
    ' 2300-series and unknown codes return an empty full name, as the initial value already
    ' ensured.
    Dim _fullName As String = ""
    Select Case m.ModuleType
      Case MODULE_LR8400
        _fullName = CType(m, Class_LR8400).FullName
      Case MODULE_LR8401
        _fullName = CType(m, Class_LR8401).FullName
      Case MODULE_LR8402
        _fullName = CType(m, Class_LR8402).FullName
      Case MODULE_LR8410
        _fullName = CType(m, Class_LR8410).FullName
      Case MODULE_LR8416
        _fullName = CType(m, Class_LR8416).FullName
      Case MODULE_LR8450
        _fullName = CType(m, Class_LR8450).FullName
      Case MODULE_PQ3100
        _fullName = CType(m, Class_PQ3100).FullName
      Case MODULE_PW3360
        _fullName = CType(m, Class_PW3360).FullName
      Case MODULE_PW3365
        _fullName = CType(m, Class_PW3365).FullName
      Case MODULE_PW3390
        _fullName = CType(m, Class_PW3390).FullName
      Case MODULE_3390
        _fullName = CType(m, Class_3390).FullName
      Case MODULE_PW6001
        _fullName = CType(m, Class_PW6001).FullName
      Case MODULE_PQ3198
        _fullName = CType(m, Class_PQ3198).FullName
      Case MODULE_MR6000
        _fullName = CType(m, Class_MR6000).FullName
      Case MODULE_MR8875
        _fullName = CType(m, Class_MR8875).FullName
      Case MODULE_MR8847A
        _fullName = CType(m, Class_MR8847A).FullName
      Case MODULE_PW8001
        _fullName = CType(m, Class_PW6001).FullName
      Case MODULE_PW3335
        _fullName = CType(m, Class_PW6001).FullName
      Case MODULE_PW3336
        _fullName = CType(m, Class_PW6001).FullName
      Case MODULE_PW3337
        _fullName = CType(m, Class_PW6001).FullName
      Case MODULE_IM2704
        _fullName = CType(m, Class_PW6001).FullName
      Case MODULE_RM3545A
        _fullName = CType(m, Class_PW6001).FullName
      Case MODULE_RM3546
        _fullName = CType(m, Class_PW6001).FullName
      Case MODULE_BT5525
        _fullName = CType(m, Class_PW6001).FullName
      Case MODULE_ST5680
        _fullName = CType(m, Class_PW6001).FullName
      Case MODULE_BT6065
        _fullName = CType(m, Class_PW6001).FullName
      Case MODULE_BT6075
        _fullName = CType(m, Class_PW6001).FullName
      Case MODULE_IM3523A
        _fullName = CType(m, Class_PW6001).FullName
      Case MODULE_IM2706
        _fullName = CType(m, Class_PW6001).FullName
      Case MODULE_LR8101
        _fullName = CType(m, Class_LR8101).FullName
      Case MODULE_LR8102
        _fullName = CType(m, Class_LR8102).FullName
      Case MODULE_BT4560_50
        _fullName = CType(m, Class_PW6001).FullName
      Case MODULE_BT4560_60
        _fullName = CType(m, Class_PW6001).FullName
      Case MODULE_DM7275
        _fullName = CType(m, Class_PW6001).FullName
      Case MODULE_DM7276
        _fullName = CType(m, Class_PW6001).FullName
      Case MODULE_MR8848
        _fullName = CType(m, Class_MR8848).FullName
      Case MODULE_PW4001
        _fullName = CType(m, Class_PW4001).FullName
      Case MODULE_CALC
        ' Unlike Model and Serial, the calculation module's full name is read from the object, so
        ' a MODULE_CALC module built any other way than by CreateMeasModule throws
        ' InvalidCastException here.
        _fullName = CType(m, ClassVirtualCalcModule).FullName
      Case Else
        _fullName = ""
    End Select

    Return _fullName
  End Function

  ''' <summary>
  ''' Dispatches on the object's runtime type with TypeOf rather than on ModuleType. The shared
  ''' codes therefore all reach Class_PW6001.GetSetting through one test. r, l and m are ByRef, so
  ''' the module's GetSetting can replace the caller's variables. Class230x, Class2306 to Class2343
  ''' and ClassVirtualCalcModule have no test, so for those modules r, l and m come back exactly as
  ''' passed.
  ''' </summary>
  Public Sub GetSetting(_mm As ClassMeasModule, ByRef r As H2300.ClassRecord, ByRef l As Module230x.ClassLowPower, ByRef m() As ModuleMeasMember.ClassMeasMemberSetting)
    ' Each test is a separate If rather than ElseIf, so if a module passed more than one TypeOf
    ' test, every matching GetSetting would run in the order written.
    If TypeOf _mm Is Class_PW3360 Then
      CType(_mm, Class_PW3360).GetSetting(r, l, m)
    End If
    If TypeOf _mm Is Class_PW3365 Then
      CType(_mm, Class_PW3365).GetSetting(r, l, m)
    End If
    If TypeOf _mm Is Class_PQ3100 Then
      CType(_mm, Class_PQ3100).GetSetting(r, l, m)
    End If
    If TypeOf _mm Is Class_LR8400 Then
      CType(_mm, Class_LR8400).GetSetting(r, l, m)
    End If
    If TypeOf _mm Is Class_LR8401 Then
      CType(_mm, Class_LR8401).GetSetting(r, l, m)
    End If
    If TypeOf _mm Is Class_LR8402 Then
      CType(_mm, Class_LR8402).GetSetting(r, l, m)
    End If
    If TypeOf _mm Is Class_LR8410 Then
      CType(_mm, Class_LR8410).GetSetting(r, l, m)
    End If
    If TypeOf _mm Is Class_LR8416 Then
      CType(_mm, Class_LR8416).GetSetting(r, l, m)
    End If
    If TypeOf _mm Is Class_LR8450 Then
      CType(_mm, Class_LR8450).GetSetting(r, l, m)
    End If
    If TypeOf _mm Is Class_PW3390 Then
      CType(_mm, Class_PW3390).GetSetting(r, l, m)
    End If
    If TypeOf _mm Is Class_3390 Then
      CType(_mm, Class_3390).GetSetting(r, l, m)
    End If
    ' This single test covers every type code that CreateMeasModule builds as Class_PW6001.
    If TypeOf _mm Is Class_PW6001 Then
      CType(_mm, Class_PW6001).GetSetting(r, l, m)
    End If
    If TypeOf _mm Is Class_PQ3198 Then
      CType(_mm, Class_PQ3198).GetSetting(r, l, m)
    End If
    If TypeOf _mm Is Class_MR6000 Then
      CType(_mm, Class_MR6000).GetSetting(r, l, m)
    End If
    If TypeOf _mm Is Class_MR8875 Then
      CType(_mm, Class_MR8875).GetSetting(r, l, m)
    End If
    If TypeOf _mm Is Class_MR8847A Then
      CType(_mm, Class_MR8847A).GetSetting(r, l, m)
    End If
    If TypeOf _mm Is Class_LR8101 Then
      CType(_mm, Class_LR8101).GetSetting(r, l, m)
    End If
    If TypeOf _mm Is Class_LR8102 Then
      CType(_mm, Class_LR8102).GetSetting(r, l, m)
    End If
    If TypeOf _mm Is Class_MR8848 Then
      CType(_mm, Class_MR8848).GetSetting(r, l, m)
    End If
    If TypeOf _mm Is Class_PW4001 Then
      CType(_mm, Class_PW4001).GetSetting(r, l, m)
    End If

  End Sub

  ''' <summary>
  ''' Mirrors GetSetting's runtime-type dispatch and class list, so the same module classes are
  ''' skipped. It also forwards _ModuleID, which GetSetting does not take. The parameters are ByVal,
  ''' so the called SetSetting cannot rebind the caller's r, l or m variables.
  ''' </summary>
  Public Sub SetSetting(_mm As ClassMeasModule, r As H2300.ClassRecord, l As Module230x.ClassLowPower, m() As ModuleMeasMember.ClassMeasMemberSetting, _ModuleID As Integer)
    If TypeOf _mm Is Class_PW3360 Then
      CType(_mm, Class_PW3360).SetSetting(r, l, m, _ModuleID)
    End If
    If TypeOf _mm Is Class_PW3365 Then
      CType(_mm, Class_PW3365).SetSetting(r, l, m, _ModuleID)
    End If
    If TypeOf _mm Is Class_PQ3100 Then
      CType(_mm, Class_PQ3100).SetSetting(r, l, m, _ModuleID)
    End If
    If TypeOf _mm Is Class_LR8400 Then
      CType(_mm, Class_LR8400).SetSetting(r, l, m, _ModuleID)
    End If
    If TypeOf _mm Is Class_LR8401 Then
      CType(_mm, Class_LR8401).SetSetting(r, l, m, _ModuleID)
    End If
    If TypeOf _mm Is Class_LR8402 Then
      CType(_mm, Class_LR8402).SetSetting(r, l, m, _ModuleID)
    End If
    If TypeOf _mm Is Class_LR8410 Then
      CType(_mm, Class_LR8410).SetSetting(r, l, m, _ModuleID)
    End If
    If TypeOf _mm Is Class_LR8416 Then
      CType(_mm, Class_LR8416).SetSetting(r, l, m, _ModuleID)
    End If
    If TypeOf _mm Is Class_LR8450 Then
      CType(_mm, Class_LR8450).SetSetting(r, l, m, _ModuleID)
    End If
    If TypeOf _mm Is Class_PW3390 Then
      CType(_mm, Class_PW3390).SetSetting(r, l, m, _ModuleID)
    End If
    If TypeOf _mm Is Class_3390 Then
      CType(_mm, Class_3390).SetSetting(r, l, m, _ModuleID)
    End If
    ' Handles all codes constructed as Class_PW6001, including the shared instrument codes.
    If TypeOf _mm Is Class_PW6001 Then
      CType(_mm, Class_PW6001).SetSetting(r, l, m, _ModuleID)
    End If
    If TypeOf _mm Is Class_PQ3198 Then
      CType(_mm, Class_PQ3198).SetSetting(r, l, m, _ModuleID)
    End If
    If TypeOf _mm Is Class_MR6000 Then
      CType(_mm, Class_MR6000).SetSetting(r, l, m, _ModuleID)
    End If
    If TypeOf _mm Is Class_MR8875 Then
      CType(_mm, Class_MR8875).SetSetting(r, l, m, _ModuleID)
    End If
    If TypeOf _mm Is Class_MR8847A Then
      CType(_mm, Class_MR8847A).SetSetting(r, l, m, _ModuleID)
    End If
    If TypeOf _mm Is Class_LR8101 Then
      CType(_mm, Class_LR8101).SetSetting(r, l, m, _ModuleID)
    End If
    If TypeOf _mm Is Class_LR8102 Then
      CType(_mm, Class_LR8102).SetSetting(r, l, m, _ModuleID)
    End If
    If TypeOf _mm Is Class_MR8848 Then
      CType(_mm, Class_MR8848).SetSetting(r, l, m, _ModuleID)
    End If
    If TypeOf _mm Is Class_PW4001 Then
      CType(_mm, Class_PW4001).SetSetting(r, l, m, _ModuleID)
    End If
  End Sub


  ''' <summary>
  ''' Deep-copies src by serializing it to an in-memory stream with BinaryFormatter and
  ''' deserializing it back, which gives an object graph with no references shared with the source.
  ''' Every type reachable from src must be marked Serializable, as ClassAlarmOptionSoltetia and its
  ''' nested ClassEvent are; otherwise Serialize throws SerializationException. Example: cloning a
  ''' ClassAlarmOptionSoltetia yields a new EventList holding new ClassEvent objects, so editing the
  ''' clone's PID values leaves the source unchanged.
  ''' </summary>
  Public Function DeepClone(Of T)(ByVal src As T) As T
    ' The Using block disposes the stream after the deserialized result has been produced,
    ' including when Serialize or Deserialize throws.
    Using ms As New MemoryStream()
      Dim formatter As New BinaryFormatter
      ' シリアライズする
      formatter.Serialize(ms, src)
      'シリアライズ先が決まっていないので、逆シリアライズが可能なように
      '一番先頭にシーク位置をリセットする
      ms.Seek(0, SeekOrigin.Begin)

      ' 逆シリアライズする
      Return CType(formatter.Deserialize(ms), T)
    End Using
  End Function
End Module
