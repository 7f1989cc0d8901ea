' Converts objects to and from JSON text with DataContractJsonSerializer, going through an
' in-memory byte buffer in each direction. UTF-8 is used both to decode written bytes and to
' encode text before reading.
Option Strict On
Option Explicit On
Imports System.IO
Imports System.Runtime.Serialization.Json
Imports System.Text

Public Class ClassJsonSerializer
    Public Shared Function Serialize(Of T)(obj As T, Optional encoding As Encoding = Nothing) As String
        Dim json As String = String.Empty

        ' The serializer is built for the declared type T, so members are taken from T's data
        ' contract.
        Dim ser As New DataContractJsonSerializer(GetType(T))
        Using ms As New MemoryStream()
            ser.WriteObject(ms, obj)
            ' WriteObject emits UTF-8 bytes, so they are decoded as UTF-8 into the returned
            ' string.
            json = System.Text.Encoding.UTF8.GetString(ms.ToArray())
        End Using

        Return json

    End Function

    Public Shared Function Deserialize(Of T)(ByVal str As String, Optional encoding As Encoding = Nothing) As T
        Dim ser As New DataContractJsonSerializer(GetType(T))
        ' ReadObject reads UTF-8 bytes, as WriteObject writes them.
        Using ms As New MemoryStream(System.Text.Encoding.UTF8.GetBytes(str))
            Return DirectCast(ser.ReadObject(ms), T)
        End Using

    End Function

End Class
