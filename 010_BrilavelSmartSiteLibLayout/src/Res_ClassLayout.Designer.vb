Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Class Res_ClassLayout

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New
        End Sub

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Brilavel.SmartSite.LibLayout.Res_ClassLayout", GetType(Res_ClassLayout).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Align.
        '''</summary>
        Friend Shared ReadOnly Property Res_Align() As String
            Get
                Return ResourceManager.GetString("Res_Align", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Center.
        '''</summary>
        Friend Shared ReadOnly Property Res_AlignCenter() As String
            Get
                Return ResourceManager.GetString("Res_AlignCenter", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Left.
        '''</summary>
        Friend Shared ReadOnly Property Res_AlignLeft() As String
            Get
                Return ResourceManager.GetString("Res_AlignLeft", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Right.
        '''</summary>
        Friend Shared ReadOnly Property Res_AlignRight() As String
            Get
                Return ResourceManager.GetString("Res_AlignRight", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Clear the measurement items of all parts?.
        '''</summary>
        Friend Shared ReadOnly Property Res_AllMemberClear() As String
            Get
                Return ResourceManager.GetString("Res_AllMemberClear", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The image size must be larger than 0..
        '''</summary>
        Friend Shared ReadOnly Property Res_ArgumentException() As String
            Get
                Return ResourceManager.GetString("Res_ArgumentException", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Auto size.
        '''</summary>
        Friend Shared ReadOnly Property Res_AutoSize() As String
            Get
                Return ResourceManager.GetString("Res_AutoSize", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Back color.
        '''</summary>
        Friend Shared ReadOnly Property Res_BackColor() As String
            Get
                Return ResourceManager.GetString("Res_BackColor", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to A chart holds at most 8 items..
        '''</summary>
        Friend Shared ReadOnly Property Res_CantAddToChart() As String
            Get
                Return ResourceManager.GetString("Res_CantAddToChart", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Change display item.
        '''</summary>
        Friend Shared ReadOnly Property Res_ChangeDispMeasItem() As String
            Get
                Return ResourceManager.GetString("Res_ChangeDispMeasItem", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Line graph settings.
        '''</summary>
        Friend Shared ReadOnly Property Res_ChangeLineGraphConfiguration() As String
            Get
                Return ResourceManager.GetString("Res_ChangeLineGraphConfiguration", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The layout has been changed..
        '''</summary>
        Friend Shared ReadOnly Property Res_ChangeMemoryStream1() As String
            Get
                Return ResourceManager.GetString("Res_ChangeMemoryStream1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Save the changes?.
        '''</summary>
        Friend Shared ReadOnly Property Res_ChangeMemoryStream2() As String
            Get
                Return ResourceManager.GetString("Res_ChangeMemoryStream2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Yes: save, No: discard, Cancel: stay..
        '''</summary>
        Friend Shared ReadOnly Property Res_ChangeMemoryStream3() As String
            Get
                Return ResourceManager.GetString("Res_ChangeMemoryStream3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Change picture.
        '''</summary>
        Friend Shared ReadOnly Property Res_ChangePicture() As String
            Get
                Return ResourceManager.GetString("Res_ChangePicture", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to {0} already exists in the layout folder..
        '''</summary>
        Friend Shared ReadOnly Property Res_CheckOverwrite1() As String
            Get
                Return ResourceManager.GetString("Res_CheckOverwrite1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Overwrite it?.
        '''</summary>
        Friend Shared ReadOnly Property Res_CheckOverwrite2() As String
            Get
                Return ResourceManager.GetString("Res_CheckOverwrite2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Pictures of other layouts using this file change too..
        '''</summary>
        Friend Shared ReadOnly Property Res_CheckOverwrite3() As String
            Get
                Return ResourceManager.GetString("Res_CheckOverwrite3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Delete this graph?.
        '''</summary>
        Friend Shared ReadOnly Property Res_CloseGraphicParts() As String
            Get
                Return ResourceManager.GetString("Res_CloseGraphicParts", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Alarm color.
        '''</summary>
        Friend Shared ReadOnly Property Res_ColorAlarm() As String
            Get
                Return ResourceManager.GetString("Res_ColorAlarm", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Normal color.
        '''</summary>
        Friend Shared ReadOnly Property Res_ColorNormal() As String
            Get
                Return ResourceManager.GetString("Res_ColorNormal", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Comment.
        '''</summary>
        Friend Shared ReadOnly Property Res_Comment() As String
            Get
                Return ResourceManager.GetString("Res_Comment", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Copy.
        '''</summary>
        Friend Shared ReadOnly Property Res_Copy() As String
            Get
                Return ResourceManager.GetString("Res_Copy", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The image file cannot be copied..
        '''</summary>
        Friend Shared ReadOnly Property Res_CopyImageError() As String
            Get
                Return ResourceManager.GetString("Res_CopyImageError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Disable.
        '''</summary>
        Friend Shared ReadOnly Property Res_Disable() As String
            Get
                Return ResourceManager.GetString("Res_Disable", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Edit layout.
        '''</summary>
        Friend Shared ReadOnly Property Res_DispEdit() As String
            Get
                Return ResourceManager.GetString("Res_DispEdit", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Display setting.
        '''</summary>
        Friend Shared ReadOnly Property Res_DispSetting() As String
            Get
                Return ResourceManager.GetString("Res_DispSetting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Display digits setting.
        '''</summary>
        Friend Shared ReadOnly Property Res_DisplayDigitNumberSetting() As String
            Get
                Return ResourceManager.GetString("Res_DisplayDigitNumberSetting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Enable.
        '''</summary>
        Friend Shared ReadOnly Property Res_Enable() As String
            Get
                Return ResourceManager.GetString("Res_Enable", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The layout file {0} does not exist..
        '''</summary>
        Friend Shared ReadOnly Property Res_FileExistError() As String
            Get
                Return ResourceManager.GetString("Res_FileExistError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Layout.
        '''</summary>
        Friend Shared ReadOnly Property Res_FileLayout() As String
            Get
                Return ResourceManager.GetString("Res_FileLayout", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Layout.
        '''</summary>
        Friend Shared ReadOnly Property Res_FileLayoutE() As String
            Get
                Return ResourceManager.GetString("Res_FileLayoutE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to レイアウト.
        '''</summary>
        Friend Shared ReadOnly Property Res_FileLayoutJ() As String
            Get
                Return ResourceManager.GetString("Res_FileLayoutJ", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to TopView.
        '''</summary>
        Friend Shared ReadOnly Property Res_FileTopView() As String
            Get
                Return ResourceManager.GetString("Res_FileTopView", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to TopView.
        '''</summary>
        Friend Shared ReadOnly Property Res_FileTopViewE() As String
            Get
                Return ResourceManager.GetString("Res_FileTopViewE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to トップビュー.
        '''</summary>
        Friend Shared ReadOnly Property Res_FileTopViewJ() As String
            Get
                Return ResourceManager.GetString("Res_FileTopViewJ", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Image files (*.bmp;*.jpg;*.jpeg;*.gif;*.png)|*.bmp;*.jpg;*.jpeg;*.gif;*.png|All files (*.*)|*.*.
        '''</summary>
        Friend Shared ReadOnly Property Res_Filter() As String
            Get
                Return ResourceManager.GetString("Res_Filter", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Font.
        '''</summary>
        Friend Shared ReadOnly Property Res_Font() As String
            Get
                Return ResourceManager.GetString("Res_Font", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to MS UI Gothic.
        '''</summary>
        Friend Shared ReadOnly Property Res_FontSizeName() As String
            Get
                Return ResourceManager.GetString("Res_FontSizeName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Fore color.
        '''</summary>
        Friend Shared ReadOnly Property Res_ForeColor() As String
            Get
                Return ResourceManager.GetString("Res_ForeColor", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to {0} cannot be copied to the temporary folder..
        '''</summary>
        Friend Shared ReadOnly Property Res_GIFFileCopyError1() As String
            Get
                Return ResourceManager.GetString("Res_GIFFileCopyError1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The animation may not be shown..
        '''</summary>
        Friend Shared ReadOnly Property Res_GIFFileCopyError2() As String
            Get
                Return ResourceManager.GetString("Res_GIFFileCopyError2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to {0}: {1}.
        '''</summary>
        Friend Shared ReadOnly Property Res_GraphSwitch() As String
            Get
                Return ResourceManager.GetString("Res_GraphSwitch", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Clear the background image?.
        '''</summary>
        Friend Shared ReadOnly Property Res_ImageClear() As String
            Get
                Return ResourceManager.GetString("Res_ImageClear", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Enter a comment..
        '''</summary>
        Friend Shared ReadOnly Property Res_InputComment() As String
            Get
                Return ResourceManager.GetString("Res_InputComment", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Delete the layout {0}?.
        '''</summary>
        Friend Shared ReadOnly Property Res_LayOutDeleteConfirm() As String
            Get
                Return ResourceManager.GetString("Res_LayOutDeleteConfirm", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to {0} cannot be deleted..
        '''</summary>
        Friend Shared ReadOnly Property Res_LayOutNotDelete() As String
            Get
                Return ResourceManager.GetString("Res_LayOutNotDelete", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Clear the layout?.
        '''</summary>
        Friend Shared ReadOnly Property Res_LayoutClear() As String
            Get
                Return ResourceManager.GetString("Res_LayoutClear", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Measured value color.
        '''</summary>
        Friend Shared ReadOnly Property Res_MeasColor() As String
            Get
                Return ResourceManager.GetString("Res_MeasColor", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No measurement item is set..
        '''</summary>
        Friend Shared ReadOnly Property Res_MemberNothing() As String
            Get
                Return ResourceManager.GetString("Res_MemberNothing", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Module setting.
        '''</summary>
        Friend Shared ReadOnly Property Res_MemberSetting() As String
            Get
                Return ResourceManager.GetString("Res_MemberSetting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Clear all monitors and parts?.
        '''</summary>
        Friend Shared ReadOnly Property Res_MonitorClear() As String
            Get
                Return ResourceManager.GetString("Res_MonitorClear", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Move backward.
        '''</summary>
        Friend Shared ReadOnly Property Res_MoveBackward() As String
            Get
                Return ResourceManager.GetString("Res_MoveBackward", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No object is set..
        '''</summary>
        Friend Shared ReadOnly Property Res_NoSetObj() As String
            Get
                Return ResourceManager.GetString("Res_NoSetObj", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No image..
        '''</summary>
        Friend Shared ReadOnly Property Res_NullReferenceException() As String
            Get
                Return ResourceManager.GetString("Res_NullReferenceException", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Parts setting.
        '''</summary>
        Friend Shared ReadOnly Property Res_PartsSetting() As String
            Get
                Return ResourceManager.GetString("Res_PartsSetting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Delete.
        '''</summary>
        Friend Shared ReadOnly Property Res_Quit() As String
            Get
                Return ResourceManager.GetString("Res_Quit", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The layout file {0} cannot be read..
        '''</summary>
        Friend Shared ReadOnly Property Res_ReadLayoutError() As String
            Get
                Return ResourceManager.GetString("Res_ReadLayoutError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The old layout {0} cannot be renamed..
        '''</summary>
        Friend Shared ReadOnly Property Res_RenameError() As String
            Get
                Return ResourceManager.GetString("Res_RenameError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Setting of {0}.
        '''</summary>
        Friend Shared ReadOnly Property Res_Setting() As String
            Get
                Return ResourceManager.GetString("Res_Setting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Select a picture.
        '''</summary>
        Friend Shared ReadOnly Property Res_Title1() As String
            Get
                Return ResourceManager.GetString("Res_Title1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Trend display.
        '''</summary>
        Friend Shared ReadOnly Property Res_TrendDisplay() As String
            Get
                Return ResourceManager.GetString("Res_TrendDisplay", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Use as background.
        '''</summary>
        Friend Shared ReadOnly Property Res_UpdatePicture() As String
            Get
                Return ResourceManager.GetString("Res_UpdatePicture", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Vertical axis.
        '''</summary>
        Friend Shared ReadOnly Property Res_VerticalAxisSetting() As String
            Get
                Return ResourceManager.GetString("Res_VerticalAxisSetting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No measurement item is available..
        '''</summary>
        Friend Shared ReadOnly Property Res_itemCount0() As String
            Get
                Return ResourceManager.GetString("Res_itemCount0", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
