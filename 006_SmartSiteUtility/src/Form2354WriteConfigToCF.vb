Imports Brilavel.SmartSite.MainObject

''' <summary>
''' 2354 設定書込み: writes the open module list's settings onto the 2354's memory card (a folder
''' given by its drive path), for the 2354 to record on its own.
''' </summary>
Public Class Form2354WriteConfigToCF

    Private fWrite As Boolean
    Private SystemManager As ClassSystemManager

    Public Sub New(ByVal fWrite As Boolean, ByVal SystemManager As ClassSystemManager)
        InitializeComponent()
        Me.fWrite = fWrite
        Me.SystemManager = If(SystemManager, SysMain.GetCurrentSystemManager())
    End Sub

    Private Sub ButtonBrowse_Click(sender As Object, e As EventArgs) Handles ButtonBrowse.Click
        Using f As New FolderBrowserDialog
            If f.ShowDialog(Me) = DialogResult.OK Then TextDrive.Text = f.SelectedPath
        End Using
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        If String.IsNullOrWhiteSpace(TextDrive.Text) OrElse Not IO.Directory.Exists(TextDrive.Text) Then Return
        SystemManager.SaveSetting()
        If Not ClassSystemManager.CopyList(SystemManager.GetConfigurationPath(), IO.Path.Combine(TextDrive.Text, SystemManager.GetConfigurationName()), True) Then
            MsgBox(My.Resources.FormMDI_Res.Res_RestoreNG, MsgBoxStyle.Exclamation)
            Return
        End If
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
