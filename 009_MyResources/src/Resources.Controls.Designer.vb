Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Class ControlCHSetting_Res
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SmartSiteUtility.ControlCHSetting_Res", GetType(ControlCHSetting_Res).Assembly)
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
        
        Public Shared ReadOnly Property Res_2P() As String
            Get
                Return ResourceManager.GetString("Res_2P", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_2P2() As String
            Get
                Return ResourceManager.GetString("Res_2P2", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_AB() As String
            Get
                Return ResourceManager.GetString("Res_AB", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ABUnit1() As String
            Get
                Return ResourceManager.GetString("Res_ABUnit1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ABUnit2() As String
            Get
                Return ResourceManager.GetString("Res_ABUnit2", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Centigrade() As String
            Get
                Return ResourceManager.GetString("Res_Centigrade", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_CHComment() As String
            Get
                Return ResourceManager.GetString("Res_CHComment", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Comment() As String
            Get
                Return ResourceManager.GetString("Res_Comment", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Decimal() As String
            Get
                Return ResourceManager.GetString("Res_Decimal", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Digit() As String
            Get
                Return ResourceManager.GetString("Res_Digit", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DigitOFF() As String
            Get
                Return ResourceManager.GetString("Res_DigitOFF", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DigitON() As String
            Get
                Return ResourceManager.GetString("Res_DigitON", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DigitPoint0() As String
            Get
                Return ResourceManager.GetString("Res_DigitPoint0", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DigitPoint1() As String
            Get
                Return ResourceManager.GetString("Res_DigitPoint1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DigitPoint2() As String
            Get
                Return ResourceManager.GetString("Res_DigitPoint2", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DigitPoint3() As String
            Get
                Return ResourceManager.GetString("Res_DigitPoint3", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DigitPoint4() As String
            Get
                Return ResourceManager.GetString("Res_DigitPoint4", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DigitPoint5() As String
            Get
                Return ResourceManager.GetString("Res_DigitPoint5", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DigitSet() As String
            Get
                Return ResourceManager.GetString("Res_DigitSet", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Exmple() As String
            Get
                Return ResourceManager.GetString("Res_Exmple", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Indicate() As String
            Get
                Return ResourceManager.GetString("Res_Indicate", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_MeasValue() As String
            Get
                Return ResourceManager.GetString("Res_MeasValue", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Scale() As String
            Get
                Return ResourceManager.GetString("Res_Scale", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Scaling2P() As String
            Get
                Return ResourceManager.GetString("Res_Scaling2P", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ScalingAB() As String
            Get
                Return ResourceManager.GetString("Res_ScalingAB", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ScalingOFF() As String
            Get
                Return ResourceManager.GetString("Res_ScalingOFF", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Semi() As String
            Get
                Return ResourceManager.GetString("Res_Semi", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_SetDisableDispSettingFor2321() As String
            Get
                Return ResourceManager.GetString("Res_SetDisableDispSettingFor2321", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_SettingError() As String
            Get
                Return ResourceManager.GetString("Res_SettingError", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Show() As String
            Get
                Return ResourceManager.GetString("Res_Show", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Str() As String
            Get
                Return ResourceManager.GetString("Res_Str", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Tilde() As String
            Get
                Return ResourceManager.GetString("Res_Tilde", resourceCulture)
            End Get
        End Property
    End Class
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Class ControlGraphPage_Res
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SmartSiteUtility.ControlGraphPage_Res", GetType(ControlGraphPage_Res).Assembly)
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
        
        Public Shared ReadOnly Property Res_DeleteItem() As String
            Get
                Return ResourceManager.GetString("Res_DeleteItem", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DeleteItem_ToolTip() As String
            Get
                Return ResourceManager.GetString("Res_DeleteItem_ToolTip", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DisplayRange() As String
            Get
                Return ResourceManager.GetString("Res_DisplayRange", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DisplayRange_DecimalPlace() As String
            Get
                Return ResourceManager.GetString("Res_DisplayRange_DecimalPlace", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DisplayRange_LowerLimit() As String
            Get
                Return ResourceManager.GetString("Res_DisplayRange_LowerLimit", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DisplayRange_LowerLimit_ToolTip() As String
            Get
                Return ResourceManager.GetString("Res_DisplayRange_LowerLimit_ToolTip", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DisplayRange_Maximum() As String
            Get
                Return ResourceManager.GetString("Res_DisplayRange_Maximum", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DisplayRange_Minimum() As String
            Get
                Return ResourceManager.GetString("Res_DisplayRange_Minimum", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DisplayRange_UnitPrefix() As String
            Get
                Return ResourceManager.GetString("Res_DisplayRange_UnitPrefix", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DisplayRange_UnitPrefix_Combo_Micro() As String
            Get
                Return ResourceManager.GetString("Res_DisplayRange_UnitPrefix_Combo_Micro", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DisplayRange_UnitPrefix_Combo_None() As String
            Get
                Return ResourceManager.GetString("Res_DisplayRange_UnitPrefix_Combo_None", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DisplayRange_UpperLimit() As String
            Get
                Return ResourceManager.GetString("Res_DisplayRange_UpperLimit", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DisplayRange_UpperLimit_ToolTip() As String
            Get
                Return ResourceManager.GetString("Res_DisplayRange_UpperLimit_ToolTip", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_HiLoLimit() As String
            Get
                Return ResourceManager.GetString("Res_HiLoLimit", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_HiLoLimit_Display() As String
            Get
                Return ResourceManager.GetString("Res_HiLoLimit_Display", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_HiLoLimit_LineColor() As String
            Get
                Return ResourceManager.GetString("Res_HiLoLimit_LineColor", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_HiLoLimit_LineColor_ToolTip() As String
            Get
                Return ResourceManager.GetString("Res_HiLoLimit_LineColor_ToolTip", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ItemName() As String
            Get
                Return ResourceManager.GetString("Res_ItemName", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_LineSetting() As String
            Get
                Return ResourceManager.GetString("Res_LineSetting", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_LineSetting_DisplayValue() As String
            Get
                Return ResourceManager.GetString("Res_LineSetting_DisplayValue", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_LineSetting_DisplayValue_Combo_Avg() As String
            Get
                Return ResourceManager.GetString("Res_LineSetting_DisplayValue_Combo_Avg", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_LineSetting_DisplayValue_Combo_Inst() As String
            Get
                Return ResourceManager.GetString("Res_LineSetting_DisplayValue_Combo_Inst", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_LineSetting_DisplayValue_Combo_Max() As String
            Get
                Return ResourceManager.GetString("Res_LineSetting_DisplayValue_Combo_Max", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_LineSetting_DisplayValue_Combo_Min() As String
            Get
                Return ResourceManager.GetString("Res_LineSetting_DisplayValue_Combo_Min", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_LineSetting_LineColor() As String
            Get
                Return ResourceManager.GetString("Res_LineSetting_LineColor", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_LineSetting_LineColor_ToolTip() As String
            Get
                Return ResourceManager.GetString("Res_LineSetting_LineColor_ToolTip", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_LineSetting_MarkerSize() As String
            Get
                Return ResourceManager.GetString("Res_LineSetting_MarkerSize", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_LineSetting_MarkerType() As String
            Get
                Return ResourceManager.GetString("Res_LineSetting_MarkerType", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_LineSetting_MarkerType_Combo_Asterisk() As String
            Get
                Return ResourceManager.GetString("Res_LineSetting_MarkerType_Combo_Asterisk", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_LineSetting_MarkerType_Combo_Circle() As String
            Get
                Return ResourceManager.GetString("Res_LineSetting_MarkerType_Combo_Circle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_LineSetting_MarkerType_Combo_Cross() As String
            Get
                Return ResourceManager.GetString("Res_LineSetting_MarkerType_Combo_Cross", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_LineSetting_MarkerType_Combo_Diamond() As String
            Get
                Return ResourceManager.GetString("Res_LineSetting_MarkerType_Combo_Diamond", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_LineSetting_MarkerType_Combo_Line() As String
            Get
                Return ResourceManager.GetString("Res_LineSetting_MarkerType_Combo_Line", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_LineSetting_MarkerType_Combo_None() As String
            Get
                Return ResourceManager.GetString("Res_LineSetting_MarkerType_Combo_None", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_LineSetting_MarkerType_Combo_Plus() As String
            Get
                Return ResourceManager.GetString("Res_LineSetting_MarkerType_Combo_Plus", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_LineSetting_MarkerType_Combo_RevertTriangle() As String
            Get
                Return ResourceManager.GetString("Res_LineSetting_MarkerType_Combo_RevertTriangle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_LineSetting_MarkerType_Combo_Square() As String
            Get
                Return ResourceManager.GetString("Res_LineSetting_MarkerType_Combo_Square", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_LineSetting_MarkerType_Combo_Star() As String
            Get
                Return ResourceManager.GetString("Res_LineSetting_MarkerType_Combo_Star", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_LineSetting_MarkerType_Combo_Triangle() As String
            Get
                Return ResourceManager.GetString("Res_LineSetting_MarkerType_Combo_Triangle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_LineSetting_Thickness() As String
            Get
                Return ResourceManager.GetString("Res_LineSetting_Thickness", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_LineSetting_Type() As String
            Get
                Return ResourceManager.GetString("Res_LineSetting_Type", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_MaxSetting() As String
            Get
                Return ResourceManager.GetString("Res_MaxSetting", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_MinMaxInvalid() As String
            Get
                Return ResourceManager.GetString("Res_MinMaxInvalid", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_MinSetting() As String
            Get
                Return ResourceManager.GetString("Res_MinSetting", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_SelectedItem() As String
            Get
                Return ResourceManager.GetString("Res_SelectedItem", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Txt_Btn_SettngCopy() As String
            Get
                Return ResourceManager.GetString("Res_Txt_Btn_SettngCopy", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Txt_CopyItemError() As String
            Get
                Return ResourceManager.GetString("Res_Txt_CopyItemError", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Txt_digitError() As String
            Get
                Return ResourceManager.GetString("Res_Txt_digitError", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_VerticalAxis() As String
            Get
                Return ResourceManager.GetString("Res_VerticalAxis", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_VerticalAxis_DisplayGrid() As String
            Get
                Return ResourceManager.GetString("Res_VerticalAxis_DisplayGrid", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_VerticalAxis_DivAuxiliaryScale() As String
            Get
                Return ResourceManager.GetString("Res_VerticalAxis_DivAuxiliaryScale", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_VerticalAxis_DivScale() As String
            Get
                Return ResourceManager.GetString("Res_VerticalAxis_DivScale", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_VerticalAxis_GridColor() As String
            Get
                Return ResourceManager.GetString("Res_VerticalAxis_GridColor", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_VerticalAxis_GridColor_ToolTip() As String
            Get
                Return ResourceManager.GetString("Res_VerticalAxis_GridColor_ToolTip", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_VerticalAxis_ScaleColor() As String
            Get
                Return ResourceManager.GetString("Res_VerticalAxis_ScaleColor", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_VerticalAxis_ScaleColor_ToolTip() As String
            Get
                Return ResourceManager.GetString("Res_VerticalAxis_ScaleColor_ToolTip", resourceCulture)
            End Get
        End Property
    End Class
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Class ControlSetTime_Res
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SmartSiteUtility.ControlSetTime_Res", GetType(ControlSetTime_Res).Assembly)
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
        
        Public Shared ReadOnly Property Res_AddError() As String
            Get
                Return ResourceManager.GetString("Res_AddError", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_AppointTime() As String
            Get
                Return ResourceManager.GetString("Res_AppointTime", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Hour() As String
            Get
                Return ResourceManager.GetString("Res_Hour", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_HourTimes() As String
            Get
                Return ResourceManager.GetString("Res_HourTimes", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Minute() As String
            Get
                Return ResourceManager.GetString("Res_Minute", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_TimeList() As String
            Get
                Return ResourceManager.GetString("Res_TimeList", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_TimeMinuteSet() As String
            Get
                Return ResourceManager.GetString("Res_TimeMinuteSet", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ResAllRemove() As String
            Get
                Return ResourceManager.GetString("ResAllRemove", resourceCulture)
            End Get
        End Property
    End Class
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Class ControlSound_Res
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SmartSiteUtility.ControlSound_Res", GetType(ControlSound_Res).Assembly)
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
        
        Public Shared ReadOnly Property Res_AlarmSound() As String
            Get
                Return ResourceManager.GetString("Res_AlarmSound", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_FileDialog1() As String
            Get
                Return ResourceManager.GetString("Res_FileDialog1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_FileDialog2() As String
            Get
                Return ResourceManager.GetString("Res_FileDialog2", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Ref() As String
            Get
                Return ResourceManager.GetString("Res_Ref", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_SoundFile() As String
            Get
                Return ResourceManager.GetString("Res_SoundFile", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Test() As String
            Get
                Return ResourceManager.GetString("Res_Test", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ToolTip1() As String
            Get
                Return ResourceManager.GetString("Res_ToolTip1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ToolTip2() As String
            Get
                Return ResourceManager.GetString("Res_ToolTip2", resourceCulture)
            End Get
        End Property
    End Class
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Class ControlVirtualCalcModule_Res
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SmartSiteUtility.ControlVirtualCalcModule_Res", GetType(ControlVirtualCalcModule_Res).Assembly)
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
        
        Public Shared ReadOnly Property Res_CalcFomula() As String
            Get
                Return ResourceManager.GetString("Res_CalcFomula", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_CalcSet() As String
            Get
                Return ResourceManager.GetString("Res_CalcSet", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Centigrade() As String
            Get
                Return ResourceManager.GetString("Res_Centigrade", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DewPoint() As String
            Get
                Return ResourceManager.GetString("Res_DewPoint", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ErrorHum() As String
            Get
                Return ResourceManager.GetString("Res_ErrorHum", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ErrorTemp() As String
            Get
                Return ResourceManager.GetString("Res_ErrorTemp", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ExpressionError1() As String
            Get
                Return ResourceManager.GetString("Res_ExpressionError1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ExpressionError2() As String
            Get
                Return ResourceManager.GetString("Res_ExpressionError2", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Hum() As String
            Get
                Return ResourceManager.GetString("Res_Hum", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ItemSimpleName() As String
            Get
                Return ResourceManager.GetString("Res_ItemSimpleName", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_MeasMember() As String
            Get
                Return ResourceManager.GetString("Res_MeasMember", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_MeasMemberSet() As String
            Get
                Return ResourceManager.GetString("Res_MeasMemberSet", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ModeCalc() As String
            Get
                Return ResourceManager.GetString("Res_ModeCalc", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_ModeDewPoint() As String
            Get
                Return ResourceManager.GetString("Res_ModeDewPoint", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_SettingError1() As String
            Get
                Return ResourceManager.GetString("Res_SettingError1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_SettingError2() As String
            Get
                Return ResourceManager.GetString("Res_SettingError2", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_SumAll() As String
            Get
                Return ResourceManager.GetString("Res_SumAll", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Temp() As String
            Get
                Return ResourceManager.GetString("Res_Temp", resourceCulture)
            End Get
        End Property
    End Class
    
End Namespace
