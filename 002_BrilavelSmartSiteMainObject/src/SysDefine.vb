' Holds the shared constants and helpers that identify module types across the program: integer
' type codes, icon indices, single-bit masks, and three parallel arrays that map each listed type
' code to a display name and a model-number string. Predicate functions sort type codes into PC,
' server, COM and measurement families, and several predicates are built from others, so changing
' one set changes the combined tests too. Tree-view helpers put module objects in TreeNode.Tag and
' build node text and icons from the type code. A hidden form is created on first use only to
' supply the image lists. MakeMeasMemberSaveLoad flattens a COM module, a measurement module or a
' single member into one serializable record.
Imports Brilavel.SmartSite.MainObject.My.Resources


'全体から使用する定数等

Partial Public Module SysDefine

    'モジュールタイプ
    '最大モジュール数
    Public Const MAX_MODULE_COUNT As Integer = 63
    '最大ＣＯＭ番号
    Public Const MAX_COM_MODULE_COUNT As Integer = 89

    ''' <summary>
    ''' Lies one above MAX_COM_MODULE_COUNT (89), so it falls outside the range 0 to 89 that the
    ''' numbered COM constants describe.
    ''' </summary>
    Public Const MODULE_VCOM_COMID As Integer = 90

    ''' <summary>
    ''' Returned by GetModelModuleType when nothing matches. It is not in ModuleList, so the name
    ''' and model lookups give "" for it, and GetImageIndex falls to its Case Else.
    ''' </summary>
    Public Const MODULE_NONE As Integer = -1

    ''' <summary>
    ''' Type codes are compared by value everywhere, so each must stay unique; the low codes run 0
    ''' to 16, with MODULE_HUB taking 17 further down.
    ''' </summary>
    Public Const MODULE_2301 As Integer = 0 'Z2001
    Public Const MODULE_2302 As Integer = 1 'Z2002
    Public Const MODULE_2303 As Integer = 2 'Z2003 
    Public Const MODULE_2304 As Integer = 3 'Z2004
    Public Const MODULE_2305 As Integer = 4 'Z2005
    Public Const MODULE_2331 As Integer = 5 'Z2331

    ''' <summary>
    ''' Appears in no array and no predicate below, so IsModuleTypeMeas and Is2300MeasModule both
    ''' return True for it, its name and model lookups return "", and its icon is ICO_VCOM.
    ''' </summary>
    Public Const MODULE_xxxx As Integer = 6

    Public Const MODULE_2351 As Integer = 7 'Z2351
    Public Const MODULE_2352 As Integer = 8 'Z2352
    Public Const MODULE_2353 As Integer = 9 'Z2353
    Public Const MODULE_2341 As Integer = 10 ' 2341
    Public Const MODULE_2342 As Integer = 11 '2342
    Public Const MODULE_2343 As Integer = 12 ' 2343
    Public Const MODULE_2332 As Integer = 13 ' 2332
    Public Const MODULE_2321 As Integer = 14 '2321
    Public Const MODULE_2306 As Integer = 15 ' 2306
    Public Const MODULE_2354 As Integer = 16 ' 2354

    ''' <summary>
    ''' Only ClassPC reports this code; it is not in ModuleList, so GetDefaultModuleName gives ""
    ''' and the PC node text comes from ClassPC.ModuleComment instead.
    ''' </summary>
    Public Const MODULE_PC As Integer = 100 'PC
    Public Const MODULE_FAS As Integer = 101 'FAS
    Public Const MODULE_CALC As Integer = 102 '計算
    Public Const MODULE_VCOM As Integer = 103 '仮想コム
    ''' <summary>
    ''' These two codes sit outside the sequence 110 to 146 used by the other instrument types;
    ''' lookups still work because every comparison is by value.
    ''' </summary>
    Public Const MODULE_2352EZL As Integer = 108
    Public Const MODULE_2351LAN As Integer = 207 'LAN
    Public Const MODULE_LR8400 As Integer = 110  'HiLogger
    Public Const MODULE_LR8410 As Integer = 111
    Public Const MODULE_PQ3100 As Integer = 112
    Public Const MODULE_PW3360 As Integer = 113
    Public Const MODULE_PW3365 As Integer = 114
    Public Const MODULE_PW3390 As Integer = 115
    Public Const MODULE_3390 As Integer = 116
    Public Const MODULE_PW6001 As Integer = 117
    Public Const MODULE_PQ3198 As Integer = 118
    Public Const MODULE_MR6000 As Integer = 119
    Public Const MODULE_MR8875 As Integer = 120
    Public Const MODULE_LR8401 As Integer = 121
    Public Const MODULE_LR8402 As Integer = 122
    Public Const MODULE_LR8416 As Integer = 123
    Public Const MODULE_LR8450 As Integer = 124
    Public Const MODULE_PW8001 As Integer = 125
    Public Const MODULE_PW3335 As Integer = 126
    Public Const MODULE_PW3336 As Integer = 127
    Public Const MODULE_PW3337 As Integer = 128
    Public Const MODULE_IM2704 As Integer = 129
    Public Const MODULE_RM3545A As Integer = 130
    Public Const MODULE_RM3546 As Integer = 131
    Public Const MODULE_MR8847A As Integer = 132
    Public Const MODULE_BT5525 As Integer = 133
    Public Const MODULE_ST5680 As Integer = 134
    Public Const MODULE_BT6065 As Integer = 135
    Public Const MODULE_BT6075 As Integer = 136
    Public Const MODULE_IM3523A As Integer = 137
    Public Const MODULE_IM2706 As Integer = 138
    Public Const MODULE_LR8101 As Integer = 139
    Public Const MODULE_LR8102 As Integer = 140
    Public Const MODULE_BT4560_50 As Integer = 141
    Public Const MODULE_DM7275 As Integer = 142
    Public Const MODULE_DM7276 As Integer = 143
    Public Const MODULE_MR8848 As Integer = 144
    Public Const MODULE_PW4001 As Integer = 145
    Public Const MODULE_BT4560_60 As Integer = 146


    ''' <summary>
    ''' Part of the low code range next to 0 to 16. IsModuleTypeCom counts it as COM, so
    ''' IsModuleTypeMeas returns False for it.
    ''' </summary>
    Public Const MODULE_HUB As Integer = 17

    Public Const CALC_MODEL As String = "CALC"
    Public Const CALC_SERIAL As String = "999999999"

    ''' <summary>
    ''' Joins the two constants with "#", giving "CALC#999999999".
    ''' </summary>
    Public Const CALC_MODEL_SERIAL As String = CALC_MODEL & "#" & CALC_SERIAL

    '2進数
    Public Const BIT0 As Integer = &H1
    ''' <summary>
    ''' Each BITn equals 2 to the power n; BIT15 is written in decimal as 32768, which is
    ''' &amp;H8000.
    ''' </summary>
    Public Const BIT1 As Integer = &H2
    Public Const BIT2 As Integer = &H4
    Public Const BIT3 As Integer = &H8
    Public Const BIT4 As Integer = &H10
    Public Const BIT5 As Integer = &H20
    Public Const BIT6 As Integer = &H40
    Public Const BIT7 As Integer = &H80
    Public Const BIT8 As Integer = &H100
    Public Const BIT9 As Integer = &H200
    Public Const BIT10 As Integer = &H400
    Public Const BIT11 As Integer = &H800
    Public Const BIT12 As Integer = &H1000
    Public Const BIT13 As Integer = &H2000
    Public Const BIT14 As Integer = &H4000
    Public Const BIT15 As Integer = 32768


    ''' <summary>
    ''' Icon indices point into the image lists supplied by FormShared; several type codes share one
    ''' index, for example 2301 to 2305 all use 1.
    ''' </summary>
    Public Const ICO_PC As Integer = 0
    Public Const ICO_2301 As Integer = 1
    Public Const ICO_2302 As Integer = 1
    Public Const ICO_2303 As Integer = 1
    Public Const ICO_2304 As Integer = 1
    Public Const ICO_2305 As Integer = 1
    Public Const ICO_2331 As Integer = 2
    Public Const ICO_2332 As Integer = 3
    Public Const ICO_2341 As Integer = 4
    Public Const ICO_2342 As Integer = 4
    Public Const ICO_2343 As Integer = 5
    Public Const ICO_2351 As Integer = 6
    Public Const ICO_2352 As Integer = 7
    Public Const ICO_2353 As Integer = 8
    Public Const ICO_2351LAN As Integer = 9
    Public Const ICO_2352EZL As Integer = 10
    Public Const ICO_FAS As Integer = 11
    Public Const ICO_2321 As Integer = 12
    Public Const ICO_2306 As Integer = 13
    Public Const ICO_2354 As Integer = 14
    ''' <summary>
    ''' Index 15 is shared with ICO_VCOM and ICO_CALC, so those types and every unmatched type draw
    ''' the same image slot.
    ''' </summary>
    Public Const ICO_BLANK As Integer = 15

    ''' <summary>
    ''' GetImageIndex never returns this index; it serves whatever code draws individual measurement
    ''' members.
    ''' </summary>
    Public Const ICO_MEASMEMBER As Integer = 16

    Public Const ICO_VCOM As Integer = 15
    Public Const ICO_CALC As Integer = 15

    Public Const ICO_LR8400 As Integer = 19
    Public Const ICO_LR8410 As Integer = 20
    Public Const ICO_PQ3100 As Integer = 21
    Public Const ICO_PW3360 As Integer = 22
    Public Const ICO_HUB As Integer = 23
    Public Const ICO_PW3365 As Integer = 24
    Public Const ICO_PW3390 As Integer = 25
    Public Const ICO_3390 As Integer = 26
    Public Const ICO_PW6001 As Integer = 27
    Public Const ICO_PQ3198 As Integer = 28
    Public Const ICO_MR6000 As Integer = 29
    Public Const ICO_MR8875 As Integer = 30
    Public Const ICO_LR8450 As Integer = 31
    Public Const ICO_PW8001 As Integer = 32
    Public Const ICO_PW3335 As Integer = 33
    Public Const ICO_IM2704 As Integer = 34
    Public Const ICO_RM3545A As Integer = 35
    Public Const ICO_RM3546 As Integer = 36
    Public Const ICO_MR8847A As Integer = 37
    Public Const ICO_BT5525 As Integer = 38
    Public Const ICO_ST5680 As Integer = 39
    Public Const ICO_BT6065 As Integer = 40
    Public Const ICO_BT6075 As Integer = 41
    Public Const ICO_IM3523A As Integer = 42
    Public Const ICO_IM2706 As Integer = 43
    Public Const ICO_LR8101 As Integer = 44
    Public Const ICO_BT4560_50 As Integer = 45
    Public Const ICO_DM7275 As Integer = 46
    Public Const ICO_DM7276 As Integer = 47
    Public Const ICO_MR8848 As Integer = 48
    Public Const ICO_PW4001 As Integer = 49
    Public Const ICO_BT4560_60 As Integer = 50

    ''' <summary>
    ''' Pairs the module an error belongs to with its message text, so a caller can report the text
    ''' and still locate the affected module.
    ''' </summary>
    Public Class ClassErrorMsg
        Public Obj As IModule
        Public ErrMsg As String

        Public Sub New(a_Obj As IModule, a_ErrMsg As String)
            Obj = a_Obj
            ErrMsg = a_ErrMsg
        End Sub

    End Class


    ''' <summary>
    ''' Gives the PC tree node a fixed identity: ID is always 0, the type is MODULE_PC, the settings
    ''' call returns Cancel without opening any form, and SaveFile reports success without writing
    ''' anything.
    ''' </summary>
    Public Class ClassPC
        Implements IModule


        Public ReadOnly Property ID As Integer Implements IModule.ID
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property ModuleType As Integer Implements IModule.ModuleType
            Get
                Return MODULE_PC
            End Get
        End Property

        Public ReadOnly Property ModuleComment As String
            Get
                ' Not part of IModule; SetPC reads it for the node text because the PC type has no
                ' entry in ResString.
                Return Global.My.Resources.Res_Common.Res_PC
            End Get
        End Property

        Public Function ShowSettingForm() As DialogResult Implements IModule.ShowSettingForm
            Return Windows.Forms.DialogResult.Cancel
        End Function

        Public Function SaveFile() As Boolean Implements IModule.SaveFile
            Return True
        End Function


    End Class

    ''' <summary>
    ''' Contract shared by tree objects; MakeViewText casts its argument to this interface first and
    ''' then uses ModuleType to choose a concrete class.
    ''' </summary>
    Public Interface IModule
        ReadOnly Property ID As Integer
        ReadOnly Property ModuleType As Integer
        Function ShowSettingForm() As DialogResult
        Function SaveFile() As Boolean
    End Interface

    ''' <summary>
    ''' テスト計算入力チェック用 ＰＣオブジェクト
    ''' </summary>
    ''' <remarks></remarks>
    Private ObjPC As New ClassPC

    ''' <summary>
    ''' Stays Nothing until one of the image-list getters first runs; both getters then share this
    ''' one instance.
    ''' </summary>
    Private HideForm As Forms.FormShared

    ''' <summary>
    ''' Linear search of ModuleList that returns the ResString entry at the same index. For example,
    ''' MODULE_LR8400 (110) sits at index 21 and gives Res_ModuleLR8400, while MODULE_PC (100) is
    ''' absent and gives "".
    ''' </summary>
    Public ReadOnly Property GetDefaultModuleName(ModuleType As Integer) As String
        Get
            For n As Integer = 0 To ModuleList.GetUpperBound(0)
                If ModuleType = ModuleList(n) Then
                    Return ResString(n)
                End If
            Next

            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Same search as GetDefaultModuleName but reads ModuleNumber; for example MODULE_FAS sits at
    ''' index 20 and returns "2371".
    ''' </summary>
    Public ReadOnly Property GetModuleModelNumber(ModuleType As Integer) As String
        Get
            For n As Integer = 0 To ModuleList.GetUpperBound(0)
                If ModuleType = ModuleList(n) Then
                    Return ModuleNumber(n)
                End If
            Next

            Return ""
        End Get
    End Property

    ''' <summary>
    ''' ModuleList, ResString and ModuleNumber are parallel, with 59 entries each. A new type must
    ''' go into the same position in all three, or the name and model lookups return another type's
    ''' strings. Array order also sets which entry wins in GetModelModuleType.
    ''' </summary>
    Private ModuleList() As Integer = New Integer() {
         MODULE_2301, MODULE_2302, MODULE_2303, MODULE_2304, MODULE_2305, MODULE_2331,
         MODULE_2332, MODULE_2341, MODULE_2342, MODULE_2343,
         MODULE_2321, MODULE_2306, MODULE_2351, MODULE_2352,
         MODULE_2353, MODULE_2354,
         MODULE_2351LAN, MODULE_2352EZL, MODULE_VCOM,
         MODULE_CALC, MODULE_FAS,
    MODULE_LR8400, MODULE_LR8401, MODULE_LR8402,
         MODULE_LR8410, MODULE_LR8416, MODULE_LR8450,
         MODULE_LR8101, MODULE_LR8102,
         MODULE_PQ3100, MODULE_PW3360, MODULE_HUB, MODULE_PW3365, MODULE_PW3390, MODULE_3390, MODULE_PW6001,
         MODULE_PQ3198, MODULE_MR6000, MODULE_MR8875, MODULE_MR8847A, MODULE_MR8848, MODULE_PW8001, MODULE_PW4001,
         MODULE_PW3335, MODULE_PW3336, MODULE_PW3337, MODULE_IM2704, MODULE_RM3545A, MODULE_RM3546, MODULE_BT5525,
         MODULE_ST5680, MODULE_BT6065, MODULE_BT6075, MODULE_IM3523A, MODULE_IM2706, MODULE_BT4560_50, MODULE_BT4560_60,
         MODULE_DM7275, MODULE_DM7276
            }

    Private ResString() As String =
        New String() {
        Res_Common.Res_Module2301, Res_Common.Res_Module2302, Res_Common.Res_Module2303, Res_Common.Res_Module2304, Res_Common.Res_Module2305, Res_Common.Res_Module2331, Res_Common.Res_Module2332,
        Res_Common.Res_Module2341, Res_Common.Res_Module2342, Res_Common.Res_Module2343,
        Res_Common.Res_Module2321, Res_Common.Res_Module2306, Res_Common.Res_Module2351, Res_Common.Res_Module2352, Res_Common.Res_Module2353, Res_Common.Res_Module2354,
        Res_Common.Res_Module2351LAN, Res_Common.Res_Module2352EZL,
        Res_Common.Res_ModuleVCOM, Res_Common.Res_ModuleCALC, Res_Common.Res_ModuleFAS, Res_Common.Res_ModuleLR8400, Res_Common.Res_ModuleLR8401, Res_Common.Res_ModuleLR8402, Res_Common.Res_ModuleLR8410, Res_Common.Res_ModuleLR8416, Res_Common.Res_ModuleLR8450, Res_Common.Res_ModuleLR8101, Res_Common.Res_ModuleLR8102,
        Res_Common.Res_ModulePQ3100, Res_Common.Res_ModulePW3360, Res_Common.Res_ModuleHUB, Res_Common.Res_ModulePW3365, Res_Common.Res_ModulePW3390, Res_Common.Res_Module3390, Res_Common.Res_ModulePW6001,
        Res_Common.Res_ModulePQ3198, Res_Common.Res_ModuleMR6000, Res_Common.Res_ModuleMR8875, Res_Common.Res_ModuleMR8847A, Res_Common.Res_ModuleMR8848, Res_Common.Res_ModulePW8001, Res_Common.Res_ModulePW4001,
        Res_Common.Res_ModulePW3335, Res_Common.Res_ModulePW3336, Res_Common.Res_ModulePW3337,
        Res_Common.Res_ModuleIM2704, Res_Common.Res_ModuleRM3545A, Res_Common.Res_ModuleRM3546, Res_Common.Res_ModuleBT5525,
        Res_Common.Res_ModuleST5680, Res_Common.Res_ModuleBT6065, Res_Common.Res_ModuleBT6075, Res_Common.Res_ModuleIM3523A, Res_Common.Res_ModuleIM2706, Res_Common.Res_ModuleBT4560_50, Res_Common.Res_ModuleBT4560_60,
        Res_Common.Res_ModuleDM7275, Res_Common.Res_ModuleDM7276
    }

    ''' <summary>
    ''' GetModelModuleType matches these strings as substrings of a model text, not as whole values,
    ''' so an entry that is contained in a later one can take precedence over it.
    ''' </summary>
    Private ModuleNumber() As String =
        New String() {
        "2301", "2302", "2303", "2304", "2305", "2331",
        "2332", "2341", "2342", "2343", "2321", "2306",
        "2351", "2352", "2353", "2354", "2351+2353", "2352EZL",
        "VCom", "CALC", "2371", "LR8400", "LR8401", "LR8402", "LR8410", "LR8416", "LR8450", "LR8101", "LR8102",
        "PQ3100", "PW3360", "HUB", "PW3365", "PW3390", "3390", "PW6001", "PQ3198", "MR6000", "MR8875", "MR8847A", "MR8848", "PW8001", "PW4001",
        "PW3335", "PW3336", "PW3337",
        "IM2704", "RM3545A", "RM3546", "BT5525", "ST5680", "BT6065", "BT6075", "IM3523A", "IM2706", "BT4560-50", "BT4560-60",
        "DM7275", "DM7276"
    }

    ''' <summary>
    ''' PCオブジェクト取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPC() As ClassPC
        ' Returns the one module-level instance every time, so reference comparisons such as
        ' SearchTreeNode's Is test can find the PC node.
        Return ObjPC
    End Function

    ''' <summary>
    ''' TreeNodeにPCオブジェクトデータを設定する
    ''' </summary>
    ''' <param name="Node"></param>
    ''' <remarks></remarks>
    Public Sub SetPC(ByVal Node As Windows.Forms.TreeNode)
        ' The Tag holds the object itself so that SearchTreeNode can later find this node by
        ' reference.
        Node.Tag = ObjPC
        Node.Text = ObjPC.ModuleComment
        Node.ImageIndex = GetImageIndex(MODULE_PC)
        ' Copies ImageIndex so the icon does not change when the node is selected.
        Node.SelectedImageIndex = Node.ImageIndex
    End Sub

    ''' <summary>
    ''' TreeNodeに指定したオブジェクト設定されているか検索する
    ''' </summary>
    ''' <param name="Node">検索に使用する先頭のＴｒｅｅＮｏｄｅ</param>
    ''' <param name="Obj">探すオブジェクト</param>
    ''' <returns></returns>
    ''' <remarks>見つかった最初のＴａｇオブジェクトに設定されているノードのアドレスを返す</remarks>
    Public Function SearchTreeNode(ByVal Node As Windows.Forms.TreeNode, ByVal Obj As Object) As Windows.Forms.TreeNode
        ' Searches depth-first, checking a node before its children and each child's whole subtree
        ' before the next sibling. Matching uses Is, so only the same instance counts, not an
        ' equal one, and the first hit in that order is returned.
        If Node Is Nothing Then Return Nothing

        '自分に設定されているか？
        If Node.Tag Is Obj Then Return Node

        '子供を調べる
        Node = Node.FirstNode
        Do
            If Node Is Nothing Then Return Nothing
            Dim p = SearchTreeNode(Node, Obj)
            If p IsNot Nothing Then Return p
            Node = Node.NextNode
        Loop
    End Function

    ''' <summary>
    ''' モジュールデータ識別用文字列生成
    ''' </summary>
    ''' <param name="Obj"></param>
    ''' <returns></returns>
    ''' <remarks>ClassComServer</remarks>
    Public Function MakeViewText(ByVal Obj As Object) As String
        ' DirectCast throws InvalidCastException if Obj does not implement IModule. Server types
        ' are tested before COM types, and every other type, CALC included, goes to the
        ' ClassMeasModule overload, so Obj must be the class that matches its ModuleType or the
        ' second cast throws.
        Dim ModuleType As Integer = DirectCast(Obj, IModule).ModuleType
        If IsModuleTypeServer(ModuleType) Then
            Return MakeViewText(DirectCast(Obj, ClassComServer))
        ElseIf IsModuleTypeCom(ModuleType) Then
            Return MakeViewText(DirectCast(Obj, ClassComModule))
        Else
            Return MakeViewText(DirectCast(Obj, ClassMeasModule))
        End If
    End Function

    ''' <summary>
    ''' The "00" format pads to two digits and keeps longer values whole: ServerID 3 gives "ID: 03
    ''' (comment)" and 123 gives "ID: 123 (comment)".
    ''' </summary>
    Private Function MakeViewText(ByVal ComServer As ClassComServer) As String
        Return "ID: " & ComServer.ServerID.ToString("00") & " (" & ComServer.ModuleComment & ")"
    End Function

    ''' <summary>
    ''' ComID 7 gives "COM ID: 07 (comment)"; a ComID of 90 prints as "90".
    ''' </summary>
    Private Function MakeViewText(ByVal ComModule As ClassComModule) As String
        Return "COM ID: " & ComModule.ComID.ToString("00") & " (" & ComModule.ModuleComment & ")"
    End Function

    Private Function MakeViewText(ByVal MeasModule As ClassMeasModule) As String
        Return GetMakeViewText(MeasModule)
    End Function

    ''' <summary>
    ''' Measurement-module text comes entirely from the module's own GetFullName, so this file does
    ''' not control its format.
    ''' </summary>
    Private Function GetMakeViewText(ByVal _MeasModule As ClassMeasModule) As String
        Return _MeasModule.GetFullName()
    End Function

    ''' <summary>
    ''' モジュールの種類からアイコンインデックスを返す
    ''' </summary>
    ''' <param name="ModuleType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetImageIndex(ByVal ModuleType As Integer) As Integer
        ' Select Case takes the first matching branch. Related types share an image, for example
        ' 2341 and 2342 both use ICO_2341, and any code with no branch gets ICO_VCOM.
        Select Case ModuleType
            Case MODULE_2301 : Return ICO_2301
            Case MODULE_2302 : Return ICO_2302
            Case MODULE_2303 : Return ICO_2303
            Case MODULE_2304 : Return ICO_2304
            Case MODULE_2305 : Return ICO_2305
            Case MODULE_2306 : Return ICO_2306
            Case MODULE_2321 : Return ICO_2321
            Case MODULE_2331 : Return ICO_2331
            Case MODULE_2332 : Return ICO_2332
            Case MODULE_2341, MODULE_2342 : Return ICO_2341
            Case MODULE_2343 : Return ICO_2343
            Case MODULE_2351 : Return ICO_2351
            Case MODULE_2352 : Return ICO_2352
            Case MODULE_2353 : Return ICO_2353
            Case MODULE_2354 : Return ICO_2354
            Case MODULE_2351LAN : Return ICO_2351LAN
            Case MODULE_2352EZL : Return ICO_2352EZL
            Case MODULE_FAS : Return ICO_FAS
            Case MODULE_PC : Return ICO_PC
            Case MODULE_VCOM : Return ICO_VCOM
            Case MODULE_CALC : Return ICO_CALC
            ' All three LR84xx codes here draw the LR8400 image, index 19.
            Case MODULE_LR8400, MODULE_LR8401, MODULE_LR8402 : Return ICO_LR8400
            Case MODULE_LR8410 : Return ICO_LR8410
            Case MODULE_PQ3100 : Return ICO_PQ3100
            Case MODULE_PW3360 : Return ICO_PW3360
            ' PW3365 draws image 22, the same one as PW3360.
            Case MODULE_PW3365 : Return ICO_PW3360
            Case MODULE_HUB : Return ICO_HUB
            Case MODULE_PW3390 : Return ICO_PW3390
            Case MODULE_3390 : Return ICO_3390
            Case MODULE_PW6001 : Return ICO_PW6001
            Case MODULE_PQ3198 : Return ICO_PQ3198
            Case MODULE_MR6000 : Return ICO_MR6000
            Case MODULE_MR8875 : Return ICO_MR8875
            ' LR8416 shares image 20 with LR8410.
            Case MODULE_LR8416 : Return ICO_LR8410
            Case MODULE_LR8450 : Return ICO_LR8450
            Case MODULE_PW8001 : Return ICO_PW8001
            Case MODULE_PW3335 : Return ICO_PW3335
            ' PW3336 and PW3337 both draw image 33, the same one as PW3335.
            Case MODULE_PW3336 : Return ICO_PW3335
            Case MODULE_PW3337 : Return ICO_PW3335
            Case MODULE_IM2704 : Return ICO_IM2704
            Case MODULE_RM3545A : Return ICO_RM3545A
            Case MODULE_RM3546 : Return ICO_RM3546
            Case MODULE_MR8847A : Return ICO_MR8847A
            Case MODULE_BT5525 : Return ICO_BT5525
            Case MODULE_ST5680 : Return ICO_ST5680
            Case MODULE_BT6065 : Return ICO_BT6065
            Case MODULE_BT6075 : Return ICO_BT6075
            Case MODULE_IM3523A : Return ICO_IM3523A
            Case MODULE_IM2706 : Return ICO_IM2706
            ' LR8102 shares image 44 with LR8101.
            Case MODULE_LR8101, MODULE_LR8102 : Return ICO_LR8101
            Case MODULE_BT4560_50 : Return ICO_BT4560_50
            Case MODULE_BT4560_60 : Return ICO_BT4560_60
            Case MODULE_DM7275 : Return ICO_DM7275
            Case MODULE_DM7276 : Return ICO_DM7276
            Case MODULE_MR8848 : Return ICO_MR8848
            Case MODULE_PW4001 : Return ICO_PW4001
            ' MODULE_NONE, MODULE_xxxx and any other unlisted code land here and get index 15, the
            ' same slot as ICO_BLANK and ICO_CALC.
            Case Else
                Return ICO_VCOM
        End Select
    End Function

    ''' <summary>
    ''' 16x16モジュールイメージリスト取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetImageList_16x16Module() As System.Windows.Forms.ImageList
        ' Creating the form on first call postpones building its image lists until an image is
        ' actually needed; later calls reuse the same form.
        If HideForm Is Nothing Then
            HideForm = New Forms.FormShared
        End If

        Return HideForm.ImageList16x16Module
    End Function

    ''' <summary>
    ''' 32x32モジュールイメージリスト取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetImageList_32x32Module() As System.Windows.Forms.ImageList
        ' Shares HideForm with the 16x16 getter, so whichever getter runs first creates the form
        ' for both.
        If HideForm Is Nothing Then
            HideForm = New Forms.FormShared
        End If

        Return HideForm.ImageList32x32Module
    End Function


    ''' <summary>
    ''' メジャーな　モデル番号からモジュールタイプを返す
    ''' </summary>
    ''' <param name="model"></param>
    ''' <returns></returns>
    ''' <remarks>仮運用　2018年　この関数の出番のある状況が無くなっている。その為｜今後仕様見直しを行い無くならないなら適正な対応を行う</remarks>
    Public Function GetModelModuleType(model As String) As Integer
        ' Returns MODULE_NONE for a null model. An empty model also ends as MODULE_NONE, because
        ' "".Contains of any of these non-empty strings is False.
        If ModuleNumber Is Nothing Then Return MODULE_NONE
        If model Is Nothing Then Return MODULE_NONE

        ' Returns the type of the first ModuleNumber entry contained in model, in array order.
        ' "PW3390" returns MODULE_PW3390, because that entry (index 33) comes before "3390" (index
        ' 34). "2352EZL" contains "2352" at index 13, so it returns MODULE_2352.
        For i As Integer = 0 To ModuleNumber.Length - 1
            If model.Contains(ModuleNumber(i)) Then Return ModuleList(i)
        Next

        Return MODULE_NONE
    End Function


    Public Function GetModuleListLength() As Integer
        ' Equals the 59 entries of ModuleList; indices returned by GetModuleListIndex are below
        ' this.
        Return ModuleList.Length
    End Function

    Public Function GetModuleListIndex(ModuleType As Integer) As Integer
        ' rtn keeps its value of -1 and is returned only when no entry matches; a match returns
        ' its index straight away.
        Dim rtn As Integer = -1, n As Integer

        For n = 0 To ModuleList.Length - 1
            If ModuleList(n) = ModuleType Then
                Return n
            End If
        Next

        Return rtn
    End Function


    Public Function IsModuleTypePC(ByVal ModuleType As Integer) As Boolean
        Return (ModuleType = MODULE_PC)
    End Function


    ''' <summary>
    ''' Only FAS counts as a server type; MakeViewText relies on this to send such objects to the
    ''' ClassComServer overload.
    ''' </summary>
    Public Function IsModuleTypeServer(ByVal ModuleType As Integer) As Boolean
        Return (ModuleType = MODULE_FAS)
    End Function

    Public Function IsModuleTypeCom(ByVal ModuleType As Integer) As Boolean

        ' The COM set includes the virtual COM and HUB codes as well as the physical COM modules,
        ' so IsModuleTypeMeas excludes all of them.
        Select Case ModuleType
            Case MODULE_2351, MODULE_2352, MODULE_2353, MODULE_2354, MODULE_2351LAN, MODULE_2352EZL, MODULE_VCOM, MODULE_HUB
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Ａｉｒリンク通信をするクールか
    ''' </summary>
    ''' <param name="ModuleType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsModuleTypeAir(ByVal ModuleType As Integer) As Boolean
        ' Or does not short-circuit, but both operands are plain comparisons, so the result is the
        ' same either way.
        Return ModuleType = MODULE_2351 Or ModuleType = MODULE_2351LAN
    End Function

    ''' <summary>
    ''' 有線リンク通信をするモジュールか
    ''' </summary>
    ''' <param name="ModuleType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsModuleTypeWir(ByVal ModuleType As Integer) As Boolean
        ' Any COM type that is not an air type: 2352 gives True, 2351 gives False, and MODULE_VCOM
        ' and MODULE_HUB also give True.
        Return IsModuleTypeCom(ModuleType) And Not (IsModuleTypeAir(ModuleType))
    End Function


    Public Function IsModuleTypePowerAnalyzer(ModuleType As Integer) As Boolean
        ' Covers 21 type codes. The group names used by these predicates follow the code; the same
        ' code must not also appear in the logger, power-logger, power-meter or recorder sets, or
        ' Is2300MeasModule and IsModuleTypeLogging would count it twice.
        Return ModuleType = MODULE_PW3390 Or ModuleType = MODULE_3390 Or ModuleType = MODULE_PW6001 Or ModuleType = MODULE_PW8001 Or ModuleType = MODULE_PW4001 Or ModuleType = MODULE_PW3335 Or ModuleType = MODULE_PW3336 Or ModuleType = MODULE_PW3337 Or ModuleType = MODULE_IM2704 Or ModuleType = MODULE_RM3545A Or ModuleType = MODULE_RM3546 Or ModuleType = MODULE_BT5525 Or ModuleType = MODULE_ST5680 Or ModuleType = MODULE_BT6065 Or ModuleType = MODULE_BT6075 Or ModuleType = MODULE_IM3523A Or ModuleType = MODULE_IM2706 Or ModuleType = MODULE_BT4560_50 Or ModuleType = MODULE_BT4560_60 Or ModuleType = MODULE_DM7275 Or ModuleType = MODULE_DM7276
    End Function

    Public Function IsModuleTypePowerLogger(ByVal ModuleType As Integer) As Boolean
        Return (ModuleType = MODULE_PW3360) Or (ModuleType = MODULE_PW3365)
    End Function

    Public Function IsModuleTypeLogger(ByVal ModuleType As Integer) As Boolean

        ' Eight logger codes; the LR8400, LR8410 and LR8101 families are all included here.
        Return (ModuleType = MODULE_LR8400) Or (ModuleType = MODULE_LR8401) Or (ModuleType = MODULE_LR8402) Or (ModuleType = MODULE_LR8410) Or (ModuleType = MODULE_LR8416) Or (ModuleType = MODULE_LR8450) Or (ModuleType = MODULE_LR8101) Or (ModuleType = MODULE_LR8102)

    End Function


    Public Function IsModuleTypePowerMeter(ByVal ModuleType As Integer) As Boolean
        Return (ModuleType = MODULE_PQ3100) Or (ModuleType = MODULE_PQ3198)
    End Function

    Public Function IsModuleTypeRecorder(ModuleType As Integer) As Boolean
        ' Only MR6000 and MR8848 count here; MR8875 and MR8847A are outside this set and outside
        ' every other logging family.
        Return (ModuleType = MODULE_MR6000) Or (ModuleType = MODULE_MR8848)
    End Function

    Public Function IsModuleTypeCalc(ByVal ModuleType As Integer) As Boolean
        Return (ModuleType = MODULE_CALC)
    End Function


    Public Function IsModuleTypeLogging(ByVal ModuleType As Integer) As Boolean
        ' Union of the five instrument families; CALC, the low-range codes, MR8875 and MR8847A
        ' return False.
        Return IsModuleTypePowerMeter(ModuleType) Or
    IsModuleTypeLogger(ModuleType) Or
    IsModuleTypePowerLogger(ModuleType) Or
    IsModuleTypePowerAnalyzer(ModuleType) Or
    IsModuleTypeRecorder(ModuleType)
    End Function


    ''' <summary>
    ''' Decides by exclusion: anything not PC, server or COM counts as measurement, including CALC,
    ''' MODULE_xxxx and unknown values such as MODULE_NONE (-1).
    ''' </summary>
    Public Function IsModuleTypeMeas(ModuleType As Integer) As Boolean
        If IsModuleTypePC(ModuleType) Then
            Return False
        ElseIf IsModuleTypeServer(ModuleType) Then
            Return False
        ElseIf IsModuleTypeCom(ModuleType) Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' バーチャル定　除く　の　2300測定モジュールか
    ''' </summary>
    ''' <param name="ModuleType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Is2300MeasModule(ModuleType As Integer) As Boolean
        ' Starts from IsModuleTypeMeas and removes CALC, HUB and the instrument families. What
        ' remains is 2301 to 2306, 2321, 2331, 2332, 2341 to 2343, MR8875, MR8847A and any
        ' unlisted code: MR8875 gives True and LR8400 gives False.
        Return IsModuleTypeMeas(ModuleType) AndAlso Not IsModuleTypeVirtualCalc(ModuleType) AndAlso Not IsModuleTypePowerLogger(ModuleType) AndAlso Not IsModuleTypeLogger(ModuleType) AndAlso Not IsModuleTypePowerMeter(ModuleType) AndAlso Not IsModuleTypeVirtualComHUB(ModuleType) AndAlso Not IsModuleTypePowerAnalyzer(ModuleType) AndAlso Not IsModuleTypeRecorder(ModuleType)
    End Function


    ''' <summary>
    ''' バーチャルＣＯＭ定　除く　の　ＣＯＭモジュールか
    ''' </summary>
    ''' <param name="ModuleType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Is2300ComModule(ModuleType As Integer) As Boolean
        ' Leaves exactly 2351, 2352, 2353, 2354, 2351LAN and 2352EZL.
        Return IsModuleTypeCom(ModuleType) AndAlso Not IsModuleTypeVirtualCom(ModuleType) AndAlso Not IsModuleTypeVirtualComHUB(ModuleType)
    End Function

    ''' <summary>
    ''' バーチャルCOMか
    ''' </summary>
    ''' <param name="ModuleType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsModuleTypeVirtualCom(ByVal ModuleType As Integer) As Boolean
        Return (ModuleType = MODULE_VCOM)
    End Function

    ''' <summary>
    ''' バーチャル計算モジュールか
    ''' </summary>
    ''' <param name="ModuleType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsModuleTypeVirtualCalc(ByVal ModuleType As Integer) As Boolean
        Return (ModuleType = MODULE_CALC)
    End Function

    ''' <summary>
    ''' バーチャルHUBのCOMか
    ''' </summary>
    ''' <param name="ModuleType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsModuleTypeVirtualComHUB(ByVal ModuleType As Integer) As Boolean
        Return (ModuleType = MODULE_HUB)
    End Function

    ''' <summary>
    ''' データファイルとのアクセスオブジェクト
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()>
    Public Structure MeasMemberSaveLoad

        ''' <summary>
        ''' 内部ＩＤ
        ''' </summary>
        ''' <remarks></remarks>
        Public InternalID As Long

        ''' <summary>
        ''' ＣＯＭ識別番号
        ''' </summary>
        ''' <remarks></remarks>
        Public ComID As Integer

        ''' <summary>
        ''' モジュール物理ＩＤ
        ''' </summary>
        ''' <remarks></remarks>
        Public ModuleID As Integer

        ''' <summary>
        ''' モジュールタイプ
        ''' </summary>
        ''' <remarks></remarks>
        Public ModuleType As Integer

        ''' <summary>
        ''' 測定項目最大個数
        ''' </summary>
        ''' <remarks></remarks>
        Public MaxMemberIndex As Integer

        ''' <summary>
        ''' 測定項目　個別情報時設定
        ''' </summary>
        ''' <remarks></remarks>
        Public MemberIndex As Integer
    End Structure


    ''' <summary>
    ''' 保存　読み込み用オブジェクトを生成する
    ''' </summary>
    ''' <param name="o"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeMeasMemberSaveLoad(ByVal o As ISaveLoadObject) As MeasMemberSaveLoad
        ' A null argument yields the default structure, with every numeric field zero.
        If o Is Nothing Then
            Return New MeasMemberSaveLoad
        End If

        Dim a As New MeasMemberSaveLoad

        ' A COM module fills only ComID and ModuleType; InternalID, ModuleID, MaxMemberIndex and
        ' MemberIndex stay zero.
        If TypeOf o Is ClassComModule Then
            Dim c As ClassComModule = DirectCast(o, ClassComModule)
            a.ComID = c.ComID
            a.ModuleType = c.ModuleType
        ElseIf TypeOf o Is ClassMeasModule Then
            Dim m As ClassMeasModule = DirectCast(o, ClassMeasModule)
            a.InternalID = m.InternalID
            a.ComID = m.ComID
            a.ModuleID = m.ModuleID
            a.ModuleType = m.ModuleType
            ' GetUpperBound(0) is the member count minus one, so eight members give 7. MemberIndex
            ' -1 marks a record that stands for the whole module rather than one member.
            a.MaxMemberIndex = m.MeasMember.GetUpperBound(0)
            a.MemberIndex = -1
        ElseIf TypeOf o Is ClassMeasMember Then
            Dim p As ClassMeasMember = DirectCast(o, ClassMeasMember)
            ' Module identity comes from the member's Parent, so Parent must be set before this
            ' runs; only MemberIndex comes from the member itself.
            a.InternalID = p.Parent.InternalID
            a.ComID = p.Parent.ComID
            a.ModuleID = p.Parent.ModuleID
            a.ModuleType = p.Parent.ModuleType
            a.MaxMemberIndex = p.Parent.MeasMember.GetUpperBound(0)
            a.MemberIndex = p.MeasMemberIndex
        End If

        ' Any other ISaveLoadObject passes none of the tests and returns the zeroed structure, the
        ' same as a null argument.
        Return a
    End Function

End Module
