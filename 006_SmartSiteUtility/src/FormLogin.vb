Imports Brilavel.SmartSite.MainObject

''' <summary>
''' ログイン画面: SysMain asks for it when the login mode is set. The administrator signs in with
''' the manage-mode password of SSUtil.xml; the guest needs none.
''' </summary>
Public Class FormLogin

    ''' <summary>
    ''' The user who signed in (valid after OK).
    ''' </summary>
    Public LoginUser As ClassLoginUser

    Private ReadOnly Users() As ClassLoginUser = {ClassLoginUser.DefaultAdminUser, ClassLoginUser.DefaultGuestUser}

    Private Sub FormLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ComboUser.Items.Clear()
        For Each u As ClassLoginUser In Users
            ComboUser.Items.Add(u.UserName)
        Next
        ComboUser.SelectedIndex = 0
    End Sub

    Private Sub ComboUser_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboUser.SelectedIndexChanged
        Dim NeedPassword As Boolean = Users(ComboUser.SelectedIndex).Mode = ClassLoginUser.UserMode.ManageMode
        TextPassword.Enabled = NeedPassword
        If Not NeedPassword Then TextPassword.Text = ""
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        Dim User As ClassLoginUser = Users(ComboUser.SelectedIndex)
        If Not CheckLogin(User, TextPassword.Text, ModuleAppSetting.ManageModeSetting.Password) Then
            MsgBox(DialogInputpassword.WrongPasswordText, MsgBoxStyle.Exclamation)
            TextPassword.SelectAll()
            TextPassword.Focus()
            Return
        End If
        LoginUser = User
        DialogResult = DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' A manage-mode user needs the stored password (an unset one is empty); others need none.
    ''' </summary>
    Public Shared Function CheckLogin(ByVal User As ClassLoginUser, ByVal Input As String, ByVal Password As String) As Boolean
        If User Is Nothing Then Return False
        If User.Mode <> ClassLoginUser.UserMode.ManageMode Then Return True
        Return DialogInputpassword.CheckPassword(Input, Password)
    End Function
End Class
