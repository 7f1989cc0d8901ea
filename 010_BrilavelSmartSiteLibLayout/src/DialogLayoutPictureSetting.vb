''' <summary>
''' Sets a picture part's switching between its picture and a second one every few seconds.
''' </summary>
Public Class DialogLayoutPictureSetting

    Public Sub New(ByVal AutoRefresh As Boolean, ByVal IntervalSec As Integer, ByVal ChangeFile As String)
        InitializeComponent()

        chkAutoRefresh.Checked = AutoRefresh
        NumericInterval.Value = Math.Max(NumericInterval.Minimum, Math.Min(NumericInterval.Maximum, IntervalSec))
        TextFile.Text = ChangeFile
        ButtonCancel.Text = Global.My.Resources.Res_Common.Res_Cancel
    End Sub

    Public ReadOnly Property IntervalSec As Integer
        Get
            Return CInt(NumericInterval.Value)
        End Get
    End Property

    ''' <summary>
    ''' Switching needs a second picture.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        If chkAutoRefresh.Checked AndAlso TextFile.Text.Trim = "" Then
            TextFile.Focus()
            Exit Sub
        End If
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub ButtonFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonFile.Click
        Dim f As String = ClassLayoutManager.OpenPictureFileDialog()
        If f <> "" Then TextFile.Text = f
    End Sub
End Class
