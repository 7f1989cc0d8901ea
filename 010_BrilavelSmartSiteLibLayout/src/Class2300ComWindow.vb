''' <summary>
''' A text window part for a 2300 module's communication; it shows the text it was given.
''' </summary>
Public Class Class2300ComWindow
    Inherits ClassFormControl

    Private TextBox1 As New TextBox

    Public Sub New(ByVal CreateData As String, ByVal SaveData As ControlSave, ByVal Pos As Point, ByVal a_Parent As Control, ByVal LayoutManager As ClassLayoutManager)
        MyBase.New(LayoutManager)

        With TextBox1
            .Location = Pos
            .Multiline = True
            .ReadOnly = True
            .ScrollBars = ScrollBars.Vertical
            If SaveData Is Nothing Then
                .Size = New Size(200, 100)
                .Text = CreateData
            End If
        End With

        a_Parent.Controls.Add(TextBox1)

        Init(TextBox1, EnumLayoutPartsType.ComWindow, CreateData, SaveData, EnumAttribute.DisableAutoSize)
    End Sub

    Protected Overrides Sub DisposeFunc()
        TextBox1.Dispose()
        TextBox1 = Nothing
    End Sub
End Class
