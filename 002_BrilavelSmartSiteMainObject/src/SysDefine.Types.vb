Partial Public Module SysDefine

    ''' <summary>
    ''' An object of the module tree that a layout or a list can store by its MeasMemberSaveLoad
    ''' key (com module, measurement module or member).
    ''' </summary>
    Public Interface ISaveLoadObject
        ReadOnly Property FullName As String
    End Interface

    ''' <summary>
    ''' A display object (an item group shown on the layout by ClassDispObject): its name, and
    ''' per item a name, a text, a colour and an action.
    ''' </summary>
    Public Interface IDispObject
        ReadOnly Property ObjectName As String
        Function ItemName(ByVal Index As Integer) As String
        Function ItemText(ByVal Index As Integer) As String
        Function ItemColor(ByVal Index As Integer) As Color
        Sub ItemMethod(ByVal Index As Integer)
    End Interface

    ''' <summary>
    ''' The module type codes under names (the same values as the MODULE_ constants).
    ''' </summary>
    Public Enum eMODULE_TYPE
        METERMODULE2301 = MODULE_2301
        METERMODULE2302 = MODULE_2302
        METERMODULE2303 = MODULE_2303
        METERMODULE2304 = MODULE_2304
        METERMODULE2305 = MODULE_2305
        METERMODULE2331 = MODULE_2331
        METERMODULE2351_loger = MODULE_2351
        METERMODULE2351_BLE = MODULE_2352
        METERMODULE2353 = MODULE_2353
        METERMODULE2341 = MODULE_2341
        METERMODULE2342 = MODULE_2342
        METERMODULE2343 = MODULE_2343
        METERMODULE2332_2 = MODULE_2332
        METERMODULE2321 = MODULE_2321
        METERMODULE2306 = MODULE_2306
        COMMODULE_2354 = MODULE_2354
        COMMODULE_HUB = MODULE_HUB
        METERMODULE2351_listener = MODULE_2351LAN
        METERMODULE2355 = MODULE_2352EZL
        VIRTUAL_COMMODULE = MODULE_VCOM
    End Enum

    ''' <summary>
    ''' How a module is reached: MM_GPIB is a LAN instrument under its own HUB com module,
    ''' MM_CALC a calculation module (FormMDI.NewComModule hands it on as the module type).
    ''' </summary>
    Public Enum E_MODULEMODE
        MM_NORMAL = MODULE_2351
        MM_GPIB = MODULE_HUB
        MM_CALC = MODULE_CALC
    End Enum

    ''' <summary>
    ''' Kinds of layout parts stored in a layout file.
    ''' </summary>
    Public Enum E_CONTROLTYPE
        None = 0
        Comment
        MeasLabel
        MeasGraphic
        Picture
        IoPicture
        Button
        CommandButton
        AlarmLabel
        AlarmOnOffButton
        LineGraph
        DispObject
        ChannelLayout
    End Enum

    ''' <summary>
    ''' A data server (FAS) in the module tree.
    ''' </summary>
    Public Class ClassComServer
        Implements IModule

        Public ServerID As Integer
        Public ModuleComment As String = ""

        Public ReadOnly Property ID As Integer Implements IModule.ID
            Get
                Return ServerID
            End Get
        End Property

        Public ReadOnly Property ModuleType As Integer Implements IModule.ModuleType
            Get
                Return MODULE_FAS
            End Get
        End Property

        Public Function ShowSettingForm() As DialogResult Implements IModule.ShowSettingForm
            Return DialogResult.Cancel
        End Function

        Public Function SaveFile() As Boolean Implements IModule.SaveFile
            Return True
        End Function
    End Class

End Module
