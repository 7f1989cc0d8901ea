Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Class DialogGraphCopy_Res

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New
        End Sub

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Brilavel.SmartSite.LibLayout.DialogGraphCopy_Res", GetType(DialogGraphCopy_Res).Assembly)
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
        '''  Looks up a localized string similar to Cancel.
        '''</summary>
        Friend Shared ReadOnly Property Res_Cancel() As String
            Get
                Return ResourceManager.GetString("Res_Cancel", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Copy contents.
        '''</summary>
        Friend Shared ReadOnly Property Res_CopyContents() As String
            Get
                Return ResourceManager.GetString("Res_CopyContents", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Copy from.
        '''</summary>
        Friend Shared ReadOnly Property Res_CopyFrom() As String
            Get
                Return ResourceManager.GetString("Res_CopyFrom", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Copy to.
        '''</summary>
        Friend Shared ReadOnly Property Res_CopyTo() As String
            Get
                Return ResourceManager.GetString("Res_CopyTo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Display range.
        '''</summary>
        Friend Shared ReadOnly Property Res_DisplayRangeSetting() As String
            Get
                Return ResourceManager.GetString("Res_DisplayRangeSetting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Line setting.
        '''</summary>
        Friend Shared ReadOnly Property Res_GraphSetting() As String
            Get
                Return ResourceManager.GetString("Res_GraphSetting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Limit value.
        '''</summary>
        Friend Shared ReadOnly Property Res_LimitValueSetting() As String
            Get
                Return ResourceManager.GetString("Res_LimitValueSetting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Copy graph setting.
        '''</summary>
        Friend Shared ReadOnly Property Res_Title() As String
            Get
                Return ResourceManager.GetString("Res_Title", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Select at least one item to copy..
        '''</summary>
        Friend Shared ReadOnly Property Res_Txt_CopyItemEmptyError() As String
            Get
                Return ResourceManager.GetString("Res_Txt_CopyItemEmptyError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Vertical axis.
        '''</summary>
        Friend Shared ReadOnly Property Res_VerticalAxisSetting() As String
            Get
                Return ResourceManager.GetString("Res_VerticalAxisSetting", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
