''' <summary>
''' パスワード入力: asked before the main window enters manage mode. OK only with the password
''' given to the constructor (the manage-mode password of SSUtil.xml).
''' </summary>
Public Class DialogInputpassword

    Friend Const WrongPasswordText As String = "The password is not correct."

    Private ReadOnly Password As String

    Public Sub New(ByVal Password As String)
        InitializeComponent()
        Me.Password = Password
    End Sub

    ''' <summary>
    ''' An unset password (Nothing) is the empty one.
    ''' </summary>
    Public Shared Function CheckPassword(ByVal Input As String, ByVal Password As String) As Boolean
        Return String.Equals(If(Input, ""), If(Password, ""), StringComparison.Ordinal)
    End Function

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        If Not CheckPassword(TextPassword.Text, Password) Then
            MsgBox(WrongPasswordText, MsgBoxStyle.Exclamation)
            TextPassword.SelectAll()
            TextPassword.Focus()
            Return
        End If
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
