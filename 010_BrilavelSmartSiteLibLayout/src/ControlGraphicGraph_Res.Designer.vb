Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Class ControlGraphicGraph_Res

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New
        End Sub

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Brilavel.SmartSite.LibLayout.ControlGraphicGraph_Res", GetType(ControlGraphicGraph_Res).Assembly)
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
        '''  Looks up a localized string similar to AVG.
        '''</summary>
        Friend Shared ReadOnly Property Res_Avg() As String
            Get
                Return ResourceManager.GetString("Res_Avg", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to INST.
        '''</summary>
        Friend Shared ReadOnly Property Res_Inst() As String
            Get
                Return ResourceManager.GetString("Res_Inst", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to MAX.
        '''</summary>
        Friend Shared ReadOnly Property Res_Max() As String
            Get
                Return ResourceManager.GetString("Res_Max", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to MIN.
        '''</summary>
        Friend Shared ReadOnly Property Res_Min() As String
            Get
                Return ResourceManager.GetString("Res_Min", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
