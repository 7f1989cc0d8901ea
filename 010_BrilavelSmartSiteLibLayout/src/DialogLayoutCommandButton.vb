''' <summary>
''' Asks for a command button's name, the program it starts and the program's options.
''' </summary>
Public Class DialogLayoutCommandButton

    Public Sub New(ByVal strName As String, ByVal strFile As String, ByVal strOption As String, ByVal initBoolean As Boolean)
        InitializeComponent()

        TextName.Text = strName
        TextFile.Text = strFile
        txtOption.Text = strOption
        ChkDisp.Checked = initBoolean
        ButtonCancel.Text = Global.My.Resources.Res_Common.Res_Cancel
    End Sub

    ''' <summary>
    ''' A button needs a name.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        If TextName.Text.Trim = "" Then
            TextName.Focus()
            Exit Sub
        End If
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub ButtonFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonFile.Click
        Using dlg As New OpenFileDialog
            dlg.FileName = TextFile.Text
            If dlg.ShowDialog(Me) = DialogResult.OK Then TextFile.Text = dlg.FileName
        End Using
    End Sub
End Class
