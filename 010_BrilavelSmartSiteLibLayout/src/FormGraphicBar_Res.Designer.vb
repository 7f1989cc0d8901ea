Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Class FormGraphicBar_Res

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New
        End Sub

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Brilavel.SmartSite.LibLayout.FormGraphicBar_Res", GetType(FormGraphicBar_Res).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Alarm color.
        '''</summary>
        Friend Shared ReadOnly Property Res_AlarmColor() As String
            Get
                Return ResourceManager.GetString("Res_AlarmColor", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Sub scale.
        '''</summary>
        Friend Shared ReadOnly Property Res_AssistScale() As String
            Get
                Return ResourceManager.GetString("Res_AssistScale", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Enter the sub scale count..
        '''</summary>
        Friend Shared ReadOnly Property Res_AssistScaleError() As String
            Get
                Return ResourceManager.GetString("Res_AssistScaleError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Back color.
        '''</summary>
        Friend Shared ReadOnly Property Res_BackColor() As String
            Get
                Return ResourceManager.GetString("Res_BackColor", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Bar.
        '''</summary>
        Friend Shared ReadOnly Property Res_BarSet() As String
            Get
                Return ResourceManager.GetString("Res_BarSet", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Close.
        '''</summary>
        Friend Shared ReadOnly Property Res_Close() As String
            Get
                Return ResourceManager.GetString("Res_Close", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Direction.
        '''</summary>
        Friend Shared ReadOnly Property Res_Direction() As String
            Get
                Return ResourceManager.GetString("Res_Direction", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Bottom to top.
        '''</summary>
        Friend Shared ReadOnly Property Res_Direction1() As String
            Get
                Return ResourceManager.GetString("Res_Direction1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Left to right.
        '''</summary>
        Friend Shared ReadOnly Property Res_Direction2() As String
            Get
                Return ResourceManager.GetString("Res_Direction2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Top to bottom.
        '''</summary>
        Friend Shared ReadOnly Property Res_Direction3() As String
            Get
                Return ResourceManager.GetString("Res_Direction3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Right to left.
        '''</summary>
        Friend Shared ReadOnly Property Res_Direction4() As String
            Get
                Return ResourceManager.GetString("Res_Direction4", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Display range.
        '''</summary>
        Friend Shared ReadOnly Property Res_DispRangeSet() As String
            Get
                Return ResourceManager.GetString("Res_DispRangeSet", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Gauge.
        '''</summary>
        Friend Shared ReadOnly Property Res_Gauge() As String
            Get
                Return ResourceManager.GetString("Res_Gauge", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Gauge back color.
        '''</summary>
        Friend Shared ReadOnly Property Res_GaugeBackColor() As String
            Get
                Return ResourceManager.GetString("Res_GaugeBackColor", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The gauge does not fit in the height..
        '''</summary>
        Friend Shared ReadOnly Property Res_GaugeHeightError() As String
            Get
                Return ResourceManager.GetString("Res_GaugeHeightError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Gauge line color.
        '''</summary>
        Friend Shared ReadOnly Property Res_GaugeLineColor() As String
            Get
                Return ResourceManager.GetString("Res_GaugeLineColor", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Gauge.
        '''</summary>
        Friend Shared ReadOnly Property Res_GaugeSet() As String
            Get
                Return ResourceManager.GetString("Res_GaugeSet", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The gauge does not fit in the width..
        '''</summary>
        Friend Shared ReadOnly Property Res_GaugeWidthError() As String
            Get
                Return ResourceManager.GetString("Res_GaugeWidthError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Enter the height..
        '''</summary>
        Friend Shared ReadOnly Property Res_GraphicBarHeightError() As String
            Get
                Return ResourceManager.GetString("Res_GraphicBarHeightError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Enter a height from {0} to {1}..
        '''</summary>
        Friend Shared ReadOnly Property Res_GraphicBarHeightRangeError() As String
            Get
                Return ResourceManager.GetString("Res_GraphicBarHeightRangeError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Enter a height of {0} or more..
        '''</summary>
        Friend Shared ReadOnly Property Res_GraphicBarHeightSetError() As String
            Get
                Return ResourceManager.GetString("Res_GraphicBarHeightSetError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Enter the width..
        '''</summary>
        Friend Shared ReadOnly Property Res_GraphicBarWidthError() As String
            Get
                Return ResourceManager.GetString("Res_GraphicBarWidthError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Enter a width from {0} to {1}..
        '''</summary>
        Friend Shared ReadOnly Property Res_GraphicBarWidthRangeError() As String
            Get
                Return ResourceManager.GetString("Res_GraphicBarWidthRangeError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Enter a width of {0} or more..
        '''</summary>
        Friend Shared ReadOnly Property Res_GraphicBarWidthSetError() As String
            Get
                Return ResourceManager.GetString("Res_GraphicBarWidthSetError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Height.
        '''</summary>
        Friend Shared ReadOnly Property Res_Height() As String
            Get
                Return ResourceManager.GetString("Res_Height", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Upper.
        '''</summary>
        Friend Shared ReadOnly Property Res_Hi() As String
            Get
                Return ResourceManager.GetString("Res_Hi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Limit line.
        '''</summary>
        Friend Shared ReadOnly Property Res_Limit() As String
            Get
                Return ResourceManager.GetString("Res_Limit", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Limit color.
        '''</summary>
        Friend Shared ReadOnly Property Res_LimitColor() As String
            Get
                Return ResourceManager.GetString("Res_LimitColor", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Limit line.
        '''</summary>
        Friend Shared ReadOnly Property Res_LimitLineSet() As String
            Get
                Return ResourceManager.GetString("Res_LimitLineSet", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Lower.
        '''</summary>
        Friend Shared ReadOnly Property Res_Lo() As String
            Get
                Return ResourceManager.GetString("Res_Lo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Max.
        '''</summary>
        Friend Shared ReadOnly Property Res_Max() As String
            Get
                Return ResourceManager.GetString("Res_Max", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Min.
        '''</summary>
        Friend Shared ReadOnly Property Res_Min() As String
            Get
                Return ResourceManager.GetString("Res_Min", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Normal color.
        '''</summary>
        Friend Shared ReadOnly Property Res_NormColor() As String
            Get
                Return ResourceManager.GetString("Res_NormColor", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Scale.
        '''</summary>
        Friend Shared ReadOnly Property Res_Scale() As String
            Get
                Return ResourceManager.GetString("Res_Scale", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Enter the scale count..
        '''</summary>
        Friend Shared ReadOnly Property Res_ScaleError() As String
            Get
                Return ResourceManager.GetString("Res_ScaleError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The maximum must be larger than the minimum..
        '''</summary>
        Friend Shared ReadOnly Property Res_SettingHiError() As String
            Get
                Return ResourceManager.GetString("Res_SettingHiError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The minimum must be smaller than the maximum..
        '''</summary>
        Friend Shared ReadOnly Property Res_SettingLoError() As String
            Get
                Return ResourceManager.GetString("Res_SettingLoError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Bar graph setting.
        '''</summary>
        Friend Shared ReadOnly Property Res_Title() As String
            Get
                Return ResourceManager.GetString("Res_Title", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Update.
        '''</summary>
        Friend Shared ReadOnly Property Res_Update() As String
            Get
                Return ResourceManager.GetString("Res_Update", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Width.
        '''</summary>
        Friend Shared ReadOnly Property Res_Width() As String
            Get
                Return ResourceManager.GetString("Res_Width", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
