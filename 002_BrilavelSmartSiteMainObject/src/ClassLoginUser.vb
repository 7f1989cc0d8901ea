''' <summary>
''' ログインユーザー: who works with the program, and in which mode.
''' </summary>
<Serializable()>
Public Class ClassLoginUser

    Public Enum UserMode
        OperationMode = 0
        ManageMode
    End Enum

    Public UserName As String = ""
    Public Mode As UserMode

    Public Sub New()
    End Sub

    Public Sub New(ByVal Name As String, ByVal Mode As UserMode)
        UserName = Name
        Me.Mode = Mode
    End Sub

    Public Shared ReadOnly DefaultAdminUser As New ClassLoginUser("Admin", UserMode.ManageMode)
    Public Shared ReadOnly DefaultGuestUser As New ClassLoginUser("Guest", UserMode.OperationMode)

    ''' <summary>
    ''' Set when the user logs out, so that the program shows the login again.
    ''' </summary>
    Public Shared ReLogin As Boolean

    Private Shared CurrentUser As ClassLoginUser

    Public Shared Sub SetCurrentLoginUser(ByVal User As ClassLoginUser)
        CurrentUser = User
    End Sub

    Public Shared Function GetCurrentLoginUser() As ClassLoginUser
        Return CurrentUser
    End Function

    ''' <summary>
    ''' Nobody logged in works in operation mode.
    ''' </summary>
    Public Shared ReadOnly Property CurrentMode As UserMode
        Get
            If CurrentUser Is Nothing Then Return UserMode.OperationMode
            Return CurrentUser.Mode
        End Get
    End Property

End Class
