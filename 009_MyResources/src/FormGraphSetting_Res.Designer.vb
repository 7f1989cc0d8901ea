Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Class FormGraphSetting_Res
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SmartSiteUtility.FormGraphSetting_Res", GetType(FormGraphSetting_Res).Assembly)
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
        
        Public Shared ReadOnly Property Res_AddGraphBtn() As String
            Get
                Return ResourceManager.GetString("Res_AddGraphBtn", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Cancel() As String
            Get
                Return ResourceManager.GetString("Res_Cancel", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Charsize_GroupTitle() As String
            Get
                Return ResourceManager.GetString("Res_Charsize_GroupTitle", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Charsize_Large() As String
            Get
                Return ResourceManager.GetString("Res_Charsize_Large", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Charsize_Medium() As String
            Get
                Return ResourceManager.GetString("Res_Charsize_Medium", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Charsize_Small() As String
            Get
                Return ResourceManager.GetString("Res_Charsize_Small", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Confirm() As String
            Get
                Return ResourceManager.GetString("Res_Confirm", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_DeleteTab() As String
            Get
                Return ResourceManager.GetString("Res_DeleteTab", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Display() As String
            Get
                Return ResourceManager.GetString("Res_Display", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Display_AxisBkColor() As String
            Get
                Return ResourceManager.GetString("Res_Display_AxisBkColor", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Display_AxisBkColor_ToolTip() As String
            Get
                Return ResourceManager.GetString("Res_Display_AxisBkColor_ToolTip", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Display_HighlightSelectedItem() As String
            Get
                Return ResourceManager.GetString("Res_Display_HighlightSelectedItem", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Display_HorizontalAxis() As String
            Get
                Return ResourceManager.GetString("Res_Display_HorizontalAxis", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Display_PlotSpacing() As String
            Get
                Return ResourceManager.GetString("Res_Display_PlotSpacing", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Display_RightFrame() As String
            Get
                Return ResourceManager.GetString("Res_Display_RightFrame", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Display_SelectedItemName() As String
            Get
                Return ResourceManager.GetString("Res_Display_SelectedItemName", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Display_Unit() As String
            Get
                Return ResourceManager.GetString("Res_Display_Unit", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Display_VerticalAxis() As String
            Get
                Return ResourceManager.GetString("Res_Display_VerticalAxis", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_GraphArea() As String
            Get
                Return ResourceManager.GetString("Res_GraphArea", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_GraphArea_BkColor() As String
            Get
                Return ResourceManager.GetString("Res_GraphArea_BkColor", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_GraphArea_BkColor_ToolTip() As String
            Get
                Return ResourceManager.GetString("Res_GraphArea_BkColor_ToolTip", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_GraphArea_Height() As String
            Get
                Return ResourceManager.GetString("Res_GraphArea_Height", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_GraphArea_Width() As String
            Get
                Return ResourceManager.GetString("Res_GraphArea_Width", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_GraphChange() As String
            Get
                Return ResourceManager.GetString("Res_GraphChange", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_GraphItem() As String
            Get
                Return ResourceManager.GetString("Res_GraphItem", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_GraphSettings() As String
            Get
                Return ResourceManager.GetString("Res_GraphSettings", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_GraphType() As String
            Get
                Return ResourceManager.GetString("Res_GraphType", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_GraphType_Bar() As String
            Get
                Return ResourceManager.GetString("Res_GraphType_Bar", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_GraphType_Line() As String
            Get
                Return ResourceManager.GetString("Res_GraphType_Line", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_HorizontalAxis() As String
            Get
                Return ResourceManager.GetString("Res_HorizontalAxis", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_HorizontalAxis_AuxiliaryScale() As String
            Get
                Return ResourceManager.GetString("Res_HorizontalAxis_AuxiliaryScale", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_HorizontalAxis_DisplayGrid() As String
            Get
                Return ResourceManager.GetString("Res_HorizontalAxis_DisplayGrid", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_HorizontalAxis_ExactlyOnTime() As String
            Get
                Return ResourceManager.GetString("Res_HorizontalAxis_ExactlyOnTime", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_HorizontalAxis_Format() As String
            Get
                Return ResourceManager.GetString("Res_HorizontalAxis_Format", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_HorizontalAxis_Format_Combo_Date() As String
            Get
                Return ResourceManager.GetString("Res_HorizontalAxis_Format_Combo_Date", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_HorizontalAxis_Format_Combo_OnlyScale() As String
            Get
                Return ResourceManager.GetString("Res_HorizontalAxis_Format_Combo_OnlyScale", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_HorizontalAxis_Format_Combo_Point() As String
            Get
                Return ResourceManager.GetString("Res_HorizontalAxis_Format_Combo_Point", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_HorizontalAxis_Format_Combo_Time() As String
            Get
                Return ResourceManager.GetString("Res_HorizontalAxis_Format_Combo_Time", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_HorizontalAxis_GridColor() As String
            Get
                Return ResourceManager.GetString("Res_HorizontalAxis_GridColor", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_HorizontalAxis_GridColor_ToolTip() As String
            Get
                Return ResourceManager.GetString("Res_HorizontalAxis_GridColor_ToolTip", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_HorizontalAxis_Scale() As String
            Get
                Return ResourceManager.GetString("Res_HorizontalAxis_Scale", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_HorizontalAxis_ScaleColor() As String
            Get
                Return ResourceManager.GetString("Res_HorizontalAxis_ScaleColor", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_HorizontalAxis_ScaleColor_ToolTip() As String
            Get
                Return ResourceManager.GetString("Res_HorizontalAxis_ScaleColor_ToolTip", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_OK() As String
            Get
                Return ResourceManager.GetString("Res_OK", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_OverallTab() As String
            Get
                Return ResourceManager.GetString("Res_OverallTab", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_UpdateBtn() As String
            Get
                Return ResourceManager.GetString("Res_UpdateBtn", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_UpdateInterval() As String
            Get
                Return ResourceManager.GetString("Res_UpdateInterval", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_UpdateInterval_Combo_10min() As String
            Get
                Return ResourceManager.GetString("Res_UpdateInterval_Combo_10min", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_UpdateInterval_Combo_12hour() As String
            Get
                Return ResourceManager.GetString("Res_UpdateInterval_Combo_12hour", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_UpdateInterval_Combo_15min() As String
            Get
                Return ResourceManager.GetString("Res_UpdateInterval_Combo_15min", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_UpdateInterval_Combo_1day() As String
            Get
                Return ResourceManager.GetString("Res_UpdateInterval_Combo_1day", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_UpdateInterval_Combo_1hour() As String
            Get
                Return ResourceManager.GetString("Res_UpdateInterval_Combo_1hour", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_UpdateInterval_Combo_1min() As String
            Get
                Return ResourceManager.GetString("Res_UpdateInterval_Combo_1min", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_UpdateInterval_Combo_2hour() As String
            Get
                Return ResourceManager.GetString("Res_UpdateInterval_Combo_2hour", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_UpdateInterval_Combo_30min() As String
            Get
                Return ResourceManager.GetString("Res_UpdateInterval_Combo_30min", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_UpdateInterval_Combo_3hour() As String
            Get
                Return ResourceManager.GetString("Res_UpdateInterval_Combo_3hour", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_UpdateInterval_Combo_5min() As String
            Get
                Return ResourceManager.GetString("Res_UpdateInterval_Combo_5min", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_UpdateInterval_Combo_6hour() As String
            Get
                Return ResourceManager.GetString("Res_UpdateInterval_Combo_6hour", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_UpdateInterval_Combo_Auto() As String
            Get
                Return ResourceManager.GetString("Res_UpdateInterval_Combo_Auto", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_UpdateInterval_Interval() As String
            Get
                Return ResourceManager.GetString("Res_UpdateInterval_Interval", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Warn_GraphEmpty() As String
            Get
                Return ResourceManager.GetString("Res_Warn_GraphEmpty", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Warn_Height() As String
            Get
                Return ResourceManager.GetString("Res_Warn_Height", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Warn_Height1() As String
            Get
                Return ResourceManager.GetString("Res_Warn_Height1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Warn_PointNum() As String
            Get
                Return ResourceManager.GetString("Res_Warn_PointNum", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Warn_PointNum1() As String
            Get
                Return ResourceManager.GetString("Res_Warn_PointNum1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Warn_Scale() As String
            Get
                Return ResourceManager.GetString("Res_Warn_Scale", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Warn_Scale1() As String
            Get
                Return ResourceManager.GetString("Res_Warn_Scale1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Warn_SubScale() As String
            Get
                Return ResourceManager.GetString("Res_Warn_SubScale", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Warn_SubScale1() As String
            Get
                Return ResourceManager.GetString("Res_Warn_SubScale1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Warn_Width() As String
            Get
                Return ResourceManager.GetString("Res_Warn_Width", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_Warn_Width1() As String
            Get
                Return ResourceManager.GetString("Res_Warn_Width1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Res_WarnGraphOver() As String
            Get
                Return ResourceManager.GetString("Res_WarnGraphOver", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
