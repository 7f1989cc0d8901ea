Imports System.IO
Imports System.Xml.Serialization
Imports HiLibBridge = Brilavel.SmartSite.LibBridge

''' <summary>
''' The module tree of one module list: com modules and their measurement modules, their list file
''' (ModuleList.xml) and one setting file per measurement module in the list's folder. Modules are
''' created through the application's creator slots (LibBridge.ClassBridge).
''' </summary>
Public Class ClassModuleManager

    ''' <summary>
    ''' Read by Load and written by Save in the list's configuration folder.
    ''' </summary>
    Public Const MODULE_LIST_FILE As String = "ModuleList.xml"

    ''' <summary>
    ''' The list file: one entry per com module with its measurement modules.
    ''' </summary>
    Public Class ModuleListSave
        ''' <summary>
        ''' Save fills this in ascending ComID order, the order of the SortedList.
        ''' </summary>
        Public ComModules As New List(Of ComModuleSave)
        ''' <summary>
        ''' The com IDs of the LAN instruments in the map, in the map's order.
        ''' </summary>
        Public MapComIDs As New List(Of Integer)
    End Class
    ''' <summary>
    ''' Comment is written from ModuleComment; Load restores it only when the file held one.
    ''' </summary>
    Public Class ComModuleSave
        Public ComID As Integer
        Public ModuleType As Integer
        Public Comment As String
        Public MeasModules As New List(Of MeasModuleSave)
    End Class
    Public Class MeasModuleSave
        Public ModuleID As Integer
        Public ModuleType As Integer
        ''' <summary>
        ''' Save writes the member count here. Load gives it to SetChCountModel before creating the
        ''' module, so the creator can look it up by ComID and ModuleID.
        ''' </summary>
        Public ChCount As Integer
    End Class

    ''' <summary>
    ''' Raised at the end of every Load, also when the list file is missing or could not be read.
    ''' </summary>
    Public Event InitializeCompleted(ByVal sender As ClassModuleManager)

    Private SystemManager As ClassSystemManager
    Private MapComIDs As New List(Of Integer)
    ''' <summary>
    ''' Keyed by ComID, so every walk over the com modules runs in ascending ComID order.
    ''' </summary>
    Private ComModules As New SortedList(Of Integer, ClassComModule)
    ''' <summary>
    ''' Created once here; Close clears its children but keeps the node.
    ''' </summary>
    Private RouteNode As TreeNode

    Public Sub New(ByVal Manager As ClassSystemManager)
        SystemManager = Manager
        RouteNode = New TreeNode
        SysDefine.SetPC(RouteNode)
    End Sub

    Public Function GetSystemManager() As ClassSystemManager
        Return SystemManager
    End Function

#Region "ツリー"
    ''' <summary>
    ''' The PC node; com modules are its children and measurement modules theirs. Each node's Tag
    ''' is its object.
    ''' </summary>
    Public Function GetRouteTreeNode() As TreeNode
        Return RouteNode
    End Function

    Public Function GetAllComModule() As ClassComModule()
        ' Returns a copy, so a caller may remove com modules while walking it.
        Return ComModules.Values.ToArray()
    End Function

    Public Function GetComModule(ByVal ComID As Integer) As ClassComModule
        Dim c As ClassComModule = Nothing
        ComModules.TryGetValue(ComID, c)
        Return c
    End Function

    Public Function GetAllMeasModule() As ClassMeasModule()
        ' Com modules in ascending ComID order, and within each com module the order it gives.
        Dim l As New List(Of ClassMeasModule)
        For Each c As ClassComModule In ComModules.Values
            l.AddRange(c.GetAllMeasModule())
        Next
        Return l.ToArray()
    End Function

    Public Function GetMeasModule(ByVal ComID As Integer, ByVal ModuleID As Integer) As ClassMeasModule
        Dim c As ClassComModule = GetComModule(ComID)
        If c Is Nothing Then Return Nothing
        Return c.GetMeasModule(ModuleID)
    End Function

    ''' <summary>
    ''' The lowest free ComID from 1 up; calculation modules take the virtual com's ID.
    ''' </summary>
    Public Function GetFreeComID() As Integer
        ' Gives the first gap: with IDs 1, 2 and 4 in use it gives 3; with none it gives 1.
        Dim id As Integer = 1
        While ComModules.ContainsKey(id)
            id += 1
        End While
        Return id
    End Function

    Private Shared Function ComTypeOfMode(ByVal Mode As SysDefine.E_MODULEMODE) As Integer
        Select Case Mode
            Case SysDefine.E_MODULEMODE.MM_GPIB : Return SysDefine.MODULE_HUB
            Case SysDefine.E_MODULEMODE.MM_CALC : Return SysDefine.MODULE_VCOM
            Case Else : Return SysDefine.MODULE_2351
        End Select
    End Function

    ''' <summary>
    ''' Adds a com module of the kind Mode names under Node (the PC node) with a new ComID.
    ''' </summary>
    Public Function AddModuleCom(ByVal Mode As SysDefine.E_MODULEMODE, ByVal Node As TreeNode) As ClassComModule
        ' The com module always goes under RouteNode, since AddComModule adds it there.
        Return AddComModule(ComTypeOfMode(Mode), GetFreeComID(), True)
    End Function

    Private Function AddComModule(ByVal ModuleType As Integer, ByVal ComID As Integer, ByVal fNewCreate As Boolean) As ClassComModule
        ' When the creator returns Nothing, neither the list nor the tree changes.
        Dim c As ClassComModule = DirectCast(HiLibBridge.ClassBridge.ComModuleCreator(Me, ModuleType, ComID, fNewCreate), ClassComModule)
        If c Is Nothing Then Return Nothing
        ' Keyed by the ComID the created module reports, not the ComID requested.
        ComModules(c.ComID) = c
        Dim n As New TreeNode(SysDefine.MakeViewText(c))
        n.Tag = c
        n.ImageIndex = SysDefine.GetImageIndex(c.ModuleType)
        n.SelectedImageIndex = n.ImageIndex
        RouteNode.Nodes.Add(n)
        Return c
    End Function

    ''' <summary>
    ''' Adds a measurement module under the com module of Node, with the lowest free module ID.
    ''' </summary>
    Public Function AddModuleMeas(ByVal ModuleType As Integer, ByVal Node As TreeNode) As ClassMeasModule
        If Node Is Nothing Then Return Nothing
        ' Node must be a com module's node; the PC node or a measurement module's node gives
        ' Nothing.
        Dim c As ClassComModule = TryCast(Node.Tag, ClassComModule)
        If c Is Nothing Then Return Nothing
        Return AddMeasModule(c, ModuleType, c.GetFreeModuleID(), True, Node)
    End Function

    Private Function AddMeasModule(ByVal c As ClassComModule, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal fNewCreate As Boolean, ByVal ComNode As TreeNode) As ClassMeasModule
        Dim m As ClassMeasModule = DirectCast(HiLibBridge.ClassBridge.MeasModuleCreator(Me, ModuleType, ModuleID, c, fNewCreate), ClassMeasModule)
        If m Is Nothing Then Return Nothing
        c.AddMeasModule(m)
        ' With no ComNode the module is still registered under c, only without a tree node.
        If ComNode IsNot Nothing Then
            Dim n As New TreeNode(SysDefine.MakeViewText(m))
            n.Tag = m
            n.ImageIndex = SysDefine.GetImageIndex(m.ModuleType)
            n.SelectedImageIndex = n.ImageIndex
            ComNode.Nodes.Add(n)
        End If
        Return m
    End Function

    Public Sub RemoveMeasModule(ByVal m As ClassMeasModule)
        If m Is Nothing Then Return
        ' Order: detach from the com module, drop the tree node, run the module's Remove, then
        ' delete its setting file. Errors from the delete are ignored.
        m.Parent.RemoveMeasModule(m)
        Dim n As TreeNode = SysDefine.SearchTreeNode(RouteNode, m)
        If n IsNot Nothing Then n.Remove()
        m.Remove()
        Try
            File.Delete(GetSettingFileName(m))
        Catch ex As Exception
        End Try
    End Sub

    Public Sub RemoveComModule(ByVal c As ClassComModule)
        If c Is Nothing Then Return
        ' Each measurement module goes through RemoveMeasModule, so its setting file is deleted
        ' too.
        For Each m As ClassMeasModule In c.GetAllMeasModule()
            RemoveMeasModule(m)
        Next
        ComModules.Remove(c.ComID)
        Dim n As TreeNode = SysDefine.SearchTreeNode(RouteNode, c)
        If n IsNot Nothing Then n.Remove()
    End Sub
#End Region

#Region "ファイル"
    Public Function GetSettingFileName(ByVal m As ClassMeasModule) As String
        ' ComID 2 and ModuleID 15 give "M002_015.xml"; IDs of 1000 or more print all their digits.
        Return Path.Combine(SystemManager.GetConfigurationPath(), String.Format("M{0:000}_{1:000}.xml", m.ComID, m.ModuleID))
    End Function

    Public Function IsExistXmlSettingFile(ByVal m As ClassMeasModule) As Boolean
        Return File.Exists(GetSettingFileName(m))
    End Function

    Public Function SerializeSetting(ByVal m As ClassMeasModule, ByVal obj As Object) As Boolean
        Try
            Directory.CreateDirectory(SystemManager.GetConfigurationPath())
            ' The runtime type of obj is written, so DeserializeSetting must be given that same
            ' type. An existing file is overwritten; on failure the error is logged and False
            ' comes back.
            Dim xs As New XmlSerializer(obj.GetType())
            Using sw As New StreamWriter(GetSettingFileName(m), False, Text.Encoding.UTF8)
                xs.Serialize(sw, obj)
            End Using
            Return True
        Catch ex As Exception
            Brilavel.SmartSite.Lib.ModuleSystem.LogException(GetSettingFileName(m) & ": " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Nothing when the file is missing or unreadable.
    ''' </summary>
    Public Function DeserializeSetting(ByVal m As ClassMeasModule, ByVal t As Type) As Object
        Dim f As String = GetSettingFileName(m)
        ' A missing file gives Nothing without a log entry; an unreadable file is logged and also
        ' gives Nothing.
        If Not File.Exists(f) Then Return Nothing
        Try
            Dim xs As New XmlSerializer(t)
            Using sr As New StreamReader(f, Text.Encoding.UTF8)
                Return xs.Deserialize(sr)
            End Using
        Catch ex As Exception
            Brilavel.SmartSite.Lib.ModuleSystem.LogException(f & ": " & ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds the tree from the list file; each measurement module then reads its own file.
    ''' </summary>
    Public Sub Load()
        ' Load only adds modules; ClassSystemManager.Open calls Close first so that none are
        ' doubled.
        Dim f As String = Path.Combine(SystemManager.GetConfigurationPath(), MODULE_LIST_FILE)
        If File.Exists(f) Then
            Dim data As ModuleListSave = Nothing
            Try
                Dim xs As New XmlSerializer(GetType(ModuleListSave))
                Using sr As New StreamReader(f, Text.Encoding.UTF8)
                    data = DirectCast(xs.Deserialize(sr), ModuleListSave)
                End Using
            Catch ex As Exception
                ' When the read fails, data stays Nothing: the tree is left as it was and the
                ' event is still raised.
                Brilavel.SmartSite.Lib.ModuleSystem.LogException(f & ": " & ex.Message)
            End Try
            If data IsNot Nothing Then
                ' The map's com IDs are replaced only when the file holds them.
                If data.MapComIDs IsNot Nothing Then MapComIDs = data.MapComIDs
                For Each cs As ComModuleSave In data.ComModules
                    Dim c As ClassComModule = AddComModule(cs.ModuleType, cs.ComID, False)
                    If c Is Nothing Then Continue For
                    If cs.Comment IsNot Nothing Then c.ModuleComment = cs.Comment
                    Dim ComNode As TreeNode = SysDefine.SearchTreeNode(RouteNode, c)
                    For Each ms As MeasModuleSave In cs.MeasModules
                        ' The channel count is set before AddMeasModule so that the creator finds
                        ' it.
                        SystemManager.SetChCountModel(cs.ComID, ms.ModuleID, ms.ChCount)
                        AddMeasModule(c, ms.ModuleType, ms.ModuleID, False, ComNode)
                    Next
                Next
            End If
        End If
        RaiseEvent InitializeCompleted(Me)
    End Sub

    ''' <summary>
    ''' Writes the list file and every measurement module's setting file.
    ''' </summary>
    Public Function Save() As Boolean
        Dim data As New ModuleListSave
        ' A copy, so changes to MapComIDs made later do not alter the data being written.
        data.MapComIDs = New List(Of Integer)(MapComIDs)
        Dim ok As Boolean = True
        For Each c As ClassComModule In ComModules.Values
            Dim cs As New ComModuleSave With {.ComID = c.ComID, .ModuleType = c.ModuleType, .Comment = c.ModuleComment}
            For Each m As ClassMeasModule In c.GetAllMeasModule()
                cs.MeasModules.Add(New MeasModuleSave With {.ModuleID = m.ModuleID, .ModuleType = m.ModuleType, .ChCount = m.MeasMember.Length})
            Next
            data.ComModules.Add(cs)
            ' c.SaveFile() is called before the AndAlso, so every com module saves even after an
            ' earlier failure. ok only records the failure.
            ok = c.SaveFile() AndAlso ok
        Next
        ' The list file is written even when a com module's SaveFile failed. The result is False
        ' when this write fails; otherwise it is the combined SaveFile result.
        Try
            Directory.CreateDirectory(SystemManager.GetConfigurationPath())
            Dim xs As New XmlSerializer(GetType(ModuleListSave))
            Using sw As New StreamWriter(Path.Combine(SystemManager.GetConfigurationPath(), MODULE_LIST_FILE), False, Text.Encoding.UTF8)
                xs.Serialize(sw, data)
            End Using
        Catch ex As Exception
            Brilavel.SmartSite.Lib.ModuleSystem.LogException(ex.Message)
            Return False
        End Try
        Return ok
    End Function

    ''' <summary>
    ''' Keeps the com IDs of the map's instruments (in the map's order) and writes the list file.
    ''' </summary>
    Public Function SaveMapSetting(ByVal ComIDs As Integer()) As Boolean
        ' Nothing gives an empty list; the array is copied and not kept.
        MapComIDs = If(ComIDs Is Nothing, New List(Of Integer), New List(Of Integer)(ComIDs))
        Return Save()
    End Function

    Public Function GetMapSetting() As Integer()
        Return MapComIDs.ToArray()
    End Function

    ''' <summary>
    ''' Takes every module out of the tree (the files stay).
    ''' </summary>
    Public Sub Close()
        ' Walks a snapshot of the com modules. Each measurement module is detached and only
        ' Disposed: no Removing event, its members are not removed and its setting file stays.
        For Each c As ClassComModule In ComModules.Values.ToArray()
            For Each m As ClassMeasModule In c.GetAllMeasModule()
                c.RemoveMeasModule(m)
                m.Dispose()
            Next
        Next
        ComModules.Clear()
        RouteNode.Nodes.Clear()
    End Sub
#End Region

End Class
