' Declares the window's menu items, toolbar buttons and a label as WithEvents fields of the
' FormMDI form, which implements IView, so that its methods can bind to their events with Handles
' clauses.
Imports GENNECTXHelper
Imports GENNECTXHelper.WidgetStartUp
Imports HiLibLayout
Imports MonitoringLibrary.DBConnector
Imports SmartSiteUtility.MonitorsBase
Imports SmartSiteUtility.定数
Imports BRILAVEL.GENNECT.One.Common.Command
Imports BRILAVEL.GENNECT.One.Common
Imports TaskTray

Partial Public Class FormMDI
    Inherits System.Windows.Forms.Form
    Implements IView

#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' Reassigning a WithEvents field moves Handles-bound handlers to the new control, and each
    ''' field stays Nothing until it is assigned.
    ''' </summary>
    Private WithEvents MenuVerup As System.Windows.Forms.MenuItem
    Private WithEvents BUTTON_WAVE As System.Windows.Forms.ToolBarButton
    Private WithEvents BUTTON_SEP51 As System.Windows.Forms.ToolBarButton
    Private WithEvents Menu2354WriteConfig As System.Windows.Forms.MenuItem
    Private WithEvents MenuBar2354 As System.Windows.Forms.MenuItem
    Private WithEvents Menu2354ReadCFRecordData As System.Windows.Forms.MenuItem
    Private WithEvents LabelMonitor As Label
    Private WithEvents BUTTON_AUTO As ToolBarButton
#End Region

End Class
