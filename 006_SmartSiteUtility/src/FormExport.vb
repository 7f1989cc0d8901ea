Imports Brilavel.SmartSite.MainObject

''' <summary>
''' エクスポート: writes the list's channels (module, channel, comment, unit, alarm limits) to a
''' CSV file.
''' </summary>
Public Class FormExport

    Private SystemManager As ClassSystemManager

    Public Sub New(ByVal SystemManager As ClassSystemManager)
        InitializeComponent()
        Me.SystemManager = SystemManager
    End Sub

    Private Sub FormExport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The default file sits in the program folder and is named after the list; a list called
        ' "Plant" gives Plant.csv there.
        TextFile.Text = IO.Path.Combine(Brilavel.SmartSite.Lib.ModuleSystem.AppPathYen, SystemManager.GetConfigurationName() & ".csv")
    End Sub

    Private Sub ButtonBrowse_Click(sender As Object, e As EventArgs) Handles ButtonBrowse.Click
        Using f As New SaveFileDialog
            f.Filter = "CSV (*.csv)|*.csv"
            ' The save dialog opens on the current path, so accepting it unchanged keeps that
            ' path.
            f.FileName = TextFile.Text
            If f.ShowDialog(Me) = DialogResult.OK Then TextFile.Text = f.FileName
        End Using
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        Dim Lines As New List(Of String)
        For Each m As ClassMeasMember In SystemManager.GetAllMeasMember()
            ' One row per channel, with no header row. Each field is quoted, inner quotes are
            ' doubled and Nothing becomes empty, so the comment He said "hi" is written as "He
            ' said ""hi""". Limits are formatted by the channel's ToAlarmString.
            Lines.Add(String.Join(",", {m.Parent.FullName, m.FullName, m.Comment, m.Unit, m.ToAlarmString(m.AlarmLoValue), m.ToAlarmString(m.AlarmHiValue)}.Select(Function(s) """" & If(s, "").Replace("""", """""") & """")))
        Next
        Try
            ' Overwrites any existing file. Encoding.UTF8 writes a byte-order mark first. Any
            ' write error, such as a bad path, is shown and the dialog stays open.
            IO.File.WriteAllLines(TextFile.Text, Lines, System.Text.Encoding.UTF8)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return
        End Try
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
