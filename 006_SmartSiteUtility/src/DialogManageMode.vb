Imports Brilavel.SmartSite.MainObject

''' <summary>
''' 管理モード設定: whether the program has two modes (manage and operation), whether a login is
''' asked at start, and the manage-mode password; kept in SSUtil.xml.
''' </summary>
Public Class DialogManageMode

    Private SystemManager As ClassSystemManager

    Public Sub New(ByVal SystemManager As ClassSystemManager)
        InitializeComponent()
        Me.SystemManager = SystemManager
    End Sub

    ''' <summary>
    ''' The confirm box starts equal to the password, so OK passes the match check unless the user
    ''' edits one of the two boxes.
    ''' </summary>
    Private Sub DialogManageMode_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim s = ModuleAppSetting.ManageModeSetting
        CheckUseTwoMode.Checked = s.fUseTwoMode
        CheckUseLoginMode.Checked = s.fUseLoginMode
        ' An unset password (Nothing) shows as empty, the same way
        ' DialogInputpassword.CheckPassword treats it.
        TextPassword.Text = If(s.Password, "")
        TextPasswordConfirm.Text = TextPassword.Text
        ' The login checkbox is shown only when HighLevelSetting.fDispLoginMode is set, but its
        ' Checked value is written back on OK either way.
        CheckUseLoginMode.Visible = ModuleAppSetting.HighLevelSetting.fDispLoginMode
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        ' The two boxes must match exactly; both empty is allowed. On a mismatch the
        ' wrong-password text is shown, focus goes to the confirm box and nothing is stored.
        If TextPassword.Text <> TextPasswordConfirm.Text Then
            MsgBox(DialogInputpassword.WrongPasswordText, MsgBoxStyle.Exclamation)
            TextPasswordConfirm.SelectAll()
            TextPasswordConfirm.Focus()
            Return
        End If
        ' All three values are set on s and then assigned back to
        ' ModuleAppSetting.ManageModeSetting in one step.
        Dim s = ModuleAppSetting.ManageModeSetting
        s.fUseTwoMode = CheckUseTwoMode.Checked
        s.fUseLoginMode = CheckUseLoginMode.Checked
        s.Password = TextPassword.Text
        ModuleAppSetting.ManageModeSetting = s
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
