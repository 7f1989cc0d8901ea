''' <summary>
''' A measurement module whose settings live in its setting file: model and serial, comment, record
''' setting and one ClassMeasMemberSetting per channel. The channel count is the one the system
''' manager holds for the module's ComID and ModuleID. The module classes that ModuleHelper names
''' derive from it.
''' </summary>
Public MustInherit Class ClassInstrumentModule
    Inherits ClassMeasModule

    ''' <summary>
    ''' What the module writes to its setting file.
    ''' </summary>
    <Serializable()>
    Public Class StructSaveMeas
        Public Model As String = ""
        Public Serial As String = ""
        Public Identity As H2300.ClassModuleIdentity
        Public Record As H2300.ClassRecord
        Public LowPower As Module230x.ClassLowPower
        Public MemberSetting As ModuleMeasMember.ClassMeasMemberSetting()
    End Class

    Private m_Model As String = ""
    Private m_Serial As String = ""
    Private Identity As New H2300.ClassModuleIdentity
    Protected Record As New H2300.ClassRecord
    Protected LowPower As New Module230x.ClassLowPower

    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
        Identity.InternalID = (Now().ToBinary And &HFFFFFFFFFF000000L) + (ComModule.ComID << 16) + (ModuleID << 8) + ModuleType
        If fNewCreate OrElse Not MyManager.IsExistXmlSettingFile(Me) OrElse Not Me.LoadFile() Then
            MeasMemberSetting = CreateMeasMemberSetting(Manager.GetSystemManager.GetChCountModel(ComModule.ComID, ModuleID))
            SetDefaultValue()
            SetMeasMember(MeasMemberSetting)
        End If
    End Sub

    ''' <summary>
    ''' A new module takes the instrument and channels the system manager was given last
    ''' (SetModuleChannel): model and serial, "model#serial" as its comment, and each channel's ID,
    ''' name, unit and alarm limits.
    ''' </summary>
    Private Sub SetDefaultValue()
        Dim sm As ClassSystemManager = GetSystemManager()
        m_Model = sm.GetDefaultModel()
        m_Serial = sm.GetDefaultSerial()
        LowPower.Comment = If(m_Model = "", SysDefine.GetDefaultModuleName(ModuleType), sm.GetDefaultModuleComment())
        For i As Integer = 0 To MeasMemberSetting.Length - 1
            With MeasMemberSetting(i)
                .Name = sm.GetDefaultChId(i)
                .Comment = sm.GetDefaultChComment(i)
                .Disp.UnitWithoutExp = sm.GetDefaultUnit(i)
                .Disp.DefUnitWithoutExp = .Disp.UnitWithoutExp
                .Alarm.Enabled = sm.GetAlarmLowHigh(i, .Alarm.LoValue, .Alarm.HiValue)
            End With
        Next
    End Sub

    ''' <summary>
    ''' Channels named CH1, CH2 ... with their comment equal to the name.
    ''' </summary>
    Public Shared Function CreateMeasMemberSetting(ByVal Count As Integer) As ModuleMeasMember.ClassMeasMemberSetting()
        Dim s(Math.Max(Count, 0) - 1) As ModuleMeasMember.ClassMeasMemberSetting
        For i As Integer = 0 To s.GetUpperBound(0)
            s(i) = New ModuleMeasMember.ClassMeasMemberSetting
            s(i).Name = "CH" & (i + 1).ToString
            s(i).Comment = s(i).Name
            s(i).Disp.DgtNum = -1
            s(i).Disp.DefDgtNum = -1
        Next
        Return s
    End Function

    Public Property Model As String
        Get
            Return m_Model
        End Get
        Set(value As String)
            m_Model = If(value, "")
        End Set
    End Property

    Public Property Serial As String
        Get
            Return m_Serial
        End Get
        Set(value As String)
            m_Serial = If(value, "")
        End Set
    End Property

    Public Overrides ReadOnly Property ModuleComment As String
        Get
            Return LowPower.Comment
        End Get
    End Property

    ''' <summary>
    ''' An instrument module is known by its "model#serial" text (FormMDI.MakeCombineTable finds it
    ''' by that text's hash); a module without a model keeps the ID of its setting file.
    ''' </summary>
    Public Overrides ReadOnly Property InternalID As Long
        Get
            If m_Model <> "" Then Return $"{m_Model}#{m_Serial}".GetHashCode
            Return Identity.InternalID
        End Get
    End Property

    Public Overrides Sub SetInternalID(ByVal id As Long)
        Identity.InternalID = id
    End Sub

    Public Overrides ReadOnly Property Version As Integer
        Get
            Return Identity.Version
        End Get
    End Property

    Public Overrides ReadOnly Property UnitType As ClassMeasModule.DefaultUnitType
        Get
            Return DefaultUnitType.ContainsSub
        End Get
    End Property

    Public Overrides ReadOnly Property RecIntervalSec As Integer
        Get
            Return Record.Interval
        End Get
    End Property

    Public Overrides Function LoadFile() As Boolean
        Dim data As StructSaveMeas = TryCast(MyManager.DeserializeSetting(Me, GetType(StructSaveMeas)), StructSaveMeas)
        If data Is Nothing OrElse data.MemberSetting Is Nothing Then Return False
        m_Model = If(data.Model, "")
        m_Serial = If(data.Serial, "")
        If data.Identity IsNot Nothing Then Identity = data.Identity
        If data.Record IsNot Nothing Then Record = data.Record
        If data.LowPower IsNot Nothing Then LowPower = data.LowPower
        MeasMemberSetting = data.MemberSetting
        SetMeasMember(MeasMemberSetting)
        Return True
    End Function

    Public Overrides Function SaveFile() As Boolean
        Dim data As New StructSaveMeas
        data.Model = m_Model
        data.Serial = m_Serial
        data.Identity = Identity
        data.Record = Record
        data.LowPower = LowPower
        data.MemberSetting = CurrentMemberSetting()
        Return MyManager.SerializeSetting(Me, data)
    End Function

    ''' <summary>
    ''' The settings as the members hold them now (digit and unit changes made while monitoring
    ''' included).
    ''' </summary>
    Private Function CurrentMemberSetting() As ModuleMeasMember.ClassMeasMemberSetting()
        Dim s(MeasMember.Length - 1) As ModuleMeasMember.ClassMeasMemberSetting
        For i As Integer = 0 To s.GetUpperBound(0)
            s(i) = MeasMember(i).GetMemberSetting()
        Next
        Return s
    End Function

    ''' <summary>
    ''' Copies of the record setting, the module setting (comment) and the member settings.
    ''' </summary>
    Public Sub GetSetting(ByRef r As H2300.ClassRecord, ByRef l As Module230x.ClassLowPower, ByRef m() As ModuleMeasMember.ClassMeasMemberSetting)
        r = Record.Clone()
        l = LowPower.Clone()
        m = CurrentMemberSetting()
    End Sub

    ''' <summary>
    ''' Takes the given settings; the channel count becomes the length of m.
    ''' </summary>
    Public Sub SetSetting(ByVal r As H2300.ClassRecord, ByVal l As Module230x.ClassLowPower, ByVal m() As ModuleMeasMember.ClassMeasMemberSetting, ByVal ModuleID As Integer)
        SetModuleID(ModuleID)
        If r IsNot Nothing Then Record = r.Clone()
        If l IsNot Nothing Then LowPower = l.Clone()
        If m IsNot Nothing Then
            Dim s(m.Length - 1) As ModuleMeasMember.ClassMeasMemberSetting
            For i As Integer = 0 To s.GetUpperBound(0)
                s(i) = m(i).Clone()
            Next
            MeasMemberSetting = s
            SetMeasMember(MeasMemberSetting)
        End If
    End Sub

End Class

#Region "2300 series"
Public Class Class230x
    Inherits ClassInstrumentModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub
End Class
Public Class Class2306
    Inherits ClassInstrumentModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub
End Class
Public Class Class2321
    Inherits ClassInstrumentModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub

    ''' <summary>
    ''' The text of a trigger record: the member's comment, and with fHeader the channel number
    ''' before it; the value is the trigger level.
    ''' </summary>
    Public Function GetTriggerTypeString(ByVal Value As Single, ByVal fHeader As Boolean, ByVal MemberIndex As Integer, ByVal HiValue As Single) As String
        Dim m As ClassMeasMember = GetMeasMember(MemberIndex)
        Dim s As String = If(m Is Nothing, "", m.Comment)
        If fHeader Then s = String.Format("CH{0}: {1}", MemberIndex + 1, s)
        If m IsNot Nothing Then s &= " " & m.FormatWithSpace(Value)
        Return s
    End Function
End Class
''' <summary>
''' A power module: Wiring 0 measures one circuit per class of members, otherwise the classes
''' take two members each.
''' </summary>
Public Class Class2331
    Inherits ClassInstrumentModule
    Public Wiring As Integer
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub

    ''' <summary>
    ''' The member indexes of one class of measurement items for the wiring.
    ''' </summary>
    Public Shared Function GetMemberIndex(ByVal ClassIndex As Integer, ByVal Wiring As Integer) As Integer()
        If Wiring = 0 Then Return New Integer() {ClassIndex}
        Return New Integer() {ClassIndex * 2, ClassIndex * 2 + 1}
    End Function
End Class
''' <summary>
''' A power module with Circuit circuits; Wiring 0 allows six of them, otherwise three.
''' </summary>
Public Class Class2332
    Inherits ClassInstrumentModule
    Public Wiring As Integer
    Public Circuit As Integer
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub
End Class
Public Class Class2341
    Inherits ClassInstrumentModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub
End Class
''' <summary>
''' A watch module: its logic members watch the analog member of the same index in the module
''' with the next ID on the same com module.
''' </summary>
Public Class Class2342
    Inherits ClassInstrumentModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub

    Public Function GetAnalogMemberInWatchModule(ByVal MemberIndex As Integer) As ClassMeasMember
        Dim w As ClassMeasModule = Parent.GetMeasModule(ModuleID + 1)
        If w Is Nothing Then Return Nothing
        Return w.GetMeasMember(MemberIndex)
    End Function

    ''' <summary>
    ''' Simulated value of a watch member: ON for 15 s of each minute, shifted by the member index.
    ''' </summary>
    Friend Function Calc2342DebugValue(ByVal m As ClassMeasMember) As Single
        Return If(((Now.Second + m.MeasMemberIndex * 7) Mod 60) < 15, 1.0!, 0.0!)
    End Function
End Class
Public Class Class2343
    Inherits ClassInstrumentModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub
End Class
#End Region
