Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Class Res_DialogLayoutTool

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New
        End Sub

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SmartSiteUtility.Res_DialogLayoutTool", GetType(Res_DialogLayoutTool).Assembly)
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
        '''  Looks up a localized string similar to Close.
        '''</summary>
        Friend Shared ReadOnly Property Res_ButtonClose() As String
            Get
                Return ResourceManager.GetString("Res_ButtonClose", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Set.
        '''</summary>
        Friend Shared ReadOnly Property Res_ButtonSetting() As String
            Get
                Return ResourceManager.GetString("Res_ButtonSetting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to (ON while communication fails, OFF while it works).
        '''</summary>
        Friend Shared ReadOnly Property Res_ConnectInfo() As String
            Get
                Return ResourceManager.GetString("Res_ConnectInfo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Show ON/OFF by the instrument's communication state.
        '''</summary>
        Friend Shared ReadOnly Property Res_ConnectText() As String
            Get
                Return ResourceManager.GetString("Res_ConnectText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Screen.
        '''</summary>
        Friend Shared ReadOnly Property Res_Display() As String
            Get
                Return ResourceManager.GetString("Res_Display", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Layout screen height.
        '''</summary>
        Friend Shared ReadOnly Property Res_DisplayHeight() As String
            Get
                Return ResourceManager.GetString("Res_DisplayHeight", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Screen Size.
        '''</summary>
        Friend Shared ReadOnly Property Res_DisplaySize() As String
            Get
                Return ResourceManager.GetString("Res_DisplaySize", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Layout screen width.
        '''</summary>
        Friend Shared ReadOnly Property Res_DisplayWidth() As String
            Get
                Return ResourceManager.GetString("Res_DisplayWidth", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Applies one setting to all ON/OFF indicators shown..
        '''</summary>
        Friend Shared ReadOnly Property Res_IndicatorInfo() As String
            Get
                Return ResourceManager.GetString("Res_IndicatorInfo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to (analog values: alarm judgement; I/O [logic]: ON/OFF state).
        '''</summary>
        Friend Shared ReadOnly Property Res_JudgeInfo() As String
            Get
                Return ResourceManager.GetString("Res_JudgeInfo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Show ON/OFF by the measured value.
        '''</summary>
        Friend Shared ReadOnly Property Res_JudgeText() As String
            Get
                Return ResourceManager.GetString("Res_JudgeText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ON/OFF Indicators.
        '''</summary>
        Friend Shared ReadOnly Property Res_OnOff() As String
            Get
                Return ResourceManager.GetString("Res_OnOff", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Operation (what ON/OFF means).
        '''</summary>
        Friend Shared ReadOnly Property Res_OpeSetting() As String
            Get
                Return ResourceManager.GetString("Res_OpeSetting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to (ON from an alarm until it is acknowledged, then OFF).
        '''</summary>
        Friend Shared ReadOnly Property Res_RecognizeInfo() As String
            Get
                Return ResourceManager.GetString("Res_RecognizeInfo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Show ON/OFF by the operator's alarm acknowledgement.
        '''</summary>
        Friend Shared ReadOnly Property Res_RecognizeText() As String
            Get
                Return ResourceManager.GetString("Res_RecognizeText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The setting has been applied..
        '''</summary>
        Friend Shared ReadOnly Property Res_Setting() As String
            Get
                Return ResourceManager.GetString("Res_Setting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tool Window.
        '''</summary>
        Friend Shared ReadOnly Property Res_TopText() As String
            Get
                Return ResourceManager.GetString("Res_TopText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Window height.
        '''</summary>
        Friend Shared ReadOnly Property Res_WindowHeight() As String
            Get
                Return ResourceManager.GetString("Res_WindowHeight", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Window width.
        '''</summary>
        Friend Shared ReadOnly Property Res_WindowWidth() As String
            Get
                Return ResourceManager.GetString("Res_WindowWidth", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
