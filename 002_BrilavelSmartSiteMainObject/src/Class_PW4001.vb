' Declares a subclass of Class_PW6001 that adds no members of its own, so all of its behavior
' comes from the base class.
Option Strict On

Imports Brilavel.SmartSite.MainObject.MAIN_OBJ_Module
Public Class Class_PW4001
    Inherits Class_PW6001

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New(ByVal Manager As ClassModuleManager, _
                   ByVal ModuleType As Integer, _
                   ByVal ModuleID As Integer, _
                   ByVal ComModule As ClassComModule, _
                   ByVal fNewCreate As Boolean)
        ' All setup, including whatever fNewCreate selects, happens in the base constructor.
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
    End Sub


End Class
