''' <summary>
''' The splash shown while the main window loads its module list: a small borderless window with
''' the program's name, closed by Dispose(owner), which brings the owner to the front.
''' </summary>
Public Class ClassSplash

    Private SplashForm As Form

    Public Sub New()
        SplashForm = New Form()
        With SplashForm
            .FormBorderStyle = FormBorderStyle.None
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .Size = New Size(320, 80)
            .BackColor = SystemColors.Window
        End With
        Dim TitleLabel As New Label()
        With TitleLabel
            .Dock = DockStyle.Fill
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = My.Application.Info.ProductName
        End With
        SplashForm.Controls.Add(TitleLabel)
        SplashForm.Show()
        SplashForm.Refresh()
    End Sub

    Public Sub Dispose(ByVal Owner As Form)
        If SplashForm IsNot Nothing Then
            SplashForm.Close()
            SplashForm.Dispose()
            SplashForm = Nothing
        End If
        If Owner IsNot Nothing AndAlso Not Owner.IsDisposed Then Owner.Activate()
    End Sub
End Class
