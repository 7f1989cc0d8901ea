''' <summary>
''' Monitor window sizes (MonitorSave.NowMonitorSize, ControlMonitor.MonitorSize).
''' </summary>
Public Enum EMonitorSize
    Maximum = 0
    Medium = 1
    Minimum = 2
    Minimum_Integer = 3
End Enum

''' <summary>
''' Index into a part's two measured-value colours: 0 normal, 1 alarm.
''' </summary>
Public Enum Colors
    Normal = 0
    Alarm = 1
End Enum

''' <summary>
''' Line graph markers, in the order of ControlGraphPage.ComboMarkerType (GraphItem.MarkerType).
''' </summary>
Public Enum GRAPH_MARKER
    NONE = 0
    CIRCLE
    SQUARE
    TRIANGLE1
    CROSS1
    CROSS2
    STAR
    LINE
    TRIANGLE2
    DIAMOND
    CROSS3
End Enum

''' <summary>
''' How a display-object part shows its item (DispObjectItem.ControlType).
''' </summary>
Public Enum ContorolType
    TEXT = 0
    COLOR = 1
    BUTTON = 2
End Enum

''' <summary>
''' Grip under the pointer (ClassFormControl.GripPos): 0 inside, 1 to 8 clockwise from top-left.
''' </summary>
Public Enum EnumPos
    NA = 0
    LeftTop = 1
    Top = 2
    RightTop = 3
    Right = 4
    RightBottom = 5
    Bottom = 6
    LeftBottom = 7
    Left = 8
End Enum

''' <summary>
''' Which value of a line graph item is plotted, in the order of ControlGraphPage.ComboDisplayType
''' (GraphItem.DisplayType).
''' </summary>
Public Enum DISP_TYPE
    INST = 0
    AVG = 1
    MAX = 2
    MIN = 3
End Enum

''' <summary>
''' Time per plotted point, in the order of FormGraphSetting.ComboInterval (GraphItems.UpdateInterval);
''' SEC01 is "auto", the monitor interval.
''' </summary>
Public Enum INTERVAL_TIME_INDEX
    SEC01 = 0
    MIN01
    MIN05
    MIN10
    MIN15
    MIN30
    HOUR01
    HOUR02
    HOUR03
    HOUR06
    HOUR12
    DAY01
End Enum

''' <summary>
''' Horizontal axis labels, in the order of FormGraphSetting.ComboHorizontalFormat
''' (GraphItems.HorizontalFormat).
''' </summary>
Public Enum HORIZONTAL_FORMAT_FORMAT
    TIME = 0
    DATE_TIME = 1
    SERIAL = 2
    [NOTHING] = 3
End Enum

''' <summary>
''' Gauge text size of a line graph (GraphItems.TextSize).
''' </summary>
Public Enum TEXT_SIZE
    SMALL = 0
    MIDDLE = 1
    BIG = 2
End Enum

''' <summary>
''' Edge a bar graph grows from, in the order of FormGraphicBar.ComboMove (GraphicItem.Direction).
''' </summary>
Public Enum ControlGraphicBarDirection
    Bottom = 0
    Left = 1
    Top = 2
    Right = 3
End Enum
