Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Class FormElapsedTime_Res

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New
        End Sub

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SmartSiteUtility.FormElapsedTime_Res", GetType(FormElapsedTime_Res).Assembly)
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
        '''  Looks up a localized string similar to Clear the displayed times?.
        '''</summary>
        Friend Shared ReadOnly Property Res_ClearDisplay() As String
            Get
                Return ResourceManager.GetString("Res_ClearDisplay", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to yyyy/MM/dd HH:mm:ss.
        '''</summary>
        Friend Shared ReadOnly Property Res_DisplayElapsedFormatDateTime() As String
            Get
                Return ResourceManager.GetString("Res_DisplayElapsedFormatDateTime", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to {0} day {1:00}:{2:00}:{3:00}.
        '''</summary>
        Friend Shared ReadOnly Property Res_DisplayElapsedFormatDay() As String
            Get
                Return ResourceManager.GetString("Res_DisplayElapsedFormatDay", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to {0} days {1:00}:{2:00}:{3:00}.
        '''</summary>
        Friend Shared ReadOnly Property Res_DisplayElapsedFormatDays() As String
            Get
                Return ResourceManager.GetString("Res_DisplayElapsedFormatDays", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to {0}:{1:00}:{2:00}.
        '''</summary>
        Friend Shared ReadOnly Property Res_DisplayElapsedFormatHour() As String
            Get
                Return ResourceManager.GetString("Res_DisplayElapsedFormatHour", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Elapsed Time.
        '''</summary>
        Friend Shared ReadOnly Property Res_ElapsedTime() As String
            Get
                Return ResourceManager.GetString("Res_ElapsedTime", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Layout.
        '''</summary>
        Friend Shared ReadOnly Property Res_Layout() As String
            Get
                Return ResourceManager.GetString("Res_Layout", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Auto Size.
        '''</summary>
        Friend Shared ReadOnly Property Res_MenuAutoArrange() As String
            Get
                Return ResourceManager.GetString("Res_MenuAutoArrange", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Clear.
        '''</summary>
        Friend Shared ReadOnly Property Res_MenuClear() As String
            Get
                Return ResourceManager.GetString("Res_MenuClear", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Settings....
        '''</summary>
        Friend Shared ReadOnly Property Res_MenuSetting() As String
            Get
                Return ResourceManager.GetString("Res_MenuSetting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Show Title Bar.
        '''</summary>
        Friend Shared ReadOnly Property Res_MenuTitleBar() As String
            Get
                Return ResourceManager.GetString("Res_MenuTitleBar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Start Time.
        '''</summary>
        Friend Shared ReadOnly Property Res_StartTime() As String
            Get
                Return ResourceManager.GetString("Res_StartTime", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Stop Time.
        '''</summary>
        Friend Shared ReadOnly Property Res_StopTime() As String
            Get
                Return ResourceManager.GetString("Res_StopTime", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Time Display.
        '''</summary>
        Friend Shared ReadOnly Property Res_TitleName() As String
            Get
                Return ResourceManager.GetString("Res_TitleName", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
