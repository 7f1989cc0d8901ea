Imports Brilavel.SmartSite.Lib
''' <summary>
''' A button that starts a program with its options.
''' </summary>
Public Class ClassCommandButton
    Inherits ClassFormControl

    Private Button1 As New Button
    ''' <summary>
    ''' Holds the button's settings and is never Nothing after construction.
    ''' </summary>
    Private Setting As CommandButtonItem

    ''' <summary>
    ''' CreateData holds the settings of a new button; a loaded button takes them from
    ''' SaveData.CommandButton.
    ''' </summary>
    Public Sub New(ByVal CreateData As CommandButtonItem, ByVal SaveData As ControlSave, ByVal Pos As Point, ByVal a_Parent As Control, ByVal LayoutManager As ClassLayoutManager)
        MyBase.New(LayoutManager)

        ' CreateData wins, then SaveData.CommandButton, then an empty item, so a saved button with
        ' no settings still gets an object.
        If CreateData IsNot Nothing Then
            Setting = CreateData
        ElseIf SaveData IsNot Nothing AndAlso SaveData.CommandButton IsNot Nothing Then
            Setting = SaveData.CommandButton
        Else
            Setting = New CommandButtonItem
        End If

        With Button1
            .Location = Pos
            .TextAlign = ContentAlignment.MiddleCenter
            .UseVisualStyleBackColor = False
            ' The button text comes from ButtonName only for a new button.
            If SaveData Is Nothing Then .Text = Setting.ButtonName
        End With

        a_Parent.Controls.Add(Button1)

        Init(Button1, EnumLayoutPartsType.CommandButton, CreateData, SaveData, EnumAttribute.EnableClickEvent)
    End Sub

    Protected Overrides Sub DisposeFunc()
        Button1.Dispose()
        Button1 = Nothing
    End Sub

    Protected Overrides Sub ToControlSaveEach(ByVal c As ControlSave)
        ' Stores the settings in the saved data, which the constructor reads back when the layout
        ' is loaded.
        c.CommandButton = Setting
    End Sub

    Protected Overrides Sub ControlClickFunc()
        ' An empty path makes the click do nothing.
        If String.IsNullOrEmpty(Setting.CommandFileFullPath) Then Exit Sub
        Try
            ' Starts the file with CommandOption as its argument string.
            Process.Start(New ProcessStartInfo(Setting.CommandFileFullPath, Setting.CommandOption))
        Catch ex As Exception
            ' Any start failure, such as a missing file, is shown as a message box and goes no
            ' further.
            ModuleSystem.AppMsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
End Class
