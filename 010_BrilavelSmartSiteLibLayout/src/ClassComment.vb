''' <summary>
''' A comment (fixed text) on the layout, shown as a Label.
''' </summary>
Public Class ClassComment
    Inherits ClassFormControl

    Private Label1 As New Label

    ''' <summary>
    ''' CreateData is the comment text of a new part; a loaded part takes its text from
    ''' SaveData.LinkName.
    ''' </summary>
    Public Sub New(ByVal CreateData As String, ByVal SaveData As ControlSave, ByVal Pos As Point, ByVal a_Parent As Control, ByVal LayoutManager As ClassLayoutManager)
        MyBase.New(LayoutManager)

        With Label1
            .Location = Pos
            .TextAlign = ContentAlignment.MiddleCenter
            If SaveData Is Nothing Then .Text = CreateData
        End With

        a_Parent.Controls.Add(Label1)

        Init(Label1, EnumLayoutPartsType.Comment, CreateData, SaveData)
    End Sub

    Protected Overrides Sub DisposeFunc()
        Label1.Dispose()
        Label1 = Nothing
    End Sub
End Class
