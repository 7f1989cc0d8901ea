Imports Brilavel.SmartSite.MainObject

''' <summary>
''' バージョンアップ: the program's version (the module firmware update it belongs to needs the
''' 2300-series communication, which this build has no driver for).
''' </summary>
Public Class DialogVersionUp

    Private SystemManager As ClassSystemManager
    Private Target As Object
    Private fAuto As Boolean

    Public Sub New(ByVal SystemManager As ClassSystemManager, ByVal Target As Object, ByVal fAuto As Boolean)
        InitializeComponent()
        Me.SystemManager = SystemManager
        Me.Target = Target
        Me.fAuto = fAuto
    End Sub

    Private Sub DialogVersionUp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LabelVersion.Text = SysMain.VersionNumberString
    End Sub
End Class
