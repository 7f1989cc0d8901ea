' Persists the name of the current layout as one JSON file in the shared application data folder.
' Load reads and deserializes that file, and falls back to a new instance set to
' ClassLayoutManager.TOP_LAYOUT_VIEW when the file is missing or cannot be read or parsed. Save
' writes the instance back as UTF-8 JSON and ignores any error. Callers get instances from Load
' because the constructor is private.
Option Strict On
Option Explicit On
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Text

''' <summary>
''' レイアウトユーティリティから外出したツールクラス
''' </summary>
<DataContract()>
Public Class ClassCurrentLayout

    Private Const CURRENT_LAYOUT_SETTING_FILE_NAME As String = "CURRENT_LAYOUT.json"

    ''' <summary>
    ''' Only members marked DataMember are written to or read from the JSON, so this property is the
    ''' whole content of the file.
    ''' </summary>
    <DataMember(Order:=1)>
    Public Property CurrentLayoutName As String = String.Empty

    Private Sub New()
        '１つだけ情報を持たせるクラスなのでコンストラクタをPrivate化する
    End Sub

    Public Shared Function Load() As ClassCurrentLayout
        Dim returnData As ClassCurrentLayout = Nothing

        Dim jsonFileName As String = Path.Combine(ClassLayoutUtility.CommonAppDataPath, CURRENT_LAYOUT_SETTING_FILE_NAME)

        ' A missing file is the first-run case, and it gives the same default as a read or parse
        ' failure below.
        If Not File.Exists(jsonFileName) Then
            returnData = New ClassCurrentLayout
            returnData.CurrentLayoutName = ClassLayoutManager.TOP_LAYOUT_VIEW
            Return returnData
        End If

        Try
            Using sr As New StreamReader(jsonFileName)
                Dim json As String = String.Empty
                json = sr.ReadToEnd()
                returnData = ClassJsonSerializer.Deserialize(Of ClassCurrentLayout)(json, Encoding.UTF8)
            End Using
        Catch ex As Exception
            returnData = New ClassCurrentLayout
            returnData.CurrentLayoutName = ClassLayoutManager.TOP_LAYOUT_VIEW
            Return returnData
        End Try
        Return returnData
    End Function

    Public Sub Save()

        Dim jsonFileName As String = Path.Combine(ClassLayoutUtility.CommonAppDataPath, CURRENT_LAYOUT_SETTING_FILE_NAME)

        Try
            ' Passing False overwrites any existing file instead of appending, so the file always
            ' holds exactly one JSON object.
            Using sw As New StreamWriter(jsonFileName, False, Encoding.UTF8)
                Dim json As String = String.Empty
                json = ClassJsonSerializer.Serialize(Me, Encoding.UTF8)
                sw.Write(json)
            End Using
        Catch ex As Exception
        End Try
    End Sub
End Class
