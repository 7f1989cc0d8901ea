Imports System.Globalization

''' <summary>
''' 通信モジュール: a com module of the tree, holding the measurement modules it reaches by their
''' module ID.
''' </summary>
Public MustInherit Class ClassComModule
    Implements SysDefine.ISaveLoadObject, SysDefine.IModule

    Protected MyManager As ClassModuleManager
    Private m_ModuleType As Integer
    Private m_ComID As Integer
    Private m_Comment As String
    Private MeasModules As New SortedList(Of Integer, ClassMeasModule)

    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ID As Integer)
        MyManager = Manager
        m_ModuleType = ModuleType
        m_ComID = ID
        m_Comment = SysDefine.GetDefaultModuleName(ModuleType)
    End Sub

    Public ReadOnly Property ComID As Integer
        Get
            Return m_ComID
        End Get
    End Property

    Public ReadOnly Property ID As Integer Implements SysDefine.IModule.ID
        Get
            Return m_ComID
        End Get
    End Property

    Public ReadOnly Property ModuleType As Integer Implements SysDefine.IModule.ModuleType
        Get
            Return m_ModuleType
        End Get
    End Property

    Public Property ModuleComment As String
        Get
            Return m_Comment
        End Get
        Set(value As String)
            m_Comment = If(value, "")
        End Set
    End Property

    Public ReadOnly Property FullName As String Implements SysDefine.ISaveLoadObject.FullName
        Get
            Return SysDefine.MakeViewText(Me)
        End Get
    End Property

    ''' <summary>
    ''' True while the com module has lost its instruments.
    ''' </summary>
    Public Property IsInCommError As Boolean

    Public Function GetModuleManager() As ClassModuleManager
        Return MyManager
    End Function

    Public Function GetSystemManager() As ClassSystemManager
        Return MyManager.GetSystemManager
    End Function

    Public Function GetAllMeasModule() As ClassMeasModule()
        Return MeasModules.Values.ToArray()
    End Function

    Public Function GetMeasModule(ByVal ModuleID As Integer) As ClassMeasModule
        Dim m As ClassMeasModule = Nothing
        MeasModules.TryGetValue(ModuleID, m)
        Return m
    End Function

    ''' <summary>
    ''' The lowest module ID from 1 up that no module uses yet.
    ''' </summary>
    Public Function GetFreeModuleID() As Integer
        Dim id As Integer = 1
        While MeasModules.ContainsKey(id)
            id += 1
        End While
        Return id
    End Function

    Friend Sub AddMeasModule(ByVal m As ClassMeasModule)
        MeasModules(m.ModuleID) = m
    End Sub

    Friend Sub RemoveMeasModule(ByVal m As ClassMeasModule)
        If MeasModules.ContainsKey(m.ModuleID) AndAlso MeasModules(m.ModuleID) Is m Then
            MeasModules.Remove(m.ModuleID)
        End If
    End Sub

    ''' <summary>
    ''' Hands the values of one measurement to the members of this com module. Each entry carries
    ''' "ComID", "ModID" and "ChIndex" (0-based) as mapped from its sensor, "value2" (number),
    ''' "value" (text shown), "exp" (number in the standard digits) and "si" (sub-unit). Entries of
    ''' other com modules or of unknown channels are skipped.
    ''' </summary>
    Public Sub MonitorSetValue(ByVal lis As List(Of Dictionary(Of String, Object)))
        If lis Is Nothing Then Return
        Dim IntAlarmWatchMode As Boolean = GetSystemManager.IsIntAlarmWatchMode
        Dim Updated As New List(Of ClassMeasModule)
        For Each d As Dictionary(Of String, Object) In lis
            If Not d.ContainsKey("ComID") OrElse CInt(d("ComID")) <> ComID Then Continue For
            Dim mm As ClassMeasModule = GetMeasModule(CInt(d("ModID")))
            If mm Is Nothing Then Continue For
            Dim member As ClassMeasMember = mm.GetMeasMember(CInt(d("ChIndex")))
            If member Is Nothing Then Continue For

            Dim strValue As String = If(d.ContainsKey("value"), CStr(d("value")), "")
            Dim expValue As String = If(d.ContainsKey("exp"), CStr(d("exp")), strValue)
            Dim subUnit As String = If(d.ContainsKey("si"), CStr(d("si")), "")
            Dim v As Single
            If d.ContainsKey("value2") AndAlso TypeOf d("value2") Is Double Then
                v = CSng(DirectCast(d("value2"), Double))
            ElseIf Not Single.TryParse(strValue, NumberStyles.Float, CultureInfo.InvariantCulture, v) Then
                v = Single.NaN
            End If
            member.SetMeasValueDashboard(v, strValue, expValue, subUnit, IntAlarmWatchMode, mm.UnitType)
            If Not Updated.Contains(mm) Then Updated.Add(mm)
        Next
        GetSystemManager.CalcVirtualModules()
        ' Every com module gets each round's list, so this com module's calculation modules tell
        ' their listeners (line graphs) once per round.
        Updated.AddRange(MeasModules.Values.OfType(Of ClassVirtualCalcModule)())
        For Each mm As ClassMeasModule In Updated
            mm.RaiseUpdateMeasValue()
        Next
    End Sub

    Public Function ShowSettingForm() As DialogResult Implements SysDefine.IModule.ShowSettingForm
        If Brilavel.SmartSite.LibBridge.ClassBridge.MapEditorSendSettingShower Is Nothing Then Return DialogResult.Cancel
        Return Brilavel.SmartSite.LibBridge.ClassBridge.MapEditorSendSettingShower(Me)
    End Function

    ''' <summary>
    ''' A com module's own data (type, ID, comment) is written in the module list file by the
    ''' module manager; this saves its measurement modules.
    ''' </summary>
    Public Function SaveFile() As Boolean Implements SysDefine.IModule.SaveFile
        Dim ok As Boolean = True
        For Each m As ClassMeasModule In GetAllMeasModule()
            ok = m.SaveFile() AndAlso ok
        Next
        Return ok
    End Function

End Class

''' <summary>2354 (CF card logger com module)</summary>
Public Class Class2354
    Inherits ClassComModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ID As Integer)
        MyBase.New(Manager, ModuleType, ID)
    End Sub
End Class

''' <summary>2351/2352/2353 and the LAN kinds of the wireless com modules</summary>
Public Class Class235x
    Inherits ClassComModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ID As Integer)
        MyBase.New(Manager, ModuleType, ID)
    End Sub
End Class

''' <summary>The virtual HUB com module under which a LAN instrument sits</summary>
Public Class Class_HUB
    Inherits ClassComModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ID As Integer)
        MyBase.New(Manager, ModuleType, ID)
    End Sub
End Class

''' <summary>The virtual com module (ComID 90) holding the calculation modules</summary>
Public Class ClassVirtualComModule
    Inherits ClassComModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ID As Integer)
        MyBase.New(Manager, ModuleType, ID)
    End Sub
End Class
