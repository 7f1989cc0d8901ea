''' <summary>
''' A link button: a click loads the layout whose name the button shows.
''' </summary>
Public Class ClassButton
    Inherits ClassFormControl

    Private Button1 As New Button

    ''' <summary>
    ''' CreateData is the layout name of a new button; a loaded button takes it from
    ''' SaveData.LinkName.
    ''' </summary>
    Public Sub New(ByVal CreateData As String, ByVal SaveData As ControlSave, ByVal Pos As Point, ByVal a_Parent As Control, ByVal LayoutManager As ClassLayoutManager)
        MyBase.New(LayoutManager)

        With Button1
            .Location = Pos
            .TextAlign = ContentAlignment.MiddleCenter
            .UseVisualStyleBackColor = False
            If SaveData Is Nothing Then .Text = CreateData
        End With

        a_Parent.Controls.Add(Button1)

        Init(Button1, EnumLayoutPartsType.Button, CreateData, SaveData, EnumAttribute.EnableClickEvent)
    End Sub

    Protected Overrides Sub DisposeFunc()
        Button1.Dispose()
        Button1 = Nothing
    End Sub

    Protected Overrides Sub ControlClickFunc()
        LayManager.LoadLayout(Button1.Text)
    End Sub
End Class
