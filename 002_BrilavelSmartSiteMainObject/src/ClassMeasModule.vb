Imports HiLib = Brilavel.SmartSite.Lib
Imports HiLibBridge = Brilavel.SmartSite.LibBridge

''' <summary>
''' 測定モジュール: one instrument (or calculation module) under a com module, holding its
''' measurement members. Each kind of module derives from this class; ModuleHelper.CreateMeasModule
''' picks the class from the module type.
''' </summary>
Public MustInherit Class ClassMeasModule
    Implements SysDefine.ISaveLoadObject, SysDefine.IModule

    ''' <summary>
    ''' How a module's values carry their unit: ContainsSub means the sub-unit (prefix) comes with
    ''' each value.
    ''' </summary>
    Public Enum DefaultUnitType
        ''' <summary>
        ''' Normal is what UnitType gives unless a derived module overrides that property.
        ''' </summary>
        Normal = 0
        ContainsSub
    End Enum

    ''' <summary>
    ''' Kept per module in m_DebugMode behind MonitorDebugMode; each module starts at Off.
    ''' </summary>
    Public Enum DebugMode
        Off = 0
        [On]
    End Enum

    ''' <summary>
    ''' GetRecMember adds one of these for each member it adds: Logic when the member's IsLogic is
    ''' set, otherwise Normal. MemberList and AttrList therefore grow together, and the same index
    ''' names a member and its attribute.
    ''' </summary>
    Public Enum EnumRecAttribute
        Normal = 0
        Logic
    End Enum

    ''' <summary>
    ''' Raised only through RaiseUpdateMeasValue, which hands the raise to ExecMainThread.
    ''' </summary>
    Public Event UpdateMeasValue(ByVal sender As ClassMeasModule)
    ''' <summary>
    ''' SetMeasMember raises this after the new member array is in place; fMemberChanged is True
    ''' only when the member count changed.
    ''' </summary>
    Public Event UpdateSetting(ByVal sender As ClassMeasModule, ByVal fMemberChanged As Boolean)
    ''' <summary>
    ''' Remove raises this first, while the module and its members are still whole.
    ''' </summary>
    Public Event Removing(ByVal sender As ClassMeasModule)

    ''' <summary>
    ''' SystemManager and GetSystemManager both go through this manager.
    ''' </summary>
    Protected MyManager As ClassModuleManager
    ''' <summary>
    ''' ComID reads through this field, and so does any setting file name built from ComID.
    ''' </summary>
    Private m_ComModule As ClassComModule
    ''' <summary>
    ''' Starts True; only the IsExist setter changes it.
    ''' </summary>
    Private m_Exist As Boolean = True
    Private m_ModuleType As Integer
    Private m_ModuleID As Integer
    Protected MeasMemberSetting As ModuleMeasMember.ClassMeasMemberSetting()
    ''' <summary>
    ''' Starts as an empty array, not Nothing. GetUpperBound(0) then gives -1, so the loops and
    ''' bound checks below run zero times until a derived class calls SetMeasMember.
    ''' </summary>
    Private m_MeasMember As ClassMeasMember() = New ClassMeasMember() {}
    ''' <summary>
    ''' GetCollectionSetting and SetCollectionSetting both clone. A caller never holds the stored
    ''' instance, so edits to a fetched copy take effect only when it is passed back to
    ''' SetCollectionSetting.
    ''' </summary>
    Private m_Collection As New ModuleRecord.ClassCollectionSetting
    Private m_DebugMode As DebugMode = DebugMode.Off

    ''' <summary>
    ''' Only stores the identity; the module has no members until a derived class hands settings to
    ''' SetMeasMember.
    ''' </summary>
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyManager = Manager
        m_ModuleType = ModuleType
        m_ModuleID = ModuleID
        m_ComModule = ComModule
    End Sub

#Region "識別"
    Protected ReadOnly Property SystemManager As ClassSystemManager
        Get
            Return MyManager.GetSystemManager
        End Get
    End Property

    Public Function GetSystemManager() As ClassSystemManager
        Return MyManager.GetSystemManager
    End Function

    Public Function GetModuleManager() As ClassModuleManager
        Return MyManager
    End Function

    Public ReadOnly Property Parent As ClassComModule
        Get
            Return m_ComModule
        End Get
    End Property

    Public ReadOnly Property ComID As Integer
        Get
            Return m_ComModule.ComID
        End Get
    End Property

    Public ReadOnly Property ModuleID As Integer
        Get
            Return m_ModuleID
        End Get
    End Property

    ''' <summary>
    ''' ModuleID and ID both read this field, and the manager names the module's setting file from
    ''' ComID and ModuleID. A new ID therefore also changes which file is read and written.
    ''' </summary>
    Protected Sub SetModuleID(ByVal id As Integer)
        m_ModuleID = id
    End Sub

    Public ReadOnly Property ID As Integer Implements SysDefine.IModule.ID
        Get
            Return m_ModuleID
        End Get
    End Property

    Public ReadOnly Property ModuleType As Integer Implements SysDefine.IModule.ModuleType
        Get
            Return m_ModuleType
        End Get
    End Property

    Public ReadOnly Property FullName As String Implements SysDefine.ISaveLoadObject.FullName
        Get
            Return GetFullName()
        End Get
    End Property

    ''' <summary>
    ''' False once the module has stopped answering (its values are no longer valid).
    ''' </summary>
    Public Property IsExist As Boolean
        Get
            Return m_Exist
        End Get
        Set(value As Boolean)
            m_Exist = value
        End Set
    End Property

    Public Function ToStringID() As String
        Return GetStringID()
    End Function

    ''' <summary>
    ''' "model#serial (comment)", or for modules without model and serial the type name and ID.
    ''' </summary>
    Public Overridable Function GetFullName() As String
        ' For a module with model "M", serial "S" and comment "C" this gives "M#S (C)".
        Return String.Format("{0} ({1})", GetStringID(), ModuleComment)
    End Function

    Public Overridable Function GetStringID() As String
        Dim model As String = ModuleHelper.GetModelName(Me)
        If model = "" Then
            ' With no model name this uses the model number for the type, then ComID and ModuleID
            ' padded to two digits. ComID 3 and ModuleID 5 give "<number>#03-05"; IDs of 100 or
            ' more print all their digits.
            Return String.Format("{0}#{1:00}-{2:00}", SysDefine.GetModuleModelNumber(ModuleType), ComID, ModuleID)
        End If
        Return String.Format("{0}#{1}", model, ModuleHelper.GetSerialName(Me))
    End Function

    ''' <summary>
    ''' Here the ID is always 0 and SetInternalID does nothing; a module that keeps an internal ID
    ''' overrides both.
    ''' </summary>
    Public Overridable ReadOnly Property InternalID As Long
        Get
            Return 0
        End Get
    End Property

    Public Overridable Sub SetInternalID(ByVal id As Long)
    End Sub

    Public MustOverride ReadOnly Property ModuleComment As String

    Public Overridable ReadOnly Property Version As Integer
        Get
            Return 0
        End Get
    End Property

    Public Overridable ReadOnly Property UnitType As DefaultUnitType
        Get
            Return DefaultUnitType.Normal
        End Get
    End Property

    Public Property MonitorDebugMode As DebugMode
        Get
            Return m_DebugMode
        End Get
        Set(value As DebugMode)
            m_DebugMode = value
        End Set
    End Property
#End Region

#Region "測定項目"
    Public ReadOnly Property MeasMember As ClassMeasMember()
        Get
            Return m_MeasMember
        End Get
    End Property

    Public Function GetMeasMember(ByVal Index As Integer) As ClassMeasMember
        ' Gives Nothing instead of throwing for a negative or too-high index. With three members,
        ' index 3 gives Nothing; with the initial empty array every index does.
        If Index < 0 OrElse Index > m_MeasMember.GetUpperBound(0) Then Return Nothing
        Return m_MeasMember(Index)
    End Function

    ''' <summary>
    ''' Hands each member its setting. Members that already exist keep their objects (and so
    ''' their handlers); extra ones are created, surplus ones removed.
    ''' </summary>
    Protected Sub SetMeasMember(ByVal Settings As ModuleMeasMember.ClassMeasMemberSetting())
        ' Settings must not be Nothing, since its Length is read. An empty array leaves the module
        ' with no members and removes every old one.
        Dim OldList As ClassMeasMember() = m_MeasMember
        Dim NewList(Settings.Length - 1) As ClassMeasMember
        For i As Integer = 0 To Settings.Length - 1
            ' Members are matched by position: with 4 old members and 2 settings, members 0 and 1
            ' keep their objects and get the new settings. Members 2 and 3 are removed, and
            ' UpdateSetting gets True.
            If i <= OldList.GetUpperBound(0) Then
                NewList(i) = OldList(i)
            Else
                NewList(i) = New ClassMeasMember(i, Me)
            End If
            ' Each member gets its own clone, so later changes to the caller's array do not reach
            ' it.
            NewList(i).SetMemberSetting(Settings(i).Clone())
        Next
        ' This loop runs only when the list shrinks; when it grows or stays the same size, the
        ' start is past the old upper bound.
        For i As Integer = Settings.Length To OldList.GetUpperBound(0)
            OldList(i).Remove()
        Next
        ' The new array is stored before the event, so handlers already see the new members.
        m_MeasMember = NewList
        RaiseEvent UpdateSetting(Me, OldList.Length <> NewList.Length)
    End Sub

    ''' <summary>
    ''' Linear search by setting name: the first match wins when names repeat, and Nothing comes
    ''' back when no member has the name.
    ''' </summary>
    Private Function FindMember(ByVal Name As String) As ClassMeasMember
        For Each m As ClassMeasMember In m_MeasMember
            If m.GetMemberSetting().Name = Name Then Return m
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The module's record, module and member settings (as ModuleHelper.GetSetting gives them).
    ''' </summary>
    Public Sub GetSettings(ByRef r As H2300.ClassRecord, ByRef l As Module230x.ClassLowPower, ByRef m() As ModuleMeasMember.ClassMeasMemberSetting)
        ModuleHelper.GetSetting(Me, r, l, m)
    End Sub

    Public Sub SetSettings(ByVal r As H2300.ClassRecord, ByVal l As Module230x.ClassLowPower, ByVal m() As ModuleMeasMember.ClassMeasMemberSetting, ByVal ModuleID As Integer)
        ModuleHelper.SetSetting(Me, r, l, m, ModuleID)
    End Sub

    ''' <summary>
    ''' Gives the member named Name the whole display setting.
    ''' </summary>
    Public Sub UpdateMemberDisplaySetting(ByVal Disp As ModuleMeasMember.ClassMeasMemberSetting.StructDisp, ByVal Name As String)
        Dim m As ClassMeasMember = FindMember(Name)
        ' An unknown name is ignored without an error.
        If m IsNot Nothing Then m.SetMemberDisplaySetting(Disp)
    End Sub

    ''' <summary>
    ''' Gives the member named Name the default unit of the display setting.
    ''' </summary>
    Public Sub UpdateMemberDisplaySettingUnit(ByVal Disp As ModuleMeasMember.ClassMeasMemberSetting.StructDisp, ByVal Name As String)
        Dim m As ClassMeasMember = FindMember(Name)
        ' Only the default unit (DefUnitWithoutExp) is taken from Disp; the rest of the member's
        ' display setting stays as it was.
        If m IsNot Nothing Then m.SetMemberDefaultUnitDisplaySetting(Disp.DefUnitWithoutExp)
    End Sub

    ''' <summary>
    ''' Tells the module's listeners that its members took new values.
    ''' </summary>
    Friend Sub RaiseUpdateMeasValue()
        ' The event is raised inside a lambda given to ExecMainThread, so that helper decides when
        ' the handlers run, not the thread that calls here.
        ExecMainThread(Sub() RaiseEvent UpdateMeasValue(Me), False)
    End Sub
#End Region

#Region "ファイル・設定"
    ''' <summary>
    ''' Here loading reports False and saving reports True; a module type with its own file
    ''' overrides them.
    ''' </summary>
    Public Overridable Function LoadFile() As Boolean
        Return False
    End Function

    Public Overridable Function SaveFile() As Boolean Implements SysDefine.IModule.SaveFile
        Return True
    End Function

    Public Overridable ReadOnly Property IsNeedSendSetting As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Public entry point that cannot be overridden; derived classes change FuncSendSetting
    ''' instead.
    ''' </summary>
    Public Function SendSetting(ByVal CommRes As Object) As Integer
        Return FuncSendSetting(CommRes)
    End Function

    Protected Overridable Function FuncSendSetting(ByVal CommRes As Object) As Integer
        Return 1
    End Function

    Public Overridable Function SettingCheck(ByVal CommRes As Object, ByVal fToPC As Boolean, ByRef fResultSame As Boolean) As Integer
        ' Here the check reports the settings as equal and returns 1, the same code that the other
        ' communication hooks return here.
        fResultSame = True
        Return 1
    End Function

    Public Overridable Function GetSettingFromRealModule(ByVal CommRes As Object) As Integer
        Return 1
    End Function

    Public Function ShowSettingForm() As DialogResult Implements SysDefine.IModule.ShowSettingForm
        Return ShowSettingFormFunc()
    End Function

    Protected Overridable Function ShowSettingFormFunc() As DialogResult
        ' Passes the system manager's InMapEditor flag, so the form can tell whether the map
        ' editor opened it.
        Return HiLibBridge.ClassBridge.ShowSettingFormFunc(Me, SystemManager.InMapEditor, 0)
    End Function

    ''' <summary>
    ''' Takes the module out of the tree: the module's own clean-up, then its members.
    ''' </summary>
    Public Sub Remove()
        RaiseEvent Removing(Me)
        ' Order: the type's own clean-up, then each member's Remove, then DisposeFunc. Dispose
        ' runs only the last step: no Removing event, and the members stay.
        RemoveFunc()
        For Each m As ClassMeasMember In m_MeasMember
            m.Remove()
        Next
        DisposeFunc()
    End Sub

    ''' <summary>
    ''' Lets the module go when its list closes; its files stay.
    ''' </summary>
    Public Sub Dispose()
        DisposeFunc()
    End Sub

    Protected Overridable Sub RemoveFunc()
    End Sub

    Protected Overridable Sub DisposeFunc()
    End Sub
#End Region

#Region "モニター"
    ''' <summary>
    ''' Opens the module's monitor window (through the application's creator slot) on the layout
    ''' at the place and stacking the layout stored.
    ''' </summary>
    Public Function ShowMonitor(ByVal Save As HiLibBridge.MonitorSave) As UserControl
        ' Gives Nothing when the application has not set a creator or the creator returns Nothing;
        ' the window is then not added to the layout.
        If HiLibBridge.ClassBridge.MonitorWindowCreator Is Nothing Then Return Nothing
        Dim w As UserControl = HiLibBridge.ClassBridge.MonitorWindowCreator(Me, Save)
        If w Is Nothing Then Return Nothing
        If Save IsNot Nothing Then
            w.Location = Save.Point
            ' The stored stacking order (Zindex) is kept in TabIndex.
            w.TabIndex = Save.Zindex
        End If
        ' The system manager keeps the window in its list until the window is disposed, and adds
        ' it to the layout control if one is set.
        SystemManager.AddMonitorForm(w)
        Return w
    End Function
#End Region

#Region "集録"
    ''' <summary>
    ''' Here every record setting passes and msg is left unchanged.
    ''' </summary>
    Public Overridable Function CheckRecord(ByVal s As ModuleRecord.ClassRecordSetting, ByRef msg As String) As Boolean
        Return True
    End Function

    Public Overridable ReadOnly Property RecIntervalSec As Integer
        Get
            Return 60
        End Get
    End Property

    Public Overridable Sub SetRecordSetting(ByVal s As ModuleRecord.ClassRecordSetting)
        ' The fetched setting is a clone; it is changed and then stored back. Until
        ' SetCollectionSetting runs, the module's own setting is untouched.
        Dim c As ModuleRecord.ClassCollectionSetting = GetCollectionSetting()
        ' After this IsRecording is True, and with it the system manager's IsRecording, which is
        ' True when any module records.
        c.Recording = True
        c.IntervalSec = RecIntervalSec
        c.StartDate = s.Setting.RecStartDate
        c.StopDate = s.Setting.RecStopDate
        ' The first collection is due at the record start.
        c.NextDate = c.StartDate
        SetCollectionSetting(c)
    End Sub

    Public Function GetCollectionSetting() As ModuleRecord.ClassCollectionSetting
        Return m_Collection.Clone()
    End Function

    Public Sub SetCollectionSetting(ByVal s As ModuleRecord.ClassCollectionSetting)
        m_Collection = s.Clone()
    End Sub

    Public ReadOnly Property RecordStartDate As Date
        Get
            Return m_Collection.StartDate
        End Get
    End Property

    Public ReadOnly Property IsRecording As Boolean
        Get
            Return m_Collection.Recording
        End Get
    End Property

    Public Overridable Function FormatRecMember(ByVal RecData() As Single) As String()
        ' Gives one string per value. With 3 values and 2 members, values 0 and 1 are formatted by
        ' their members and value 2 uses plain ToString. An empty array gives an empty result.
        Dim ret(RecData.GetUpperBound(0)) As String
        For i As Integer = 0 To ret.GetUpperBound(0)
            Dim m As ClassMeasMember = GetMeasMember(i)
            ret(i) = If(m Is Nothing, RecData(i).ToString(), m.FormatNoExpAndUnit(RecData(i)))
        Next
        Return ret
    End Function

    ''' <summary>
    ''' How many members the module records.
    ''' </summary>
    Public ReadOnly Property RecMemberCount As Integer
        Get
            ' Counts through a throwaway list with record mode 0 and enabled members only, so an
            ' override of GetRecMember also changes this count.
            Dim l As New List(Of ClassMeasMember)
            GetRecMember(l, New List(Of EnumRecAttribute), 0)
            Return l.Count
        End Get
    End Property

    Public Sub GetRecordMember(ByVal MemberList As List(Of ClassMeasMember), ByVal AttrList As List(Of EnumRecAttribute), ByVal RecordMode As Integer, Optional ByVal fEnabledOnly As Boolean = True)
        GetRecMember(MemberList, AttrList, RecordMode, fEnabledOnly)
    End Sub

    ''' <summary>
    ''' Appends to the lists and never clears them, so callers pass fresh lists.
    ''' </summary>
    Protected Overridable Sub GetRecMember(ByVal MemberList As List(Of ClassMeasMember), ByVal AttrList As List(Of EnumRecAttribute), ByVal RecordMode As Integer, Optional ByVal fEnabledOnly As Boolean = True)
        For Each m As ClassMeasMember In m_MeasMember
            If fEnabledOnly AndAlso Not m.Enabled Then Continue For
            MemberList.Add(m)
            AttrList.Add(If(m.IsLogic, EnumRecAttribute.Logic, EnumRecAttribute.Normal))
        Next
    End Sub
#End Region

End Class
