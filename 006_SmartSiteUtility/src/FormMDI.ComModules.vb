' Keeps FormMDI's registry of communication modules in step with the instruments found over LAN,
' and holds the form's constructor, disposal, menu and toolbar fields. ClearInvalidComModules,
' IsUpdateCom and GetProductItem all identify an instrument by the same key: the pair of model and
' serial strings. NewComModule and UpdateComModule follow the same order: set the channel count
' model, then the module settings, then add or rebuild the module, then rebuild its GENNECT SSU
' combine entries. The module registry is reached through GetModuleManager, and the channel count
' models and combine lists are keyed by ComID and module number. New modules always use module
' number 1.
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Text.RegularExpressions
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports GENNECTXHelper
Imports BRILAVEL.GENNECT.CommunicationLib
Imports BRILAVEL.GENNECT.One.Common
Imports BRILAVEL.GENNECT.One.Common.Model
Imports BRILAVEL.GENNECT.One.Common.Model.EventArg
Imports HiLibNet
Imports Brilavel.SmartSite.Lib
Imports Brilavel.SmartSite.Lib.ModuleSystem
Imports Brilavel.SmartSite.MainObject
Imports Brilavel.SmartSite.MainObject.H2300
Imports Brilavel.SmartSite.MainObject.Module230x
Imports Brilavel.SmartSite.MainObject.ModuleMeasMember
Imports MonitoringLibrary.XAccess

Partial Public Class FormMDI
    Inherits Form
    Implements IView

    ' ------------------------------------------------------------------------------
    ' Declaration of variable
    ' ------------------------------------------------------------------------------


#Region "タブ／最大表示用のステータス"
    Private _IsFullScreen As Boolean = False

#End Region

#Region "モジュール設定情報 & "

    Private isListVisible As Boolean = False

#End Region

#Region "このアプリ上のボタン処理"
    ' --------------------------------------------------------------------------------
    ' ● ここでコントロールの関数を定義する
    ' --------------------------------------------------------------------------------
    'ファイルメニュー：マップを開く
    ' ファイルメニュー：履歴用マップを開く
    ' ファイルメニュー：閉じる
    ' データメニュー：リスト表示
    ' データメニュー：リスト閉じる
    ' データメニュー：F.トップ
    ' データメニュー：F.エンド
    ' データメニュー：ブロック移動
    ' モニタ開始
    ' モニタリスト
    ' モニタ停止
    ' 記録開始
    ' 記録停止
    ' 収録中_モニタリスト
    ' 収録
    ' ▲運悪く同じマッピング番号が変数にあったら1番目の処理で上書きされるので要注意
    ' マークしましょう
    ' 範囲指定
    ' デモ記録開始（新規記録）
    ' デモ記録停止

    Public ReadOnly ButtonFunc() As ModuleSystem.Delegate_ArgumentIsNothing = {AddressOf Me.ActionOpenMap,
      Nothing,
      Nothing,
      AddressOf Me.ActionShowList,
      AddressOf Me.ActionCheck,
      Nothing,
      Nothing,
      Sub() ActionMonitor(True, LoggingAbortEventArgs.ABORT_TYPE.NONE), AddressOf Me.ActionMonitorList,
      Nothing, Nothing,
      AddressOf Me.ActionRecord,
      AddressOf Me.ActionCollect,
      AddressOf Me.ActionAutoCollect,
      Nothing,
      AddressOf Me.ActionWaveSelect,
      Nothing,
      Nothing,
      AddressOf Me.ActionTopView,
      Sub() ActionDemo(True, LoggingAbortEventArgs.ABORT_TYPE.NONE)
      }


#End Region

#Region "GxC Ssu Combine Table"
    ' 変更前のGxC Ssu Combine Table
    Private BeforeCombineTable As New SSUCombine

#End Region

#Region "クリア - 無効なコミュニケーション_モジュール"

    ''' <summary>
    ''' Removes each com module whose module 1 has no LAN entry with the same model and serial,
    ''' together with its channel count model and SSU combine entries. If the LAN list is Nothing or
    ''' empty, every com module is removed and the combine lists and count models are cleared in
    ''' bulk.
    ''' </summary>
    Public Sub ClearInvalidComModules(lanRepository As List(Of LanInterface))
        Dim allCom() As ClassComModule = GetAllComModule()
        ' An empty or missing registry leaves nothing to reconcile, so the LAN list is not
        ' examined.
        If allCom Is Nothing OrElse allCom.Count = 0 Then
            Return
        End If
        Dim fRemove As Boolean
        If lanRepository Is Nothing OrElse lanRepository.Count = 0 Then
            For Each comModule As ClassComModule In allCom
                GetModuleManager.RemoveComModule(comModule)
            Next
            ClearAllGennectSsuCombineList()
            AllDeleteChCountModel()
        Else
            ' fRemove starts at True for every module, and only an exact model and serial match
            ' sets it to False.
            fRemove = True

            For Each comModule As ClassComModule In allCom
                fRemove = True
                ' Only module number 1 of each com module is compared. A com module with no module
                ' 1 keeps fRemove True and is removed.
                Dim measmodule As ClassMeasModule = GetMeasModule(comModule.ComID, 1)
                If measmodule IsNot Nothing Then
                    For i As Integer = 0 To lanRepository.Count - 1
                        Dim modelLanRepository As String = lanRepository(i).Instrument
                        Dim serialLanRepository As String = lanRepository(i).Serial
                        Dim modelSmartsite As String = ModuleHelper.GetModelName(measmodule)
                        Dim serialSmartsite As String = ModuleHelper.GetSerialName(measmodule)

                        ' If the model or serial of the module cannot be read, the search stops
                        ' with fRemove still True, so the module is removed.
                        If modelSmartsite Is Nothing OrElse serialSmartsite Is Nothing Then
                            Exit For
                        End If
                        ' Example: a module reading model X, serial 123 is kept only if some LAN
                        ' entry has Instrument X and Serial 123. A LAN entry with the same model
                        ' but serial 124 does not keep it.
                        If modelSmartsite = modelLanRepository AndAlso serialSmartsite = serialLanRepository Then
                            fRemove = False
                            Exit For
                        End If
                    Next

                End If
                ' The removal and both cleanups use the same ComID and module number 1, the number
                ' new modules are created with.
                If fRemove Then
                    GetModuleManager.RemoveComModule(comModule)
                    ClearGennectSsuCombineList(comModule.ComID, 1)
                    DeleteChCountModel(comModule.ComID, 1)
                End If
            Next
        End If

    End Sub


#End Region

#Region "接続部分に関する処理"
    ''' <summary>
    ''' Returns True, and sets measFound, for the first measurement module whose model and serial
    ''' equal the LAN entry's Instrument and Serial. When the result is False, measFound is left as
    ''' the caller passed it.
    ''' </summary>
    Public Function IsUpdateCom(lan As LanInterface, ByRef measFound As ClassMeasModule) As Boolean
        Dim isExisted As Boolean = False
        Dim model As String = lan.Instrument
        Dim serial As String = lan.Serial
        Dim meas_modules As ClassMeasModule() = GetAllMeasModule()

        If meas_modules Is Nothing OrElse meas_modules.Length = 0 Then
            Return isExisted
        Else
            For i As Integer = 0 To meas_modules.Length - 1
                Dim modelExists = ModuleHelper.GetModelName(meas_modules(i))
                Dim serialExists = ModuleHelper.GetSerialName(meas_modules(i))
                ' With VB string equality, a Nothing model or serial compares equal to an empty
                ' string.
                If modelExists = model AndAlso serialExists = serial Then
                    measFound = meas_modules(i)
                    isExisted = True
                    Exit For
                End If
            Next
            Return isExisted
        End If
    End Function

    ''' <summary>
    ''' Does a linear search and returns the first product whose "model" and "serial" entries match.
    ''' If nothing matches, it returns a new empty dictionary, not Nothing. Every item must hold
    ''' both keys, because a missing key makes the indexer throw KeyNotFoundException.
    ''' </summary>
    Public Function GetProductItem(productList As List(Of Dictionary(Of String, Object)), model As String, serial As String) As Dictionary(Of String, Object)
        Dim productFound As New Dictionary(Of String, Object)
        For Each item In productList
            If DirectCast(item("model"), String) = model AndAlso DirectCast(item("serial"), String) = serial Then
                productFound = item
                Exit For
            End If
        Next
        Return productFound
    End Function

    ''' <summary>
    ''' Takes the lowest free ComID, records the channel count under module 1, applies the module
    ''' settings, adds the module and registers its SSU combine entries.
    ''' </summary>
    Public Sub NewComModule(productItem As Dictionary(Of String, Object), selectedChannels As List(Of ChannelInfo), moduleType As Integer)
        ' ComModuleID を取得する
        Dim newComID As Integer = GetNewComModuleId()
        ' capture is the module number. Every new com module starts at 1, which matches the module
        ' 1 lookups in ClearInvalidComModules.
        Dim capture As Integer = 1

        ' ComModule とモジュール番号を設定する
        Call SetChCountModel(newComID, capture, selectedChannels.Count)
        ' ModuleSetting の設定を行う
        Call SetModuleSetting(productItem, selectedChannels)
        ' Module を追加する
        Dim measFound As ClassMeasModule = Nothing
        Call AddModule(moduleType, measFound)
        ' If AddModule yields no module, the combine list is left alone, but the channel count and
        ' module settings stay set.
        If measFound Is Nothing Then Return

        AddGennectSsuCombineList(productItem, selectedChannels, measFound)
    End Sub

    ''' <summary>
    ''' Rebuilds an existing module in place and carries its per-channel user settings across. The
    ''' channel count and settings are refreshed first. Then the matching com module's current
    ''' settings are read, the module is rebuilt with UpdateModule, and the old settings are copied
    ''' onto the new members by name. The merged settings are written back and the combine entries
    ''' are replaced.
    ''' </summary>
    Public Sub UpdateComModule(model As String, serial As String, productItem As Dictionary(Of String, Object), selectedChannels As List(Of ChannelInfo), moduleType As Integer, measModuleFound As ClassMeasModule)
        Dim newComID As Integer
        Dim capture As Integer

        Call GetComModID(model, serial, newComID, capture)

        Call SetChCountModel(newComID, capture, selectedChannels.Count)
        ' ModuleSetting の設定を行う
        Call SetModuleSetting(productItem, selectedChannels)

        ' Only the com module whose ComID equals newComID is processed, and the loop ends after
        ' the first one that has a module at capture.
        Dim comms As ClassComModule() = GetModuleManager.GetAllComModule()
        For i As Integer = 0 To comms.Length - 1
            If comms(i).ComID = newComID Then
                Dim ClassMeasModuleSet As ClassMeasModule = Nothing
                Dim measSet As ClassMeasMemberSetting() = Nothing
                Dim eachMeterPoint As ClassMeasModule = Nothing
                Dim setRecorder As New Brilavel.SmartSite.MainObject.H2300.ClassRecord
                Dim lowPower As New Brilavel.SmartSite.MainObject.Module230x.ClassLowPower
                Dim measMember As ClassMeasMemberSetting() = Nothing

                ClassMeasModuleSet = comms(i).GetMeasModule(capture)

                If ClassMeasModuleSet IsNot Nothing Then
                    ' The current settings are read before UpdateModule runs, so that comments,
                    ' alarms, display digits and units can be copied onto the updated module.
                    Call ModuleHelper.GetSetting(ClassMeasModuleSet, setRecorder, lowPower, measSet)

                    Call UpdateModule(moduleType, comms(i), eachMeterPoint)
                    ' If UpdateModule produces no module, the method ends without writing settings
                    ' or touching the combine list.
                    If eachMeterPoint Is Nothing Then Exit For

                    Call ModuleHelper.GetSetting(eachMeterPoint, setRecorder, lowPower, measMember)

                    ' The module comment comes from measModuleFound, not from the settings read
                    ' before the update, so measModuleFound must not be Nothing here.
                    lowPower.Comment = measModuleFound.ModuleComment

                    ' The copy runs only when the rebuilt module has members and the old settings
                    ' were read.
                    If eachMeterPoint.MeasMember.Length > 0 AndAlso measSet IsNot Nothing Then

                        If measMember IsNot Nothing Then
                            For j As Integer = 0 To measMember.Length - 1
                                For k As Integer = 0 To measSet.Length - 1
                                    ' Example: if old member "CH1" had its alarm enabled with Hi
                                    ' 10 and Lo 0, the new member named "CH1" gets the same alarm
                                    ' and digit settings. New members with no old member of the
                                    ' same name keep what UpdateModule gave them, and old members
                                    ' with no match are dropped.
                                    If measMember(j).Name = measSet(k).Name Then
                                        measMember(j).Comment = measSet(k).Comment
                                        measMember(j).Alarm.Enabled = measSet(k).Alarm.Enabled
                                        measMember(j).Alarm.HiValue = measSet(k).Alarm.HiValue
                                        measMember(j).Alarm.LoValue = measSet(k).Alarm.LoValue
                                        measMember(j).Disp.DgtCustomized = measSet(k).Disp.DgtCustomized
                                        measMember(j).Disp.IsDgtModeCustom = measSet(k).Disp.IsDgtModeCustom
                                        measMember(j).Disp.DgtExpIndex = measSet(k).Disp.DgtExpIndex
                                        measMember(j).Disp.DgtNum = measSet(k).Disp.DgtNum
                                    End If
                                Next
                            Next
                        End If

                        ' The merged settings are written back under the rebuilt module's own
                        ' ModuleID.
                        Call ModuleHelper.SetSetting(eachMeterPoint, setRecorder, lowPower, measMember, eachMeterPoint.ModuleID)

                        ' 測定設定の更新
                        If measMember IsNot Nothing Then
                            ' This pass walks the old settings (measSet), not the new members, and
                            ' reapplies each old display setting to the member of the same name
                            ' after SetSetting.
                            For j As Integer = 0 To measSet.Length - 1
                                eachMeterPoint.UpdateMemberDisplaySettingUnit(measSet(j).Disp, measSet(j).Name)
                            Next
                        End If
                    End If
                    ' Old combine entries for this ComID and module are cleared first, so entries
                    ' for channels that are no longer selected do not remain.
                    ClearGennectSsuCombineList(eachMeterPoint.ComID, eachMeterPoint.ModuleID)

                    AddGennectSsuCombineList(productItem, selectedChannels, eachMeterPoint)


                    ' 処理を抜ける
                    Exit For
                End If
            End If
        Next

    End Sub
#End Region

    ''' <summary>
    ''' Auto-scaling is set before the controls are created, and the default font is applied after
    ''' them so that it reaches the controls. Resources are loaded last.
    ''' </summary>
    Public Sub New()

        ' Windows フォーム デザイナをサポートするために、この呼び出しが必要です。
        Call ModuleFormTool.AutoScaleModeSetting(Me)

        Call InitializeComponent()

        Call ModuleFormTool.DefaultFontSetting(Me)

        Call InitResources()

    End Sub

    ''' <summary>
    ''' Designer components are disposed only on an explicit dispose, and then the base Form is
    ''' disposed.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region "WindowsForm and Events"
    ' 注意: 以下のプロシージャは、Windowsフォーム デザイナで必要です。

    ' MAIN MENU
    Private WithEvents MainMenu1 As MainMenu

    ' MAIN MENU - FILE MENU
    Private WithEvents MenuFile As MenuItem
    Private WithEvents MenuFileMap As MenuItem         ' マップを開く
    Private WithEvents MenuItem1 As MenuItem
    Private WithEvents ToolBar1 As ToolBar
    Private WithEvents MenuRec As MenuItem

    ' MAIN MENU - FILE MENU
    Private WithEvents MenuFileRename As MenuItem       ' 名称の変更
    Private WithEvents MenuFileChange As MenuItem      ' マップを変更する
    Private WithEvents MenuFileNew As MenuItem          ' 新規作成する
    Private WithEvents MenuFileCopy As MenuItem         ' コピー
    Private WithEvents MenuFileDelete As MenuItem      ' 削除
    Private WithEvents MenuFileRoundCollect As MenuItem ' まとめて収録する
    Private WithEvents MenuFileExportMain As MenuItem  ' エクスポート
    Private WithEvents MenuFileExit As MenuItem ' 閉じる
    Private WithEvents MenuFileListShow As MenuItem ' リストの表示
    Private WithEvents MenuFileBar1 As MenuItem        ' 閉じるバー1
    Private WithEvents MenuItem17 As MenuItem          ' 印刷
    Private WithEvents MenuFileExitBar As MenuItem      ' 閉じるバー

    ' メインメニュー - 記録メニュー
    Private WithEvents MenuRecStartStop As MenuItem     ' 記録スタートストップ
    Private WithEvents MenuRecCollectSetting As MenuItem ' 収録項目設定
    Private WithEvents MenuRecCollect As MenuItem       ' 収録
    Private WithEvents MenuRecCollectBlock As MenuItem  ' 範囲収録

    ' メインメニュー - 高さメニュー
    Private WithEvents MenuRecTimeAdjust As MenuItem    ' 時間軸の調整
    Private WithEvents MenuItem24 As MenuItem          ' 測定設定の表示
    Private WithEvents MenuItem25 As MenuItem          ' 条件設定

    ' TOOL BAR
    Private WithEvents ImageList1 As ImageList                     ' ツールバーに貼り付けるイメージ
    Private WithEvents BUTTON_SEP12 As ToolBarButton               ' 01 - 02 の間
    Private WithEvents BUTTON_SEP21 As ToolBarButton               ' 02 - 03 の間(1)
    Private WithEvents BUTTON_SEP22 As ToolBarButton               ' 02 - 03 の間(2)
    Private WithEvents BUTTON_SEP31 As ToolBarButton               ' 03 - 04 の間(1)
    Private WithEvents BUTTON_SEP32 As ToolBarButton               ' 03 - 04 の間(2)
    Private WithEvents BUTTON_SEP11 As ToolBarButton               ' 01 - モニターの間
    Private WithEvents BUTTON_MON As ToolBarButton                 ' モニター
    Private WithEvents BUTTON_MONLIST As ToolBarButton             ' モニターリスト
    Private WithEvents BUTTON_REC As ToolBarButton                 ' 記録

#End Region

    Private SendList As New List(Of ClassComModule)


    ''' <summary>
    ''' Shows the digit display dialog modally for the given modules and channels, then disposes it.
    ''' OnApplyEvent is empty, so pressing apply in the dialog does nothing extra in this form.
    ''' </summary>
    Friend Sub ReceiveEventMeasValueDigitChanged(measModules As List(Of ClassMeasModule), channels As List(Of String))
        Dim oMeasValueDigitForm As New MonitoringLibrary.XViews.DigitDisplaySettingForm(measModules, channels)

        oMeasValueDigitForm.ApplyEvent = AddressOf Me.OnApplyEvent
        oMeasValueDigitForm.ShowDialog(Me)
        oMeasValueDigitForm.Dispose()
    End Sub

    Private Sub OnApplyEvent()
    End Sub

    ''' <summary>
    ''' Returns the smallest positive ComID not yet in use. The candidate starts at 1, and each time
    ''' an existing module already has it, the candidate goes up by one and the scan starts over.
    ''' Example: with IDs 1, 2 and 4, the candidate goes 1, 2, 3, and 3 is returned.
    ''' </summary>
    Private Function GetNewComModuleId() As Integer
        Dim newId As Integer = 1
        Dim allCom As ClassComModule() = GetModuleManager.GetAllComModule()
        Do
            For j As Integer = 0 To allCom.Length - 1
                If allCom(j).ComID = newId Then
                    newId = newId + 1
                    ' Continue Do restarts the whole scan for the new candidate, so the order of
                    ' IDs in the registry does not matter.
                    Continue Do
                End If
            Next
            Exit Do
        Loop
        Return newId
    End Function


End Class
