''' <summary>
''' A button part for a 2300 module's communication; it shows the text it was given.
''' </summary>
Public Class Class2300ComButton
    Inherits ClassFormControl

    Private Button1 As New Button

    Public Sub New(ByVal CreateData As String, ByVal SaveData As ControlSave, ByVal Pos As Point, ByVal a_Parent As Control, ByVal LayoutManager As ClassLayoutManager)
        MyBase.New(LayoutManager)

        With Button1
            .Location = Pos
            .UseVisualStyleBackColor = False
            If SaveData Is Nothing Then .Text = CreateData
        End With

        a_Parent.Controls.Add(Button1)

        Init(Button1, EnumLayoutPartsType.ComButton, CreateData, SaveData)
    End Sub

    Protected Overrides Sub DisposeFunc()
        Button1.Dispose()
        Button1 = Nothing
    End Sub
End Class
