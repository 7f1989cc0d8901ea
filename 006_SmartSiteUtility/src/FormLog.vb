''' <summary>
''' ログ照会: the program's log file.
''' </summary>
Public Class FormLog

    Private Sub FormLog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim LogFile As String = Brilavel.SmartSite.Lib.ModuleSystem.ClassLog.LogFileName
        ' With no log file yet, nothing is loaded and TextLog keeps whatever text it already held.
        If IO.File.Exists(LogFile) Then
            TextLog.Text = IO.File.ReadAllText(LogFile, System.Text.Encoding.UTF8)
            ' Placing the caret after the last character lets ScrollToCaret show the end of the
            ' log when the form opens.
            TextLog.SelectionStart = TextLog.TextLength
            TextLog.ScrollToCaret()
        End If
    End Sub
End Class
