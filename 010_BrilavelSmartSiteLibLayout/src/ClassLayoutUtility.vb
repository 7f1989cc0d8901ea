' Builds per-product folder paths under the Windows special folders for shared, roaming and local
' application data. Each property delegates to GetFileSystemPath, which appends the company and
' product names and creates the folder if it does not yet exist. A single shared lock makes the
' existence check and the creation one step across threads.
Option Strict On
Option Explicit On
Imports System.IO

''' <summary>
''' レイアウトユーティリティ
''' </summary>
Public Class ClassLayoutUtility
    ''' <summary>
    ''' One lock object is shared by all three properties, so only one thread at a time checks or
    ''' creates any of the folders.
    ''' </summary>
    Private Shared _locker As New Object
    ''' <summary>
    ''' 主にPrograms and Setting Files<br/>
    ''' C:\ProgramData\CompanyName\ProductName
    ''' </summary>
    Public Shared ReadOnly Property CommonAppDataPath() As String
        Get
            Return GetFileSystemPath(Environment.SpecialFolder.CommonApplicationData)
        End Get
    End Property

    ''' <summary>
    ''' 既定のユーザーフォルダ<br/>
    ''' C:\Users\{USER}\AppData\Roaming\CompanyName\ProductName
    ''' </summary>
    Public Shared ReadOnly Property UserAppDataPath() As String
        Get
            Return GetFileSystemPath(Environment.SpecialFolder.ApplicationData)
        End Get
    End Property

    ''' <summary>
    ''' 既定のユーザーフォルダ<br/>
    ''' C:\Users\{USER}\AppData\Local\CompanyName\ProductName
    ''' </summary>
    Public Shared ReadOnly Property UserLocalAppDataPath() As String
        Get
            Return GetFileSystemPath(Environment.SpecialFolder.LocalApplicationData)
        End Get
    End Property

    Private Shared Function GetFileSystemPath(ByVal folder As Environment.SpecialFolder) As String
        ' The company name is upper-cased with invariant culture, while the product name keeps its
        ' casing. For example, CommonApplicationData gives ProgramData followed by the upper-cased
        ' company name and then the product name.
        Dim Save_Dir As String = Path.Combine(Environment.GetFolderPath(folder),
                                              Application.CompanyName.ToUpperInvariant(),
                                              Application.ProductName)

        ' CreateDirectory also creates any missing parent folders, so one call is enough even on a
        ' fresh machine.
        SyncLock _locker
            If Not Directory.Exists(Save_Dir) Then
                Directory.CreateDirectory(Save_Dir)
            End If
        End SyncLock

        Return Save_Dir
    End Function
End Class
