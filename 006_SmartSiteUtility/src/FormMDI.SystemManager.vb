Imports Brilavel.SmartSite.MainObject

Partial Public Class FormMDI

#Region "システムマネージャー ラッパー"
    ' The main window's short forms of the system manager's module calls (FormMDI.ComModules.vb
    ' calls them unqualified).

    Public Function GetModuleManager() As ClassModuleManager
        Return SystemManager.GetModuleManager
    End Function

    Public Function GetAllComModule() As ClassComModule()
        Return SystemManager.GetAllComModule()
    End Function

    Public Function GetAllMeasModule() As ClassMeasModule()
        Return SystemManager.GetAllMeasModule()
    End Function

    Public Function GetMeasModule(ByVal ComID As Integer, ByVal ModuleID As Integer) As ClassMeasModule
        Return SystemManager.GetMeasModule(ComID, ModuleID)
    End Function

    ''' <summary>
    ''' The com and module IDs the combine table holds for the instrument of this model and serial.
    ''' </summary>
    Public Sub GetComModID(ByVal Model As String, ByVal Serial As String, ByRef ComID As Integer, ByRef ModuleID As Integer)
        mController.GENNECTXSSU_Combine.GetComModID(Model, Serial, ComID, ModuleID)
    End Sub

    Public Sub SetChCountModel(ByVal ComID As Integer, ByVal ModuleID As Integer, ByVal Count As Integer)
        SystemManager.SetChCountModel(ComID, ModuleID, Count)
    End Sub

    Public Sub DeleteChCountModel(ByVal ComID As Integer, ByVal ModuleID As Integer)
        SystemManager.DeleteChCountModel(ComID, ModuleID)
    End Sub

    Public Sub AllDeleteChCountModel()
        SystemManager.AllDeleteChCountModel()
    End Sub
#End Region

    ''' <summary>
    ''' The DordaRix option's menu (a licence check: its option file beside the program). The
    ''' option's menu items are nowhere in this tree, so it adds none.
    ''' </summary>
    Private Sub CreateMenuForDordaRix()
    End Sub

End Class
