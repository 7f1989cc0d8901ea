' Rebuilds the module and channel mapping tables after the channel-layout editor changes the
' instrument set, and keeps the saved screen layout consistent with those changes.
' UpdateModuleSetting walks the non-empty LAN entries and creates or rebuilds one com/meas module
' pair per model and serial, then one more for calculated channels. For each module, NewComModule
' and the combine-list helper record a MeasurementCombineList row and one MeasItemCombineList row
' per channel, keyed by ComID, ModID and member index. UpdateLayoutList reads the active layout
' XML, re-enables members and remaps or drops grid and chart members by old and new index, then
' writes the file back. MapEditor_Disposed restores module names, menus and child windows after
' the editor closes, pairing with the SuspendLayout in MapEditor_FormClosed.
Imports Brilavel.Common
Imports Brilavel.SmartSite.AppFunc
Imports Brilavel.SmartSite.MainObject
Imports Brilavel.SmartSite.MainObject.SysDefine
Imports Brilavel.SmartSite.Lib.ModuleSystem
Imports Brilavel.SmartSite.LibLayout
Imports System.Drawing.Printing

Imports MonitoringLibrary.XController
Imports MonitoringLibrary.XModel
Imports MonitoringLibrary.XAccess

Imports GENNECTXHelper
Imports BRILAVEL.GENNECT.One.Common.Model
Imports BRILAVEL.GENNECT.Communication

Partial Public Class FormMDI
    Inherits System.Windows.Forms.Form
    Implements IView

#Region "メニューの状態を保存"
#End Region

	''' <summary>
	''' Rewrites the saved active layout so member references follow chLayoutCombineList, where each
	''' entry maps a ComID/ModuleID pair's OldMemberIndex to a NewMemberIndex, with -1 meaning the
	''' member left the channel layout. A new LayoutManager is created here, and it is closed and
	''' set to Nothing on the normal path. If the layout file cannot be read, a message is shown and
	''' nothing is written.
	''' </summary>
	Private Sub UpdateLayoutList(ByVal chLayoutCombineList As List(Of ChLayoutCombineInfoClass))
		LayoutManager = New ClassLayoutManager(SystemManager)
		AddHandler LayoutManager.LoadLayoutEvent, AddressOf LayoutManager_LoadLayoutEvent
		AddHandler LayoutManager.MenuMeasValueDigitEvent, AddressOf ReceiveEventMeasValueDigitChanged

		'アクティブレイアウトのロード
		LayoutManager.CurrentLayout = ClassCurrentLayout.Load()

		' The name is captured once and used both in the read-error message and in the output path
		' below.
		Dim OpenLayoutFileName As String = LayoutManager.CurrentLayout.CurrentLayoutName

        'レイアウトファイル（XML）を復元する
		Dim layout As ClassLayoutSave = LayoutManager.ReadLayoutXmlFile(LayoutManager.CurrentLayout.CurrentLayoutName)

		' {0} receives the layout file name.
		Dim layoutLoadErrorMsgFormat As String = "{0} はファイル読み込みエラーが発生したため復元できません。"
		If layout Is Nothing Then
			'「ファイル読み込みエラーのため、復元できません。」
			AppMsgBox(String.Format(layoutLoadErrorMsgFormat, OpenLayoutFileName), MsgBoxStyle.Exclamation)
			Return		' 処理中断！
		End If

        '例外処理として「MonitorData」に格納されているIDとMeasModuleに格納されているメジャーメント数のINDEXが一致していない場合があるため念のため処理する
        'アラームは設定時に上書きするため問題なし（設定時は問題なかった？）
        'countがあっていればロード後の処理でも問題なく更新されます。
        Dim coms() As ClassComModule = SystemManager.GetAllComModule()
		' The layout is written back and LayoutManager closed after this block, whether or not
		' GetAllComModule returns any modules.
		If Not coms Is Nothing Then
			For Each com As ClassComModule In coms
				Dim meass() As ClassMeasModule = com.GetAllMeasModule()
				If Not meass Is Nothing Then
					' Every measurement module is compared with every MonitorData entry. An entry
					' that matches no module keeps its old ItemEnabled.
					For Each meas As ClassMeasModule In meass
						'ロードしたレイアウト情報内の各モジュールに対して処理する
						If Not layout.MonitorData Is Nothing AndAlso layout.MonitorData.Count > 0 Then
							For i As Integer = 0 To layout.MonitorData.Count - 1
								' For a module with 3 measurement members, a matching entry gets
								' ItemEnabled = {1, 1, 1}. The array is replaced, so its length
								' always follows the module's member count.
								If meas.ComID = layout.MonitorData(i).ComID AndAlso meas.ModuleID = layout.MonitorData(i).ModuleID Then
                                    '全てのメジャメント数を有効化する
                                    layout.MonitorData(i).ItemEnabled = New Integer(meas.MeasMember.Length - 1) {}
                                    For j As Integer = 0 To layout.MonitorData(i).ItemEnabled.Length - 1
                                        layout.MonitorData(i).ItemEnabled(j) = 1
                                    Next
                                End If
                            Next
                        End If
                    Next
                End If
            Next
        End If

        'ch layoutの改行処理
        Try
            'ch layoutがない場合処理しない
            'レイアウト情報を見直し、改行位置があればレイアウト変更
            If chLayoutCombineList.Count > 0 AndAlso layout.LayoutParts IsNot Nothing AndAlso layout.LayoutParts.Count > 0 Then
                ' The remap is skipped entirely when the combine list is empty or the layout has
                ' no parts. Any exception is swallowed, so a partly remapped layout is still saved
                ' below.
                For i As Integer = 0 To layout.LayoutParts.Count - 1
                    'グリッド
                    If layout.LayoutParts(i).MemberList IsNot Nothing AndAlso layout.LayoutParts(i).MemberList.Count > 0 Then
                        ' Iterates backwards so that RemoveAt(j) only shifts members that have
                        ' already been visited.
                        For j As Integer = layout.LayoutParts(i).MemberList.Count - 1 To 0 Step -1
                            ' The Exit For after the first matching entry means each member is
                            ' remapped at most once. With entries 0→1 and 1→2, a member at 0 moves
                            ' to 1 and not on to 2.
                            For k As Integer = 0 To chLayoutCombineList.Count - 1
                                ' A match needs the ComID, the ModuleID and the old member index.
                                ' The member is replaced by a deep clone carrying the new index at
                                ' the same position j, so the list order is kept.
                                If layout.LayoutParts(i).MemberList(j).ComID = chLayoutCombineList(k).ComID AndAlso
                                        layout.LayoutParts(i).MemberList(j).ModuleID = chLayoutCombineList(k).ModuleID AndAlso
                                        layout.LayoutParts(i).MemberList(j).MemberIndex = chLayoutCombineList(k).OldMemberIndex Then
                                    'ch layoutにてレイアウトから外れた場合は削除する
                                    If layout.LayoutParts(i).ControlTypeForXml = E_CONTROLTYPE.ChannelLayout AndAlso chLayoutCombineList(k).NewMemberIndex = -1 Then
                                        ' Only ChannelLayout parts drop members whose
                                        ' NewMemberIndex is -1. In other grid parts, such a member
                                        ' stays and is given index -1 through the replacement
                                        ' below.
                                        layout.LayoutParts(i).MemberList.RemoveAt(j)
                                        Exit For
                                    End If
                                    'ch layoutにてレイアウトが変更された場合はchLayoutCombineListを参照して、index番号を更新する
                                    Dim newMemberSaveLoad As SysDefine.MeasMemberSaveLoad = ModuleHelper.DeepClone(layout.LayoutParts(i).MemberList(j))
                                    'ch layoutのMemberIndexを更新
                                    newMemberSaveLoad.MemberIndex = chLayoutCombineList(k).NewMemberIndex
                                    'メンバーをいったん削除
                                    layout.LayoutParts(i).MemberList.RemoveAt(j)
                                    'メンバーの挿入
                                    layout.LayoutParts(i).MemberList.Insert(j, newMemberSaveLoad)
                                    Exit For
                                End If
                            Next
                        Next
                    End If
                    'チャート
                    If layout.LayoutParts(i).LineGraph IsNot Nothing AndAlso layout.LayoutParts(i).LineGraph.GraphItems IsNot Nothing AndAlso layout.LayoutParts(i).LineGraph.GraphItems.Count > 0 Then
                        For j As Integer = 0 To layout.LayoutParts(i).LineGraph.GraphItems.Count - 1
                            For k As Integer = 0 To chLayoutCombineList.Count - 1
                                ' Chart items are changed in place and never removed. An entry
                                ' with NewMemberIndex -1 leaves the item pointing at index -1.
                                If layout.LayoutParts(i).LineGraph.GraphItems(j).mmsl.ComID = chLayoutCombineList(k).ComID AndAlso
                                        layout.LayoutParts(i).LineGraph.GraphItems(j).mmsl.ModuleID = chLayoutCombineList(k).ModuleID AndAlso
                                        layout.LayoutParts(i).LineGraph.GraphItems(j).mmsl.MemberIndex = chLayoutCombineList(k).OldMemberIndex Then
                                    layout.LayoutParts(i).LineGraph.GraphItems(j).mmsl.MemberIndex = chLayoutCombineList(k).NewMemberIndex
                                    Exit For
                                End If
                            Next
                        Next
                    End If
                Next
            End If
        Catch ex As Exception
        End Try

        'ロードしたレイアウト情報をパラメータ保存フォルダにコピー
        SystemManager.LayoutOwnerControl = New ScrollableControl
        SystemManager.LayoutPictureBox = New PictureBox
        ' The output path is the folder from GetLayoutSettingPath(True) plus the file name and
        ' ".xml". For example, the name "Main" is written as Main.xml in that folder.
        ObjectSerialize(SystemManager.GetLayoutSettingPath(True) & OpenLayoutFileName & ".xml", layout, True)

        LayoutManager.Close()
        LayoutManager = Nothing
    End Sub

    ''' <summary>
    ''' Layout stays suspended from here until MapEditor_Disposed calls ResumeLayout. That call is
    ''' skipped when the application is closing.
    ''' </summary>
    Private Sub MapEditor_FormClosed(sender As Object, e As FormClosedEventArgs)
        Me.SuspendLayout()
    End Sub

    Private Sub MapEditor_Disposed(sender As Object, e As EventArgs)

		' While the whole application is closing, none of the restoration below runs.
		If fAppClosing Then
			Return
		End If
        ' Channels are reloaded and map-editor mode is left before SystemManager is reopened. The
        ' repository walk below looks up modules only after Open.
        mMainController.RTMainController.LoadInstrumentsChannels(SystemManager, mMainController)

        SystemManager.InMapEditor = False
		SystemManager.Open()

        Dim loadData As LanInterface = New LanInterface()

		' 機器情報を登録
		Dim max As Integer
        ' max becomes -1 when the repository is Nothing, so the loop body never runs.
        If Not mMainController.Model.RepositoryInterface.LanRepository Is Nothing Then
            max = mMainController.Model.RepositoryInterface.LanRepository.Count - 1
        Else
            max = -1
        End If

		For i As Integer = 0 To max
            loadData = mMainController.Model.RepositoryInterface.LanRepository(i)
            If Not loadData.IsEmpty Then
                Dim com As Integer = 0
                Dim md As Integer = 0
                ' com and md stay 0 when no pair is found for this model and serial, and such
                ' entries are skipped. Only when both are nonzero and a meas module exists are its
                ' model and serial names taken from the LAN entry.
                mController.GENNECTXSSU_Combine.GetComModID(loadData.Instrument, loadData.Serial, com, md)
                If com <> 0 AndAlso md <> 0 Then
                    Dim module_ As ClassMeasModule = SystemManager.GetMeasModule(com, md)
                    If Not module_ Is Nothing Then
                        ModuleHelper.SetModelName(module_, loadData.Instrument)
                        ModuleHelper.SetSerialName(module_, loadData.Serial)
                    End If
                End If
            End If
        Next


		'メニュー
		For i As Integer = 0 To Menu.MenuItems.Count - 1
			' MenuVisible is read by the same index as Menu.MenuItems, so it needs at least as
			' many flags as there are top-level items. It is cleared afterward.
			Menu.MenuItems(i).Visible = MenuVisible(i)
		Next
		MenuVisible = Nothing
		' Mono shows every item of a menu that is shown again, so the items hidden by mode are
		' hidden again here.
		SetVisibleDependentUponManageMode()

		'ツールバーの表示
		ToolBar1.Visible = True
		OpenChildWindow(False)

		SetAllControlProperty()
		Me.ResumeLayout()
		StatusTimerEnabled = True
    End Sub

    Public Sub MakeCombineTable()
        ' ProductInfos is copied into a new list, so adding the CALC entry below leaves the
        ' controller's own list unchanged.
        Dim products As List(Of Dictionary(Of String, Object)) = New List(Of Dictionary(Of String, Object))(mMainController.RTMainController.ProductInfos)
        If products Is Nothing OrElse products.Count < 1 Then
            Return
        End If

        ' The CALC pseudo-product is added only when calculated channels exist. It then goes
        ' through the same lookup as an instrument.
        If mMainController.RTMainController.CalcChannels.Count <> 0 Then 'CALC
            products.Add(New Dictionary(Of String, Object) From {{"model", CALC_MODEL}, {"serial", CALC_SERIAL}}) 'CALC
        End If

        For Each loadData As Dictionary(Of String, Object) In products
            'モデル/シリアルを取出す
            Dim key = $"{loadData("model")}#{loadData("serial")}"

            'チャンネルの取出し
            Dim channels = mMainController.RTMainController.GetSelectedChannelsByModelSerial(key)

            'モデルタイプの取出し
            Dim _moduleType = SysDefine.GetModelModuleType(loadData("model"))

            ' Skips products that have no selected channels under the "model#serial" key, or whose
            ' model maps to MODULE_NONE.
            If channels Is Nothing OrElse Not (_moduleType <> MODULE_NONE) Then
                Continue For
            End If

            Dim smodules() As ClassMeasModule = SystemManager.GetAllMeasModule()

            ' 該当するモジュールを検索(見つからない場合は Nothing を返す)
            Dim module_ As ClassMeasModule = Nothing
            For Each _module As ClassMeasModule In smodules
                ' A module is matched by comparing its InternalID with the hash code of the same
                ' key; model "M1" with serial "S1" hashes "M1#S1". Products with no matching
                ' module get no combine rows.
                If _module.InternalID = $"{loadData("model")}#{loadData("serial")}".GetHashCode Then
                    module_ = _module
                    Exit For
                End If
            Next
            If module_ Is Nothing Then
                Continue For
            End If

            AddGennectSsuCombineList(loadData, channels, module_)

        Next

    End Sub

    ''' <summary>
    ''' ch layoutで使用される機器登録テーブルの更新をおこなう
    ''' </summary>
    Public Sub UpdateModuleSetting()
        ' lanRepository must not be Nothing here. Only non-empty entries are used, and
        ' ClearInvalidComModules receives this filtered list before anything else runs.
        Dim lanRepository As List(Of LanInterface) = mMainController.Model.RepositoryInterface.LanRepository
        Dim lanInterfaces As List(Of LanInterface) = lanRepository.Where(Function(l) Not l.IsEmpty).ToList
        Dim Model As String = ""
        Dim Serial As String = ""
        ClearInvalidComModules(lanInterfaces)
        Dim prdInfo As List(Of Dictionary(Of String, Object)) = mMainController.RTMainController.ProductInfos

        ' With no product info, the method returns after the invalid modules are cleared but
        ' before any module is created, including the CALC one.
        If prdInfo Is Nothing OrElse prdInfo.Count < 1 Then
            Return
        End If

        Dim _combine As Dictionary(Of String, List(Of ChannelInfo)) = New Dictionary(Of String, List(Of ChannelInfo))

        'Modelsmeriに登録されている機器がGENNECTに登録されているか確認。
        For i As Integer = 0 To lanInterfaces.Count - 1
            'ch layoutで登録されている機種モデル
            Model = lanInterfaces(i).Instrument
            Serial = lanInterfaces(i).Serial

            Dim _newItem As Boolean = False
            Dim _outCom As ClassMeasModule = Nothing
            ' IsUpdateCom returns whether an existing module applies and outputs it in _outCom.
            ' False leads to NewComModule, True leads to UpdateComModule with _outCom.
            _newItem = IsUpdateCom(lanInterfaces(i), _outCom)

            Dim k As String = $"{Model}#{Serial}"
            Dim _channels = mMainController.RTMainController.GetSelectedChannelsByModelSerial(k)
            Dim _moduleType = SysDefine.GetModelModuleType(Model)
            Dim _item As Dictionary(Of String, Object) = GetProductItem(prdInfo, Model, Serial)

            ' The entry is skipped when it has no selected channels, its model type is
            ' MODULE_NONE, or no product info matches its model and serial.
            If _channels Is Nothing OrElse Not (_moduleType <> MODULE_NONE) OrElse _item Is Nothing OrElse _item.Count = 0 Then
                Continue For
            End If

            ' 同一機器情報(モデル&シリアル)で存在していなければ追加していく
            If Not _newItem Then
                NewComModule(_item, _channels, _moduleType)
            Else
                UpdateComModule(Model, Serial, _item, _channels, _moduleType, _outCom)
            End If

            If _channels IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(Model) AndAlso Not String.IsNullOrWhiteSpace(Serial) Then
                ' Channels are grouped by "model#serial". Two LAN entries with the same model and
                ' serial append both channel lists under one key.
                If Not _combine.ContainsKey(k) Then
                    _combine(k) = New List(Of ChannelInfo)
                End If
                _combine(k).AddRange(_channels)
            End If

        Next

        ' The grouped map is handed to UpdateSelectedChannels only after every LAN entry has been
        ' processed.
        mMainController.RTMainController.UpdateSelectedChannels(_combine)

        'CALC の ComModule を新規作成する
        If mMainController.RTMainController.CalcChannels.Count <> 0 Then 'CALC
            ' Runs after the instrument loop on every call while calculated channels exist, each
            ' time asking GetNewComModuleId for a new com ID.
            NewComModule(mMainController.RTMainController.CalcChannels, E_MODULEMODE.MM_CALC)
        End If

    End Sub

    ''' <summary>
    ''' 計算チャンネル用の新規 ComModule の作成
    ''' </summary>
    ''' <param name="selectedChannels">選択されたチャンネルリスト</param>
    ''' <param name="moduleType">新規作成する MeasModule の型指定</param>
    Public Sub NewComModule(selectedChannels As List(Of ChannelCalcInfo), moduleType As Integer)

        ' ComModule を新規作成する
        Dim newComID As Integer = GetNewComModuleId()
        ' Each calculated-channel com module holds exactly one meas module, with ID 1.
        Dim newMeasModuleID As Integer = 1  ' ComModule に１つだけ作成する
        Dim _product As Dictionary(Of String, Object) = New Dictionary(Of String, Object)

        ' 新規 ComModule のモデルとシリアル番号を計算チャンネル用の固定値で作成する
        Dim newModelName As String = CALC_MODEL
        Dim newSerialName As String = CALC_SERIAL

        ' The channel count for the pair (newComID, 1) is registered before the channel data is
        ' set and the module is created.
        SystemManager.SetChCountModel(newComID, newMeasModuleID, selectedChannels.Count)

        ' 新規 MeasModule の情報を設定する
        Dim selIds As List(Of String) = New List(Of String)
        Dim selNames As List(Of String) = New List(Of String)
        Dim selUnits As List(Of String) = New List(Of String)
        Dim selAlm As List(Of Object) = New List(Of Object)
        ' The four lists are parallel, with one element per calculated channel in order. Each
        ' alarm element is a two-item array {low, high}.
        For iCh As Integer = 0 To selectedChannels.Count - 1
            selIds.Add(selectedChannels(iCh).Id)
            selNames.Add(selectedChannels(iCh).Name)
            selUnits.Add(selectedChannels(iCh).CalcUnit) ' 計算チャンネルではユニットを保持出来る
            selAlm.Add({selectedChannels(iCh).AlarmLoValue, selectedChannels(iCh).AlarmHiValue})
        Next
        ' The unit dictionary stays empty; the units for the calculated channels come from
        ' selUnits.
        Dim _unit As Dictionary(Of String, String) = New Dictionary(Of String, String)
        SystemManager.SetModuleChannel(_unit, newModelName, newSerialName, selIds, selNames, selUnits, selAlm)

        ' 計算チャンネル用に新規 MeasModule を追加する
        Dim _im As ClassMeasModule = Nothing
        ' AddModule fills _im with the new meas module, which supplies the ComID and ModuleID for
        ' the combine rows below.
        AddModule(moduleType, _im)

        ' 追加した MeasModule を GENNECTXSSU_Combine.MeasItemCombineList にも登録する
        _product("model") = newModelName
        _product("serial") = newSerialName
        ' Passing selectedChannels to a List(Of ChannelInfo) compiles through IEnumerable
        ' covariance, because ChannelCalcInfo converts to ChannelInfo. The new module then gets
        ' combine rows like an instrument, under the CALC model and serial.
        AddGennectSsuCombineList(_product, New List(Of ChannelInfo)(selectedChannels), _im)
    End Sub

    ''' <summary>
    ''' ComID,ModIDに該当するモデルとシリアルを取得する。
    ''' </summary>
    ''' <param name="_ComID"></param>
    ''' <param name="_ModID"></param>
    Public Sub GetChCount_ComIDModID(_ComID As Integer, _ModID As Integer)
        Dim _model As String = ""
        Dim _serial As String = ""
        mMainController.RTMainController.GENNECTXSSU_Combine.GetModelSerial(_ComID, _ModID, _model, _serial)
    End Sub


	''' <summary>
	''' モジュールを追加します
	''' </summary>
	''' <param name="ModuleType">モジュールのタイプ</param>
	''' <returns>処理できた場合はTrue</returns>
	''' <remarks></remarks>
	Private Function AddModule(ByVal ModuleType As Integer, ByRef _module As ClassMeasModule) As Boolean

		' モジュールの追加
		Dim Node As TreeNode = SystemManager.GetModuleManager.GetRouteTreeNode()
		' Returns False only when there is no route node. Otherwise it returns True even when no
		' module was added because the type is not a measurement type.
		If Node Is Nothing Then
			Return False
		End If
		Dim module_ As IModule = Nothing
        Dim im As ClassMeasModule = Nothing
		'追加するモジュールが計測器の場合
		If IsModuleTypeMeas(ModuleType) Then
			' 計測器と計測器の場合、GPIBモジュールを追加するのみ
            Dim cm = SystemManager.GetModuleManager.AddModuleCom(E_MODULEMODE.MM_GPIB, Node)
            ' For a measurement type, each call creates a new MM_GPIB com module under the route
            ' node, finds its tree node, and adds the meas module beneath it.
            Node = SearchTreeNode(Node, cm)

            im = SystemManager.GetModuleManager.AddModuleMeas(ModuleType, Node)
            module_ = im
        End If

		' The edit flag and the out parameter are set only when a meas module was created.
		' Otherwise _module keeps the caller's value.
		If Not module_ Is Nothing Then
			SetDoEdit()
            _module = im
        End If
		Return True
    End Function

    ''' <summary>
    ''' モジュールを更新します
    ''' </summary>
    ''' <param name="ModuleType">モジュールのタイプ</param>
    ''' <returns>処理できた場合はTrue</returns>
    ''' <remarks></remarks>
    Private Function UpdateModule(ByVal ModuleType As Integer, _comModule As ClassComModule, ByRef _module As ClassMeasModule) As Boolean

        ' モジュールの追加
        Dim Node As TreeNode = SystemManager.GetModuleManager.GetRouteTreeNode()
        If Node Is Nothing Then
            Return False
        End If
        Dim module_ As IModule = Nothing
        Dim im As ClassMeasModule = Nothing
        '追加するモジュールが計測器の場合
        If IsModuleTypeMeas(ModuleType) Then

            ' Unlike AddModule, this reuses _comModule and its tree node. All of its meas modules
            ' are removed and its child nodes cleared, so it ends with a single new meas module
            ' under the same com.
            Node = SearchTreeNode(Node, _comModule)

            For Each _item In _comModule.GetAllMeasModule
                SystemManager.GetModuleManager.RemoveMeasModule(_item)
            Next
            Node.Nodes.Clear()

            im = SystemManager.GetModuleManager.AddModuleMeas(ModuleType, Node)
            module_ = im
        End If

        If Not module_ Is Nothing Then
            SetDoEdit()
            _module = im
        End If
        Return True
    End Function

    ''' <summary>
    ''' モジュールの削除
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function RemoveModule() As Boolean

    End Function

    ''' <summary>
    ''' GENNECTの選択されたモジュールを設定する
    ''' </summary>
    ''' <param name="_item">モデル/シリアルNO</param>
    ''' <param name="_selectedChannel">選択されたチャンネル</param>
    Public Sub SetModuleSetting(_item As Dictionary(Of String, Object), _selectedChannel As List(Of ChannelInfo))

        ' An empty or missing item returns before any connection is attempted.
        If _item Is Nothing OrElse _item.Count <= 0 Then
            Return
        End If

        'get items returned from GENNECT
        Dim prd As New ProductList

        ' Missing keys become empty strings, or Nothing for the connection. A present
        ' commonConfiguration dictionary is used directly, so the "channels" key is written into
        ' the caller's dictionary.
        Dim company As String = If(_item.ContainsKey("company"), CStr(_item("company")), String.Empty)

        Dim model As String = If(_item.ContainsKey("model"), CStr(_item("model")), String.Empty)
        Dim serial As String = If(_item.ContainsKey("serial"), CStr(_item("serial")), String.Empty)
        Dim version As String = If(_item.ContainsKey("version"), CStr(_item("version")), String.Empty)
        Dim _con As ConnectionLan = If(_item.ContainsKey("connection"), CType(_item("connection"), ConnectionLan), Nothing)
        ' Channels not yet set currently as connection to instrument is not yet established.
        Dim commonConfig As Dictionary(Of String, Object) = If(_item.ContainsKey("commonConfiguration"), DirectCast(_item("commonConfiguration"), Dictionary(Of String, Object)), New Dictionary(Of String, Object))
        If _selectedChannel Is Nothing Then
            commonConfig("channels") = New Dictionary(Of String, Object)
        Else
            ' Channel Ids must be unique here, because ToDictionary throws on a duplicate key.
            commonConfig("channels") = _selectedChannel?.ToDictionary(Function(c) c.Id, Function(c) c.Name)
        End If

        prd.AddProduct(company, model, serial, version, _con, commonConfig)

        ' Update the ch unit of instrument established.
        Dim _unitReadFailed As Boolean = False
        Dim _ids As List(Of String) = New List(Of String)
        Dim _names As List(Of String) = New List(Of String)
        Dim _units As List(Of String) = New List(Of String)
        ' Products(0) is the single product added just above.
        Dim _product = prd.Products(0)
        _product.StartupCommnication(1000, 3000, 0)
        Try
            For i As Integer = 0 To _selectedChannel.Count - 1
                _ids.Add(_selectedChannel(i).Id)
                _names.Add(_selectedChannel(i).Name)
                Try
                    ' After the first unit request that does not end in SUCCESS, the remaining
                    ' channels get empty units without contacting the device again. This keeps
                    ' _units the same length as _ids and _names.
                    If _unitReadFailed Then
                        _units.Add(String.Empty)
                        Continue For
                    End If
                    ' Start getting unit from protocol.
                    _product.PrepareGetUnit(_selectedChannel(i).Id)
                    If _product.EndStatus = HTcpClient.EndStatus.SUCCESS Then
                        Dim unit = _product.GetDefaultUnit_Monitoring(_selectedChannel(i).Id)
                        ' An empty unit that was read successfully is stored as a single space,
                        ' which keeps it apart from the empty string used for failures.
                        If unit = String.Empty Then unit = " " 'ダミー文字を入れる
                        _units.Add(unit)
                    Else
                        _unitReadFailed = True
                        _units.Add(String.Empty)
                    End If
                Catch ex As Exception
                    ' An exception for one channel records an empty unit and moves on to the next
                    ' channel.
                    _units.Add(String.Empty)
                End Try
            Next
        Catch ex As Exception
        Finally
            ' 接続が確立出来ていない場合があるため例外が発生する場合がある
            Try
                ' Close runs however the loop ends, and any exception it throws is ignored.
                _product.Close()
            Catch ex As Exception
            End Try
        End Try
        Dim _val = New Dictionary(Of String, String)
        ' Gets the unit of each channel of this model/serial from GENNECTXSSU_Combine.MeasItemCombineList
        For Each _combine As MeasItemCombineTable In mMainController.RTMainController.GENNECTXSSU_Combine.MeasItemCombineList
            ' Both fields must match exactly. Model "ABC" does not pick up entries for "ABC1",
            ' and the same holds for serials.
            If _combine IsNot Nothing AndAlso _combine.Model = model AndAlso _combine.Serial = serial Then
                ' _val maps each channel Id to the unit currently on the module that its combine
                ' row points to. Only rows for this exact model and serial are used.
                _val(_combine.ChId) = GetUnitFromModule(_combine)
            End If
        Next
        ' Both the existing units in _val and the freshly read _units are passed; no alarm values
        ' are supplied.
        SystemManager.SetModuleChannel(_val, model, serial, _ids, _names, _units, Nothing)


    End Sub

    ''' <summary>
    ''' Returns the member's unit without exponent for the row's ComID, ModID and member index. It
    ''' returns an empty string when SystemManager, the module, its member array or the member is
    ''' missing, or when the index is out of range.
    ''' </summary>
    Private Function GetUnitFromModule(item As MeasItemCombineTable) As String
        If item Is Nothing Then Return String.Empty

        'Prepare Module
        Dim _module As ClassMeasModule = SystemManager?.GetMeasModule(item.ComID, item.ModID)
        If _module Is Nothing Then Return String.Empty
        If _module.MeasMember Is Nothing OrElse _module.MeasMember.Length = 0 Then Return String.Empty
        If item.MeasMemberIndex < 0 OrElse item.MeasMemberIndex >= _module.MeasMember.Length Then Return String.Empty
        If _module.MeasMember(item.MeasMemberIndex) Is Nothing Then Return String.Empty

        'Get unit from module
        Dim _unit As String = _module.MeasMember(item.MeasMemberIndex).UnitWithoutExp
        If String.IsNullOrEmpty(_unit) Then Return String.Empty

        Return _unit
    End Function
    ''' <summary>
    ''' GENNECTSSU統合テーブルにコンボジションの追加
    ''' </summary>
    ''' <param name="_item"></param>
    ''' <param name="_selectedChannel"></param>
    ''' <param name="_im"></param>
    ''' <remarks></remarks>
    Public Sub AddGennectSsuCombineList(_item As Dictionary(Of String, Object), _selectedChannel As List(Of ChannelInfo), _im As ClassMeasModule)

        If _item Is Nothing OrElse _item.Count <= 0 Then
            Return
        End If

        ' The item must contain "model" and "serial" keys; indexing a missing key throws.
        Dim model As String = CStr(_item("model"))
        Dim serial As String = CStr(_item("serial"))

        '統合テーブル作成
        'モデルシリアル
        Dim _addMesurement As New MeasurementCombineTable
        ' Adds one module-level row per call, carrying the module's IDs and the hash code of
        ' "model#serial".
        _addMesurement.ComID = _im.ComID
        _addMesurement.ModID = _im.ModuleID
        _addMesurement.Model = model
        _addMesurement.Serial = serial
        _addMesurement.ModelSerialHashCode = $"{model}#{serial}".GetHashCode
        mMainController.RTMainController.GENNECTXSSU_Combine.MeasurementCombineList.Add(_addMesurement)
        'チャンネル
        Dim _addItem As MeasItemCombineTable
        For i As Integer = 0 To _selectedChannel.Count - 1
            _addItem = New MeasItemCombineTable
            _addItem.ComID = _im.ComID
            _addItem.ModID = _im.ModuleID
            ' MeasMemberIndex is the channel's position in _selectedChannel. For model M and
            ' serial S, channels [a, b] give rows with index 0 ("M#S#a") and index 1 ("M#S#b").
            ' Rows are appended without checking for existing ones.
            _addItem.MeasMemberIndex = i
            _addItem.Model = model
            _addItem.Serial = serial
            _addItem.ChId = _selectedChannel(i).Id
            _addItem.ModelSerialChIdHashCode = $"{model}#{serial}#{_selectedChannel(i).Id}".GetHashCode
            mMainController.RTMainController.GENNECTXSSU_Combine.MeasItemCombineList.Add(_addItem)
        Next

    End Sub
    ''' <summary>
    ''' GENNECTSSU統合テーブル全部消す
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ClearAllGennectSsuCombineList()

        ' Each list is cleared only if it exists; the list objects themselves are kept.
        If mMainController.RTMainController.GENNECTXSSU_Combine.MeasurementCombineList IsNot Nothing Then
            mMainController.RTMainController.GENNECTXSSU_Combine.MeasurementCombineList.Clear
        End If

        If mMainController.RTMainController.GENNECTXSSU_Combine.MeasItemCombineList IsNot Nothing Then
            mMainController.RTMainController.GENNECTXSSU_Combine.MeasItemCombineList.Clear
        End If
    End Sub

    ''' <summary>
    ''' GENNECTSSU統合テーブル消す
    ''' </summary>
    ''' <param name="_ComID"></param>
    ''' <param name="_ModID"></param>
    ''' <remarks></remarks>
    Private Sub ClearGennectSsuCombineList(_ComID As Integer, _ModID As Integer)

        ' Removes only the rows belonging to the given ComID and ModID, leaving rows for other
        ' modules in place.
        If mMainController.RTMainController.GENNECTXSSU_Combine.MeasurementCombineList IsNot Nothing Then
            mMainController.RTMainController.GENNECTXSSU_Combine.RemoveMeasurementCombineTable(_ComID, _ModID)
        End If
        If mMainController.RTMainController.GENNECTXSSU_Combine.MeasItemCombineList IsNot Nothing Then
            mMainController.RTMainController.GENNECTXSSU_Combine.RemoveMeasItemCombineTable(_ComID, _ModID)
        End If
    End Sub


	''' <summary>
	''' 編集中を初期化
	''' </summary>
	Private Sub InitDoEdit()
		' fEdit is set again by SetDoEdit whenever AddModule or UpdateModule creates a meas
		' module.
		fEdit = False
	End Sub

	''' <summary>
	''' 編集中に設定
	''' </summary>
	Private Sub SetDoEdit()
		fEdit = True
	End Sub

	''' <summary>
	''' 編集中かどうか
	''' </summary>
	''' <returns>編集中ならTrue</returns>
	Private Function GetDoEdit() As Boolean
		Return fEdit
	End Function

    ''' <summary>
    ''' This public entry accepts only MainViewController and throws InvalidCastException for
    ''' anything else. IView_AddController also accepts RealTimeLoggingMainController and ignores
    ''' other types.
    ''' </summary>
    Public Sub AddController(controller As IController)
        If Not TypeOf controller Is MainViewController Then
            Throw New InvalidCastException("Only MainViewController is required as IController initiation.")
        Else
            mMainController = CType(controller, MainViewController)
        End If
    End Sub

    ''' <summary>
    ''' mMainController and mController are filled by separate calls, one for each controller type.
    ''' </summary>
    Private Sub IView_AddController(controller As IController) Implements IView.AddController
        If TypeOf controller Is MainViewController Then
            mMainController = CType(controller, MainViewController)
        End If
        If TypeOf controller Is RealTimeLoggingMainController Then
            mController = CType(controller, RealTimeLoggingMainController)
        End If

    End Sub

    ''' <summary>
    ''' Each call adds the handlers again, so calling this twice delivers each event twice.
    ''' </summary>
    Private Sub InitMonitor()
        AddHandler SystemManager.MonitorStarted, AddressOf MonitorStarted
        AddHandler SystemManager.MonitorStopped, AddressOf MonitorStopped
        AddHandler SystemManager.AlarmModeChanged, AddressOf AlarmModeChanged
    End Sub


End Class
