Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Class Res_SysMain

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New
        End Sub

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SmartSiteUtility.Res_SysMain", GetType(Res_SysMain).Assembly)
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
        '''  Looks up a localized string similar to {0} is already running..
        '''</summary>
        Friend Shared ReadOnly Property Res_PrevInstanceExist1() As String
            Get
                Return ResourceManager.GetString("Res_PrevInstanceExist1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to This copy ends..
        '''</summary>
        Friend Shared ReadOnly Property Res_PrevInstanceExist2() As String
            Get
                Return ResourceManager.GetString("Res_PrevInstanceExist2", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
