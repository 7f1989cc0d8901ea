Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Public Class DialogLayoutPictureSetting_Res
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SmartSiteUtility.DialogLayoutPictureSetting_Res", GetType(DialogLayoutPictureSetting_Res).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Public Shared ReadOnly Property Txt_FileGIFFormatMsg1() As String
            Get
                Return ResourceManager.GetString("Txt_FileGIFFormatMsg1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Txt_FileGIFFormatMsg2() As String
            Get
                Return ResourceManager.GetString("Txt_FileGIFFormatMsg2", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Txt_FileNotExistsMsg1() As String
            Get
                Return ResourceManager.GetString("Txt_FileNotExistsMsg1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Txt_FileNotExistsMsg2() As String
            Get
                Return ResourceManager.GetString("Txt_FileNotExistsMsg2", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Txt_ImageFile() As String
            Get
                Return ResourceManager.GetString("Txt_ImageFile", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Txt_ImageFIleSelection() As String
            Get
                Return ResourceManager.GetString("Txt_ImageFIleSelection", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Txt_IntervalCheckNGMsg1() As String
            Get
                Return ResourceManager.GetString("Txt_IntervalCheckNGMsg1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Txt_IntervalCheckNGMsg2() As String
            Get
                Return ResourceManager.GetString("Txt_IntervalCheckNGMsg2", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Txt_NotImageFileMsg() As String
            Get
                Return ResourceManager.GetString("Txt_NotImageFileMsg", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Txt_Ref() As String
            Get
                Return ResourceManager.GetString("Txt_Ref", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Txt_Respecifyfile() As String
            Get
                Return ResourceManager.GetString("Txt_Respecifyfile", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Txt_Sec() As String
            Get
                Return ResourceManager.GetString("Txt_Sec", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Txt_SettingRange() As String
            Get
                Return ResourceManager.GetString("Txt_SettingRange", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Txt_UpdatingImage() As String
            Get
                Return ResourceManager.GetString("Txt_UpdatingImage", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Txt_UpdatingImageSetting() As String
            Get
                Return ResourceManager.GetString("Txt_UpdatingImageSetting", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Txt_UpdatingInterval() As String
            Get
                Return ResourceManager.GetString("Txt_UpdatingInterval", resourceCulture)
            End Get
        End Property
    End Class
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Public Class DialogLayoutSave_Res
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SmartSiteUtility.DialogLayoutSave_Res", GetType(DialogLayoutSave_Res).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Public Shared ReadOnly Property Res_AlreadyExist() As String
            Get
                Return ResourceManager.GetString("Res_AlreadyExist", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_CreateNewLayout() As String
            Get
                Return ResourceManager.GetString("Res_CreateNewLayout", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_NameError() As String
            Get
                Return ResourceManager.GetString("Res_NameError", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_NameList() As String
            Get
                Return ResourceManager.GetString("Res_NameList", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_NewLayout() As String
            Get
                Return ResourceManager.GetString("Res_NewLayout", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Nothing() As String
            Get
                Return ResourceManager.GetString("Res_Nothing", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_OK() As String
            Get
                Return ResourceManager.GetString("Res_OK", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ReservedNameError() As String
            Get
                Return ResourceManager.GetString("Res_ReservedNameError", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_SaveAs() As String
            Get
                Return ResourceManager.GetString("Res_SaveAs", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_SaveName() As String
            Get
                Return ResourceManager.GetString("Res_SaveName", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ShortCut() As String
            Get
                Return ResourceManager.GetString("Res_ShortCut", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ShortCutKeyReplace() As String
            Get
                Return ResourceManager.GetString("Res_ShortCutKeyReplace", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Title() As String
            Get
                Return ResourceManager.GetString("Res_Title", resourceCulture)
            End Get
        End Property
    End Class
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Public Class DialogMaintenance_Res
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SmartSiteUtility.DialogMaintenance_Res", GetType(DialogMaintenance_Res).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Public Shared ReadOnly Property Res_1Module() As String
            Get
                Return ResourceManager.GetString("Res_1Module", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_All() As String
            Get
                Return ResourceManager.GetString("Res_All", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_BigEndian() As String
            Get
                Return ResourceManager.GetString("Res_BigEndian", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_BroadWin() As String
            Get
                Return ResourceManager.GetString("Res_BroadWin", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Cancel1() As String
            Get
                Return ResourceManager.GetString("Res_Cancel1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_CANCom() As String
            Get
                Return ResourceManager.GetString("Res_CANCom", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Command() As String
            Get
                Return ResourceManager.GetString("Res_Command", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ComModule() As String
            Get
                Return ResourceManager.GetString("Res_ComModule", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ComModule2() As String
            Get
                Return ResourceManager.GetString("Res_ComModule2", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Continue() As String
            Get
                Return ResourceManager.GetString("Res_Continue", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DeviceXplorer() As String
            Get
                Return ResourceManager.GetString("Res_DeviceXplorer", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_GetSettingError() As String
            Get
                Return ResourceManager.GetString("Res_GetSettingError", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_LittleEndian() As String
            Get
                Return ResourceManager.GetString("Res_LittleEndian", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ModbusRegister() As String
            Get
                Return ResourceManager.GetString("Res_ModbusRegister", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_MoniCycle() As String
            Get
                Return ResourceManager.GetString("Res_MoniCycle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_SendCANBpsConfirm1() As String
            Get
                Return ResourceManager.GetString("Res_SendCANBpsConfirm1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_SendCANBpsConfirm2() As String
            Get
                Return ResourceManager.GetString("Res_SendCANBpsConfirm2", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_SendCANBpsConfirm3() As String
            Get
                Return ResourceManager.GetString("Res_SendCANBpsConfirm3", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_SendCANBpsConfirm4() As String
            Get
                Return ResourceManager.GetString("Res_SendCANBpsConfirm4", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_SendCANError1() As String
            Get
                Return ResourceManager.GetString("Res_SendCANError1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_SendCANError2() As String
            Get
                Return ResourceManager.GetString("Res_SendCANError2", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_SendCANOK() As String
            Get
                Return ResourceManager.GetString("Res_SendCANOK", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_SendConfirm() As String
            Get
                Return ResourceManager.GetString("Res_SendConfirm", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_SendModbusEndianOK() As String
            Get
                Return ResourceManager.GetString("Res_SendModbusEndianOK", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ShowInfo() As String
            Get
                Return ResourceManager.GetString("Res_ShowInfo", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Stop() As String
            Get
                Return ResourceManager.GetString("Res_Stop", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Title() As String
            Get
                Return ResourceManager.GetString("Res_Title", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_VerComment() As String
            Get
                Return ResourceManager.GetString("Res_VerComment", resourceCulture)
            End Get
        End Property
    End Class
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Public Class DialogManageMode_Res
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SmartSiteUtility.DialogManageMode_Res", GetType(DialogManageMode_Res).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Public Shared ReadOnly Property Res_ChangeSetting() As String
            Get
                Return ResourceManager.GetString("Res_ChangeSetting", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Entry() As String
            Get
                Return ResourceManager.GetString("Res_Entry", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_LoginMode() As String
            Get
                Return ResourceManager.GetString("Res_LoginMode", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_NotUse() As String
            Get
                Return ResourceManager.GetString("Res_NotUse", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Password1() As String
            Get
                Return ResourceManager.GetString("Res_Password1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Password2() As String
            Get
                Return ResourceManager.GetString("Res_Password2", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_PasswordInputError() As String
            Get
                Return ResourceManager.GetString("Res_PasswordInputError", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_PasswordNothingError() As String
            Get
                Return ResourceManager.GetString("Res_PasswordNothingError", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Title() As String
            Get
                Return ResourceManager.GetString("Res_Title", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_UseNote() As String
            Get
                Return ResourceManager.GetString("Res_UseNote", resourceCulture)
            End Get
        End Property
    End Class
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Public Class DialogMonitorSetting_Res
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SmartSiteUtility.DialogMonitorSetting_Res", GetType(DialogMonitorSetting_Res).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Public Shared ReadOnly Property Res_AutoStart() As String
            Get
                Return ResourceManager.GetString("Res_AutoStart", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_AutoStartToolTip() As String
            Get
                Return ResourceManager.GetString("Res_AutoStartToolTip", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ComCycle() As String
            Get
                Return ResourceManager.GetString("Res_ComCycle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_msRange() As String
            Get
                Return ResourceManager.GetString("Res_msRange", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_NumIntervalToolTip() As String
            Get
                Return ResourceManager.GetString("Res_NumIntervalToolTip", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Title() As String
            Get
                Return ResourceManager.GetString("Res_Title", resourceCulture)
            End Get
        End Property
    End Class
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Public Class DialogSettingElapsedTime_Res
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SmartSiteUtility.DialogSettingElapsedTime_Res", GetType(DialogSettingElapsedTime_Res).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Public Shared ReadOnly Property Res_Button_Cancel() As String
            Get
                Return ResourceManager.GetString("Res_Button_Cancel", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Button_ColorBack() As String
            Get
                Return ResourceManager.GetString("Res_Button_ColorBack", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Button_ColorText() As String
            Get
                Return ResourceManager.GetString("Res_Button_ColorText", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Button_OK() As String
            Get
                Return ResourceManager.GetString("Res_Button_OK", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Button_Reset() As String
            Get
                Return ResourceManager.GetString("Res_Button_Reset", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Checkbox_Elapsedtime() As String
            Get
                Return ResourceManager.GetString("Res_Checkbox_Elapsedtime", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Checkbox_Layout() As String
            Get
                Return ResourceManager.GetString("Res_Checkbox_Layout", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Checkbox_Starttime() As String
            Get
                Return ResourceManager.GetString("Res_Checkbox_Starttime", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Checkbox_Stoptime() As String
            Get
                Return ResourceManager.GetString("Res_Checkbox_Stoptime", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DisplaySettingWarn() As String
            Get
                Return ResourceManager.GetString("Res_DisplaySettingWarn", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Groupbox_Charsize() As String
            Get
                Return ResourceManager.GetString("Res_Groupbox_Charsize", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Groupbox_Color() As String
            Get
                Return ResourceManager.GetString("Res_Groupbox_Color", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Groupbox_DispMode() As String
            Get
                Return ResourceManager.GetString("Res_Groupbox_DispMode", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Groupbox_FormatElapsedtime() As String
            Get
                Return ResourceManager.GetString("Res_Groupbox_FormatElapsedtime", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Groupbox_FormatTimedisplay() As String
            Get
                Return ResourceManager.GetString("Res_Groupbox_FormatTimedisplay", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Message_Reset() As String
            Get
                Return ResourceManager.GetString("Res_Message_Reset", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Radio_FormatElapsed_Days() As String
            Get
                Return ResourceManager.GetString("Res_Radio_FormatElapsed_Days", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Radio_FormatElapsed_hours() As String
            Get
                Return ResourceManager.GetString("Res_Radio_FormatElapsed_hours", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Radio_FormatTime_Default() As String
            Get
                Return ResourceManager.GetString("Res_Radio_FormatTime_Default", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Radio_Large() As String
            Get
                Return ResourceManager.GetString("Res_Radio_Large", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Radio_Medium() As String
            Get
                Return ResourceManager.GetString("Res_Radio_Medium", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Radio_Small() As String
            Get
                Return ResourceManager.GetString("Res_Radio_Small", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_TitleName() As String
            Get
                Return ResourceManager.GetString("Res_TitleName", resourceCulture)
            End Get
        End Property
    End Class
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Public Class DialogVersionUp_Res
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SmartSiteUtility.DialogVersionUp_Res", GetType(DialogVersionUp_Res).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Public Shared ReadOnly Property Res_1Module() As String
            Get
                Return ResourceManager.GetString("Res_1Module", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_AllComModule() As String
            Get
                Return ResourceManager.GetString("Res_AllComModule", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_AllModule() As String
            Get
                Return ResourceManager.GetString("Res_AllModule", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Cancel() As String
            Get
                Return ResourceManager.GetString("Res_Cancel", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ComModule() As String
            Get
                Return ResourceManager.GetString("Res_ComModule", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ComModule2() As String
            Get
                Return ResourceManager.GetString("Res_ComModule2", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_MeasModule() As String
            Get
                Return ResourceManager.GetString("Res_MeasModule", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Start() As String
            Get
                Return ResourceManager.GetString("Res_Start", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Stop() As String
            Get
                Return ResourceManager.GetString("Res_Stop", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Title() As String
            Get
                Return ResourceManager.GetString("Res_Title", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_VerUp() As String
            Get
                Return ResourceManager.GetString("Res_VerUp", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_VerUpCaution1() As String
            Get
                Return ResourceManager.GetString("Res_VerUpCaution1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_VerUpCaution2() As String
            Get
                Return ResourceManager.GetString("Res_VerUpCaution2", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_VerUpCaution3() As String
            Get
                Return ResourceManager.GetString("Res_VerUpCaution3", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_VerUpCaution4() As String
            Get
                Return ResourceManager.GetString("Res_VerUpCaution4", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_VerUpCaution5() As String
            Get
                Return ResourceManager.GetString("Res_VerUpCaution5", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_VerupFailNum() As String
            Get
                Return ResourceManager.GetString("Res_VerupFailNum", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_VerUpModuleNum() As String
            Get
                Return ResourceManager.GetString("Res_VerUpModuleNum", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_VerUpStop() As String
            Get
                Return ResourceManager.GetString("Res_VerUpStop", resourceCulture)
            End Get
        End Property
    End Class
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Public Class Form2354CfExplorer_Res
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SmartSiteUtility.Form2354CfExplorer_Res", GetType(Form2354CfExplorer_Res).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Public Shared ReadOnly Property Res_ButtClose() As String
            Get
                Return ResourceManager.GetString("Res_ButtClose", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ButtGetInfo() As String
            Get
                Return ResourceManager.GetString("Res_ButtGetInfo", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_CfExplorer() As String
            Get
                Return ResourceManager.GetString("Res_CfExplorer", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DelMsg1() As String
            Get
                Return ResourceManager.GetString("Res_DelMsg1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DelMsg2() As String
            Get
                Return ResourceManager.GetString("Res_DelMsg2", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DelMsg3() As String
            Get
                Return ResourceManager.GetString("Res_DelMsg3", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ErrMsg1() As String
            Get
                Return ResourceManager.GetString("Res_ErrMsg1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ErrMsg2() As String
            Get
                Return ResourceManager.GetString("Res_ErrMsg2", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ErrMsg3() As String
            Get
                Return ResourceManager.GetString("Res_ErrMsg3", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Info1() As String
            Get
                Return ResourceManager.GetString("Res_Info1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Info2() As String
            Get
                Return ResourceManager.GetString("Res_Info2", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_InfoMsg1() As String
            Get
                Return ResourceManager.GetString("Res_InfoMsg1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_InfoMsg2() As String
            Get
                Return ResourceManager.GetString("Res_InfoMsg2", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
