Imports Brilavel.SmartSite.MainObject

' The setting forms of the module types SysMain.SettingFormShower opens: each is the module
' setting form (FormModuleSetting) for its modules.

Public Class FormMeas230x
    Inherits FormModuleSetting

    ''' <summary>
    ''' Forwards unchanged to FormModuleSetting, so loading, the OK handler and saving all come from
    ''' the base. Nothing here depends on the module type the class is named after.
    ''' </summary>
    Public Sub New(ByVal ModuleObj As SysDefine.IModule, ByVal InMapEditor As Boolean)
        MyBase.New(ModuleObj, InMapEditor)
    End Sub
End Class

''' <summary>
''' Identical to FormMeas230x; only the class type differs, so the opening code can choose a form
''' per module type.
''' </summary>
Public Class FormMeas2306
    Inherits FormModuleSetting

    Public Sub New(ByVal ModuleObj As SysDefine.IModule, ByVal InMapEditor As Boolean)
        MyBase.New(ModuleObj, InMapEditor)
    End Sub
End Class

''' <summary>
''' Same forwarding constructor; any behaviour specific to this type would have to be added here.
''' </summary>
Public Class FormMeas2321
    Inherits FormModuleSetting

    Public Sub New(ByVal ModuleObj As SysDefine.IModule, ByVal InMapEditor As Boolean)
        MyBase.New(ModuleObj, InMapEditor)
    End Sub
End Class

''' <summary>
''' Same forwarding constructor as the other measurement forms.
''' </summary>
Public Class FormMeas2331
    Inherits FormModuleSetting

    Public Sub New(ByVal ModuleObj As SysDefine.IModule, ByVal InMapEditor As Boolean)
        MyBase.New(ModuleObj, InMapEditor)
    End Sub
End Class

''' <summary>
''' Same forwarding constructor; the base form shows every channel of the module whatever its count.
''' </summary>
Public Class FormMeas2332
    Inherits FormModuleSetting

    Public Sub New(ByVal ModuleObj As SysDefine.IModule, ByVal InMapEditor As Boolean)
        MyBase.New(ModuleObj, InMapEditor)
    End Sub
End Class

''' <summary>
''' Same forwarding constructor as the other measurement forms.
''' </summary>
Public Class FormMeas2341
    Inherits FormModuleSetting

    Public Sub New(ByVal ModuleObj As SysDefine.IModule, ByVal InMapEditor As Boolean)
        MyBase.New(ModuleObj, InMapEditor)
    End Sub
End Class

''' <summary>
''' Same forwarding constructor as the other measurement forms.
''' </summary>
Public Class FormMeas2342
    Inherits FormModuleSetting

    Public Sub New(ByVal ModuleObj As SysDefine.IModule, ByVal InMapEditor As Boolean)
        MyBase.New(ModuleObj, InMapEditor)
    End Sub
End Class

''' <summary>
''' Same forwarding constructor as the other measurement forms.
''' </summary>
Public Class FormMeas2343
    Inherits FormModuleSetting

    Public Sub New(ByVal ModuleObj As SysDefine.IModule, ByVal InMapEditor As Boolean)
        MyBase.New(ModuleObj, InMapEditor)
    End Sub
End Class

''' <summary>
''' A communication-module form; the base takes its ClassComModule branch, showing only the editable
''' module comment.
''' </summary>
Public Class FormCom2351to2353
    Inherits FormModuleSetting

    Public Sub New(ByVal ModuleObj As SysDefine.IModule, ByVal InMapEditor As Boolean)
        MyBase.New(ModuleObj, InMapEditor)
    End Sub
End Class

''' <summary>
''' Same forwarding constructor; with a ClassComModule, the base form hides the member grid.
''' </summary>
Public Class FormCom2354
    Inherits FormModuleSetting

    Public Sub New(ByVal ModuleObj As SysDefine.IModule, ByVal InMapEditor As Boolean)
        MyBase.New(ModuleObj, InMapEditor)
    End Sub
End Class
