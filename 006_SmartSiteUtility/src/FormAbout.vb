''' <summary>
''' バージョン情報: the program's name, version and copyright.
''' </summary>
Public Class FormAbout

    ''' <summary>
    ''' The main window's view controller (set by the main window before showing).
    ''' </summary>
    Public Controller As MonitoringLibrary.XController.MainViewController

    Private Sub FormAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LabelProduct.Text = My.Application.Info.ProductName
        LabelVersion.Text = SysMain.VersionNumberString
        LabelCopyright.Text = My.Application.Info.Copyright
    End Sub
End Class
