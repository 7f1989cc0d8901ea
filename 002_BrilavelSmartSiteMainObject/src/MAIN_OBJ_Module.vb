''' <summary>
''' Helpers the object model's classes share: running event raisers on the window thread and
''' cutting dates to whole seconds.
''' </summary>
Public Module MAIN_OBJ_Module

    ''' <summary>
    ''' The main form (ModuleSystem.SetMainFormAndMainThread) is the window thread's control;
    ''' without one (no window yet, or a test) the call runs on the calling thread.
    ''' </summary>
    Private Function GetMainControl() As Control
        Return Brilavel.SmartSite.Lib.ModuleSystem.MainForm
    End Function

    Private Sub Exec(ByVal d As [Delegate], ByVal fAsync As Boolean, ByVal ParamArray args() As Object)
        Dim c As Control = GetMainControl()
        If c IsNot Nothing AndAlso c.IsHandleCreated AndAlso c.InvokeRequired Then
            If fAsync Then
                c.BeginInvoke(d, args)
            Else
                c.Invoke(d, args)
            End If
        Else
            d.DynamicInvoke(args)
        End If
    End Sub

    Public Sub ExecMainThread(ByVal m As MethodInvoker, ByVal fAsync As Boolean)
        Exec(m, fAsync)
    End Sub

    Public Sub ExecMainThread(ByVal m As Action(Of Single, Single, Single), ByVal a As Single, ByVal b As Single, ByVal c As Single, ByVal fAsync As Boolean)
        Exec(m, fAsync, a, b, c)
    End Sub

    Public Sub ExecMainThread(ByVal m As Action(Of Single, String, Single, Single), ByVal a As Single, ByVal s As String, ByVal b As Single, ByVal c As Single, ByVal fAsync As Boolean)
        Exec(m, fAsync, a, s, b, c)
    End Sub

    ''' <summary>
    ''' The date without its fraction of a second.
    ''' </summary>
    Public Function ToYMDHMS(ByVal d As DateTime) As DateTime
        Return New DateTime(d.Year, d.Month, d.Day, d.Hour, d.Minute, d.Second, d.Kind)
    End Function

End Module
