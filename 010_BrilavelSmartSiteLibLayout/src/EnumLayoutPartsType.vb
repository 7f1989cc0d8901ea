' Enumerates the kinds of layout part, with implicit Integer values counting from 0 in declared
' order.
Option Explicit On
Option Strict On


''' <summary>レイアウトパーツタイプ</summary>
''' <remarks>メジャーバージョンアップに伴いLibに統合</remarks>
Public Enum EnumLayoutPartsType
    ''' <summary>
    ''' As the zero value, None is what an unassigned variable of this type holds.
    ''' </summary>
    None
    Comment
    Button
    MeasLabel
    GraphicBar
    PictureBox
    IoPicture
    ComWindow
    ComButton
    DispObject
    TrendGraph
    CommandButton
    LinkButton
    AlarmHiLabel
    AlarmLoLabel
    AlarmOnOff
    MemberCommentLabel
    LineGraph
End Enum
