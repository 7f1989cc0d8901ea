''' <summary>
''' A text window part for a 2300 module's communication; it shows the text it was given.
''' </summary>
Public Class Class2300ComWindow
    Inherits ClassFormControl

    ''' <summary>
    ''' The label is the part's control; DisposeFunc disposes it and clears the field.
    ''' </summary>
    Private Label1 As New Label

    Public Sub New(ByVal CreateData As String, ByVal SaveData As ControlSave, ByVal Pos As Point, ByVal a_Parent As Control, ByVal LayoutManager As ClassLayoutManager)
        MyBase.New(LayoutManager)

        With Label1
            .Location = Pos
            .BorderStyle = BorderStyle.Fixed3D
            .TextAlign = ContentAlignment.TopLeft
            ' Size and text are set only for a new part (SaveData Nothing), which gives a 200 by
            ' 100 window showing CreateData.
            If SaveData Is Nothing Then
                .Size = New Size(200, 100)
                .Text = CreateData
            End If
        End With

        ' The label is added to the parent before Init registers it as a ComWindow part.
        a_Parent.Controls.Add(Label1)

        Init(Label1, EnumLayoutPartsType.ComWindow, CreateData, SaveData, EnumAttribute.DisableAutoSize)
    End Sub

    Protected Overrides Sub DisposeFunc()
        Label1.Dispose()
        Label1 = Nothing
    End Sub
End Class
