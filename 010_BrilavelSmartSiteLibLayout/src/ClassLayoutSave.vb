Imports System.Xml.Serialization
Imports Brilavel.SmartSite.MainObject
Imports Brilavel.SmartSite.LibBridge

''' <summary>
''' One layout as written to its XML file (SaveLayout) and read back (ReadLayoutXml): the
''' background picture, the monitor windows and the layout parts.
''' </summary>
<Serializable()>
Public Class ClassLayoutSave
    Public Picture As String = ""
    Public PicturePoint As Point
    Public PictureSize As Size
    Public PictureColor As Integer = Color.White.ToArgb

    Public MonitorData As New List(Of MonitorSave)
    Public LayoutParts As New List(Of ControlSave)

    ''' <summary>
    ''' Lists of older files, one per part kind. ReadLayoutXml moves them into LayoutParts and
    ''' clears them, so they are written only when set.
    ''' </summary>
    Public CommentData As List(Of ControlSave)
    Public ButtonData As List(Of ControlSave)
    Public MeasLabelData As List(Of ControlSave)
    Public MeasGraphicData As List(Of ControlSave)
    Public PictureData As List(Of ControlSave)
    Public LineGraphData As List(Of ControlSave)
    Public LayoutPartsData As List(Of ControlSave)
End Class

''' <summary>
''' One layout part as ClassFormControl.ToControlSave writes it. The part's own settings go in
''' the member for its kind (LineGraph, Graphic, PictureItem, IoPicture, DispObject,
''' CommandButton).
''' </summary>
<Serializable()>
Public Class ControlSave
    Public ControlType As EnumLayoutPartsType
    Public ControlTypeForXml As Integer
    Public AllowMove As Boolean = True
    Public TextAlign As ContentAlignment = ContentAlignment.MiddleCenter
    Public BackgroundColor As Integer
    Public FontColor As Integer
    Public FontSize As FontSave
    Public LinkName As String = ""
    Public Point As Point
    Public Size As Size
    Public AutoSize As Boolean
    Public Zindex As Integer

    Public Monitor As MonitorItem
    Public MemberList As List(Of SysDefine.MeasMemberSaveLoad)

    Public LineGraph As GraphItems
    Public Graphic As GraphicItem
    Public PictureItem As PictureItem
    Public IoPicture As IoPictureItem
    Public DispObject As DispObjectItem
    Public CommandButton As CommandButtonItem

    <Serializable()>
    Public Class FontSave
        Public Name As String = ""
        Public Size As Single = 9
        Public Style As FontStyle
        Public GraphicsUnit As GraphicsUnit = GraphicsUnit.Point
        Public GdiCharSet As Byte = 1
    End Class
End Class

''' <summary>
''' The colours of a part showing measured values, and, in older files, the one item it showed.
''' </summary>
<Serializable()>
Public Class MonitorItem
    Public NormalColor As Integer = Color.Lime.ToArgb
    Public AlarmColor As Integer = Color.Red.ToArgb
    Public InternalID As Long
    Public ComID As Integer
    Public ModuleID As Integer
    Public ModuleType As Integer
    Public MemberIndex As Integer
    Public MaxMemberIndex As Integer
End Class

''' <summary>
''' Settings of a bar graph part (ClassMeasGraphic, FormGraphicBar).
''' </summary>
<Serializable()>
Public Class GraphicItem
    Public GraphicMax As Single = 100
    Public GraphicMin As Single = 0
    ''' <summary>Index into FormGraphicBar.ComboMove (0 = left to right).</summary>
    Public Direction As Integer
    Public LimitLineEnabled As Boolean
    Public LimitLineColor As Integer = Color.Red.ToArgb
    Public GaugeEnabled As Boolean
    Public ScaleNumber As Integer = 5
    Public AssistScaleNumber As Integer = 1
    Public ScaleColor As Integer = Color.Black.ToArgb
    Public PanelColor As Integer = Color.White.ToArgb
End Class

''' <summary>
''' One line of a line graph: the member it plots and how it is drawn.
''' </summary>
<Serializable()>
Public Class GraphItem
    <XmlIgnore()>
    Public MeasMember As ClassMeasMember
    Public mmsl As SysDefine.MeasMemberSaveLoad

    Public ThisItem As Boolean
    Public ExpRealValue As Integer
    Public DgtNumber As Integer = 2
    Public RangeMax As Single = 100
    Public RangeMin As Single = 0
    Public Gauge As Boolean = True
    Public DivisionNumber As Integer = 5
    Public SubDivisionNumber As Integer = 1
    Public GaugeLineColor As Integer = Color.Black.ToArgb
    Public GaugeTextColor As Integer = Color.Black.ToArgb
    Public Limit As Boolean
    Public LimitColor As Integer = Color.Red.ToArgb
    Public DisplayType As Integer
    Public LineThickness As Integer = 1
    Public LineType As Integer
    Public MarkerType As Integer
    Public MarkerSize As Integer = 3
    Public GraphLineColor As Integer = Color.Blue.ToArgb

    Public Function Clone() As GraphItem
        Return DirectCast(MemberwiseClone(), GraphItem)
    End Function
End Class

''' <summary>
''' A line graph's settings and its lines (aa).
''' </summary>
<Serializable()>
Public Class GraphItems
    Public aa As New List(Of GraphItem)

    Public Width As Integer = 400
    Public Height As Integer = 200
    Public UpdateInterval As Integer
    Public PointNum As Integer = 2
    Public VerticalAxisDisplay As Boolean = True
    Public GraphVerticalDisplay As Integer
    Public HorizontalAxisDisplay As Boolean = True
    Public Highlighting As Boolean
    Public HorizontalFormat As Integer
    Public Scale As Integer = 10
    Public SubScale As Integer = 0
    Public GridDisplay As Boolean = True
    Public GraphExactly As Boolean
    Public GraphType As Integer
    Public TextSize As Integer
    Public BackColor As Integer = Color.White.ToArgb
    Public ScaleColor As Integer = Color.Black.ToArgb
    Public BackScaleColor As Integer = Color.White.ToArgb
    Public GridDisplayColor As Integer = Color.LightGray.ToArgb

    ''' <summary>
    ''' The lines under the name the main program reads them by.
    ''' </summary>
    <XmlIgnore()>
    Public ReadOnly Property GraphItems As List(Of GraphItem)
        Get
            Return aa
        End Get
    End Property

    ''' <summary>
    ''' Copies every setting and every line of src into dst; the lines are new objects that
    ''' still point at the same members.
    ''' </summary>
    Public Sub Copy(dst As GraphItems, src As GraphItems)
        Dim lines As New List(Of GraphItem)
        For Each item As GraphItem In src.aa
            lines.Add(item.Clone())
        Next
        dst.Width = src.Width
        dst.Height = src.Height
        dst.UpdateInterval = src.UpdateInterval
        dst.PointNum = src.PointNum
        dst.VerticalAxisDisplay = src.VerticalAxisDisplay
        dst.GraphVerticalDisplay = src.GraphVerticalDisplay
        dst.HorizontalAxisDisplay = src.HorizontalAxisDisplay
        dst.Highlighting = src.Highlighting
        dst.HorizontalFormat = src.HorizontalFormat
        dst.Scale = src.Scale
        dst.SubScale = src.SubScale
        dst.GridDisplay = src.GridDisplay
        dst.GraphExactly = src.GraphExactly
        dst.GraphType = src.GraphType
        dst.TextSize = src.TextSize
        dst.BackColor = src.BackColor
        dst.ScaleColor = src.ScaleColor
        dst.BackScaleColor = src.BackScaleColor
        dst.GridDisplayColor = src.GridDisplayColor
        dst.aa = lines
    End Sub
End Class

''' <summary>
''' One entry of the layout tree file (Layout.xml), written parent first.
''' </summary>
<Serializable()>
Public Class LayoutNode
    Public ParentName As String
    Public ParentType As Integer
    Public MyName As String
    Public MyType As Integer
    Public FunctionKey As String
End Class

Public Class LayoutNameEventArgs
    Inherits EventArgs

    Public ReadOnly Property LayoutName As String

    Public Sub New(ByVal Name As String)
        LayoutName = Name
    End Sub
End Class

''' <summary>
''' How a display-object part (ClassDispObject) shows which item of which object.
''' </summary>
<Serializable()>
Public Class DispObjectItem
    Public ObjectID As Integer
    Public ItemIndex As Integer
    Public ControlType As ContorolType
    Public Text As String = ""
    Public BorderStyle As BorderStyle
End Class

''' <summary>
''' The program a command button part starts.
''' </summary>
<Serializable()>
Public Class CommandButtonItem
    Public ButtonName As String = ""
    Public CommandFileFullPath As String = ""
    Public CommandOption As String = ""
End Class

''' <summary>
''' A picture part's image and its optional switching to a second image.
''' </summary>
<Serializable()>
Public Class PictureItem
    Public AutoRefresh As Boolean
    Public RefreshIntervalSec As Integer
    Public ImageFileFullPath As String = ""
    Public changeImageFileFullPath As String = ""
End Class

''' <summary>
''' An I/O picture part's two states (index 0 normal, 1 on) as images or colours.
''' </summary>
<Serializable()>
Public Class IoPictureItem
    Public fDispAlarmStatus As Boolean
    Public ConnectionStatus As Boolean
    Public Images() As String = {"", ""}
    Public UseImage As Boolean
    Public BorderStyle As BorderStyle
    Public ImageExMode As Boolean
    Public ImageExList As New List(Of ImageEx)

    ''' <summary>
    ''' The on image of one watched object (extended image mode).
    ''' </summary>
    <Serializable()>
    Public Class ImageEx
        Public ObjSL As SysDefine.MeasMemberSaveLoad
        Public Image As String = ""
    End Class

    ''' <summary>
    ''' A copy of the public settings, so the saved data no longer changes with the part.
    ''' </summary>
    Public Function ClonePublicObject() As IoPictureItem
        Dim c As New IoPictureItem
        c.fDispAlarmStatus = fDispAlarmStatus
        c.ConnectionStatus = ConnectionStatus
        c.Images = DirectCast(Images.Clone, String())
        c.UseImage = UseImage
        c.BorderStyle = BorderStyle
        c.ImageExMode = ImageExMode
        c.ImageExList = New List(Of ImageEx)
        If ImageExList IsNot Nothing Then
            For Each e As ImageEx In ImageExList
                Dim n As New ImageEx
                n.ObjSL = e.ObjSL
                n.Image = e.Image
                c.ImageExList.Add(n)
            Next
        End If
        Return c
    End Function
End Class

''' <summary>
''' Graph data of the layout, kept per system manager.
''' </summary>
Public Class ClassGraphDataManager
    Private SysManager As ClassSystemManager

    Public Sub New(ByVal a_SysManager As ClassSystemManager)
        SysManager = a_SysManager
    End Sub
End Class
