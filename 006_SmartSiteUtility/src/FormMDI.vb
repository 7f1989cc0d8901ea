' Declares the state of the main form: menu, tool bar, tray icon and context menu items bound
' WithEvents, references to child forms and two monitoring controllers, an IPC dispatcher with its
' identifier, and flags and saved window values. The form implements IView, and its
' ModuleListChanged event lets subscribers learn when an IView-based load has finished. No logic
' runs here; every member of FormMDI can use these fields. Option Explicit On makes every variable
' in this file need a declaration.
Option Explicit On
Imports HiLibLayout
Imports Brilavel.SmartSite.MainObject
Imports HiLibForm
Imports Brilavel.SmartSite.Lib.Form
Imports Brilavel.SmartSite.MainObject.ModuleMeasMember
Imports GENNECTXHelper
Imports Brilavel.SmartSite.LibLayout
Imports Brilavel.SmartSite.Lib.ModuleSystem
Imports HiLibBridge
Imports MonitoringLibrary.XAccess
Imports MonitoringLibrary.XController
Imports BRILAVEL.GENNECT.One.Common.IpcCommunication.Dispatchers
Imports BRILAVEL.GENNECT.One.Common.IpcCommunication
Imports BRILAVEL.GENNECT.One.Common.IpcCommunication.Guids

Partial Public Class FormMDI
    Inherits System.Windows.Forms.Form
    Implements GENNECTXHelper.IView

#Region "フォームデザイナーで生成されたコード "

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Being WithEvents, each of these menu items can have handlers wired by Handles clauses, and
    ''' assigning a new object to one of these fields moves those handlers from the old object to
    ''' the new one.
    ''' </summary>
    Friend WithEvents MenuRecOptBar As System.Windows.Forms.MenuItem
    Friend WithEvents MenuRecOpt9688 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuRecOptMail As System.Windows.Forms.MenuItem
    Friend WithEvents MenuRecMultiRecord As System.Windows.Forms.MenuItem
    Friend WithEvents MenuRecMultiRecordBar As System.Windows.Forms.MenuItem
    Friend WithEvents MenuRecOptCsv As System.Windows.Forms.MenuItem
    Friend WithEvents MenuTokuBravirex As System.Windows.Forms.MenuItem
    Friend WithEvents MenuTestCondition As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCustomer As System.Windows.Forms.MenuItem
    Friend WithEvents MenuManagerPost As System.Windows.Forms.MenuItem
    Friend WithEvents MenuDataSave As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuToolLogout As System.Windows.Forms.MenuItem
    Friend WithEvents MenuToolBar1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuToolBar2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuToolDispLog As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuListBackUp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuListRestore As System.Windows.Forms.MenuItem
    Friend WithEvents MenuDemandHelpOpen As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' NotifySSUIcon and IconContextStrip are a tray icon and its ToolStrip context menu, kept
    ''' apart from the MenuItem-based menus above.
    ''' </summary>
    Friend WithEvents NotifySSUIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents IconContextStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuFinish As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuAllAlarmSetting As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuToolDemoMode As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' BUTTON_DEMO is a ToolBarButton, which has no Click event of its own, so its clicks arrive
    ''' through the owning ToolBar's ButtonClick event.
    ''' </summary>
    Friend WithEvents BUTTON_DEMO As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuIToolDisplayTime As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem

#End Region ' フォームデザイナーで生成されたコード

#Region "フィールド"

    ''' <summary>
    ''' IView ベースの読込が完了した時のイベント
    ''' </summary>
    Public Event ModuleListChanged As ModuleListChangedEventHandler

    ''' <summary>
    ''' システムマネージャー・クラスインスタンス
    ''' </summary>
    Private SystemManager As Brilavel.SmartSite.MainObject.ClassSystemManager

    ''' <summary>
    ''' レイアウトマネージャー・クラスインスタンス
    ''' </summary>
    Private LayoutManager As ClassLayoutManager

    ''' <summary>
    ''' モジュールリストフォーム
    ''' </summary>
    Private fMonitorList As FormMonitorList

    ''' <summary>
    ''' These child form references stay Nothing until assigned, so code that uses them must check
    ''' for Nothing first.
    ''' </summary>
    Private FormMainView As FormModuleList
    Private frmAlarmList As FormAlarmList
    Private DebugWindow As FormDebugMsg
    Private frmWaveList As FormWaveList
    Private frmElapsedTime As FormElapsedTime

    ''' <summary>
    ''' ビュー制御オブジェクト
    ''' </summary>
    Private mMainController As MonitoringLibrary.XController.MainViewController


    ''' <summary>
    ''' This controller is a second field alongside mMainController, of a different type, and
    ''' nothing declared here links the two.
    ''' </summary>
    Private mController As MonitoringLibrary.XController.RealTimeLoggingMainController


    ''' <summary>
    ''' Hidden and shown as Integer codes 0 and 1, so any stored visibility value other than these
    ''' two matches neither constant.
    ''' </summary>
    Private Const ITEM_VISIBLE_FALSE As Integer = 0 ' 非表示
    Private Const ITEM_VISIBLE_TRUE As Integer = 1 ' 表示

    ''' <summary>
    ''' 更新チェック直前の全測定部の設定
    ''' </summary>
    Private Before_AllMeasmember() As ClassMeasMemberSetting

    ''' <summary>
    ''' The dispatcher identifier and the dispatcher come from the imported IpcCommunication
    ''' namespaces, and both start as Nothing.
    ''' </summary>
    Private mDispatcherId As IpcGuidDispatcher
    Private mDispatcher As Dispatcher

    ''' <summary>
    ''' Boolean fields default to False, so a form close counts as not caused by logout until this
    ''' flag is set.
    ''' </summary>
    Private fFormClosingByLogout As Boolean

    ''' <summary>
    ''' These fields default to Nothing, and Func and CompletedCallBack hold delegates, so invoking
    ''' either before assignment raises a NullReferenceException.
    ''' </summary>
    Private NewListName As String
    Private Source As String
    Private Target As String
    Private Func As Delegate_ArgumentIsNothing
    Private CompletedCallBack As DelegateCompletedCallBack
    Private m_AllControlDisable As Boolean

    ''' <summary>
    ''' These fields hold a window state, size and position as one set; Size and Point are
    ''' structures, so they keep copies rather than references to the form's own values.
    ''' </summary>
    Private prevFormState As FormWindowState
    Private prevFormSize As Size
    Private prevFormLocation As Point

    ''' <summary>
    ''' アプリケーションの終了中かどうか
    ''' </summary>
    Private fAppClosing As Boolean

    ''' <summary>
    ''' メニュー表示スイッチ
    ''' </summary>
    Private MenuVisible() As Boolean

    ''' <summary>
    ''' レイアウト編集中フラグ
    ''' </summary>
    Private fEdit As Boolean

    ''' <summary>
    ''' モニタリングプロジェクト一覧と合わせたメニュー項目
    ''' </summary>
    Private MenuEvtFile As MenuItem

#End Region

End Class
