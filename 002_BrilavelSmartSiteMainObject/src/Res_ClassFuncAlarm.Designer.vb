Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Class Res_ClassFuncAlarm

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New
        End Sub

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Brilavel.SmartSite.MainObject.Res_ClassFuncAlarm", GetType(Res_ClassFuncAlarm).Assembly)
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
        '''  Looks up a localized string similar to Measurement.
        '''</summary>
        Friend Shared ReadOnly Property Res_MEAS() As String
            Get
                Return ResourceManager.GetString("Res_MEAS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Trigger.
        '''</summary>
        Friend Shared ReadOnly Property Res_TRIGGER() As String
            Get
                Return ResourceManager.GetString("Res_TRIGGER", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Communication error.
        '''</summary>
        Friend Shared ReadOnly Property Res_COMERROR() As String
            Get
                Return ResourceManager.GetString("Res_COMERROR", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Power down.
        '''</summary>
        Friend Shared ReadOnly Property Res_POWERDOWN() As String
            Get
                Return ResourceManager.GetString("Res_POWERDOWN", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Module not found.
        '''</summary>
        Friend Shared ReadOnly Property Res_NotExist() As String
            Get
                Return ResourceManager.GetString("Res_NotExist", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Comment.
        '''</summary>
        Friend Shared ReadOnly Property Res_COMMENT() As String
            Get
                Return ResourceManager.GetString("Res_COMMENT", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Warning.
        '''</summary>
        Friend Shared ReadOnly Property Res_AlarmNear() As String
            Get
                Return ResourceManager.GetString("Res_AlarmNear", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Event.
        '''</summary>
        Friend Shared ReadOnly Property Res_Event() As String
            Get
                Return ResourceManager.GetString("Res_Event", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error.
        '''</summary>
        Friend Shared ReadOnly Property Res_Error() As String
            Get
                Return ResourceManager.GetString("Res_Error", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Abnormal occurred.
        '''</summary>
        Friend Shared ReadOnly Property Res_AbnormalOccur() As String
            Get
                Return ResourceManager.GetString("Res_AbnormalOccur", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Abnormal recovered.
        '''</summary>
        Friend Shared ReadOnly Property Res_AbnormalRecovery() As String
            Get
                Return ResourceManager.GetString("Res_AbnormalRecovery", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Other.
        '''</summary>
        Friend Shared ReadOnly Property Res_Other() As String
            Get
                Return ResourceManager.GetString("Res_Other", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Demand 1.
        '''</summary>
        Friend Shared ReadOnly Property Res_Demand1() As String
            Get
                Return ResourceManager.GetString("Res_Demand1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Demand 2.
        '''</summary>
        Friend Shared ReadOnly Property Res_Demand2() As String
            Get
                Return ResourceManager.GetString("Res_Demand2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Demand prospect 1.
        '''</summary>
        Friend Shared ReadOnly Property Res_DemandProspect1() As String
            Get
                Return ResourceManager.GetString("Res_DemandProspect1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Demand prospect 2.
        '''</summary>
        Friend Shared ReadOnly Property Res_DemandProspect2() As String
            Get
                Return ResourceManager.GetString("Res_DemandProspect2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Measurement (demo).
        '''</summary>
        Friend Shared ReadOnly Property Res_MEAS_DEMO() As String
            Get
                Return ResourceManager.GetString("Res_MEAS_DEMO", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The module was not found..
        '''</summary>
        Friend Shared ReadOnly Property Res_ModuleNotFound() As String
            Get
                Return ResourceManager.GetString("Res_ModuleNotFound", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to  (Low: .
        '''</summary>
        Friend Shared ReadOnly Property Res_LoValue() As String
            Get
                Return ResourceManager.GetString("Res_LoValue", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to , High: .
        '''</summary>
        Friend Shared ReadOnly Property Res_HiValue() As String
            Get
                Return ResourceManager.GetString("Res_HiValue", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to  (Warning low: .
        '''</summary>
        Friend Shared ReadOnly Property Res_NearLoValue() As String
            Get
                Return ResourceManager.GetString("Res_NearLoValue", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to , Warning high: .
        '''</summary>
        Friend Shared ReadOnly Property Res_NearHiValue() As String
            Get
                Return ResourceManager.GetString("Res_NearHiValue", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The low value is not a number..
        '''</summary>
        Friend Shared ReadOnly Property Res_InputLoError() As String
            Get
                Return ResourceManager.GetString("Res_InputLoError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The high value is not a number..
        '''</summary>
        Friend Shared ReadOnly Property Res_InputHiError() As String
            Get
                Return ResourceManager.GetString("Res_InputHiError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The low value is above the high value..
        '''</summary>
        Friend Shared ReadOnly Property Res_InputLoHiError() As String
            Get
                Return ResourceManager.GetString("Res_InputLoHiError", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
