Imports Brilavel.SmartSite.LibBridge

''' <summary>
''' Base of the monitor windows the main program puts on a layout (through
''' ClassBridge.MonitorWindowCreator). The layout manager saves them with SaveMonitor and switches
''' their moving with ChangeMenuMove.
''' </summary>
Public Class FormBaseMonitor
    Inherits UserControl

    Protected MoveEnabled As Boolean = True

    ''' <summary>
    ''' The window as stored in the layout XML. A monitor window adds its module and item data.
    ''' </summary>
    Public Overridable Function SaveMonitor() As MonitorSave
        Dim m As New MonitorSave
        m.Point = Me.Location
        m.Zindex = Me.TabIndex
        m.AllowMove = MoveEnabled
        m.BackgroundColor = Me.BackColor.ToArgb
        Return m
    End Function

    Public Overridable Sub ChangeMenuMove(ByVal c As Boolean)
        MoveEnabled = c
    End Sub

    Public ReadOnly Property GetMenuMoveStat As Boolean
        Get
            Return MoveEnabled
        End Get
    End Property
End Class
