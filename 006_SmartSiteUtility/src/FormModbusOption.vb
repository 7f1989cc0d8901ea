Imports Brilavel.SmartSite.MainObject

''' <summary>
''' Modbus サーバー設定 (the Modbus server option, a licence check: ModbusServer.exe beside the
''' program). Shows whether the list has a Modbus server function.
''' </summary>
Public Class FormModbusOption

    Private SystemManager As ClassSystemManager
    Private ModbusServer As Object

    Public Sub New(ByVal SystemManager As ClassSystemManager, ByVal ModbusServer As Object)
        InitializeComponent()
        Me.SystemManager = SystemManager
        Me.ModbusServer = ModbusServer
    End Sub

    Private Sub FormModbusOption_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LabelState.Text = If(ModbusServer Is Nothing, "Modbus server: none", ModbusServer.ToString())
    End Sub
End Class
