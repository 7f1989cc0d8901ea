Imports Brilavel.RpnToComplex
Imports System.Xml.XPath
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' Channel counts per instrument ID, kept in one dictionary shared by every caller in the
''' process.
''' </summary>
Public Module ModuleGENNECTSetting
  ''' <summary>
  ''' Keys use the default string comparer, so IDs that differ only in case are separate entries;
  ''' a Nothing key throws from ContainsKey, Add or Remove.
  ''' </summary>
  Public ChCountModelSerial As New Dictionary(Of String, Integer)
  Public Function GetChCountModel(_InstrumentID As String) As Integer
    ' An unregistered ID yields 0, so a stored count of 0 and a missing entry cannot be told
    ' apart here.
    GetChCountModel = If(ChCountModelSerial.ContainsKey(_InstrumentID), ChCountModelSerial.Item(_InstrumentID), 0)
  End Function
  ''' <summary>
  ''' Adds or overwrites: the last count set for an ID wins, and a repeated ID never raises a
  ''' duplicate-key error.
  ''' </summary>
  Public Sub SetChCountModel(_InstrumentID As String, ChCount As Integer)
    If ChCountModelSerial.ContainsKey(_InstrumentID) Then
      ChCountModelSerial.Item(_InstrumentID) = ChCount
    Else
      ChCountModelSerial.Add(_InstrumentID, ChCount)
    End If
  End Sub
  Public Sub DeleteChCountModel(_InstrumentID As String)
    ' A Nothing, empty or whitespace-only ID clears every instrument's count, not just one; pass
    ' a real ID to remove a single entry.
    If String.IsNullOrWhiteSpace(_InstrumentID) Then
      ChCountModelSerial.Clear()
    ElseIf ChCountModelSerial.ContainsKey(_InstrumentID) Then
      ChCountModelSerial.Remove(_InstrumentID)
    End If
  End Sub

End Module
Public Module ModuleHelper
  ''' <summary>
  ''' Maps a module type code to the class that handles it. Adding a code here also needs matching
  ''' cases in the model, serial and full-name helpers and a TypeOf test in GetSetting and
  ''' SetSetting. Otherwise those return empty strings or skip the module.
  ''' </summary>
  Public Function CreateMeasModule(ByVal _c As ClassComModule, ByVal _Manager As ClassModuleManager, ByVal _ModuleType As Integer, ByVal _ModuleID As Integer, ByVal _fNewCreate As Boolean) As ClassMeasModule
    Dim mm As ClassMeasModule = Nothing

    Select Case _ModuleType
      ' These five codes build the same class; the constructor receives _ModuleType, so each
      ' object keeps its own code.
      Case 0, 1, 2, 3, 4
        mm = New Class230x(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 15
        mm = New Class2306(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 14
        mm = New Class2321(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 5
        mm = New Class2331(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 13
        mm = New Class2332(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 10
        mm = New Class2341(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 11
        mm = New Class2342(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 12
        mm = New Class2343(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 110
        mm = New Class_LR8400(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 121
        mm = New Class_LR8401(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 122
        mm = New Class_LR8402(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 111
        mm = New Class_LR8410(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 123
        mm = New Class_LR8416(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 124
        mm = New Class_LR8450(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 113
        mm = New Class_PW3360(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 114
        mm = New Class_PW3365(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 112
        mm = New Class_PQ3100(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 115
        mm = New Class_PW3390(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 116
        mm = New Class_3390(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 117
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 118
        mm = New Class_PQ3198(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 119
        mm = New Class_MR6000(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 120
        mm = New Class_MR8875(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 132
        mm = New Class_MR8847A(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      ' From here many codes build Class_PW6001. Each keeps its own code through the
      ' constructor, and every helper below lists each code separately.
      Case 125
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 126
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 127
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 128
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 129
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 130
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 131
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 133
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 134
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 135
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 136
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 137
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 138
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 139
        mm = New Class_LR8101(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 140
        mm = New Class_LR8102(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 141
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 146
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 142
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 143
        mm = New Class_PW6001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 144
        mm = New Class_MR8848(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)
      Case 145
        mm = New Class_PW4001(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)


      ' Code 102 is the calculation module; the get helpers give it fixed values instead of
      ' reading instrument data.
      Case 102
        mm = New ClassVirtualCalcModule(_Manager, _ModuleType, _ModuleID, _c, _fNewCreate)

      ' An unknown code leaves the implicit return value unset, so the function returns Nothing;
      ' callers must check the result before use.
      Case Else
        Exit Function
    End Select
    Return mm
  End Function
  ''' <summary>
  ''' Casts by ModuleType, so the code must agree with the class CreateMeasModule built for it, or
  ''' CType throws InvalidCastException. A Nothing module throws on the ModuleType read.
  ''' </summary>
  Public Function GetModelName(m As ClassMeasModule) As String
    ' Starts empty, so codes 0 to 5 and 10 to 15, which have no case, return an empty string
    ' rather than Nothing.
    Dim _model As String = ""
    Select Case m.ModuleType
      Case 110
        _model = CType(m, Class_LR8400).Model
      Case 121
        _model = CType(m, Class_LR8401).Model
      Case 122
        _model = CType(m, Class_LR8402).Model
      Case 111
        _model = CType(m, Class_LR8410).Model
      Case 123
        _model = CType(m, Class_LR8416).Model
      Case 124
        _model = CType(m, Class_LR8450).Model
      Case 112
        _model = CType(m, Class_PQ3100).Model
      Case 113
        _model = CType(m, Class_PW3360).Model
      Case 114
        _model = CType(m, Class_PW3365).Model
      Case 115
        _model = CType(m, Class_PW3390).Model
      Case 116
        _model = CType(m, Class_3390).Model
      Case 117
        _model = CType(m, Class_PW6001).Model
      Case 118
        _model = CType(m, Class_PQ3198).Model
      Case 119
        _model = CType(m, Class_MR6000).Model
      Case 120
        _model = CType(m, Class_MR8875).Model
      Case 132
        _model = CType(m, Class_MR8847A).Model
      Case 125
        _model = CType(m, Class_PW6001).Model
      Case 126
        _model = CType(m, Class_PW6001).Model
      Case 127
        _model = CType(m, Class_PW6001).Model
      Case 128
        _model = CType(m, Class_PW6001).Model
      Case 129
        _model = CType(m, Class_PW6001).Model
      Case 130
        _model = CType(m, Class_PW6001).Model
      Case 131
        _model = CType(m, Class_PW6001).Model
      Case 133
        _model = CType(m, Class_PW6001).Model
      Case 134
        _model = CType(m, Class_PW6001).Model
      Case 135
        _model = CType(m, Class_PW6001).Model
      Case 136
        _model = CType(m, Class_PW6001).Model
      Case 137
        _model = CType(m, Class_PW6001).Model
      Case 138
        _model = CType(m, Class_PW6001).Model
      Case 139
        _model = CType(m, Class_LR8101).Model
      Case 140
        _model = CType(m, Class_LR8102).Model
      Case 141
        _model = CType(m, Class_PW6001).Model
      Case 146
        _model = CType(m, Class_PW6001).Model
      Case 142
        _model = CType(m, Class_PW6001).Model
      Case 143
        _model = CType(m, Class_PW6001).Model
      Case 144
        _model = CType(m, Class_MR8848).Model
      Case 145
        _model = CType(m, Class_PW4001).Model
      ' Every calculation module reports the same fixed text CALC.
      Case 102
        _model = "CALC"
    End Select

    Return _model

  End Function

  ''' <summary>
  ''' Returns True whether or not a case matched. Code 102 and codes 0 to 5 and 10 to 15 leave the
  ''' module unchanged. The same ModuleType-to-class cast rule as GetModelName applies.
  ''' </summary>
  Public Function SetModelName(m As ClassMeasModule, _model As String) As Boolean
    Select Case m.ModuleType
      Case 110
        CType(m, Class_LR8400).Model = _model
      Case 121
        CType(m, Class_LR8401).Model = _model
      Case 122
        CType(m, Class_LR8402).Model = _model
      Case 111
        CType(m, Class_LR8410).Model = _model
      Case 123
        CType(m, Class_LR8416).Model = _model
      Case 124
        CType(m, Class_LR8450).Model = _model
      Case 112
        CType(m, Class_PQ3100).Model = _model
      Case 113
        CType(m, Class_PW3360).Model = _model
      Case 114
        CType(m, Class_PW3365).Model = _model
      Case 115
        CType(m, Class_PW3390).Model = _model
      Case 116
        CType(m, Class_3390).Model = _model
      Case 117
        CType(m, Class_PW6001).Model = _model
      Case 118
        CType(m, Class_PQ3198).Model = _model
      Case 119
        CType(m, Class_MR6000).Model = _model
      Case 120
        CType(m, Class_MR8875).Model = _model
      Case 132
        CType(m, Class_MR8847A).Model = _model
      Case 125
        CType(m, Class_PW6001).Model = _model
      Case 126
        CType(m, Class_PW6001).Model = _model
      Case 127
        CType(m, Class_PW6001).Model = _model
      Case 128
        CType(m, Class_PW6001).Model = _model
      Case 129
        CType(m, Class_PW6001).Model = _model
      Case 130
        CType(m, Class_PW6001).Model = _model
      Case 131
        CType(m, Class_PW6001).Model = _model
      Case 133
        CType(m, Class_PW6001).Model = _model
      Case 134
        CType(m, Class_PW6001).Model = _model
      Case 135
        CType(m, Class_PW6001).Model = _model
      Case 136
        CType(m, Class_PW6001).Model = _model
      Case 137
        CType(m, Class_PW6001).Model = _model
      Case 138
        CType(m, Class_PW6001).Model = _model
      Case 139
        CType(m, Class_LR8101).Model = _model
      Case 140
        CType(m, Class_LR8102).Model = _model
      Case 141
        CType(m, Class_PW6001).Model = _model
      Case 146
        CType(m, Class_PW6001).Model = _model
      Case 142
        CType(m, Class_PW6001).Model = _model
      Case 143
        CType(m, Class_PW6001).Model = _model
      Case 144
        CType(m, Class_MR8848).Model = _model
      Case 145
        CType(m, Class_PW4001).Model = _model
    End Select
    Return True
  End Function


  ''' <summary>
  ''' Same cast rule as GetModelName: a ModuleType that disagrees with the object's class throws
  ''' InvalidCastException.
  ''' </summary>
  Public Function GetSerialName(m As ClassMeasModule) As String
    ' Starts empty, so codes with no case return an empty string.
    Dim _serial As String = ""
    Select Case m.ModuleType
      Case 110
        _serial = CType(m, Class_LR8400).Serial
      Case 121
        _serial = CType(m, Class_LR8401).Serial
      Case 122
        _serial = CType(m, Class_LR8402).Serial
      Case 111
        _serial = CType(m, Class_LR8410).Serial
      Case 123
        _serial = CType(m, Class_LR8416).Serial
      Case 124
        _serial = CType(m, Class_LR8450).Serial
      Case 112
        _serial = CType(m, Class_PQ3100).Serial
      Case 113
        _serial = CType(m, Class_PW3360).Serial
      Case 114
        _serial = CType(m, Class_PW3365).Serial
      Case 115
        _serial = CType(m, Class_PW3390).Serial
      Case 116
        _serial = CType(m, Class_3390).Serial
      Case 117
        _serial = CType(m, Class_PW6001).Serial
      Case 118
        _serial = CType(m, Class_PQ3198).Serial
      Case 119
        _serial = CType(m, Class_MR6000).Serial
      Case 120
        _serial = CType(m, Class_MR8875).Serial
      Case 132
        _serial = CType(m, Class_MR8847A).Serial
      Case 125
        _serial = CType(m, Class_PW6001).Serial
      Case 126
        _serial = CType(m, Class_PW6001).Serial
      Case 127
        _serial = CType(m, Class_PW6001).Serial
      Case 128
        _serial = CType(m, Class_PW6001).Serial
      Case 129
        _serial = CType(m, Class_PW6001).Serial
      Case 130
        _serial = CType(m, Class_PW6001).Serial
      Case 131
        _serial = CType(m, Class_PW6001).Serial
      Case 133
        _serial = CType(m, Class_PW6001).Serial
      Case 134
        _serial = CType(m, Class_PW6001).Serial
      Case 135
        _serial = CType(m, Class_PW6001).Serial
      Case 136
        _serial = CType(m, Class_PW6001).Serial
      Case 137
        _serial = CType(m, Class_PW6001).Serial
      Case 138
        _serial = CType(m, Class_PW6001).Serial
      Case 139
        _serial = CType(m, Class_LR8101).Serial
      Case 140
        _serial = CType(m, Class_LR8102).Serial
      Case 141
        _serial = CType(m, Class_PW6001).Serial
      Case 146
        _serial = CType(m, Class_PW6001).Serial
      Case 142
        _serial = CType(m, Class_PW6001).Serial
      Case 143
        _serial = CType(m, Class_PW6001).Serial
      Case 144
        _serial = CType(m, Class_MR8848).Serial
      Case 145
        _serial = CType(m, Class_PW4001).Serial
      ' Every calculation module gets this same fixed serial, so the serial alone cannot tell
      ' two of them apart.
      Case 102
        _serial = "999999999"
    End Select

    Return _serial

  End Function

  ''' <summary>
  ''' Returns True even when no case matched. Code 102 has no case here, and GetSerialName returns
  ''' its fixed serial without reading the object.
  ''' </summary>
  Public Function SetSerialName(m As ClassMeasModule, _serial As String) As Boolean
    Select Case m.ModuleType
      Case 110
        CType(m, Class_LR8400).Serial = _serial
      Case 121
        CType(m, Class_LR8401).Serial = _serial
      Case 122
        CType(m, Class_LR8402).Serial = _serial
      Case 111
        CType(m, Class_LR8410).Serial = _serial
      Case 123
        CType(m, Class_LR8416).Serial = _serial
      Case 124
        CType(m, Class_LR8450).Serial = _serial
      Case 112
        CType(m, Class_PQ3100).Serial = _serial
      Case 113
        CType(m, Class_PW3360).Serial = _serial
      Case 114
        CType(m, Class_PW3365).Serial = _serial
      Case 115
        CType(m, Class_PW3390).Serial = _serial
      Case 116
        CType(m, Class_3390).Serial = _serial
      Case 117
        CType(m, Class_PW6001).Serial = _serial
      Case 118
        CType(m, Class_PQ3198).Serial = _serial
      Case 119
        CType(m, Class_MR6000).Serial = _serial
      Case 120
        CType(m, Class_MR8875).Serial = _serial
      Case 132
        CType(m, Class_MR8847A).Serial = _serial
      Case 125
        CType(m, Class_PW6001).Serial = _serial
      Case 126
        CType(m, Class_PW6001).Serial = _serial
      Case 127
        CType(m, Class_PW6001).Serial = _serial
      Case 128
        CType(m, Class_PW6001).Serial = _serial
      Case 129
        CType(m, Class_PW6001).Serial = _serial
      Case 130
        CType(m, Class_PW6001).Serial = _serial
      Case 131
        CType(m, Class_PW6001).Serial = _serial
      Case 133
        CType(m, Class_PW6001).Serial = _serial
      Case 134
        CType(m, Class_PW6001).Serial = _serial
      Case 135
        CType(m, Class_PW6001).Serial = _serial
      Case 136
        CType(m, Class_PW6001).Serial = _serial
      Case 137
        CType(m, Class_PW6001).Serial = _serial
      Case 138
        CType(m, Class_PW6001).Serial = _serial
      Case 139
        CType(m, Class_LR8101).Serial = _serial
      Case 140
        CType(m, Class_LR8102).Serial = _serial
      Case 141
        CType(m, Class_PW6001).Serial = _serial
      Case 146
        CType(m, Class_PW6001).Serial = _serial
      Case 142
        CType(m, Class_PW6001).Serial = _serial
      Case 143
        CType(m, Class_PW6001).Serial = _serial
      Case 144
        CType(m, Class_MR8848).Serial = _serial
      Case 145
        CType(m, Class_PW4001).Serial = _serial
    End Select
    Return True
  End Function


  ''' <summary>
  ''' Same cast rule as GetModelName, except that code 102 is also cast, so a code-102 module must
  ''' be a ClassVirtualCalcModule.
  ''' </summary>
  Public Function GetFullName(m As ClassMeasModule) As String
    Dim _fullName As String = ""
    Select Case m.ModuleType
      Case 110
        _fullName = CType(m, Class_LR8400).FullName
      Case 121
        _fullName = CType(m, Class_LR8401).FullName
      Case 122
        _fullName = CType(m, Class_LR8402).FullName
      Case 111
        _fullName = CType(m, Class_LR8410).FullName
      Case 123
        _fullName = CType(m, Class_LR8416).FullName
      Case 124
        _fullName = CType(m, Class_LR8450).FullName
      Case 112
        _fullName = CType(m, Class_PQ3100).FullName
      Case 113
        _fullName = CType(m, Class_PW3360).FullName
      Case 114
        _fullName = CType(m, Class_PW3365).FullName
      Case 115
        _fullName = CType(m, Class_PW3390).FullName
      Case 116
        _fullName = CType(m, Class_3390).FullName
      Case 117
        _fullName = CType(m, Class_PW6001).FullName
      Case 118
        _fullName = CType(m, Class_PQ3198).FullName
      Case 119
        _fullName = CType(m, Class_MR6000).FullName
      Case 120
        _fullName = CType(m, Class_MR8875).FullName
      Case 132
        _fullName = CType(m, Class_MR8847A).FullName
      Case 125
        _fullName = CType(m, Class_PW6001).FullName
      Case 126
        _fullName = CType(m, Class_PW6001).FullName
      Case 127
        _fullName = CType(m, Class_PW6001).FullName
      Case 128
        _fullName = CType(m, Class_PW6001).FullName
      Case 129
        _fullName = CType(m, Class_PW6001).FullName
      Case 130
        _fullName = CType(m, Class_PW6001).FullName
      Case 131
        _fullName = CType(m, Class_PW6001).FullName
      Case 133
        _fullName = CType(m, Class_PW6001).FullName
      Case 134
        _fullName = CType(m, Class_PW6001).FullName
      Case 135
        _fullName = CType(m, Class_PW6001).FullName
      Case 136
        _fullName = CType(m, Class_PW6001).FullName
      Case 137
        _fullName = CType(m, Class_PW6001).FullName
      Case 138
        _fullName = CType(m, Class_PW6001).FullName
      Case 139
        _fullName = CType(m, Class_LR8101).FullName
      Case 140
        _fullName = CType(m, Class_LR8102).FullName
      Case 141
        _fullName = CType(m, Class_PW6001).FullName
      Case 146
        _fullName = CType(m, Class_PW6001).FullName
      Case 142
        _fullName = CType(m, Class_PW6001).FullName
      Case 143
        _fullName = CType(m, Class_PW6001).FullName
      Case 144
        _fullName = CType(m, Class_MR8848).FullName
      Case 145
        _fullName = CType(m, Class_PW4001).FullName
      ' Unlike model and serial, the calculation module's full name is read from the object
      ' itself.
      Case 102
        _fullName = CType(m, ClassVirtualCalcModule).FullName
      Case Else
        _fullName = ""
    End Select

    Return _fullName
  End Function

  ''' <summary>
  ''' Dispatches on the runtime class rather than ModuleType, so no cast here can fail. r, l and m
  ''' are ByRef, so a module may hand back new objects. For classes with no test below, including
  ''' the calculation module, they come back as passed.
  ''' </summary>
  Public Sub GetSetting(_mm As ClassMeasModule, ByRef r As H2300.ClassRecord, ByRef l As Module230x.ClassLowPower, ByRef m() As ModuleMeasMember.ClassMeasMemberSetting)
    ' The tests are separate Ifs, not ElseIf. TypeOf also matches derived classes, so a class
    ' passing more than one test gets each matching call in the order listed.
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
  ''' Uses the same class list as GetSetting. Arguments are ByVal, so a module may change the
  ''' objects passed but cannot replace the caller's references. _ModuleID is handed to every call
  ''' unchanged.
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
  ''' Deep copy by a binary serialization round trip. Every type reachable from src must be marked
  ''' Serializable, or Serialize throws SerializationException. References shared inside the graph
  ''' stay shared inside the copy, while the copy and src hold separate objects.
  ''' </summary>
  Public Function DeepClone(Of T)(ByVal src As T) As T
    ' The stream is disposed when the Using block ends, including when Serialize or Deserialize
    ' throws.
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
