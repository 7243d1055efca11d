Imports System.Data.OleDb
Imports System.IO
Imports System.Net.Sockets
Imports System.Text

Namespace Global.tyfxgzs

    Public Class dnssearch

        '作用：从数据库的 Whois 表中找出以最长后缀结尾的域名所用的 WHOIS 服务器，找不到时返回 Nothing
        Public Function dnscs(ByVal domain As String, ByVal connStr As String) As String
            ' The result stays Nothing when no Suffix row matches the end of the domain.
            Dim server As String = Nothing
            Dim bestLength As Integer = 0
            Dim myConn As New OleDbConnection(connStr)
            myConn.Open()
            Dim myDR As OleDbDataReader = New OleDbCommand("select Suffix,Server from Whois", myConn).ExecuteReader()
            While myDR.Read()
                Dim suffix As String = CStr(myDR("Suffix"))
                ' The longest matching suffix wins whatever the row order. For a.com.cn, .com.cn
                ' (7 characters) beats .cn (3). On equal lengths the row read first is kept,
                ' because the test is strictly greater.
                If suffix.Length > bestLength AndAlso domain.EndsWith(suffix, StringComparison.OrdinalIgnoreCase) Then
                    server = CStr(myDR("Server"))
                    bestLength = suffix.Length
                End If
            End While
            myDR.Close()
            myConn.Close()
            Return server
        End Function

        '作用：向 WHOIS 服务器查询域名，返回服务器在关闭连接前发来的全部内容
        Public Function dns(ByVal server As String, ByVal domain As String, ByVal port As Integer) As StringBuilder
            Using client As New TcpClient(server, port)
                Dim stream As NetworkStream = client.GetStream()
                ' The query is the bare domain ended by CRLF, the one line a WHOIS server reads.
                Dim query As Byte() = Encoding.ASCII.GetBytes(domain & vbCrLf)
                stream.Write(query, 0, query.Length)
                ' ReadToEnd returns only when the server closes the connection, so the whole reply
                ' is collected. It is decoded as UTF-8.
                Return New StringBuilder(New StreamReader(stream, Encoding.UTF8).ReadToEnd())
            End Using
        End Function

    End Class

End Namespace
