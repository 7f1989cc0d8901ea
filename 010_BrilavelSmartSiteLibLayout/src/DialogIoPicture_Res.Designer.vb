Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Class DialogIoPicture_Res

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New
        End Sub

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Brilavel.SmartSite.LibLayout.DialogIoPicture_Res", GetType(DialogIoPicture_Res).Assembly)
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
        '''  Looks up a localized string similar to 3D.
        '''</summary>
        Friend Shared ReadOnly Property Res_BorderStyle3D() As String
            Get
                Return ResourceManager.GetString("Res_BorderStyle3D", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Line.
        '''</summary>
        Friend Shared ReadOnly Property Res_BorderStyleLine() As String
            Get
                Return ResourceManager.GetString("Res_BorderStyleLine", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to None.
        '''</summary>
        Friend Shared ReadOnly Property Res_BorderStyleNothing() As String
            Get
                Return ResourceManager.GetString("Res_BorderStyleNothing", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Color.
        '''</summary>
        Friend Shared ReadOnly Property Res_Color() As String
            Get
                Return ResourceManager.GetString("Res_Color", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to OFF color.
        '''</summary>
        Friend Shared ReadOnly Property Res_ColorOFF() As String
            Get
                Return ResourceManager.GetString("Res_ColorOFF", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Change....
        '''</summary>
        Friend Shared ReadOnly Property Res_ColorOFFChange() As String
            Get
                Return ResourceManager.GetString("Res_ColorOFFChange", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ON color.
        '''</summary>
        Friend Shared ReadOnly Property Res_ColorON() As String
            Get
                Return ResourceManager.GetString("Res_ColorON", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Change....
        '''</summary>
        Friend Shared ReadOnly Property Res_ColorONChange() As String
            Get
                Return ResourceManager.GetString("Res_ColorONChange", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Image file.
        '''</summary>
        Friend Shared ReadOnly Property Res_DataGridImageFile() As String
            Get
                Return ResourceManager.GetString("Res_DataGridImageFile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Target item.
        '''</summary>
        Friend Shared ReadOnly Property Res_DataGridTargetMeasItem() As String
            Get
                Return ResourceManager.GetString("Res_DataGridTargetMeasItem", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Priority.
        '''</summary>
        Friend Shared ReadOnly Property Res_GroupBox_ChangePriority() As String
            Get
                Return ResourceManager.GetString("Res_GroupBox_ChangePriority", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Operation.
        '''</summary>
        Friend Shared ReadOnly Property Res_GroupOpe() As String
            Get
                Return ResourceManager.GetString("Res_GroupOpe", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Image.
        '''</summary>
        Friend Shared ReadOnly Property Res_Image() As String
            Get
                Return ResourceManager.GetString("Res_Image", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Change....
        '''</summary>
        Friend Shared ReadOnly Property Res_ImageChange() As String
            Get
                Return ResourceManager.GetString("Res_ImageChange", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Select an image file..
        '''</summary>
        Friend Shared ReadOnly Property Res_ImageError() As String
            Get
                Return ResourceManager.GetString("Res_ImageError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to OFF image.
        '''</summary>
        Friend Shared ReadOnly Property Res_ImageOFF() As String
            Get
                Return ResourceManager.GetString("Res_ImageOFF", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ON image.
        '''</summary>
        Friend Shared ReadOnly Property Res_ImageON() As String
            Get
                Return ResourceManager.GetString("Res_ImageON", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ON image per item.
        '''</summary>
        Friend Shared ReadOnly Property Res_ImageONMultiple() As String
            Get
                Return ResourceManager.GetString("Res_ImageONMultiple", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Set an OFF image or at least one ON image..
        '''</summary>
        Friend Shared ReadOnly Property Res_ImageSettingError() As String
            Get
                Return ResourceManager.GetString("Res_ImageSettingError", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Shows the OFF state while all items are off,.
        '''</summary>
        Friend Shared ReadOnly Property Res_Introduction1() As String
            Get
                Return ResourceManager.GetString("Res_Introduction1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to and the ON state while any item is on..
        '''</summary>
        Friend Shared ReadOnly Property Res_Introduction2() As String
            Get
                Return ResourceManager.GetString("Res_Introduction2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Clear.
        '''</summary>
        Friend Shared ReadOnly Property Res_ItemClear() As String
            Get
                Return ResourceManager.GetString("Res_ItemClear", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ON while the connection has failed..
        '''</summary>
        Friend Shared ReadOnly Property Res_LabelOpeConnect() As String
            Get
                Return ResourceManager.GetString("Res_LabelOpeConnect", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ON while the value or judgement is on..
        '''</summary>
        Friend Shared ReadOnly Property Res_LabelOpeJudge() As String
            Get
                Return ResourceManager.GetString("Res_LabelOpeJudge", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ON while an alarm is not recognized..
        '''</summary>
        Friend Shared ReadOnly Property Res_LabelOpeRecognize() As String
            Get
                Return ResourceManager.GetString("Res_LabelOpeRecognize", resourceCulture)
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
        '''  Looks up a localized string similar to Connection status.
        '''</summary>
        Friend Shared ReadOnly Property Res_RadioOpeConnect() As String
            Get
                Return ResourceManager.GetString("Res_RadioOpeConnect", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Value.
        '''</summary>
        Friend Shared ReadOnly Property Res_RadioOpeJudge() As String
            Get
                Return ResourceManager.GetString("Res_RadioOpeJudge", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Alarm status.
        '''</summary>
        Friend Shared ReadOnly Property Res_RadioOpeRecognize() As String
            Get
                Return ResourceManager.GetString("Res_RadioOpeRecognize", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Setting.
        '''</summary>
        Friend Shared ReadOnly Property Res_Setting() As String
            Get
                Return ResourceManager.GetString("Res_Setting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Border.
        '''</summary>
        Friend Shared ReadOnly Property Res_Style() As String
            Get
                Return ResourceManager.GetString("Res_Style", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Clear.
        '''</summary>
        Friend Shared ReadOnly Property Res_TextClear() As String
            Get
                Return ResourceManager.GetString("Res_TextClear", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to I/O picture setting.
        '''</summary>
        Friend Shared ReadOnly Property Res_Title() As String
            Get
                Return ResourceManager.GetString("Res_Title", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
