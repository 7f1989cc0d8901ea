Imports Brilavel.SmartSite.MainObject

''' <summary>
''' デマンドオプション: the 2354 chosen for the demand watch and the demand checker's settings
''' (the lines SysMain.Demand9688FileRead takes from its config.txt).
''' </summary>
Public Class FormDemandOption

    Private Module2354 As Class2354
    Private Path9688 As String

    Public Sub New(ByVal Module2354 As Class2354, ByVal Path9688 As String)
        InitializeComponent()
        Me.Module2354 = Module2354
        Me.Path9688 = Path9688
    End Sub

    Private Sub FormDemandOption_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LabelModule.Text = If(Module2354 IsNot Nothing, Module2354.FullName, "")
        LabelPath.Text = If(Path9688, "")
        Dim Lines As List(Of String) = SysMain.Demand9688FileRead(IO.Path.Combine(If(Path9688, ""), "config.txt"))
        If Lines IsNot Nothing Then TextConfig.Text = String.Join(vbCrLf, Lines)
    End Sub
End Class
