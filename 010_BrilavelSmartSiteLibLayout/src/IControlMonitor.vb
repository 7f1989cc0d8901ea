Option Explicit On
Option Compare Binary
Option Strict On

Imports System.Drawing
Imports System.Windows.Forms


''' <summary>
''' コメント、単位を含む複数コントロールの横幅を一括で変更するインターフェース
''' </summary>
Public Interface IControlMonitor

    ''' <summary>コメント幅を最小にする</summary>
    ReadOnly Property ExrMinCommentWidth() As Integer

    ''' <summary>コメント幅を最大にする</summary>
    WriteOnly Property SetCommentMaxWidth() As Integer

    ''' <summary>単位の幅を取得する</summary>
    ReadOnly Property UnitWidth() As Integer

    ''' <summary>標準単位の幅を最大にする</summary>
    WriteOnly Property SetUnitMaxWidth() As Integer

#Region "イベント通知デリゲート"
    ''' <summary>軸ラベル（コメントラベル）マウスDnイベント</summary>
    ''' <param name="sender">イベント引数 送信側</param>
    ''' <param name="e">イベント引数 パラメータ</param>
    Delegate Sub LabelMouseDownEventHandler(sender As Object, e As MouseEventArgs)
    ''' <summary>軸ラベルマウスMoveイベント</summary>
    ''' <param name="sender">イベント引数 送信側</param>
    ''' <param name="e">イベント引数 パラメータ</param>
    Delegate Sub LabelMouseMoveEventHandler(sender As Object, e As MouseEventArgs)
    ''' <summary>軸ラベルマウスUpイベント</summary>
    ''' <param name="sender">イベント引数 送信側</param>
    ''' <param name="e">イベント引数 パラメータ</param>
    Delegate Sub LabelMouseUpEventHandler(sender As Object, e As MouseEventArgs)

    ''' <summary>幅変更通知デリゲート</summary>
    Delegate Sub WidthChangedEventHandler()

#End Region

    ''' <summary>軸ラベル（コメントラベル）マウスDnイベント</summary>
    Event LabelMouseDown As LabelMouseDownEventHandler

    ''' <summary>軸ラベルマウスMoveイベント</summary>
    Event LabelMouseMove As LabelMouseMoveEventHandler

    ''' <summary>軸ラベルマウスUpイベント</summary>
    Event LabelMouseUp As LabelMouseUpEventHandler

    ''' <summary>最大幅変更通知デリゲート</summary>
    Event WidthChanged As WidthChangedEventHandler

    ''' <summary>測定値の更新</summary>
    ''' <param name="MonitorColor">各ペインの判定表示色の一覧</param>
    Sub RefreshMeasValue(ByVal MonitorColor As Color())
    ''' <summary>表示状態</summary>
    Property Visible() As Boolean
    ''' <summary>背景色</summary>
    Property BackColor() As Color
    ''' <summary>矩形の左上隅の座標</summary>
    Property Location() As Point
    ''' <summary>矩形のサイズ</summary>
    Property Size() As Size

End Interface
