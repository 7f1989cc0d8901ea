Imports System.IO
Imports System.Xml.Serialization
Imports Brilavel.SmartSite.MainObject

''' <summary>
''' リスト結合: adds the communication modules of another module list (with their measurement
''' modules and setting files) to the open list under free com IDs. The list is saved and let go
''' while its files are joined, then read again; the main window reloads it after OK.
''' </summary>
Public Class FormModuleListCombine

    Private SystemManager As ClassSystemManager

    Public Sub New(ByVal SystemManager As ClassSystemManager)
        InitializeComponent()
        Me.SystemManager = SystemManager
    End Sub

    ''' <summary>
    ''' Fills the list with every saved configuration except the open one; when none is left, OK
    ''' stays disabled and nothing is selected.
    ''' </summary>
    Private Sub FormModuleListCombine_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ListBoxList.Items.Clear()
        For Each n As String In ClassSystemManager.GetConfigurationList()
            If n <> SystemManager.GetConfigurationName() Then ListBoxList.Items.Add(n)
        Next
        ButtonOK.Enabled = ListBoxList.Items.Count > 0
        If ListBoxList.Items.Count > 0 Then ListBoxList.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Reads a list's module file by XML deserialization, in UTF-8. A folder without that file
    ''' gives a fresh save object instead of an error.
    ''' </summary>
    Private Shared Function ReadList(ByVal Folder As String) As ClassModuleManager.ModuleListSave
        Dim f As String = Path.Combine(Folder, ClassModuleManager.MODULE_LIST_FILE)
        If Not File.Exists(f) Then Return New ClassModuleManager.ModuleListSave
        Dim xs As New XmlSerializer(GetType(ClassModuleManager.ModuleListSave))
        Using sr As New StreamReader(f, System.Text.Encoding.UTF8)
            Return DirectCast(xs.Deserialize(sr), ClassModuleManager.ModuleListSave)
        End Using
    End Function

    ''' <summary>
    ''' Joins the list Source into the open list of SystemManager. The calculation modules (the
    ''' virtual com module) stay with their own list.
    ''' </summary>
    Public Shared Function CombineList(ByVal SystemManager As ClassSystemManager, ByVal Source As String) As Boolean
        Dim SourceFolder As String = Path.Combine(ClassSystemManager.GetSettingsRoot(), Source)
        Dim TargetFolder As String = SystemManager.GetConfigurationPath()
        ' Saving first puts the open list's current state into its files, which the join then
        ' reads and rewrites. Close lets the list go while its files change.
        SystemManager.SaveSetting()
        SystemManager.Close()
        Try
            Dim Target As ClassModuleManager.ModuleListSave = ReadList(TargetFolder)
            Dim Other As ClassModuleManager.ModuleListSave = ReadList(SourceFolder)
            ' Used starts with every com ID of the open list. The number 90 is added as well, so
            ' no joined module is given com ID 90.
            Dim Used As New HashSet(Of Integer)(Target.ComModules.Select(Function(c) c.ComID))
            Used.Add(90)
            For Each cs As ClassModuleManager.ComModuleSave In Other.ComModules
                If cs.ModuleType = SysDefine.eMODULE_TYPE.VIRTUAL_COMMODULE Then Continue For
                ' The new ID is the lowest free number counting up from 1. For example, if the
                ' target holds 1, 2 and 4, the first joined module gets 3 and the next gets 5.
                Dim NewID As Integer = 1
                While Used.Contains(NewID)
                    NewID += 1
                End While
                Used.Add(NewID)
                For Each ms As ClassModuleManager.MeasModuleSave In cs.MeasModules
                    ' A setting file's name carries the com and module IDs as three digits each
                    ' (com 3, module 7 gives M003_007.xml). The file is copied under the new com
                    ' ID, replacing any file of that name. A missing source file is skipped.
                    Dim f As String = Path.Combine(SourceFolder, String.Format("M{0:000}_{1:000}.xml", cs.ComID, ms.ModuleID))
                    If File.Exists(f) Then File.Copy(f, Path.Combine(TargetFolder, String.Format("M{0:000}_{1:000}.xml", NewID, ms.ModuleID)), True)
                Next
                ' The com ID changes only after the copy, because the copy needs the old ID to
                ' find the source files.
                cs.ComID = NewID
                Target.ComModules.Add(cs)
            Next
            Dim xs As New XmlSerializer(GetType(ClassModuleManager.ModuleListSave))
            Using sw As New StreamWriter(Path.Combine(TargetFolder, ClassModuleManager.MODULE_LIST_FILE), False, System.Text.Encoding.UTF8)
                xs.Serialize(sw, Target)
            End Using
            Return True
        Catch ex As Exception
            Brilavel.SmartSite.Lib.ModuleSystem.LogException(ex.Message)
            Return False
        Finally
            ' Open runs after success and failure alike, so the list is always read again from
            ' disk.
            SystemManager.Open()
        End Try
    End Function

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        If ListBoxList.SelectedItem Is Nothing Then Return
        ' On failure the dialog shows a message and stays open, with no OK result.
        If Not CombineList(SystemManager, CStr(ListBoxList.SelectedItem)) Then
            MsgBox(My.Resources.FormMDI_Res.Res_RestoreNG, MsgBoxStyle.Exclamation)
            Return
        End If
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
