Imports Brilavel.SmartSite.MainObject

''' <summary>
''' Sets which item of which display object a display-object part shows, and how.
''' </summary>
Public Class DialogLayoutDispObject

    Private SysManager As ClassSystemManager
    Private Setting As DispObjectItem

    Public Sub New(ByVal a_SysManager As ClassSystemManager, ByVal a_Setting As DispObjectItem)
        InitializeComponent()

        SysManager = a_SysManager
        ' A Nothing setting becomes a default one: object 0, item 0, empty text.
        Setting = If(a_Setting, New DispObjectItem)

        ComboType.Items.AddRange(New Object() {"Text", "Color", "Button"})
        ComboBorder.Items.AddRange(New Object() {
            My.Resources.DialogIoPicture_Res.Res_BorderStyleNothing,
            My.Resources.DialogIoPicture_Res.Res_BorderStyleLine,
            My.Resources.DialogIoPicture_Res.Res_BorderStyle3D})
        ButtonCancel.Text = Global.My.Resources.Res_Common.Res_Cancel

        ' ObjectID and ItemIndex must lie within the spin boxes' ranges, because NumericUpDown
        ' throws on a value outside them.
        NumericObjectID.Value = Setting.ObjectID
        NumericItemIndex.Value = Setting.ItemIndex
        ' The combo's order (0 Text, 1 Color, 2 Button) matches the ContorolType cast in
        ' GetSetting. Setting the index raises SelectedIndexChanged, which enables or disables
        ' TextText.
        ComboType.SelectedIndex = Setting.ControlType
        TextText.Text = Setting.Text
        ' The combo order matches the BorderStyle values None 0, FixedSingle 1 and Fixed3D 2, so
        ' the index converts both ways.
        ComboBorder.SelectedIndex = Setting.BorderStyle
    End Sub

    ''' <summary>
    ''' A new setting object, so the part's own one changes only on OK.
    ''' </summary>
    Public Function GetSetting() As DispObjectItem
        Dim s As New DispObjectItem
        s.ObjectID = CInt(NumericObjectID.Value)
        s.ItemIndex = CInt(NumericItemIndex.Value)
        s.ControlType = CType(ComboType.SelectedIndex, ContorolType)
        s.Text = TextText.Text
        s.BorderStyle = CType(ComboBorder.SelectedIndex, BorderStyle)
        Return s
    End Function

    Private Sub ComboType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboType.SelectedIndexChanged
        ' The text box is editable only for buttons, but its text is still saved for the other
        ' types.
        TextText.Enabled = (ComboType.SelectedIndex = ContorolType.BUTTON)
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
