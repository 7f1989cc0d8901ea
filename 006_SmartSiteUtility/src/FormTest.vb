Imports Brilavel.SmartSite.MainObject

''' <summary>
''' テストツール: the modules it was given (measurement modules, then communication modules).
''' </summary>
Public Class FormTest

    ''' <summary>
    ''' Either array may be Nothing; Load treats Nothing as empty.
    ''' </summary>
    Private MeasModules() As ClassMeasModule
    Private ComModules() As ClassComModule

    Public Sub New(ByVal MeasModules() As ClassMeasModule, ByVal ComModules() As ClassComModule)
        InitializeComponent()
        Me.MeasModules = MeasModules
        Me.ComModules = ComModules
    End Sub

    Private Sub FormTest_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ListViewModule.Items.Clear()
        ' If gives an empty array for a Nothing argument, so the loop lists nothing instead of
        ' failing.
        For Each m As ClassMeasModule In If(MeasModules, New ClassMeasModule() {})
            ' Each row shows the module's name and the text of its ModuleType enum value;
            ' measurement modules come first, in array order.
            ListViewModule.Items.Add(New ListViewItem(New String() {m.FullName, m.ModuleType.ToString()}))
        Next
        For Each c As ClassComModule In If(ComModules, New ClassComModule() {})
            ListViewModule.Items.Add(New ListViewItem(New String() {c.FullName, c.ModuleType.ToString()}))
        Next
    End Sub
End Class
