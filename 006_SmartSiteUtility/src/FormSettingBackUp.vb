Imports System.IO
Imports Brilavel.SmartSite.Lib
Imports Brilavel.SmartSite.MainObject

''' <summary>
''' 設定のバックアップ／リストア. A backup copies module lists (the chosen one or all) from the
''' Settings folder into a folder, each with its BackUpInfo.xml. A restore reads the lists backed
''' up in RefPath: lists other than the open one are copied back here; the open one is copied back
''' by the main window after it has closed the list (fActive 2). fActive 1 tells the main window
''' to open the restored list (RadioOneInfo, ModListBoxInfo) or to reload the open one.
''' </summary>
Public Class FormSettingBackUp

    Private fRestore As Boolean
    Private SystemManager As ClassSystemManager

    Public ResultOK As Boolean
    Public fActive As Integer
    Public RadioOneInfo As Boolean
    Public ModListBoxInfo As String
    Public RefPath As String

    Public Sub New(ByVal fRestore As Boolean, ByVal SystemManager As ClassSystemManager)
        InitializeComponent()
        Me.fRestore = fRestore
        Me.SystemManager = SystemManager
    End Sub

    Private Sub FormSettingBackUp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TextFolder.Text = Path.Combine(ModuleSystem.AppPathYen, "BackUp")
        FillList()
    End Sub

    ''' <summary>
    ''' Backup: the lists of the Settings folder. Restore: the lists backed up in the folder.
    ''' </summary>
    Private Sub FillList()
        ListBoxModList.Items.Clear()
        Dim Names() As String = If(fRestore, GetBackUpLists(TextFolder.Text), ClassSystemManager.GetConfigurationList())
        ListBoxModList.Items.AddRange(Names)
        Dim i As Integer = Array.IndexOf(Names, SystemManager.GetConfigurationName)
        If ListBoxModList.Items.Count > 0 Then ListBoxModList.SelectedIndex = Math.Max(i, 0)
    End Sub

    ''' <summary>
    ''' The sub-folders of Folder that hold a BackUpInfo.xml, by name.
    ''' </summary>
    Public Shared Function GetBackUpLists(ByVal Folder As String) As String()
        If String.IsNullOrEmpty(Folder) OrElse Not Directory.Exists(Folder) Then Return New String() {}
        Return Directory.GetDirectories(Folder).Where(Function(d) ModuleAppSetting.GetBackUpInfo(d) IsNot Nothing).
            Select(Function(d) Path.GetFileName(d)).OrderBy(Function(n) n).ToArray()
    End Function

    ''' <summary>
    ''' Copies each list from the Settings folder to Folder and writes its BackUpInfo.xml.
    ''' </summary>
    Public Shared Function BackUpLists(ByVal Names As IEnumerable(Of String), ByVal Folder As String) As Boolean
        For Each n As String In Names
            Dim Target As String = Path.Combine(Folder, n)
            If Not ClassSystemManager.CopyList(Path.Combine(ClassSystemManager.GetSettingsRoot(), n), Target, True) Then Return False
            ModuleAppSetting.WriteBackUpInfo(Target, n)
        Next
        Return True
    End Function

    ''' <summary>
    ''' Copies each backed-up list but the open one (Current) back to the Settings folder. True in
    ''' Current means the open list is among Names and is left for the main window.
    ''' </summary>
    Public Shared Function RestoreLists(ByVal Names As IEnumerable(Of String), ByVal Folder As String, ByVal CurrentName As String, ByRef IncludesCurrent As Boolean) As Boolean
        IncludesCurrent = False
        For Each n As String In Names
            If n = CurrentName Then
                IncludesCurrent = True
                Continue For
            End If
            If Not ClassSystemManager.CopyList(Path.Combine(Folder, n), Path.Combine(ClassSystemManager.GetSettingsRoot(), n), True) Then Return False
        Next
        Return True
    End Function

    Private Sub TextFolder_Leave(sender As Object, e As EventArgs) Handles TextFolder.Leave
        If fRestore Then FillList()
    End Sub

    Private Sub ButtonBrowse_Click(sender As Object, e As EventArgs) Handles ButtonBrowse.Click
        Using f As New FolderBrowserDialog
            f.SelectedPath = TextFolder.Text
            If f.ShowDialog(Me) = DialogResult.OK Then
                TextFolder.Text = f.SelectedPath
                If fRestore Then FillList()
            End If
        End Using
    End Sub

    Private Sub ListBoxModList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBoxModList.SelectedIndexChanged
        LabelBackUpDate.Text = ""
        If Not fRestore OrElse ListBoxModList.SelectedItem Is Nothing Then Return
        Dim Info = ModuleAppSetting.GetBackUpInfo(Path.Combine(TextFolder.Text, CStr(ListBoxModList.SelectedItem)))
        If Info IsNot Nothing Then LabelBackUpDate.Text = Info.BackUpDate.ToString("G")
    End Sub

    Private Sub RadioOne_CheckedChanged(sender As Object, e As EventArgs) Handles RadioOne.CheckedChanged
        ListBoxModList.Enabled = RadioOne.Checked
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        Dim Folder As String = TextFolder.Text.Trim()
        If Folder = "" Then Return
        Dim Names As New List(Of String)
        If RadioOne.Checked Then
            If ListBoxModList.SelectedItem Is Nothing Then Return
            Names.Add(CStr(ListBoxModList.SelectedItem))
        Else
            For Each n As Object In ListBoxModList.Items
                Names.Add(CStr(n))
            Next
        End If
        If Names.Count = 0 Then Return

        If Not fRestore Then
            ' The open list's settings are written before it is copied.
            SystemManager.SaveSetting()
            Directory.CreateDirectory(Folder)
            If Not BackUpLists(Names, Folder) Then
                MsgBox(My.Resources.FormMDI_Res.Res_RestoreNG, MsgBoxStyle.Exclamation)
                Return
            End If
        Else
            Dim IncludesCurrent As Boolean
            If Not RestoreLists(Names, Folder, SystemManager.GetConfigurationName, IncludesCurrent) Then
                MsgBox(My.Resources.FormMDI_Res.Res_RestoreNG, MsgBoxStyle.Exclamation)
                Return
            End If
            RefPath = Folder
            RadioOneInfo = RadioOne.Checked
            ModListBoxInfo = Names(0)
            fActive = If(IncludesCurrent, 2, 1)
        End If
        ResultOK = True
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
