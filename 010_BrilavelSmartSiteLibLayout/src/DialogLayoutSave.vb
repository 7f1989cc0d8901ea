Imports Brilavel.SmartSite.Lib

''' <summary>
''' Asks for the name (and F1 to F8 key) a layout is saved under.
''' </summary>
Public Class DialogLayoutSave

    Private LayManager As ClassLayoutManager
    Private LayoutNames() As String
    ''' <summary>
    ''' Eight slots, F1 to F8, each holding the layout name that owns the key or Nothing.
    ''' </summary>
    Private ShortCutKeys() As String

    Private _LayoutName As String = ""
    Private _FunctionKeyNumber As Integer

    Public Sub New(ByVal a_LayManager As ClassLayoutManager, ByVal a_LayoutNames() As String, ByVal a_ShortCutKeys() As String, ByVal a_LayoutName As String, ByVal IsNewLayout As Boolean)
        InitializeComponent()

        LayManager = a_LayManager
        LayoutNames = a_LayoutNames
        ShortCutKeys = a_ShortCutKeys

        InitResources(IsNewLayout)

        ' Picking an existing name copies it into TextName, so saving over a layout needs no
        ' retyping.
        ListNames.Items.AddRange(LayoutNames)
        If String.IsNullOrEmpty(a_LayoutName) Then
            TextName.Text = Global.My.Resources.DialogLayoutSave_Res.Res_NewLayout
        Else
            TextName.Text = a_LayoutName
        End If

        ComboShortCut.Items.Add(Global.My.Resources.DialogLayoutSave_Res.Res_Nothing)
        For i As Integer = 1 To 8
            ComboShortCut.Items.Add("F" & i.ToString)
        Next
        ' IndexOf gives -1 when the layout owns no key, and +1 turns that into item 0, "no key". A
        ' layout owning slot 2 gives index 3, which is "F3".
        ComboShortCut.SelectedIndex = Array.IndexOf(ShortCutKeys, a_LayoutName) + 1
    End Sub

    Private Sub InitResources(ByVal IsNewLayout As Boolean)
        If IsNewLayout Then
            Me.Text = Global.My.Resources.DialogLayoutSave_Res.Res_CreateNewLayout
        Else
            Me.Text = Global.My.Resources.DialogLayoutSave_Res.Res_SaveAs
        End If
        LabelNameList.Text = Global.My.Resources.DialogLayoutSave_Res.Res_NameList
        LabelSaveName.Text = Global.My.Resources.DialogLayoutSave_Res.Res_SaveName
        LabelShortCut.Text = Global.My.Resources.DialogLayoutSave_Res.Res_ShortCut
        ButtonOK.Text = Global.My.Resources.DialogLayoutSave_Res.Res_OK
        ButtonCancel.Text = Global.My.Resources.Res_Common.Res_Cancel
    End Sub

    Public ReadOnly Property LayoutName As String
        Get
            Return _LayoutName
        End Get
    End Property

    ''' <summary>
    ''' 1 to 8 for F1 to F8, 0 for no key.
    ''' </summary>
    Public ReadOnly Property FunctionKeyNumber As Integer
        Get
            Return _FunctionKeyNumber
        End Get
    End Property

    Private Sub ListNames_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListNames.SelectedIndexChanged
        If ListNames.SelectedIndex >= 0 Then TextName.Text = CStr(ListNames.SelectedItem)
    End Sub

    ''' <summary>
    ''' An empty, unusable or reserved name keeps the dialog open; an existing name and a key
    ''' taken by another layout are confirmed first.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        Dim name As String = TextName.Text.Trim

        ' The name is trimmed first, so a name made only of spaces counts as empty.
        If name = "" OrElse Not ModuleSystem.CheckFolderString(name, False) Then
            ModuleSystem.AppMsgBox(Global.My.Resources.DialogLayoutSave_Res.Res_NameError, MsgBoxStyle.Exclamation)
            TextName.Focus()
            Exit Sub
        End If

        If LayManager.IsReservedName(name) Then
            ModuleSystem.AppMsgBox(Global.My.Resources.DialogLayoutSave_Res.Res_ReservedNameError, MsgBoxStyle.Exclamation)
            TextName.Focus()
            Exit Sub
        End If

        For Each n As String In LayoutNames
            ' The match ignores case, so "plan" matches an existing "Plan". After confirmation the
            ' existing spelling is kept, and the name refers to that entry.
            If String.Compare(n, name, True) = 0 Then
                ' Cancelling either question leaves the dialog open with no result.
                If ModuleSystem.AppMsgBox(Global.My.Resources.DialogLayoutSave_Res.Res_AlreadyExist, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) <> MsgBoxResult.Ok Then Exit Sub
                name = n
                Exit For
            End If
        Next

        ' Item 0 means no key, and items 1 to 8 are F1 to F8, so the owner sits in slot key - 1.
        ' For example, F3 is index 3 and reads ShortCutKeys(2).
        Dim key As Integer = ComboShortCut.SelectedIndex
        If key >= 1 Then
            Dim owner As String = ShortCutKeys(key - 1)
            ' Re-saving a layout under its own key, or taking a free key, needs no confirmation.
            ' The owner is compared without regard to case.
            If Not String.IsNullOrEmpty(owner) AndAlso String.Compare(owner, name, True) <> 0 Then
                If ModuleSystem.AppMsgBox(Global.My.Resources.DialogLayoutSave_Res.Res_ShortCutKeyReplace, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) <> MsgBoxResult.Ok Then Exit Sub
            End If
        End If

        _LayoutName = name
        ' With no item selected, SelectedIndex is -1, which is stored as 0 (no key).
        _FunctionKeyNumber = If(key < 0, 0, key)
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
