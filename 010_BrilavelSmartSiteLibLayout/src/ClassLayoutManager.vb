' Manages the measurement layout screen. It keeps a tree of saved layout names, persisted to a
' tree XML file, and one XML file per layout holding the background picture, the monitor windows
' and the placed layout parts. It also keeps F1–F8 shortcut assignments. Construction reads the
' tree file, or converts old .ini settings once and writes a marker file, then adds any unlisted
' layout .xml files at the root. LoadLayout reads a layout through ReadLayoutXml and rebuilds the
' owner control through FromClassLayoutSave, and SaveLayout serializes ToClassLayoutSave and
' rewrites the tree file. Monitor start and stop events from the system manager run a one-second
' refresh timer over LayoutPartsList, which every add, dispose and save path shares.
Imports System.IO
Imports System.Xml.Serialization
Imports Brilavel.SmartSite.MainObject
Imports Brilavel.SmartSite.Lib
Imports Brilavel.SmartSite.LibBridge

''' <summary>
''' Owns the tree root node, the shortcut slots, the list of live layout parts and the in-memory
''' snapshots used to detect unsaved edits; the owner control and picture box themselves belong to
''' the system manager.
''' </summary>
Public Class ClassLayoutManager

#Region "Const"

    ''' <summary>
    ''' Name of the top-view layout: always added first under the root, given image index 1, and
    ''' refused by DeleteLayout.
    ''' </summary>
    Public Shared TOP_LAYOUT_VIEW As String = My.Resources.Res_ClassLayout.Res_FileTopView
    ''' <summary>
    ''' Text of the root tree node; LoadLayout ignores this name, and an old .ini file with this
    ''' name is renamed before conversion.
    ''' </summary>
    Private Shared TREEVIEW_TOP_NAME As String = My.Resources.Res_ClassLayout.Res_FileLayout
    ''' <summary>
    ''' Tree persistence file in the layout settings folder, rewritten in full by WriteTreeNodeXml
    ''' after every change.
    ''' </summary>
    Private Shared LAYOUT_XML As String = TREEVIEW_TOP_NAME & ".xml"

    ''' <summary>
    ''' Node kinds stored in TreeNode.Tag and in LayoutNode.MyType/ParentType; SearchTreeNode and
    ''' SaveTreeNode descend only into TYPE_FOLDER nodes.
    ''' </summary>
    Private Const TYPE_FOLDER = 0
    Private Const TYPE_FILE = 1
    Private Const TYPE_ROOT = 2

    ''' <summary>
    ''' Template layout name: new layouts are written from this file, and the name is hidden from
    ''' the tree and treated as reserved.
    ''' </summary>
    Public Const DEFAULT_LAYOUT_TEMPLATE As String = "DEFAULT_LAYOUT_TEMPLATE"
    ''' <summary>
    ''' Marker file whose presence stops the old .ini conversion from running again when no tree
    ''' file exists.
    ''' </summary>
    Private Const UPDATE_MARK_FILE As String = "UpdateCompleted"

#End Region

#Region "Monitor Structure"
    Private Const MAX_FORM_MONI_NUM As Short = 50
    ''' <summary>
    ''' For old files whose format number is 5 or less, monitor entries from this index on are not
    ''' read from the file and are zeroed instead.
    ''' </summary>
    Private Const MAX_FORM_MONI_NUM_5 As Short = 20

    ''' <summary>
    ''' One comment entry read from an old .ini file; Top and Left_Renamed are twips and are
    ''' converted to pixels by UpdateOneSettingComment.
    ''' </summary>
    Private Structure TYPE_MONI_COMMENT_PROPERTY
        Dim Enable As Boolean
        Dim Top As Short
        Dim Left_Renamed As Short
        Dim move_enable As Boolean
        Dim comment As String
        Dim font_size As Short
    End Structure

    ''' <summary>
    ''' One monitor entry read from an old .ini file; disp_size and prev_disp_size index the size
    ''' map in UpdateOneSettingMonitor, and lngChoose carries one selection bit per item, least
    ''' significant bit first.
    ''' </summary>
    Private Structure TYPE_MONI_PROPERTY
        Dim Enable As Boolean '有効/無効区分
        Dim com_id As Short
        Dim module_id As Short
        Dim module_type As Short
        Dim disp_size As Short
        Dim prev_disp_size As Short
        Dim Top As Short
        Dim Left_Renamed As Short
        Dim move_enable As Boolean 'カスタムメニューによるモニタの移動可・不可 true = 移動可
        Dim lngChoose As Integer
    End Structure
#End Region

#Region "Layout TreeView"
    'レイアウトツリービューの実体
    Private PrevMemStream As New System.IO.MemoryStream
    ''' <summary>
    ''' PrevMemStream is the serialized snapshot taken after the last load or save, and
    ''' CurrentMemStream is taken just before switching layouts; LoadLayout compares them byte by
    ''' byte to detect unsaved edits.
    ''' </summary>
    Private CurrentMemStream As New System.IO.MemoryStream

    'TreeView上でのレイアウトの実体
    Private LayoutTreeNode As New TreeNode
    'レイアウト名リスト
    Private LayoutNameList As New List(Of String)

    'ショートカットキーの文字列格納
    Private ShortCutKey As New List(Of String)
#End Region

    'Class Member
    Private SysManager As ClassSystemManager

    'LayoutControlに対する設定
    Private Picture As String = ""
    Private _Grid As Integer = 1

    Private _CurrentLayout As ClassCurrentLayout = Nothing

    Private GManager As ClassGraphDataManager
    ''' <summary>
    ''' Per-key use counts for GetGraphLayoutNameCSV, kept across monitoring runs until
    ''' ClearGetGraphLayoutNameCSV is called.
    ''' </summary>
    Private GraphLayoutNameCSV As New Dictionary(Of String, Integer)
    Private CurrentGraphLayoutName As String
    ''' <summary>
    ''' Sequence number appended by GetGraphLayoutNameCSV; reset to 0 when monitoring starts and
    ''' when a layout is loaded during monitoring.
    ''' </summary>
    Private CSVNo As Integer

    Public Event LoadLayoutEvent(ByVal LaoutNameEventArgs As LayoutNameEventArgs)
    Public Event MenuMeasValueDigitEvent(ByVal measModules As List(Of ClassMeasModule), ByVal channelIds As List(Of String))

    ''' <summary>
    ''' Exists only while monitoring: created on MonitorStarted and disposed on MonitorStopped and
    ''' in Close.
    ''' </summary>
    Private RefreshTimer As Timer


    ''' <summary>
    ''' Order matters here: the eight shortcut slots must exist before InitLayoutTreeNode calls
    ''' AddShortCutKey, and the root Tag must be set before SearchTreeNode reads it with CInt.
    ''' </summary>
    Public Sub New(ByVal a_SysManager As ClassSystemManager)

        SysManager = a_SysManager
        GManager = New ClassGraphDataManager(SysManager)

        Dim i As Integer
        For i = 1 To 8
            ShortCutKey.Add(Nothing)
        Next

        With LayoutTreeNode
            .Text = TREEVIEW_TOP_NAME
            .Tag = TYPE_ROOT
            .ImageIndex = 0
            .SelectedImageIndex = .ImageIndex
        End With

        InitLayoutTreeNode()

        ' These handlers are removed again in Close, so the system manager stops calling into a
        ' closed instance.
        AddHandler SysManager.MonitorStarted, AddressOf MonitorStarted
        AddHandler SysManager.MonitorStopped, AddressOf MonitorStopped

    End Sub

    'イベント処理の中継
    Private Sub LayoutManager_MeasValueDigtEvent(ByVal measModule As Object, ByVal channels As List(Of String))
        Dim measModules As List(Of ClassMeasModule) = New List(Of ClassMeasModule)
        Dim moduleInstance As ClassMeasModule = TryCast(measModule, ClassMeasModule)
        If moduleInstance Is Nothing Then
            measModules = TryCast(measModule, List(Of ClassMeasModule))
        Else
            measModules.Add(moduleInstance)
        End If
        RaiseEvent MenuMeasValueDigitEvent(measModules, channels)
    End Sub

    ''' <summary>
    ''' The timer is stopped before the layout is cleared, so no tick runs over parts that are being
    ''' disposed.
    ''' </summary>
    Public Sub Close()
        DisposeRefreshTimer()
        LayoutClear()

        RemoveHandler SysManager.MonitorStarted, AddressOf MonitorStarted
        RemoveHandler SysManager.MonitorStopped, AddressOf MonitorStopped
    End Sub

    '測定時のレイアウト画面格子設定
    Public Property Grid() As Integer
        Get
            Return _Grid
        End Get
        Set(ByVal Value As Integer)
            _Grid = Value
        End Set
    End Property

    ''' <summary>
    ''' Must be assigned before monitoring starts or a layout is saved or loaded, since
    ''' MonitorStarted, SaveLayout and LoadLayout all read CurrentLayoutName from it.
    ''' </summary>
    Public Property CurrentLayout() As ClassCurrentLayout
        Get
            Return _CurrentLayout
        End Get
        Set(ByVal Value As ClassCurrentLayout)
            _CurrentLayout = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds a CSV base name from the current layout name and a call sequence number, adding a
    ''' count suffix when that key was already handed out. Example: layout "A" with CSVNo at 0 gives
    ''' key "A_1" with count 1, so "A_1" is returned. In a later monitoring run CSVNo restarts at 0,
    ''' and the same key then reaches count 2, so "A_1_2" is returned.
    ''' </summary>
    Public Function GetGraphLayoutNameCSV() As String
        Dim str As String
        Dim Count As Integer = 0
        Dim Key As String

        CSVNo += 1
        Key = String.Format("{0}_{1}", CurrentGraphLayoutName, CSVNo)

        If GraphLayoutNameCSV.ContainsKey(Key) = True Then
            Count = GraphLayoutNameCSV(Key)
        End If

        Count += 1
        GraphLayoutNameCSV(Key) = Count

        If Count = 1 Then
            str = Key
        Else
            str = String.Format("{0}_{1}", Key, Count)
        End If

        Return str
    End Function

    ''' <summary>
    ''' Resets the per-key counts so names are returned again without a count suffix.
    ''' </summary>
    Public Sub ClearGetGraphLayoutNameCSV()
        GraphLayoutNameCSV.Clear()
    End Sub

    Public Function GetAllLayoutName() As String()
        Return LayoutNameList.ToArray
    End Function

    Public Function IsTopViewSaved() As Boolean
        ' True when the top-view layout file exists in the layout settings folder.
        Return File.Exists(SysManager.GetLayoutSettingPath(True) & TOP_LAYOUT_VIEW & ".xml")
    End Function

    Public Function GetSystemManager() As ClassSystemManager
        Return SysManager
    End Function

#Region "Comment Refresh Timer"

    ''' <summary>
    ''' Creates a timer only when none exists, so repeated start events never stack several timers;
    ''' ticks every 1000 ms.
    ''' </summary>
    Private Sub CreateRefreshTimer()
        If RefreshTimer Is Nothing = True Then
            RefreshTimer = New Timer
            With RefreshTimer
                AddHandler .Tick, AddressOf RefreshTimer_Tick
                .Interval = 1000
                .Enabled = True
            End With
        End If
    End Sub

    ''' <summary>
    ''' The Tick handler is detached before Dispose, and the field is cleared so CreateRefreshTimer
    ''' can build a fresh timer later.
    ''' </summary>
    Private Sub DisposeRefreshTimer()
        If RefreshTimer Is Nothing = False Then
            With RefreshTimer
                .Enabled = False
                RemoveHandler .Tick, AddressOf RefreshTimer_Tick
                .Dispose()
            End With
            RefreshTimer = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Calls RefreshTimerFunc on each live layout part once per second while monitoring.
    ''' </summary>
    Protected Overridable Sub RefreshTimer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        For Each ctrl As ClassFormControl In LayoutPartsList
            ctrl.RefreshTimerFunc()
        Next
    End Sub

#End Region

    'Monitor開始イベントを受け取る
    Private Sub MonitorStarted(ByVal sender As ClassSystemManager)
        CreateRefreshTimer()

        CSVNo = 0

        CurrentGraphLayoutName = Me.CurrentLayout.CurrentLayoutName

        For Each ctrl As ClassFormControl In LayoutPartsList
            ctrl.MonitorStarted()
        Next
    End Sub

    'Monitor終了イベントを受け取る
    Private Sub MonitorStopped(ByVal sender As ClassSystemManager)
        DisposeRefreshTimer()

        For Each ctrl As ClassFormControl In LayoutPartsList
            ctrl.MonitorStopped()
        Next
    End Sub

#Region "Layout TreeView"
    Public Function GetLayoutTreeNode() As TreeNode
        Return LayoutTreeNode
    End Function
    'レイアウトツリービュー全体の初期化
    Private Sub InitLayoutTreeNode()
        Dim LayoutNodeList As List(Of LayoutNode) = Nothing

        If File.Exists(SysManager.GetLayoutSettingPath(True) & LAYOUT_XML) Then
            'レイアウト格納XMLファイルから読み出しを行う
            Try
                LayoutNodeList = ModuleSystem.ObjectDeserialize(SysManager.GetLayoutSettingPath(True) & LAYOUT_XML, GetType(List(Of LayoutNode)))
            Catch ex As Exception
                ' A read failure is logged and treated like an empty list, so the tree shows only
                ' the top view and the loose XML files.
                ClassLog.OutLog("ClassLayoutManager.ReadLayoutXml: " & ex.Message, ClassLog.MSGLVL_RESULT_ERR)
                LayoutNodeList = Nothing
            End Try
        ElseIf File.Exists(SysManager.GetLayoutSettingPath(True) & UPDATE_MARK_FILE) = False Then

            '旧管理データのアップデート
            UpdateVB6Setting()
            Try
                ' A failure to write the marker is ignored, and conversion then runs again at the
                ' next start while no tree file exists.
                File.WriteAllText(SysManager.GetLayoutSettingPath(True) & UPDATE_MARK_FILE, Now.ToString & " Update Completed!")
            Catch ex As Exception
            End Try

        End If

        If LayoutNodeList Is Nothing Then
            LayoutNodeList = New List(Of LayoutNode)
        End If

        ' The top view goes in first, so a stored entry with the same name is skipped as a
        ' duplicate by AddTreeNode.
        AddTreeNode(LayoutTreeNode, TYPE_FILE, TOP_LAYOUT_VIEW)
        For index As Integer = 0 To LayoutNodeList.Count - 1
            ' Hidden names keep their shortcut key but get no tree node.
            If IsNeedlessOnTreeNode(LayoutNodeList(index).MyName) Then
                AddShortCutKey(LayoutNodeList(index).MyName, LayoutNodeList(index).FunctionKey)
            Else
                ' Relies on SaveTreeNode's pre-order output: a folder entry is stored before its
                ' children, so the parent node already exists when a child is attached.
                Dim dnode As TreeNode = SearchTreeNode(LayoutTreeNode, LayoutNodeList(index).ParentType, LayoutNodeList(index).ParentName)
                AddTreeNode(dnode, LayoutNodeList(index).MyType, LayoutNodeList(index).MyName)
                AddShortCutKey(LayoutNodeList(index).MyName, LayoutNodeList(index).FunctionKey)
            End If
        Next
        ' Runs after the stored entries so only files not already listed are added.
        SearchRegistrableTreeNode(LayoutNodeList)
    End Sub

    ''' <summary>
    ''' Case-insensitive match against the template name and four resource-defined names; matching
    ''' entries are kept off the tree.
    ''' </summary>
    Private Function IsNeedlessOnTreeNode(ByVal Name As String) As Boolean
        If String.Compare(Name, DEFAULT_LAYOUT_TEMPLATE, True) = 0 Then
            Return True
        ElseIf String.Compare(Name, My.Resources.Res_ClassLayout.Res_FileLayoutE, True) = 0 Then
            Return True
        ElseIf String.Compare(Name, My.Resources.Res_ClassLayout.Res_FileLayoutJ, True) = 0 Then
            Return True
        ElseIf String.Compare(Name, My.Resources.Res_ClassLayout.Res_FileTopViewE, True) = 0 Then
            Return True
        ElseIf String.Compare(Name, My.Resources.Res_ClassLayout.Res_FileTopViewJ, True) = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    'ツリーノード以外に登録可能なファイルを探す
    Private Sub SearchRegistrableTreeNode(ByRef Data As List(Of LayoutNode))
        Dim Files() As String = Directory.GetFiles(SysManager.GetLayoutSettingPath(True), "*.xml")
        Dim RegistrableFile As New ArrayList

        For i As Integer = 0 To Files.GetUpperBound(0)
            ' Array entries are overwritten in place with bare names, so the later comparisons and
            ' AddTreeNode work on names, not paths.
            Files(i) = Path.GetFileNameWithoutExtension(Files(i))
            If IsNeedlessOnTreeNode(Files(i)) Then
                Continue For
            Else
                Dim Found As Boolean = False
                For j As Integer = 0 To Data.Count - 1
                    If String.Compare(Files(i), Data(j).MyName, True) = 0 Then
                        Found = True
                        Exit For
                    End If
                Next
                If Found = False Then
                    RegistrableFile.Add(Files(i))
                End If
            End If
        Next

        For i As Integer = 0 To RegistrableFile.Count - 1
            AddTreeNode(LayoutTreeNode, TYPE_FILE, RegistrableFile(i).ToString)
        Next
    End Sub

    Private Function IsInvalidNode(ByVal n As TreeNode) As Boolean
        Return n Is Nothing
    End Function

    ''' <summary>
    ''' Returns Nothing without adding when a node of the same type and name (case-insensitive)
    ''' already exists anywhere under DestNode; otherwise adds a child keyed and labelled by Name
    ''' and records the name in LayoutNameList.
    ''' </summary>
    Private Function AddTreeNode(ByVal DestNode As TreeNode, ByVal Typ As Integer, ByVal Name As String) As TreeNode
        If SearchTreeNode(DestNode, Typ, Name) IsNot Nothing Then
            Return Nothing
        Else
            Dim tn As TreeNode
            tn = DestNode.Nodes.Add(Name, Name)

            With tn
                .Tag = Typ
                ' Image index 1 marks the top view; every other node, folders included, gets index
                ' 2.
                If Name = TOP_LAYOUT_VIEW Then
                    .ImageIndex = 1
                Else
                    .ImageIndex = 2
                End If
                .SelectedImageIndex = .ImageIndex
            End With

            LayoutNameList.Add(Name)

            Return tn
        End If
    End Function

    ''' <summary>
    ''' Removes the node from the root's child collection and its text from the name list; the
    ''' caller handles the file and shortcut.
    ''' </summary>
    Private Sub DeleteTreeNode(ByVal SelectedNode As TreeNode)
        LayoutTreeNode.Nodes.Remove(SelectedNode)
        LayoutNameList.Remove(SelectedNode.Text)
    End Sub

    ''' <summary>
    ''' Depth-first search: checks the start node itself, then each child in order, recursing into
    ''' folders only; names are compared after UCase, so matching is case-insensitive.
    ''' </summary>
    Private Function SearchTreeNode(ByVal Node As TreeNode, ByVal Typ As Integer, ByVal Name As String) As TreeNode
        If Node Is Nothing Then
            Return Nothing
        ElseIf CInt(Node.Tag) = Typ And UCase(Name) = UCase(Node.Text) Then
            Return Node
        Else
            Node = Node.FirstNode
            While Node IsNot Nothing
                Dim NodeType As Integer = CInt(Node.Tag)
                If NodeType = Typ And UCase(Name) = UCase(Node.Text) Then Return Node
                If NodeType = TYPE_FOLDER Then
                    Dim dnode As TreeNode = SearchTreeNode(Node, Typ, Name)
                    If dnode IsNot Nothing Then Return dnode
                End If
                Node = Node.NextNode
            End While
            Return Nothing
        End If
    End Function

    'レイアウトをもとにファイル操作を行おうとしていたが、とりやめた
    'レコード追加時のレイアウトファイルを列挙する操作が困難なため
    'もともとレイアウト操作は内部的に閉じたものであり
    '外部からの変更は想定されるものではない
    Private Sub SaveTreeNode(ByVal Node As TreeNode, ByVal Data As List(Of LayoutNode))
        If IsInvalidNode(Node) Then
            ' Nothing
        Else
            Node = Node.FirstNode
            While Node IsNot Nothing
                Dim OneData As New LayoutNode
                OneData.ParentName = Node.Parent.Text
                OneData.ParentType = Node.Parent.Tag
                OneData.MyName = Node.Text
                OneData.MyType = Node.Tag
                OneData.FunctionKey = GetShortCutKeyString(OneData.MyName)
                Data.Add(OneData)
                If OneData.MyType = TYPE_FOLDER Then
                    SaveTreeNode(Node, Data)
                End If
                Node = Node.NextNode
            End While
        End If
    End Sub

#Region "旧管理ファイルのアップデート"

    ''' <summary>
    ''' Converts each .ini in the layout settings folder into an .xml of the same name; an .ini
    ''' named like the tree root is first renamed to a free "_OldVersion" name so it does not clash
    ''' with the tree file.
    ''' </summary>
    Private Sub UpdateVB6Setting()
        Dim Files() As String
        Try
            ' If the folder cannot be listed, conversion is skipped entirely.
            Files = Directory.GetFiles(SysManager.GetLayoutSettingPath(True), "*.ini")
        Catch ex As Exception
            Return
        End Try

        For Each FullName As String In Files
            Dim LayoutName As String = Path.GetFileNameWithoutExtension(FullName)
            If LayoutName.ToUpperInvariant = TREEVIEW_TOP_NAME.ToUpperInvariant Then
                'TopViewエントリが既存の場合にファイル名を変更してやる
                Dim NewLayoutName As String = ReName_File(Files, 0)
                ' An empty result means no free name was found; the file is reported and left
                ' unconverted.
                If NewLayoutName = "" Then
                    MsgBox(String.Format(My.Resources.Res_ClassLayout.Res_RenameError, TREEVIEW_TOP_NAME))
                    Continue For
                Else
                    LayoutName = NewLayoutName
                    FileIO.FileSystem.RenameFile(SysManager.GetLayoutSettingPath(True) & "\" & TREEVIEW_TOP_NAME & ".ini", LayoutName & ".ini")
                End If
            End If
            UpdateOneSetting(LayoutName)
        Next

    End Sub

    ''' <summary>
    ''' Returns the first "&lt;root&gt;_OldVersion" or "&lt;root&gt;N_OldVersion" name not used by
    ''' any listed file. Example: if "&lt;root&gt;_OldVersion" is taken, count 1 tries
    ''' "&lt;root&gt;1_OldVersion", then 2, and so on, recursing until no file matches (compared
    ''' case-insensitively).
    ''' </summary>
    Private Function ReName_File(ByVal file_list() As String, ByVal count As Integer) As String
        Dim FileName As String = ""

        If count = 0 Then
            FileName = TREEVIEW_TOP_NAME & "_OldVersion"
        Else
            FileName = TREEVIEW_TOP_NAME & count.ToString & "_OldVersion"
        End If

        For Each OneName As String In file_list
            If Path.GetFileNameWithoutExtension(OneName).ToUpperInvariant = FileName.ToUpperInvariant Then
                If count + 1 > count Then
                    FileName = ReName_File(file_list, count + 1)
                    Exit For
                Else
                    FileName = ""
                    Exit For
                End If
            End If
        Next

        Return FileName
    End Function

    ''' <summary>
    ''' Reads one old .ini layout with VB sequential file I/O into fixed 50-entry arrays. It returns
    ''' True only when the whole read, including the image path line, completes; any exception
    ''' leaves False, and Finally always closes the file handle.
    ''' </summary>
    Private Function ReadOldSetting(ByVal LayoutName As String,
                                     ByRef MoniProperty() As TYPE_MONI_PROPERTY,
                                     ByRef MoniCommentProperty() As TYPE_MONI_COMMENT_PROPERTY,
                                     ByRef ImageFile As String) As Boolean
        ReDim MoniProperty(49)
        ReDim MoniCommentProperty(49)

        Dim MoniTotalNum As Short ' Int32からInt16に変更

        ImageFile = ""

        Dim f As Integer
        f = FreeFile()

        ReadOldSetting = False

        Try
            FileOpen(f, SysManager.GetLayoutSettingPath(True) & LayoutName & ".ini", OpenMode.Input)

            LineInput(f)                                                        'MET version番号読み捨て
            ' The second line, scaled by 1000, becomes the format number that selects the branches
            ' below; for example a line reading 0.008 gives 8.
            MoniTotalNum = Val(LineInput(f)) * 1000                             '旧管理ファイルのアップデートは古いため任意のバージョンに合わせる
            LineInput(f)                                                        'MET MAX表示数番号読み捨て
            LineInput(f)                                                        '日本語フォント読み捨て

            Dim IsLayoutImage As Integer
            Input(f, IsLayoutImage)                                             'Layout上の画面があるかどうか
            LineInput(f)                                                        'layout上の画像サイズX読み捨て
            LineInput(f)                                                        'layout上の画像サイズY読み捨て

            Dim i As Integer
            Dim dZero As Integer
            Dim dZero2 As Integer

            For i = 0 To 49

                With MoniProperty(i)
                    ' For format 5 or less the file holds only 20 monitor entries, so the
                    ' remaining slots are zeroed without consuming input.
                    If MoniTotalNum <= 5 And i >= MAX_FORM_MONI_NUM_5 Then   '<<Meni表示数>>*10000の時
                        .Enable = False
                        .com_id = 0
                        .module_id = 0
                        .module_type = 0
                        dZero = 0
                        dZero2 = 0
                        .Top = 0
                        .Left_Renamed = 0
                        .disp_size = 0
                        .move_enable = False
                        .lngChoose = 0
                    Else
                        ' Each format stores a different field count per entry: 6 and up reads
                        ' twelve, 4–5 eleven, 3 ten. A format below 3 matches no Case, so its
                        ' entries stay at their defaults.
                        Select Case MoniTotalNum
                            Case Is >= 6                        '<<Meni表示数>>*10000 デフォルトは8で起動
                                Input(f, .Enable)               '有効/無効区分
                                Input(f, .com_id)               'CommunicationID
                                Input(f, .module_id)            'モジュールID
                                Input(f, .module_type)          'モジュー歯タイプ
                                Input(f, dZero)                 'Dummy Interval
                                Input(f, dZero2)                'Dummy interval 2
                                Input(f, .Top)                  'Layout位置
                                Input(f, .Left_Renamed)         'Layout位置
                                Input(f, .disp_size)            '表示サイズ
                                Input(f, .move_enable)          'カスタムメニューによるモニタの移動可・不可
                                Input(f, .lngChoose)            'チェックアイテム（無視OK）
                                Input(f, .prev_disp_size)       '変更前の表示サイズ
                            Case 4, 5                           'V4.3以前の場合
                                Input(f, .Enable)               '有効/無効区分
                                Input(f, .com_id)               'CommunicationID
                                Input(f, .module_id)            'モジュールID
                                Input(f, .module_type)          'モジュー歯タイプ
                                Input(f, dZero)                 'Dummy Interval
                                Input(f, dZero2)                'Dummy interval 2
                                Input(f, .Top)                  'Layout位置
                                Input(f, .Left_Renamed)         'Layout位置
                                Input(f, .disp_size)            '表示サイズ
                                Input(f, .move_enable)          'カスタムメニューによるモニタの移動可・不可
                                Input(f, .lngChoose)            'チェックアイテム（無視OK）
                                .prev_disp_size = 0             '変更前の表示サイズ
                            Case 3                              'V4.1以前の場合
                                Input(f, .Enable)               '有効/無効区分
                                Input(f, .com_id)               'CommunicationID
                                Input(f, .module_id)            'モジュールID
                                Input(f, .module_type)          'モジュー歯タイプ
                                Input(f, dZero)                 'Dummy Interval
                                Input(f, dZero2)                'Dummy interval 2
                                Input(f, .Top)                  'Layout位置
                                Input(f, .Left_Renamed)         'Layout位置
                                Input(f, .disp_size)            '表示サイズ
                                Input(f, .move_enable)          'カスタムメニューによるモニタの移動可・不可
                                .lngChoose = 0                  'チェックアイテム（無視OK）
                                .prev_disp_size = 0             '変更前の表示サイズ

                        End Select
                    End If
                End With
            Next i

            LineInput(f)

            ' Format 7 stores five fields per comment, 8 and up adds font size; below 7 there is
            ' no comment block, so every comment stays disabled and none is converted.
            If MoniTotalNum = 7 Then                                            '08/10/27 ファイルがV1.3から変わっていたので

                LineInput(f)                                                    'MET ALL Monitor Point 読み捨て

                For i = 0 To 49

                    With MoniCommentProperty(i)

                        Input(f, .Enable)
                        Input(f, .Top)
                        Input(f, .Left_Renamed)
                        Input(f, .move_enable)
                        Input(f, .comment)

                    End With

                Next i

                LineInput(f)
            ElseIf MoniTotalNum >= 8 Then
                '08/10/27 ファイルバージョンアップ
                LineInput(f)

                For i = 0 To 49

                    With MoniCommentProperty(i)

                        Input(f, .Enable)
                        Input(f, .Top)
                        Input(f, .Left_Renamed)
                        Input(f, .move_enable)
                        Input(f, .comment)
                        Input(f, .font_size)

                    End With

                Next i

                LineInput(f)

            End If

            LineInput(f)

            ' The last line read is the background image path, empty when the layout had none.
            ImageFile = LineInput(f)

            ReadOldSetting = True

        Catch ex As Exception

        Finally
            FileClose(f)
        End Try
    End Function

    ''' <summary>
    ''' Converts one old layout into a new XML save of the same name: monitors and comments are
    ''' mapped, and the background image is copied into the layout folder and stored by file name
    ''' only.
    ''' </summary>
    Private Function UpdateOneSetting(ByVal LayoutName As String) As Boolean
        Dim MoniProperty() As TYPE_MONI_PROPERTY = Nothing
        Dim MoniCommentProperty() As TYPE_MONI_COMMENT_PROPERTY = Nothing
        Dim ImageFile As String = Nothing

        ' A failed read is logged and nothing is written for this layout.
        If ReadOldSetting(LayoutName, MoniProperty, MoniCommentProperty, ImageFile) = False Then
            ClassLog.OutLog("ClassLayoutManager.UpdateOneSetting: Cannot Update " & LayoutName, ClassLog.MSGLVL_RESULT_ERR)
            Return False
        End If

        Dim NewLayout As New ClassLayoutSave
        UpdateOneSettingMonitor(MoniProperty, NewLayout.MonitorData)
        UpdateOneSettingComment(MoniCommentProperty, NewLayout.LayoutParts)

        If ImageFile <> "" Then
            Try
                Dim fn As String = SysManager.GetLayoutSettingPath(True) & Path.GetFileName(ImageFile)
                If File.Exists(fn) = False Then
                    File.Copy(ImageFile, fn)
                Else
                    ' The existing copy is deleted first because File.Copy without the overwrite
                    ' flag would throw on an existing target.
                    File.Delete(fn)
                    File.Copy(ImageFile, fn)
                End If
                ImageFile = Path.GetFileName(ImageFile)
            Catch ex As Exception
                ' If the copy fails, the layout is saved without a background picture.
                ImageFile = ""
            End Try

        End If
        NewLayout.Picture = ImageFile

        Return ModuleSystem.ObjectSerialize(SysManager.GetLayoutSettingPath(True) & LayoutName & ".xml", NewLayout, False)
    End Function

    ''' <summary>
    ''' Maps enabled old monitors to MonitorSave entries. MonitorSize translates the old size code
    ''' by index, for example disp_size 0 becomes size 2 and 3 becomes 4.
    ''' </summary>
    Private Sub UpdateOneSettingMonitor(ByVal OldMonitor() As TYPE_MONI_PROPERTY, ByVal MonList As List(Of MonitorSave))

        Dim MonitorSize() As Integer = New Integer() {2, 1, 0, 4, 3}

        For Each MonitorProp As TYPE_MONI_PROPERTY In OldMonitor
            If MonitorProp.Enable = True Then

                Dim mModule As ClassMeasModule = SysManager.GetMeasModule(MonitorProp.com_id, MonitorProp.module_id)
                ' Monitors whose module no longer exists are dropped, and so are monitors of
                ' module_type MODULE_2321.
                If mModule Is Nothing OrElse MonitorProp.module_type = SysDefine.MODULE_2321 Then Continue For

                Dim m As New MonitorSave

                ' Old positions are in twips and are converted to pixels for the new layout.
                m.Point = New Point(ModuleFormTool.TwipsToPixelsX(Nothing, MonitorProp.Left_Renamed), ModuleFormTool.TwipsToPixelsY(Nothing, MonitorProp.Top))
                m.NowMonitorSize = MonitorSize(MonitorProp.disp_size)
                m.OldMonitosize = MonitorSize(MonitorProp.prev_disp_size)
                m.AllowMove = MonitorProp.move_enable
                m.InternalID = 0
                m.ComID = MonitorProp.com_id
                m.ModuleID = MonitorProp.module_id
                m.ModuleType = MonitorProp.module_type
                ' The member count comes from the live module, not from the old file.
                m.MaxMemberIndex = mModule.MeasMember.GetUpperBound(0)
                m.AlarmColor = Color.Red.ToArgb
                If SysDefine.MODULE_2341 = MonitorProp.module_type _
                    Or SysDefine.MODULE_2342 = MonitorProp.module_type Then
                    m.NormalColor = Color.Blue.ToArgb
                Else
                    m.NormalColor = Color.Lime.ToArgb
                End If
                ' Movable monitors get a grey background and fixed ones white.
                If m.AllowMove = True Then
                    m.BackgroundColor = Color.Gainsboro.ToArgb
                Else
                    m.BackgroundColor = Color.White.ToArgb
                End If
                ' In every branch bit 0 of lngChoose is read and then shifted out, so each item
                ' consumes one bit in order; a clear bit gives 1 and a set bit gives 2. Example:
                ' lngChoose 5 (binary 101) marks item 0 as 2, item 1 as 1 and item 2 as 2.
                Select Case m.ModuleType
                    Case SysDefine.MODULE_2331
                        ' For this type the bits select six classes rather than single members;
                        ' each class expands to member indices through GetMemberIndex for the
                        ' module's wiring.
                        m.ItemEnabled = New Integer(m.MaxMemberIndex) {}
                        Dim Wiring As Integer = DirectCast(mModule, Class2331).Wiring
                        Dim ItemOn As Integer
                        For ClassIndex As Integer = 0 To 5
                            If (MonitorProp.lngChoose And &H1) = 0 Then
                                ItemOn = 1
                            Else
                                ItemOn = 2
                            End If
                            For Each mIndex As Integer In Class2331.GetMemberIndex(ClassIndex, Wiring)
                                m.ItemEnabled(mIndex) = ItemOn
                            Next
                            MonitorProp.lngChoose = MonitorProp.lngChoose >> 1
                        Next
                    Case SysDefine.MODULE_2332
                        Dim ModuleD As Class2332 = mModule
                        ' Seven item flags are true where the bit is clear; ItemEnabled has six
                        ' entries for wiring 0 and three otherwise, and its first Circuit entries
                        ' are set to 1.
                        m.Item2332_Enabled = New Boolean() {False, False, False, False, False, False, False}
                        For index As Integer = 0 To m.Item2332_Enabled.GetUpperBound(0)
                            m.Item2332_Enabled(index) = (MonitorProp.lngChoose And &H1) = 0
                            MonitorProp.lngChoose = MonitorProp.lngChoose >> 1
                        Next
                        If ModuleD.Wiring = 0 Then
                            m.ItemEnabled = New Integer() {0, 0, 0, 0, 0, 0}
                        Else
                            m.ItemEnabled = New Integer() {0, 0, 0}
                        End If
                        For index As Integer = 0 To ModuleD.Circuit - 1
                            m.ItemEnabled(index) = 1
                        Next
                    Case SysDefine.MODULE_2343
                        ' Disabled members are stored as 0 but still consume a bit, so later bits
                        ' stay aligned with member positions.
                        m.ItemEnabled = New Integer(mModule.MeasMember.GetUpperBound(0)) {}
                        For i As Integer = 0 To m.ItemEnabled.GetUpperBound(0)
                            If mModule.MeasMember(i).Enabled = True Then
                                m.ItemEnabled(i) = IIf((MonitorProp.lngChoose And &H1) = 0, 1, 2)
                            Else
                                m.ItemEnabled(i) = 0
                            End If
                            MonitorProp.lngChoose = MonitorProp.lngChoose >> 1
                        Next
                    Case Else
                        m.ItemEnabled = New Integer(m.MaxMemberIndex) {}
                        For i As Integer = 0 To m.ItemEnabled.GetUpperBound(0)
                            If mModule.MeasMember(i).Enabled = True Then
                                m.ItemEnabled(i) = IIf((MonitorProp.lngChoose And &H1) = 0, 1, 2)
                            Else
                                m.ItemEnabled(i) = 0
                            End If
                            MonitorProp.lngChoose = MonitorProp.lngChoose >> 1
                        Next
                End Select

                MonList.Add(m)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Maps enabled old comments to comment parts with fixed styling; the text goes into LinkName
    ''' and the font size comes from the old file, so it is 0 for format 7, which had no size field.
    ''' </summary>
    Private Sub UpdateOneSettingComment(ByVal OldComment() As TYPE_MONI_COMMENT_PROPERTY, ByVal CommentList As List(Of ControlSave))
        For Each OldCommtProp As TYPE_MONI_COMMENT_PROPERTY In OldComment
            If OldCommtProp.Enable = True Then
                Dim NewCommentPrpos As New ControlSave

                NewCommentPrpos.ControlType = EnumLayoutPartsType.Comment
                NewCommentPrpos.ControlTypeForXml = NewCommentPrpos.ControlType
                NewCommentPrpos.AllowMove = OldCommtProp.move_enable
                NewCommentPrpos.BackgroundColor = SystemColors.Control.ToArgb
                NewCommentPrpos.FontColor = Color.Blue.ToArgb

                NewCommentPrpos.FontSize = New ControlSave.FontSave
                NewCommentPrpos.FontSize.GdiCharSet = &H80
                NewCommentPrpos.FontSize.Name = My.Resources.Res_ClassLayout.Res_FontSizeName
                NewCommentPrpos.FontSize.Style = FontStyle.Bold
                NewCommentPrpos.FontSize.GraphicsUnit = GraphicsUnit.Point
                NewCommentPrpos.FontSize.Size = OldCommtProp.font_size
                NewCommentPrpos.LinkName = OldCommtProp.comment
                NewCommentPrpos.Point = New Point(ModuleFormTool.TwipsToPixelsX(Nothing, OldCommtProp.Left_Renamed), ModuleFormTool.TwipsToPixelsY(Nothing, OldCommtProp.Top))
                NewCommentPrpos.Monitor = Nothing
                NewCommentPrpos.TextAlign = ContentAlignment.MiddleCenter
                NewCommentPrpos.AutoSize = True

                CommentList.Add(NewCommentPrpos)
            End If
        Next
    End Sub

#End Region

#End Region

#Region "保存処理"
    'レイアウト保存
    '現在の表示状態から、ファイルへの保存のデータを生成する
    'TabIndex設定の変更はIO関連の処理時に行う
    Public Sub ToClassLayoutSave(ByVal ls As ClassLayoutSave, Optional ByVal forLayoutCheck As Boolean = False)
        Dim offs As Point = LayoutOwnerControl.AutoScrollPosition

#Region "背景設定"
        With ls
            .Picture = Picture
            If String.IsNullOrEmpty(Picture) = True Then
                .PicturePoint = New Point
                .PictureSize = New Size
            Else
                .PicturePoint = AbsLocation(LayoutPictureBox.Location, offs)
                .PictureSize = LayoutPictureBox.Size
            End If
            .PictureColor = (LayoutOwnerControl.BackColor).ToArgb
        End With
#End Region

        Dim Index As Integer = 1

        'マスク処理がある場合はタブオーダー生成を行わない
        If forLayoutCheck = False Then
            'タブオーダー生成
            For i As Integer = 0 To LayoutOwnerControl.Controls.Count - 1
                LayoutOwnerControl.Controls(i).TabIndex = Index
                Index += 1
            Next
        End If

#Region "Monitor設定"
        Dim x As FormBaseMonitor
        For Each x In SysManager.GetAllMonitorFormList()
            Dim m As MonitorSave = x.SaveMonitor
            If forLayoutCheck = False Then
                m.Zindex = x.TabIndex
            End If
            m.Point = AbsLocation(m.Point, offs)
            ls.MonitorData.Add(m)
        Next
#End Region

#Region "レイアウト部品の設定"
        For Each layoutItem As ClassFormControl In LayoutPartsList
            Dim ControlData As ControlSave = layoutItem.ToControlSave

            If forLayoutCheck = False Then
                ControlData.Zindex = layoutItem.LayoutControl.TabIndex
            End If

            ControlData.Point = AbsLocation(ControlData.Point, offs)

            If forLayoutCheck = True Then
                ' In check mode each part masks its data before it is added to the snapshot.
                layoutItem.MaskLayoutItem(ControlData)
            End If

            ' The type is carried in ControlTypeForXml and ControlType is cleared; ReadLayoutXml
            ' and FromClassLayoutSave restore ControlType from ControlTypeForXml.
            ControlData.ControlTypeForXml = ControlData.ControlType
            ControlData.ControlType = EnumLayoutPartsType.None
            ls.LayoutParts.Add(ControlData)
        Next
#End Region

    End Sub

    ''' <summary>
    ''' Converts between screen and layout coordinates by subtracting the scroll offset; see the
    ''' worked example in ToClassLayoutSave.
    ''' </summary>
    Private Function AbsLocation(ByVal p As Point, ByVal offs As Point) As Point
        Return New Point(p.X - offs.X, p.Y - offs.Y)
    End Function

#End Region

#Region "描画処理"

#Region "UI Control"

    ''' <summary>
    ''' Rebuilds the owner control from a save, or clears it when ls is Nothing. The view is hidden
    ''' and layout suspended during the rebuild. Every existing monitor and part is disposed first,
    ''' and the scroll is reset to the origin so saved absolute positions equal client positions. At
    ''' the end all controls are re-added in ascending TabIndex order to restore the saved stacking.
    ''' </summary>
    Private Sub FromClassLayoutSave(ByVal ls As ClassLayoutSave)

        Cursor.Current = Cursors.WaitCursor

        With LayoutOwnerControl

            .Visible = False

            .SuspendLayout() 'ちらつき軽減

            AllMonitorClear()

            ' Without this reset, restored positions would be offset by the current scroll amount.
            .AutoScrollPosition = New Point(0, 0)

            If ls Is Nothing Then
                DrawBackGroundImage(Nothing, Nothing, Nothing)
                LayoutBackGroundColor = Color.White
                For Each o As Control In .Controls
                    With o
                        ' Existing designer controls are pushed 9999 places back so that restored
                        ' parts, whose TabIndex comes from the saved Zindex, sort in front of
                        ' them.
                        .TabIndex += 9999 'デザイナーレイアウトでは全て後ろにする
                    End With
                Next
            Else
                With ls
                    ' Ensures the GIF temp copy exists before drawing; unlike CopyImageFile it
                    ' never copies into the layout folder or prompts.
                    InitSetupImageFile(.Picture)
                    DrawBackGroundImage(.Picture, .PicturePoint, .PictureSize)
                    LayoutBackGroundColor = Color.FromArgb(.PictureColor)
                End With

                For Each o As Control In .Controls
                    With o
                        .TabIndex += 9999 'デザイナーレイアウトでは全て後ろにする
                    End With
                Next

                For Each mp As MonitorSave In ls.MonitorData
                    'ModuleIDの入れ忘れの旧データ対応(v.3.10以前に入れ忘れていたのを補正)
                    Dim Member As SysDefine.MeasMemberSaveLoad
                    With mp
                        Member.InternalID = .InternalID
                        Member.ComID = .ComID
                        Member.ModuleID = .ModuleID
                        Member.ModuleType = .ModuleType
                        Member.MaxMemberIndex = .MaxMemberIndex
                    End With
                    ' A monitor whose module is not found in the current system is skipped.
                    Dim runtimeModule As ClassMeasModule = SysManager.GetMeasModule_Monitor(Member)

                    If runtimeModule IsNot Nothing Then
                        runtimeModule.ShowMonitor(mp)
                    End If
                Next

                For Each ControlData As ControlSave In ls.LayoutParts
                    With ControlData
                        Try
                            ' An entry whose type cannot be restored is skipped instead of
                            ' aborting the whole load.
                            .ControlType = .ControlTypeForXml
                        Catch ex As Exception
                            Continue For
                        End Try
                    End With
                    AddLayoutParts(ControlData)
                Next

                ' Loading while already monitoring raises no new MonitorStarted, so CSVNo is reset
                ' here and line graphs are started directly.
                If SysManager.IsMonitoring = True Then
                    CSVNo = 0
                    For Each layoutItem As ClassFormControl In LayoutPartsList
                        If layoutItem.GetControlType = EnumLayoutPartsType.LineGraph Then
                            layoutItem.MonitorStarted()
                        End If
                    Next
                End If

            End If

            Dim ctrlList As New List(Of Control)

            ' ctrlList is still empty here, so the condition reduces to there being more than one
            ' control.
            If .Controls.Count > 1 AndAlso .Controls.Count <> ctrlList.Count Then

                For Each c As Control In .Controls
                    ctrlList.Add(c)
                Next
                '重ね順の再設定
                ctrlList.Sort(Function(a As Control, b As Control)
                                  ' Ascending TabIndex puts lower values first in the list, which
                                  ' means closer to the front when re-added.
                                  Return a.TabIndex - b.TabIndex
                              End Function)
            End If

            .ResumeLayout() 'ちらつき軽減

            .Visible = True

            Cursor.Current = Cursors.Default

            If .Controls.Count > 1 Then
                .Controls.Clear()
                .Controls.AddRange(ctrlList.ToArray())
                .Update()
            End If

        End With

        Dim isAllTrue As Boolean = False
        Dim isAllFalse As Boolean = False
        ' Called for its side effect: each part reapplies its own edit-menu state; the two result
        ' flags are not used here.
        SetLayoutMenuEditStat(isAllTrue, isAllFalse) 'メニュー制御
    End Sub

    'レイアウト格納コントロール
    Private ReadOnly Property LayoutOwnerControl() As Windows.Forms.ScrollableControl
        Get
            ' Layout controls live on the system manager, so this class never owns or disposes
            ' them.
            Return SysManager.LayoutOwnerControl
        End Get
    End Property

    'レイアウト背景格納Picturebox
    Private ReadOnly Property LayoutPictureBox() As Windows.Forms.PictureBox
        Get
            Return SysManager.LayoutPictureBox
        End Get
    End Property

    'レイアウトのサイズ
    Public ReadOnly Property LayoutSize() As Size
        Get
            Return SysManager.LayoutOwnerControl.Size
        End Get
    End Property

    Public Sub SendToBack_LayoutPictureBox()
        LayoutPictureBox.SendToBack()
    End Sub
#End Region

#Region "背景"

#Region "背景イメージ"

    ''' <summary>
    ''' With no point or size, the image is drawn at its natural size at the origin.
    ''' </summary>
    Public Function ChangeBackGroundImage(ByVal FileName As String) As Boolean
        Return ChangeBackGroundImage(FileName, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' The file is first copied into the layout folder (and to temp for GIF); False when the file
    ''' is missing, the copy fails or the user declines an overwrite.
    ''' </summary>
    Public Function ChangeBackGroundImage(ByVal FileName As String, ByVal ImgPoint As Point, ByVal ImgSize As Size) As Boolean

        If CopyImageFile(FileName) = False Then Return False

        DrawBackGroundImage(FileName, ImgPoint, ImgSize)

        Return True
    End Function

    ''' <summary>
    ''' Clears or draws the background picture box. Without a size the box auto-sizes to the image,
    ''' otherwise the image is stretched to ImgSize. Afterwards Picture holds the bare file name
    ''' when an image was loaded, or an empty string.
    ''' </summary>
    Private Sub DrawBackGroundImage(ByVal FileName As String, ByVal ImgPoint As Point, ByVal ImgSize As Size)

        With LayoutPictureBox

            .Visible = False

            If String.IsNullOrEmpty(FileName) Then
                DrawImageFile(LayoutPictureBox, Nothing, Nothing, Nothing)
            Else
                DrawImageFile(LayoutPictureBox, FileName, Nothing, Nothing)

                ' A Size compared with Nothing is compared with the empty size (0,0), so a zero
                ' size counts as no size given.
                If ImgSize = Nothing Then
                    .SizeMode = Windows.Forms.PictureBoxSizeMode.AutoSize
                Else
                    .SizeMode = Windows.Forms.PictureBoxSizeMode.StretchImage
                    .Size = ImgSize
                End If

                .Location = ImgPoint

                ' The box is shown only when the image actually loaded; DrawImageFile leaves Image
                ' as Nothing on any failure.
                .Visible = (.Image IsNot Nothing)

                If .Visible Then
                    .SendToBack()
                End If

            End If

            If .Image Is Nothing Then
                Picture = ""
            Else
                Picture = Path.GetFileName(FileName)
            End If

        End With

    End Sub

#End Region

    Public Property LayoutBackGroundColor() As System.Drawing.Color
        Get
            Return LayoutOwnerControl.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            LayoutOwnerControl.BackColor = value
        End Set
    End Property
#End Region

#Region "ショートカットキー"

    ''' <summary>
    ''' Turns "F1".."F8" into 1..8 and anything else into 0, for example "F3" gives 3, while "F9",
    ''' "f3", "G1" and an empty string give 0; the check on "F" is case-sensitive.
    ''' </summary>
    Private Function CalcFunctionKeyNumber(ByVal Key As String) As Integer
        If String.IsNullOrEmpty(Key) = True Then
            Return 0
        End If

        If Key(0) <> "F" Then
            Return 0
        End If

        Dim FunctionNumber As Integer
        If Integer.TryParse(Mid(Key, 2, Key.Length - 1), FunctionNumber) = False Then
            Return 0
        End If

        If 1 <= FunctionNumber AndAlso FunctionNumber <= 8 Then
            Return FunctionNumber
        Else
            Return 0
        End If
    End Function

    Private Sub AddShortCutKey(ByVal LayoutName As String, ByVal KeyStr As String)
        AddShortCutKey(LayoutName, CalcFunctionKeyNumber(KeyStr))
    End Sub

    ''' <summary>
    ''' The layout's previous key is cleared first, so a layout holds at most one key; if the slot
    ''' belonged to another layout, that layout loses it.
    ''' </summary>
    Private Sub AddShortCutKey(ByVal LayoutName As String, ByVal KeyNumber As Integer)
        RemoveShortCutKey(LayoutName)

        If 1 <= KeyNumber AndAlso KeyNumber <= 8 Then
            ShortCutKey(KeyNumber - 1) = LayoutName
        End If
    End Sub

    Private Sub RemoveShortCutKey(ByVal LayoutName As String)
        Dim Index As Integer = ShortCutKey.IndexOf(LayoutName)

        If Index >= 0 Then
            ShortCutKey(Index) = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Inverse of the slot mapping: slot index 2 gives "F3"; a layout without a key gives Nothing.
    ''' </summary>
    Private Function GetShortCutKeyString(ByVal LayoutName As String) As String
        Dim Index As Integer = ShortCutKey.IndexOf(LayoutName)

        If Index >= 0 Then
            Return "F" & (Index + 1).ToString
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' An empty slot passes Nothing to LoadLayout, which returns at once on an empty name.
    ''' </summary>
    Public Sub ShortKeyPress(ByVal Key As String)
        Dim ShortCutNumber As Integer = CalcFunctionKeyNumber(Key)

        If ShortCutNumber <> 0 Then
            LoadLayout(ShortCutKey(ShortCutNumber - 1))
        End If
    End Sub

#End Region

#End Region

#Region "操作処理"

#Region "ファイル操作"

#Region "xml読み"
    Public Function ReadLayoutXmlFile(ByVal LayoutName As String) As ClassLayoutSave
        Return ReadLayoutXml(LayoutName)
    End Function

    'レイアウトファイル読みだし
    Private Function ReadLayoutXml(ByVal LayoutName As String) As ClassLayoutSave
        Dim LayoutPrpos As ClassLayoutSave

        Try
            LayoutPrpos = ModuleSystem.ObjectDeserialize(SysManager.GetLayoutSettingPath(True) & LayoutName & ".xml", GetType(ClassLayoutSave))
        Catch ex As Exception
            ClassLog.OutLog("ClassLayoutManager.ReadItemXml: " & ex.Message, ClassLog.MSGLVL_RESULT_ERR)
            LayoutPrpos = Nothing
        End Try

        If LayoutPrpos Is Nothing = True Then
            Return Nothing
        End If

        With LayoutPrpos
            'ControlSave マイグレーション処理
            'コメントデータ
            If .CommentData Is Nothing = False Then
                For Each ControlSave As ControlSave In .CommentData
                    ControlSave.ControlTypeForXml = EnumLayoutPartsType.Comment
                    .LayoutParts.Add(ControlSave)
                Next

                .CommentData = Nothing
            End If
            'ボタンデータ
            If .ButtonData Is Nothing = False Then
                For Each ControlSave As ControlSave In .ButtonData
                    ControlSave.ControlTypeForXml = EnumLayoutPartsType.Button
                    .LayoutParts.Add(ControlSave)
                Next

                .ButtonData = Nothing
            End If
            '測定結果ラベルデータ
            If .MeasLabelData Is Nothing = False Then
                For Each ControlSave As ControlSave In .MeasLabelData
                    ControlSave.ControlTypeForXml = EnumLayoutPartsType.MeasLabel
                    .LayoutParts.Add(ControlSave)
                Next

                .MeasLabelData = Nothing
            End If
            '測定棒グラフデータ
            If .MeasGraphicData Is Nothing = False Then
                For Each ControlSave As ControlSave In .MeasGraphicData
                    ControlSave.ControlTypeForXml = EnumLayoutPartsType.GraphicBar
                    .LayoutParts.Add(ControlSave)
                Next

                .MeasGraphicData = Nothing
            End If
            '小窓データ
            If .PictureData Is Nothing = False Then
                For Each ControlSave As ControlSave In .PictureData
                    ControlSave.ControlTypeForXml = EnumLayoutPartsType.PictureBox
                    .LayoutParts.Add(ControlSave)
                Next

                .PictureData = Nothing
            End If
            'Line Graph
            If .LineGraphData Is Nothing = False Then
                For Each ControlSave As ControlSave In .LineGraphData
                    ControlSave.ControlTypeForXml = EnumLayoutPartsType.LineGraph
                    .LayoutParts.Add(ControlSave)
                Next
                .LineGraphData = Nothing
            End If

            'その他データ
            If .LayoutPartsData Is Nothing = False Then
                For Each ControlSave As ControlSave In .LayoutPartsData
                    ' Entries from this list already carry their own type, so it is copied rather
                    ' than fixed.
                    ControlSave.ControlTypeForXml = ControlSave.ControlType
                    .LayoutParts.Add(ControlSave)
                Next

                .LayoutPartsData = Nothing
            End If
        End With


        Return LayoutPrpos
    End Function
#End Region

#Region "Tree書き"
    ''' <summary>
    ''' Flattens the whole tree and overwrites the tree file each time.
    ''' </summary>
    Private Sub WriteTreeNodeXml()
        Dim Data As New List(Of LayoutNode)
        SaveTreeNode(LayoutTreeNode, Data)

        ModuleSystem.ObjectSerialize(SysManager.GetLayoutSettingPath(True) & LAYOUT_XML, Data, True)
    End Sub
#End Region

#End Region

#Region "レイアウト"

    ''' <summary>
    ''' Case-insensitive match against two resource names and the template name; the top-view name
    ''' is not part of this check.
    ''' </summary>
    Public Function IsReservedName(ByVal Name As String) As Boolean
        If String.Compare(Name, My.Resources.Res_ClassLayout.Res_FileLayoutJ, True) = 0 OrElse _
            String.Compare(Name, My.Resources.Res_ClassLayout.Res_FileLayoutE, True) = 0 OrElse _
            String.Compare(Name, DEFAULT_LAYOUT_TEMPLATE, True) = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Deletes a layout after confirmation, with Cancel as the default button: the node, the
    ''' shortcut and the file are removed and the tree file is rewritten. The top view is refused,
    ''' and a failure to delete the file is ignored.
    ''' </summary>
    Public Sub DeleteLayout(ByVal SelectedNode As TreeNode)
        If IsInvalidNode(SelectedNode) Then Exit Sub

        Dim selected As String = SelectedNode.Text

        If selected = TOP_LAYOUT_VIEW Then
            MsgBox(String.Format(My.Resources.Res_ClassLayout.Res_LayOutNotDelete, TOP_LAYOUT_VIEW))
            Exit Sub
        End If

        If MsgBoxResult.Ok = MsgBox(String.Format(My.Resources.Res_ClassLayout.Res_LayOutDeleteConfirm, selected), MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question) Then
            DeleteTreeNode(SelectedNode)

            RemoveShortCutKey(selected)

            Try
                File.Delete(SysManager.GetLayoutSettingPath(True) & selected & ".xml")
            Catch ex As Exception

            End Try

            WriteTreeNodeXml()
        End If
    End Sub


    Public Sub SaveLayout(ByVal SelectedNode As TreeNode)
        If IsInvalidNode(SelectedNode) Then Exit Sub

        SaveLayout(SelectedNode.Text)
    End Sub

    'レイアウトの保存
    '引数
    '   LayoutName      レイアウト名
    '   IsNewLayout     現在のメニュー　名称を付けて保存　で呼ばれる場合にTrueになる
    '実行時に現在のレイアウトの管理データをテンプレートで上書きするため現在のレイアウトを保存する
    '新しいレイアウトは必ず管理データのテンプレートをもとに作成が行われる
    Public Sub SaveLayout(ByVal LayoutName As String, _
                          Optional ByVal IsAuto As Boolean = True, _
                          Optional ByVal IsNewLayout As Boolean = False, _
                          Optional ByVal IsSaveAs As Boolean = False)

        If IsAuto = False AndAlso LayoutName <> CurrentLayout.CurrentLayoutName Then
            Dim Result As DialogResult

            With New DialogLayoutSave(Me, LayoutNameList.ToArray, ShortCutKey.ToArray, LayoutName, IsNewLayout)
                Result = .ShowDialog
                If Result = Windows.Forms.DialogResult.OK Then
                    LayoutName = .LayoutName
                    ' The chosen name is added to the tree and given its shortcut before the file
                    ' is written, so WriteTreeNodeXml below stores both.
                    AddTreeNode(LayoutTreeNode, TYPE_FILE, LayoutName)
                    AddShortCutKey(LayoutName, .FunctionKeyNumber)
                End If
                .Dispose()
            End With

            If Result <> Windows.Forms.DialogResult.OK Then
                Return
            End If
        End If

        Dim ls As New ClassLayoutSave

        If IsNewLayout Then
            ls = ReadLayoutXml(DEFAULT_LAYOUT_TEMPLATE)
        Else
            ToClassLayoutSave(ls)
        End If

        ModuleSystem.ObjectSerialize(SysManager.GetLayoutSettingPath(True) & LayoutName & ".xml", ls, True)

        WriteTreeNodeXml()

        If IsNewLayout = False Then
            ' Refreshing the snapshot after a normal save keeps the next layout switch from
            ' reporting unsaved changes.
            PrevMemStream = GetMemoryStream()

            CurrentLayout.CurrentLayoutName = LayoutName
            ' Save As reloads the layout just written so the screen reflects the stored file.
            If IsSaveAs = True Then LoadLayout(CurrentLayout.CurrentLayoutName)
        End If

    End Sub
#End Region

#Region "レイアウト読み"
    ''' <summary>
    ''' Ignores Res_FileLayoutE and the layout already shown; all other names go to LoadLayout by
    ''' name.
    ''' </summary>
    Public Sub LoadLayout(ByVal SelectedNode As TreeNode)
        If IsInvalidNode(SelectedNode) Then Exit Sub

        If SelectedNode.Text = My.Resources.Res_ClassLayout.Res_FileLayoutE Then
            'V1.2DOS以前のデフォルトレイアウトファイルは読み込まない
            Exit Sub
        End If

        If SelectedNode.Text = CurrentLayout.CurrentLayoutName Then
            Exit Sub
        End If

        LoadLayout(SelectedNode.Text)
    End Sub

    Public Sub LoadLayout(ByVal LayoutName As String, _
                          Optional ByVal IsDeleteLayout As Boolean = False)
        ' Static, so it lasts for the instance lifetime: it starts True so the first load skips
        ' the unsaved-change check, when there is no baseline yet, and it becomes False after the
        ' first successful load.
        Static Lock As Boolean = True '通常動作開始時のMemoryStreamのチェックを抑止するかどうか初期設定
        Dim Result As Integer 'RESULT OK = 1 CANCEL = 2



        ' Empty names and the root node's text are not layouts and are ignored.
        If String.IsNullOrEmpty(LayoutName) = True OrElse LayoutName = LayoutTreeNode.Text Then Exit Sub

        If File.Exists(SysManager.GetLayoutSettingPath(True) & LayoutName & ".xml") = False Then
            ' A missing file is an error only when it is not the layout currently shown; for the
            ' current layout the load is skipped, and with the BMS option bridge.png becomes the
            ' background.
            If LayoutName <> CurrentLayout.CurrentLayoutName Then
                'レイアウトファイルが存在しない場合の通常動作
                MsgBox(String.Format(My.Resources.Res_ClassLayout.Res_FileExistError, LayoutName), MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            'NO2の場合、且つNO1に依存
            'レイアウトファイルが存在せず、レイアウトが現在ロード中である場合のDOS動作
            If IsOptionBMS() = True Then
                ChangeBackGroundImage(Path.Combine(AppPathYen, "bridge.png"))
            End If
            Exit Sub
        End If
        'NO2の場合、且つNO1に依存
        'システム設定ビルドボタンにて新規作成を行った場合の動作
        'またはレイアウトファイルが存在し、レイアウトが現在ロード中でない場合の通常動作
        'レイアウトの再作成を行う
        'BMS2645用
        If Lock = False AndAlso ModuleAppSetting.IsManageMode Then
            CurrentMemStream = GetMemoryStream() '現在のレイアウトを取得
            If IsSameMemoryStream(PrevMemStream, CurrentMemStream) = False Then '前の状態と比較
                '質問ダイアログ表示
                Result = MsgBox(My.Resources.Res_ClassLayout.Res_ChangeMemoryStream1 & vbCrLf _
                        & My.Resources.Res_ClassLayout.Res_ChangeMemoryStream2 & vbCrLf & vbCrLf _
                        & My.Resources.Res_ClassLayout.Res_ChangeMemoryStream3, MsgBoxStyle.Question _
                        Or MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore)
                ' Cancel aborts the switch, Yes saves the current layout first, and any other
                ' answer continues without saving.
                Select Case Result
                    Case MsgBoxResult.Cancel  'キャンセルボタン押下
                        Exit Sub
                    Case MsgBoxResult.Yes '保存
                        SaveLayout(CurrentLayout.CurrentLayoutName)
                End Select
            End If
        End If

        Dim ls As ClassLayoutSave = ReadLayoutXml(LayoutName)

        If ls Is Nothing Then
            MsgBox(String.Format(My.Resources.Res_ClassLayout.Res_ReadLayoutError, LayoutName), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' Set before FromClassLayoutSave so line graphs restarted there already see the new layout
        ' name.
        CurrentGraphLayoutName = LayoutName

        FromClassLayoutSave(ls)

        Dim node As TreeNode = SearchTreeNode(LayoutTreeNode, TYPE_FILE, LayoutName)

        If node IsNot Nothing Then
            ' The node is selected in the bound TreeView only when the tree is attached to one.
            If node.TreeView Is Nothing = False Then
                node.TreeView.SelectedNode = node
                node.TreeView.Focus()
            End If
        End If
        ' The snapshot taken right after loading becomes the baseline for the next unsaved-change
        ' check.
        PrevMemStream = GetMemoryStream()                       'レイアウト読み出し後にメモリストリームの実体を生成
        Lock = False                                            'ロックの解除状態にする
        CurrentLayout.CurrentLayoutName = LayoutName
        Dim args As New LayoutNameEventArgs(CurrentLayout.CurrentLayoutName)
        RaiseEvent LoadLayoutEvent(args)

    End Sub

    ''' <summary>
    ''' Serializes a check-mode save of the current screen into a new stream positioned at 0; on a
    ''' serialization error it logs and returns whatever the stream holds.
    ''' </summary>
    Private Function GetMemoryStream() As System.IO.MemoryStream
        Dim MemStream As New IO.MemoryStream
        Dim ls As New ClassLayoutSave
        ToClassLayoutSave(ls, True)
        Try
            Dim xmlSerializer As XmlSerializer = New XmlSerializer(ls.GetType)
            xmlSerializer.Serialize(MemStream, ls)
            MemStream.Position = 0 'postionを先頭に
        Catch ex As Exception
            ClassLog.OutLog("ObjectSerialize: " & ls.ToString & ": " & ex.Message, ClassLog.MSGLVL_RESULT_ERR)
        End Try

        Return MemStream
    End Function
    ''' <summary>
    ''' Equal only when lengths match and every byte matches; the loop runs one position past the
    ''' end, where both reads return -1 and so compare equal. Any exception, such as a closed
    ''' stream, counts as different.
    ''' </summary>
    Public Shared Function IsSameMemoryStream(ByVal a As System.IO.MemoryStream, ByVal b As System.IO.MemoryStream) As Boolean
        Try
            If a.Length <> b.Length Then
                Return False
            End If
            a.Position = 0
            b.Position = 0
            For pos As Long = 0 To a.Length
                If a.ReadByte() <> b.ReadByte() Then
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function


#End Region

#Region "モニタークリア"

    ''' <summary>
    ''' Disposes all monitors and parts, then removes the background image and resets the color to
    ''' white.
    ''' </summary>
    Private Sub LayoutClear()
        AllMonitorClear()

        DrawBackGroundImage(Nothing, Nothing, Nothing)
        LayoutBackGroundColor = Color.White
    End Sub

    Private Sub AllMonitorClear()
        For Each Form As FormBaseMonitor In SysManager.GetAllMonitorFormList()
            Form.Dispose()
        Next

        ' Iterates over a copy because disposing a part raises Disposing, and Control_Disposing
        ' then removes it from LayoutPartsList.
        For Each LayoutParts As ClassFormControl In LayoutPartsList.ToArray
            LayoutParts.Dispose()
        Next

    End Sub

    Public Sub MonitorClear()
        ' Both confirmations default to Cancel through DefaultButton2.
        If ModuleSystem.AppMsgBox(My.Resources.Res_ClassLayout.Res_MonitorClear, MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Ok Then
            AllMonitorClear()
        End If
    End Sub

    Public Sub LayoutClearMenu()
        If ModuleSystem.AppMsgBox(My.Resources.Res_ClassLayout.Res_LayoutClear, MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Ok Then
            LayoutClear()
        End If
    End Sub

#End Region

#Region "背景イメージ消去"
    Public Sub ImageClear()
        If ModuleSystem.AppMsgBox(My.Resources.Res_ClassLayout.Res_ImageClear, MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Ok Then
            DrawBackGroundImage(Nothing, Nothing, Nothing)
        End If
    End Sub
#End Region

#Region "パーツ追加処理"

#Region "コメント"

    'コメント入力の追加
    Public Sub AddParts_Comment(ByVal PicMouseDownPoint As Point)
        Dim CommentStr As String

        CommentStr = InputBox(My.Resources.Res_ClassLayout.Res_InputComment, My.Resources.Res_ClassLayout.Res_Comment, "")

        ' InputBox returns an empty string on Cancel, so both Cancel and empty input add nothing.
        If CommentStr = "" Then Return

        AddLayoutParts(EnumLayoutPartsType.Comment, CommentStr, Nothing, PicMouseDownPoint)
    End Sub

#End Region

#Region "モジュール（モニタ）"
    Public Sub AddParts_Monitor(ByVal PicMouseDownPoint As Point)
        AddParts_MeasModule(PicMouseDownPoint)
    End Sub
#End Region

#Region "ボタン"
    Public Sub AddParts_LinkButton(ByVal PicMouseDownPoint As Point)
        ' The dialog lists the existing layout names; the chosen text becomes the button's link
        ' target.
        With New DialogLayoutButton(LayoutNameList.ToArray, Nothing, Nothing)
            .ShowDialog()

            If .DialogResult = Windows.Forms.DialogResult.OK Then
                AddLayoutParts(EnumLayoutPartsType.Button, .ItemList.Text, Nothing, PicMouseDownPoint)
            End If
            .Dispose()
        End With
    End Sub
#End Region

#Region "画像"
    Public Sub AddParts_Picture(ByVal PicMouseDownPoint As Point)
        Dim FileName As String = OpenPictureFileDialog()
        If FileName = "" Then Exit Sub

        ' The picture must first be copied into the layout folder; if that fails or the user
        ' declines to overwrite, nothing is added.
        If CopyImageFile(FileName) = False Then Exit Sub

        AddLayoutParts(EnumLayoutPartsType.PictureBox, FileName, Nothing, PicMouseDownPoint)
    End Sub
#End Region


    Public Sub AddParts_ComWindow(ByVal PicMouseDownPoint As Point)
        AddLayoutParts(EnumLayoutPartsType.ComWindow, "", Nothing, PicMouseDownPoint)
    End Sub

    Public Sub AddParts_ComButton(ByVal PicMouseDownPoint As Point)
        AddLayoutParts(EnumLayoutPartsType.ComButton, "", Nothing, PicMouseDownPoint)
    End Sub

#Region "Command Button 追加"

    ''' <summary>
    ''' Reads name, file and option from the dialog; a missing name, which also covers Cancel, adds
    ''' nothing.
    ''' </summary>
    Public Sub AddParts_CommandButton(ByVal PicMouseDownPoint As Point)
        Dim strName As String = ""
        Dim strFile As String = ""
        Dim strOption As String = ""
        Dim initBoolean As Boolean = False

        Dim ClayoutCMD As New DialogLayoutCommandButton(strName, strFile, strOption, initBoolean)
        ClayoutCMD.ShowDialog()
        If ClayoutCMD.DialogResult = Windows.Forms.DialogResult.OK Then
            strName = IIf(ClayoutCMD.TextName.Text Is Nothing, "", ClayoutCMD.TextName.Text)
            strFile = IIf(ClayoutCMD.TextFile.Text Is Nothing, "", ClayoutCMD.TextFile.Text)
            strOption = IIf(ClayoutCMD.txtOption.Text Is Nothing, "", ClayoutCMD.txtOption.Text)
            initBoolean = ClayoutCMD.ChkDisp.Checked
        End If
        ClayoutCMD.Dispose()

        If strName = "" Then Return

        Dim CommandSetting As New CommandButtonItem()
        CommandSetting.ButtonName = strName
        CommandSetting.CommandFileFullPath = strFile
        CommandSetting.CommandOption = strOption

        AddLayoutParts(EnumLayoutPartsType.CommandButton, CommandSetting, Nothing, PicMouseDownPoint)
    End Sub

#End Region


#Region "マスク"
    Public Sub AddParts_DispObject(ByVal PicMouseDownPoint As Point)
        With New DialogLayoutDispObject(SysManager, Nothing)
            .ShowDialog()

            If .DialogResult = Windows.Forms.DialogResult.OK Then
                AddLayoutParts(EnumLayoutPartsType.DispObject, .GetSetting, Nothing, PicMouseDownPoint)
            End If
            .Dispose()
        End With
    End Sub
#End Region

#Region "測定結果ラベル"
    Public Sub AddParts_MeasLabel(ByVal PicMouseDownPoint As Point, Optional ByVal member As List(Of ClassMeasMember) = Nothing)
        AddParts_ReferedMeasMember(EnumLayoutPartsType.MeasLabel, PicMouseDownPoint, member)
    End Sub
#End Region

#Region "測定結果棒グラフ"
    Public Sub AddParts_Graphic(ByVal PicMouseDownPoint As Point, Optional ByVal member As List(Of ClassMeasMember) = Nothing)
        AddParts_ReferedMeasMember(EnumLayoutPartsType.GraphicBar, PicMouseDownPoint, member)
    End Sub
#End Region

#Region "IO画像"
    Public Sub AddParts_IoPicture(ByVal PicMouseDownPoint As Point, Optional ByVal member As List(Of ClassMeasMember) = Nothing)
        AddParts_ReferedMeasMember(EnumLayoutPartsType.IoPicture, PicMouseDownPoint, member)
    End Sub
#End Region


#Region "Line Graph"
    ''' <summary>
    ''' Builds a line graph directly instead of through AddLayoutParts, passing Init set to True.
    ''' The check is on enabled members, but the graph receives every member of every module.
    ''' </summary>
    Public Sub AddParts_LineGraph(ByVal PicMouseDownPoint As Point, Optional ByVal member As List(Of ClassMeasMember) = Nothing)
        Dim ml As New List(Of ClassMeasModule)(SysManager.GetAllMeasModule())
        If GetAllEnabledMeasMember.Count = 0 Then
            ModuleSystem.AppMsgBox(My.Resources.Res_ClassLayout.Res_itemCount0, MsgBoxStyle.OkOnly)
            Return
        End If

        Dim optionSetting As New Dictionary(Of String, Object)

        '各モジュールからメジャメンバを1 unit分づつ回収
        Dim i As Integer
        Dim smList As List(Of ClassMeasMember) = New List(Of ClassMeasMember)
        For i = 0 To ml.Count - 1
            smList.AddRange(ml(i).MeasMember)
        Next i
        optionSetting.Item("ClassMeasMember") = smList
        optionSetting.Item("Init") = True
        Dim parentControl As Control = LayoutOwnerControl
        Dim item As ClassFormControl = New ClassMeasLineGraph(optionSetting, Nothing, PicMouseDownPoint, parentControl, Me)
        ' Same two handlers as AddLayoutParts attaches, so disposal removes the graph from
        ' LayoutPartsList.
        AddHandler item.Disposing, AddressOf Control_Disposing
        ' メニューの値桁数変更処理
        AddHandler item.MeasValueDigitEvent, AddressOf LayoutManager_MeasValueDigtEvent
        LayoutPartsList.Add(item)
    End Sub
#End Region

#Region "Trend Graph"
    Public Sub AddParts_TrendGraph(ByVal PicMouseDownPoint As Point, Optional ByVal MeasMemberList As List(Of ClassMeasMember) = Nothing)
    End Sub
#End Region

#Region "HiAlarmレベル"
    Public Sub AddParts_AlarmHiLabel(ByVal PicMouseDownPoint As Point, Optional ByVal member As List(Of ClassMeasMember) = Nothing)
        AddParts_ReferedMeasMember(EnumLayoutPartsType.AlarmHiLabel, PicMouseDownPoint, member)
    End Sub
#End Region

#Region "LoAlarmレベル"
    Public Sub AddParts_AlarmLoLabel(ByVal PicMouseDownPoint As Point, Optional ByVal member As List(Of ClassMeasMember) = Nothing)
        AddParts_ReferedMeasMember(EnumLayoutPartsType.AlarmLoLabel, PicMouseDownPoint, member)
    End Sub
#End Region

#Region "Alarm ON/OFFボタン"
    Public Sub AddParts_AlarmOnOff(ByVal PicMouseDownPoint As Point, Optional ByVal member As List(Of ClassMeasMember) = Nothing)
        AddParts_ReferedMeasMember(EnumLayoutPartsType.AlarmOnOff, PicMouseDownPoint, member)
    End Sub
#End Region

#Region "MeasMember's comment"
    ''' <summary>
    ''' Creates the same part type as AddParts_MeasLabel.
    ''' </summary>
    Public Sub AddParts_MeasMemberComment(ByVal PicMouseDownPoint As Point, Optional ByVal member As List(Of ClassMeasMember) = Nothing)
        AddParts_ReferedMeasMember(EnumLayoutPartsType.MeasLabel, PicMouseDownPoint, member)
    End Sub
#End Region


#Region "呼び出しルーチン"
    ''' <summary>
    ''' Offers the given members, or every enabled member, in a selection dialog. With OK, the
    ''' selected member is passed as a one-item list, or an empty list when nothing was selected, in
    ''' which case AddLayoutParts receives no member.
    ''' </summary>
    Private Sub AddParts_ReferedMeasMember(ByVal Parts As EnumLayoutPartsType, ByVal PicMouseDownPoint As Point, Optional ByVal member As List(Of ClassMeasMember) = Nothing)
        Dim members As List(Of ClassMeasMember)

        If member Is Nothing Then
            members = GetAllEnabledMeasMember
        Else
            members = member
        End If

        If members.Count = 0 Then
            ModuleSystem.AppMsgBox(My.Resources.Res_ClassLayout.Res_itemCount0, MsgBoxStyle.OkOnly)
            Return
        End If
        With New DialogLayoutButton(Nothing, members, Nothing)
            .ShowDialog()

            If .DialogResult = Windows.Forms.DialogResult.OK Then
                Dim addMembers As New List(Of ClassMeasMember)
                If .GetSelectMember IsNot Nothing Then
                    addMembers.Add(.GetSelectMember)
                End If
                AddLayoutParts(Parts, addMembers, Nothing, PicMouseDownPoint)
            End If
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Shows a monitor window for the module chosen in the dialog; nothing happens when there are
    ''' no modules or no selection.
    ''' </summary>
    Private Sub AddParts_MeasModule(ByVal PicMouseDownPoint As Point)
        Dim measModuleList As New List(Of ClassMeasModule)(SysManager.GetAllMeasModule())

        If measModuleList.Count = 0 Then
            ModuleSystem.AppMsgBox(My.Resources.Res_ClassLayout.Res_itemCount0, MsgBoxStyle.OkOnly)
            Return
        End If

        With New DialogMeasModuleItem(measModuleList)
            .ShowDialog()

            If .DialogResult = Windows.Forms.DialogResult.OK AndAlso .GetSelectModule IsNot Nothing Then
                .GetSelectModule().ShowMonitor(Nothing)
            End If
            .Dispose()
        End With
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Live layout parts: filled by AddLayoutParts and AddParts_LineGraph, emptied by
    ''' Control_Disposing, and iterated for timer ticks, monitor events, saving and menu state.
    ''' </summary>
    Private LayoutPartsList As New List(Of ClassFormControl)
    ' モニタ相当部品の作成
    Public ReadOnly Property GetAllEnabledMeasMember() As List(Of ClassMeasMember)
        Get
            ' Returns a new list on each read, so callers may change it freely.
            Dim lst As New List(Of ClassMeasMember)
            For Each member As ClassMeasMember In SysManager.GetAllMeasMember
                If member.Enabled = True Then
                    lst.Add(member)
                End If
            Next
            Return lst
        End Get
    End Property

#Region "Layoutメニュー制御"

    ''' <summary>
    ''' Applies one edit/move setting to every part and every monitor window.
    ''' </summary>
    Public Sub AllMonitorLayoutMenuEditChange(ByVal c As Boolean)
        For Each layoutItem As ClassFormControl In LayoutPartsList
            layoutItem.ChangeMenuLayoutEdit(c)
        Next

        For Each Form As FormBaseMonitor In SysManager.GetAllMonitorFormList()
            Form.ChangeMenuMove(c)
        Next
    End Sub

    ''' <summary>
    ''' isAllTrue ends True only if every part and monitor is editable, and isAllFalse only if none
    ''' is; both are False when there are no parts or monitors. Each part also reapplies its own
    ''' state along the way.
    ''' </summary>
    Private Sub SetLayoutMenuEditStat(ByRef isAllTrue As Boolean, ByRef isAllFalse As Boolean)
        isAllTrue = True
        isAllFalse = True
        Dim count As Integer = 0
        For Each layoutItem As ClassFormControl In LayoutPartsList
            Dim b As Boolean = layoutItem.GetMenuLayoutEditStat
            layoutItem.ChangeMenuLayoutEdit(b)
            If b = False Then isAllTrue = False
            If b = True Then isAllFalse = False
            count += 1
        Next

        For Each Form As FormBaseMonitor In SysManager.GetAllMonitorFormList()
            Dim b As Boolean = Form.GetMenuMoveStat
            If b = False Then isAllTrue = False
            If b = True Then isAllFalse = False
            count += 1
        Next

        If count = 0 Then
            isAllTrue = False
            isAllFalse = False
        End If
    End Sub

    Public ReadOnly Property IsAllEditEnabled() As Boolean
        Get
            Dim v1 As Boolean = False
            Dim v2 As Boolean = False
            SetLayoutMenuEditStat(v1, v2)
            Return v1
        End Get
    End Property

    Public ReadOnly Property IsAllEditDisabled() As Boolean
        Get
            Dim v1 As Boolean = False
            Dim v2 As Boolean = False
            SetLayoutMenuEditStat(v1, v2)
            Return v2
        End Get
    End Property

#End Region

    Public ReadOnly Property GraphManager() As ClassGraphDataManager
        Get
            Return GManager
        End Get
    End Property

    Public Sub LineUp_Graph(ByVal graphSize As Size)
    End Sub

    Private Sub Control_Disposing(ByVal sender As ClassFormControl)

        ' Unhooks first so the disposed part holds no reference back to this manager.
        RemoveHandler sender.Disposing, AddressOf Control_Disposing

        LayoutPartsList.Remove(sender)

    End Sub


    ''' <summary>
    ''' Restores a saved part: no creation data, with the position taken from the save.
    ''' </summary>
    Public Sub AddLayoutParts(ByVal SaveData As ControlSave)
        With SaveData
            AddLayoutParts(.ControlType, Nothing, SaveData, .Point)
        End With
    End Sub

    ''' <summary>
    ''' Creates the part object for PartsType and registers it; each part receives the owner control
    ''' and this manager. Simple parts take their creation data by type, while measurement parts
    ''' take a member list. MemberCommentLabel and unknown types return without creating or
    ''' registering anything.
    ''' </summary>
    Public Sub AddLayoutParts(ByVal PartsType As EnumLayoutPartsType, ByVal CreateData As Object, ByVal SaveData As ControlSave, ByVal controlPoint As Point)
        Dim parentControl As Control = LayoutOwnerControl
        Dim item As ClassFormControl = Nothing
        Dim members As List(Of ClassMeasMember)
        Dim member As ClassMeasMember
        Dim sm As List(Of ClassMeasMember)

        Dim optionSetting As Dictionary(Of String, Object)
        Dim ml As List(Of ClassMeasModule)
        Dim i As Integer

        Select Case True
            Case PartsType = EnumLayoutPartsType.Comment
                item = New ClassComment(TryCast(CreateData, String), SaveData, controlPoint, parentControl, Me)
            Case PartsType = EnumLayoutPartsType.Button
                item = New ClassButton(TryCast(CreateData, String), SaveData, controlPoint, parentControl, Me)
            Case PartsType = EnumLayoutPartsType.PictureBox
                item = New ClassPicture(TryCast(CreateData, String), SaveData, controlPoint, parentControl, Me)
            Case PartsType = EnumLayoutPartsType.ComWindow
                item = New Class2300ComWindow(TryCast(CreateData, String), SaveData, controlPoint, parentControl, Me)
            Case PartsType = EnumLayoutPartsType.ComButton
                item = New Class2300ComButton(TryCast(CreateData, String), SaveData, controlPoint, parentControl, Me)
            Case PartsType = EnumLayoutPartsType.DispObject
                item = New ClassDispObject(TryCast(CreateData, DispObjectItem), SaveData, controlPoint, parentControl, Me)
            Case PartsType = EnumLayoutPartsType.CommandButton
                item = New ClassCommandButton(TryCast(CreateData, CommandButtonItem), SaveData, controlPoint, parentControl, Me)
            Case Else ' 測定値表示コントロール
                members = TryCast(CreateData, List(Of ClassMeasMember))
                member = Nothing
                ' Single-member parts use the first member; IoPicture receives the whole list.
                If members IsNot Nothing AndAlso members.Count > 0 Then member = members(0)
                Select Case PartsType
                    'Case EnumLayoutPartsType.PictureBoxは上の処理で実行されるためここでは空処理にする
                    Case EnumLayoutPartsType.PictureBox
                        Return
                    Case EnumLayoutPartsType.MemberCommentLabel
                        '削除時に使用するためMemberCommentLabelは空処理にする。
                        Return
                    Case EnumLayoutPartsType.MeasLabel
                        item = New ClassMeasLabel(member, SaveData, controlPoint, parentControl, Me)
                    Case EnumLayoutPartsType.GraphicBar
                        item = New ClassMeasGraphic(member, SaveData, controlPoint, parentControl, Me)
                    Case EnumLayoutPartsType.IoPicture
                        item = New ClassIoPicture(members, SaveData, controlPoint, parentControl, Me)
                    Case EnumLayoutPartsType.AlarmHiLabel, EnumLayoutPartsType.AlarmLoLabel
                        item = New ClassAlarmLabel(PartsType, member, SaveData, controlPoint, parentControl, Me)
                    Case EnumLayoutPartsType.AlarmOnOff
                        item = New ClassAlarmOnOffButton(member, SaveData, controlPoint, parentControl, Me)
                    Case EnumLayoutPartsType.LineGraph
                        ' レイアウトの再作成用のデータを作成する
                        optionSetting = New Dictionary(Of String, Object)
                        sm = New List(Of ClassMeasMember)

                        ml = New List(Of ClassMeasModule)(GetSystemManager().GetAllMeasModule())
                        For i = 0 To ml.Count - 1
                            sm.AddRange(ml(i).MeasMember)
                        Next i
                        optionSetting.Item("ClassMeasMember") = sm
                        item = New ClassMeasLineGraph(optionSetting, SaveData, controlPoint, parentControl, Me)
                    Case Else
                        Return
                End Select
        End Select

        ' The saved Zindex goes back into TabIndex so the sort in FromClassLayoutSave reproduces
        ' the saved stacking.
        If SaveData IsNot Nothing Then item.LayoutControl.TabIndex = SaveData.Zindex

        AddHandler item.Disposing, AddressOf Control_Disposing
        ' メニューの値桁数変更処理
        AddHandler item.MeasValueDigitEvent, AddressOf LayoutManager_MeasValueDigtEvent
        LayoutPartsList.Add(item)
    End Sub
    'レイアウト画面の表示選択部品を全て削除する
    Public Sub ClearAllMeasMember()
        ' After confirmation, asks each part to drop its measurement members; the parts themselves
        ' remain.
        If MsgBox(My.Resources.Res_ClassLayout.Res_AllMemberClear, MsgBoxStyle.Question Or MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Ok Then
            For Each member As ClassFormControl In LayoutPartsList
                member.ClearMeasMember()
            Next
        End If
    End Sub
    Public Function GetAllLayoutParts() As ClassFormControl()
        Return LayoutPartsList.ToArray
    End Function
#End Region

    ''' <summary>
    ''' Removes the control and reinserts it just before the last one in Controls order, so it moves
    ''' back but stays in front of whatever is last. Example: [A,B,C,P] with A moved gives
    ''' [B,C,A,P].
    ''' </summary>
    Public Sub ControlMoveBackword(ByVal ctrl As Control)
        Dim ctrlList As New List(Of Control)
        If LayoutOwnerControl.Controls.Count > 1 Then

            LayoutOwnerControl.SuspendLayout()
            LayoutOwnerControl.Controls.Remove(ctrl)

            Dim i As Integer
            For i = 0 To LayoutOwnerControl.Controls.Count - 1
                ctrlList.Add(LayoutOwnerControl.Controls(i))
            Next

            ctrlList.Insert(ctrlList.Count - 1, ctrl)

            LayoutOwnerControl.Controls.Clear()
            LayoutOwnerControl.Controls.AddRange(ctrlList.ToArray)

            LayoutOwnerControl.ResumeLayout(False)
        End If
    End Sub
#Region "画像処理"

#Region "ファイルコピー"
    ''' <summary>
    ''' CopyImageFile copies into the layout folder, prompting before overwriting a different file;
    ''' InitSetupImageFile only checks the file and prepares the GIF temp copy.
    ''' </summary>
    Friend Function CopyImageFile(ByVal FileName As String) As Boolean
        Return _CopyImageFile(FileName, False)
    End Function

    Friend Function InitSetupImageFile(ByVal FileName As String) As Boolean
        Return _CopyImageFile(FileName, True)
    End Function

    Private Function _CopyImageFile(ByVal FileName As String, ByVal fInitSetup As Boolean) As Boolean
        If String.IsNullOrEmpty(FileName) = True Then Return False

        ' A bare file name is resolved against the layout settings folder.
        If String.IsNullOrEmpty(Path.GetDirectoryName(FileName)) = True Then
            'ファイル名のみが指定された場合はレイアウトホルダーにあるものとみなす
            FileName = SysManager.GetLayoutSettingPath(True) & FileName
        End If

        If File.Exists(FileName) = False Then
            Return False
        End If

        If fInitSetup = False Then
            Try
                Dim dstName As String = SysManager.GetLayoutSettingPath(True) & Path.GetFileName(FileName)
                If File.Exists(dstName) = False Then
                    File.Copy(FileName, dstName)
                Else
                    ' Files are treated as the same when write time and length match; otherwise
                    ' the user must confirm before the overwrite.
                    If Not IsSameFile(dstName, FileName) Then
                        If Not CheckOverwrite(dstName) Then
                            Return False
                        End If
                        ' Attributes are reset so a read-only target can be overwritten and the
                        ' new copy is not left read-only.
                        File.SetAttributes(dstName, FileAttributes.Normal)
                        File.Copy(FileName, dstName, True)
                        File.SetAttributes(dstName, FileAttributes.Normal)
                    End If
                End If
            Catch ex As Exception
                MsgBox(My.Resources.Res_ClassLayout.Res_CopyImageError & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
                Return False
            End Try
        End If

        ' GIFs also get a copy in the temp folder, which DrawImageFile loads directly. A failure
        ' there aborts only during initial setup; otherwise it is reported and the method still
        ' returns True.
        If IsGifFile(FileName) = True Then
            'GIFのみ テンポラリディレクトリにコピー

            Try
                Dim dstName As String = Path.Combine((Path.GetTempPath), Path.GetFileName(FileName))
                If File.Exists(dstName) = False Then
                    File.Copy(FileName, dstName)
                Else
                    If Not IsSameFile(dstName, FileName) Then
                        File.SetAttributes(dstName, FileAttributes.Normal)
                        File.Copy(FileName, dstName, True)
                        File.SetAttributes(dstName, FileAttributes.Normal)
                    End If
                End If
            Catch ex As Exception
                If fInitSetup = True Then
                    Return False
                End If
                MsgBox(String.Format(My.Resources.Res_ClassLayout.Res_GIFFileCopyError1, Path.GetFileName(FileName)) & vbCrLf & My.Resources.Res_ClassLayout.Res_GIFFileCopyError2, MsgBoxStyle.Information)
                'GIFのテンポラリディレクトリへのコピーは失敗してもOK
            End Try
        End If

        Return True
    End Function
#End Region

    ''' <summary>
    ''' Replaces the picture box image, disposing the previous one first. DirectDraw loads the path
    ''' as given; otherwise a GIF with no point or size is loaded as is from its temp copy, and
    ''' every other case is loaded from the layout folder by file name and redrawn. Any failure,
    ''' including a missing file, leaves Image as Nothing.
    ''' </summary>
    Friend Sub DrawImageFile(ByVal Pic As System.Windows.Forms.PictureBox, ByVal ImageFile As String, ByVal ImagePoint As Point, ByVal ImageSize As Size, Optional ByVal DirectDraw As Boolean = False)

        If Pic.Image IsNot Nothing Then
            Pic.Image.Dispose()
            Pic.Image = Nothing
        End If

        If String.IsNullOrEmpty(ImageFile) = True Then
            Exit Sub
        End If

        Try

            If DirectDraw = True Then
                If File.Exists(ImageFile) = False Then

                    Exit Sub
                End If

                'オリジナルデータ img ファイルから読み込み
                Dim img As Image = New Bitmap(ImageFile)

                If ImageSize = Nothing Then
                    ImageSize = img.Size
                End If

                'テンポラリファイルから作成（拡大・縮小）
                Pic.Image = Redraw(img, ImagePoint, ImageSize, Drawing2D.InterpolationMode.HighQualityBicubic)

                img.Dispose()

            Else

                If IsGifFile(ImageFile) Then
                    If ImagePoint = Nothing Then
                        If ImageSize = Nothing Then
                            ImageFile = Path.GetTempPath() & Path.GetFileName(ImageFile)
                            If File.Exists(ImageFile) = False Then
                                Exit Sub
                            End If
                            ' The bitmap keeps its source file open while it is in use, so loading
                            ' from the temp copy leaves the layout-folder file free.
                            Pic.Image = New Bitmap(ImageFile)
                            Exit Sub
                        End If
                    End If
                End If

                ImageFile = SysManager.GetLayoutSettingPath(True) & Path.GetFileName(ImageFile)
                If File.Exists(ImageFile) = False Then
                    Exit Sub
                End If

                'オリジナルデータ img ファイルから読み込み
                Dim img As Image = New Bitmap(ImageFile)

                If ImageSize = Nothing Then
                    ImageSize = img.Size
                End If

                'テンポラリファイルから作成（拡大・縮小）
                Pic.Image = Redraw(img, ImagePoint, ImageSize, Drawing2D.InterpolationMode.HighQualityBicubic)

                ' The source bitmap is disposed after redrawing, releasing its file, since the box
                ' holds only the new bitmap.
                img.Dispose()

            End If

        Catch ex As Exception
        End Try
    End Sub

#Region "Utility Functions"
    Private Shared Function IsGifFile(ByVal s As String) As Boolean
        ' Extension check only, case-insensitive.
        Return Path.GetExtension(s).ToUpperInvariant() = ".GIF"
    End Function

    ''' <summary>
    ''' An error reading either file counts as different, so the caller goes on to copy.
    ''' </summary>
    Private Shared Function IsSameFile(ByVal a As String, ByVal b As String) As Boolean
        Try
            Dim fiA As New FileInfo(a)
            Dim fiB As New FileInfo(b)

            If fiA.LastWriteTime = fiB.LastWriteTime AndAlso fiA.Length = fiB.Length Then
                Return True
            End If

            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Shared Function CheckOverwrite(ByVal a As String) As Boolean
        Return (MsgBoxResult.Yes = MsgBox(String.Format(My.Resources.Res_ClassLayout.Res_CheckOverwrite1, Path.GetFileName(a)) & vbCrLf & My.Resources.Res_ClassLayout.Res_CheckOverwrite2 & vbCrLf & vbCrLf & My.Resources.Res_ClassLayout.Res_CheckOverwrite3, MsgBoxStyle.Information Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2))
    End Function


#End Region

#Region "画像リサイズ"
    ''' <summary>
    ''' Draws Source scaled to Size on a canvas enlarged by Point, leaving the offset area empty.
    ''' Example: point (10,5) and size 100x50 give a 110x55 bitmap with the image at (10,5). A null
    ''' source or a non-positive size throws, and DrawImageFile catches that.
    ''' </summary>
    Private Shared Function Redraw(ByVal Source As Image, ByVal Point As Point, ByVal Size As Size, Optional ByVal Quality As Drawing2D.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic) As Image
        'nullを調べる
        If IsNothing(Source) = True Then
            Throw New NullReferenceException(My.Resources.Res_ClassLayout.Res_NullReferenceException)
        End If

        If Size.Width <= 0 OrElse Size.Height <= 0 Then
            Throw New ArgumentException(My.Resources.Res_ClassLayout.Res_ArgumentException)
        End If

        Dim rectDest As Rectangle
        rectDest.Width = Size.Width
        rectDest.Height = Size.Height
        'Bitmapオブジェクトを作成する
        Dim bmpDest As New Bitmap(rectDest.Width + Point.X, rectDest.Height + Point.Y)
        'ImageオブジェクトのGraphicsオブジェクトを作成する
        Dim g As Graphics = Graphics.FromImage(bmpDest)
        '補間方法を指定する
        g.InterpolationMode = Quality
        '縮小した画像を描画する
        g.DrawImage(Source, Point.X, Point.Y, rectDest.Width, rectDest.Height)
        g.Dispose()

        Return bmpDest
    End Function
#End Region

    ''' <summary>
    ''' Returns the chosen path, or an empty string when the dialog is cancelled.
    ''' </summary>
    Public Shared Function OpenPictureFileDialog() As String
        Dim DLG_OpenPicture As New OpenFileDialog

        Dim PicturePath As String = ""

        'Filterを指定する
        '##v8.40 Microsoft update12をインストールすると変わる可能性ありなのでタイトルだけを日本語表示
        DLG_OpenPicture.Filter = My.Resources.Res_ClassLayout.Res_Filter
        DLG_OpenPicture.ShowHelp = False
        'タイトルを設定する
        DLG_OpenPicture.Title = My.Resources.Res_ClassLayout.Res_Title1
        '複数のファイルは選択しない
        DLG_OpenPicture.Multiselect = False

        '注意!画像が編集されるので上書き保存は危険
        'ダイアログを表示する
        If DLG_OpenPicture.ShowDialog = Windows.Forms.DialogResult.OK Then
            PicturePath = DLG_OpenPicture.FileName
        End If

        DLG_OpenPicture.Dispose()

        Return PicturePath

    End Function

#End Region

End Class
