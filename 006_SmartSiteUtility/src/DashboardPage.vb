' Sets up a form built on a list-control base form. The constructor first applies the requested UI
' language to the current thread, then builds the controls, and then stores the parent container,
' the previous operation id and the login flag, and turns resize handling off. The culture is set
' before InitializeComponent so that the controls are built under the chosen culture.
Imports System.Globalization
Imports GENNECT.Info.Factory.Command

Partial Public Class DashboardPage
	Inherits HiLibForm.FormWithListCtrl


	Public Property ResizeHandle As Boolean
#Region "Property/Consts/Enums"

	'Detail用のフォームでQuickSettingに遷移するためのクラス設計を行う
	'取り合えず、List画面からQuickSetting -> Detail画面に遷移時にユーザーオペレーション情報を保持する
	Friend m_nLastOperationId As Integer = ELSUAppStateOperation.eNone

	'遷移前画面
	Friend Property bIsLogin As Boolean
	Public Property bIsDetailDevice As Boolean

	''' <summary>
	''' IFlashMessage
	''' </summary>
	Public Property HasMessageSent As Boolean

	Private Const HAILIST_CONTROL_ADJUST_SCALING_SPEED_FACTOR As Integer = 3

	''' <summary>
	''' Stays Nothing for auto mode or any unknown language code, so the thread's UI culture is left
	''' as it was.
	''' </summary>
	Private currentUILanguage As System.Globalization.CultureInfo = Nothing
#End Region 'Property/Consts/Enums

#Region "Declare PARAM Define Const"
	Friend Const PARAM_LANGUAGE As String = "LANGUAGE"
	''' <summary>
	''' No Case below matches auto mode (0), so the existing culture is kept.
	''' </summary>
	Friend Const PARAM_AUTOMODE As Integer = 0
	Friend Const PARAM_ENGLISH As Integer = 1
	Friend Const PARAM_JAPANESE As Integer = 2

#End Region '#Region "Declare PARAM Define Const"

#Region "Overridden/Implemented Methods/Events"


    ''' <summary>
    ''' ・初期化処理
    ''' </summary>
    ''' <param name="IParentContainer"></param>
    Public Sub New(ByVal IParentContainer As HiLibForm.IFormContainer, language As Integer, nOperationId As Integer, loginStatus As Boolean)

        ' For example, 2 selects "ja", while 0 or 7 selects nothing.
        Select Case language
            Case PARAM_ENGLISH
                currentUILanguage = New CultureInfo("en")
            Case PARAM_JAPANESE
                currentUILanguage = New CultureInfo("ja")
        End Select
        ' This changes the UI culture for everything that later runs on this thread, not only for
        ' this form.
        If currentUILanguage IsNot Nothing Then
            System.Threading.Thread.CurrentThread.CurrentUICulture = currentUILanguage
        End If

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        'FormParentの設定
        Me.FormParent = IParentContainer

        '前画面
        m_nLastOperationId = nOperationId
        bIsLogin = loginStatus

        'リサイズをしない設定
        Me.ResizeHandle = False

    End Sub

#End Region '#Region "Overridden/Implemented Methods/Events"

End Class
