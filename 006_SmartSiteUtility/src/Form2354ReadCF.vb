Imports Brilavel.SmartSite.MainObject

''' <summary>
''' 2354 メモリカード読込み: reads the data the 2354 recorded on its memory card (a folder given
''' by its drive path) into the program folder's CF folder under the list's name.
''' </summary>
Public Class Form2354ReadCF

    Private SystemManager As ClassSystemManager

    Public Sub New(ByVal SystemManager As ClassSystemManager)
        InitializeComponent()
        Me.SystemManager = SystemManager
    End Sub

    Private Sub ButtonBrowse_Click(sender As Object, e As EventArgs) Handles ButtonBrowse.Click
        Using f As New FolderBrowserDialog
            If f.ShowDialog(Me) = DialogResult.OK Then TextDrive.Text = f.SelectedPath
        End Using
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        If String.IsNullOrWhiteSpace(TextDrive.Text) OrElse Not IO.Directory.Exists(TextDrive.Text) Then Return
        Dim Target As String = IO.Path.Combine(Brilavel.SmartSite.Lib.ModuleSystem.AppPathYen, "CF", SystemManager.GetConfigurationName())
        If Not ClassSystemManager.CopyList(TextDrive.Text, Target, True) Then
            MsgBox(My.Resources.FormMDI_Res.Res_RestoreNG, MsgBoxStyle.Exclamation)
            Return
        End If
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
