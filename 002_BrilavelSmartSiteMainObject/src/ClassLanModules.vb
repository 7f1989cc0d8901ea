''' <summary>
''' LAN instruments: their values come from 015's drivers through ClassComModule.MonitorSetValue.
''' </summary>
Public Class Class_LR8400
    Inherits ClassInstrumentModule
    ''' <summary>
    ''' MyBase.New runs ClassInstrumentModule's constructor. It stamps the setting-file ID with
    ''' ComID, ModuleID and ModuleType in the low bits: ComID 1, ModuleID 2, type 3 give 65536 + 512
    ''' + 3 = 66051 under the masked time bits. It then loads the setting file, or builds defaults
    ''' when fNewCreate is set or the file is missing or fails to load.
    ''' </summary>
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub
End Class
''' <summary>
''' Like every class in this file, this one only forwards to ClassInstrumentModule. Its settings
''' file, channel list, "model#serial" identity and ContainsSub unit type all come from there; the
''' concrete class is what marks the instrument kind.
''' </summary>
Public Class Class_LR8401
    Inherits ClassInstrumentModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub
End Class
''' <summary>
''' When created new, its channel count is whatever GetChCountModel returns for its ComID and
''' ModuleID. A zero or negative count gives an empty channel array.
''' </summary>
Public Class Class_LR8402
    Inherits ClassInstrumentModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub
End Class
''' <summary>
''' Its comment is LowPower.Comment. A new module without a default model gets the default module
''' name for its type; otherwise it gets the system manager's default module comment.
''' </summary>
Public Class Class_LR8410
    Inherits ClassInstrumentModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub
End Class
''' <summary>
''' Its InternalID is the hash of "model#serial" whenever Model is not empty. Two modules with the
''' same model and serial therefore share that ID.
''' </summary>
Public Class Class_LR8416
    Inherits ClassInstrumentModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub
End Class
''' <summary>
''' Its record interval is Record.Interval, taken from the setting file or from a new ClassRecord.
''' </summary>
Public Class Class_LR8450
    Inherits ClassInstrumentModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub
End Class
''' <summary>
''' SaveFile writes the members' current settings, so digit and unit changes made while monitoring
''' are stored.
''' </summary>
Public Class Class_LR8101
    Inherits ClassInstrumentModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub
End Class
''' <summary>
''' SetSetting clones the given settings, so later changes by the caller do not reach the module. A
''' Nothing argument keeps the current value.
''' </summary>
Public Class Class_LR8102
    Inherits ClassInstrumentModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub
End Class
''' <summary>
''' GetSetting returns clones of the record and module settings, so editing them leaves the module
''' unchanged until SetSetting.
''' </summary>
Public Class Class_PW3360
    Inherits ClassInstrumentModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub
End Class
Public Class Class_PW3365
    Inherits ClassInstrumentModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub
End Class
''' <summary>
''' LoadFile returns False when the file has no member settings. The constructor then falls back to
''' the default channels.
''' </summary>
Public Class Class_PQ3100
    Inherits ClassInstrumentModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub
End Class
Public Class Class_PW3390
    Inherits ClassInstrumentModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub
End Class
Public Class Class_3390
    Inherits ClassInstrumentModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub
End Class
''' <summary>
''' Model and Serial store an empty string for Nothing, so InternalID falls back to the setting-file
''' ID.
''' </summary>
Public Class Class_PW6001
    Inherits ClassInstrumentModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub
End Class
Public Class Class_PQ3198
    Inherits ClassInstrumentModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub
End Class
''' <summary>
''' Version comes from the identity stored in the setting file, or from a fresh ClassModuleIdentity
''' for a new module.
''' </summary>
Public Class Class_MR6000
    Inherits ClassInstrumentModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub
End Class
Public Class Class_MR8875
    Inherits ClassInstrumentModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub
End Class
Public Class Class_MR8847A
    Inherits ClassInstrumentModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub
End Class
''' <summary>
''' A new module takes each channel's name, comment, unit and alarm limits from the values last
''' given to the system manager. Channels it has none for keep CH1, CH2 and so on.
''' </summary>
Public Class Class_MR8848
    Inherits ClassInstrumentModule
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub
End Class
