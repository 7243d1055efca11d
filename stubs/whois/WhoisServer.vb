' Stand-in for the domain registries' WHOIS servers, which cannot be reached from here: listens
' on TCP port 43 (or the port given as the first argument), reads one line, a domain, and answers
' from registered.txt beside it (one registered domain a line), then closes the connection.
Imports System.Net
Imports System.Net.Sockets

Module WhoisServer

    Sub Main(ByVal args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 43)
        Dim listFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "registered.txt")
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Dim stream As NetworkStream = client.GetStream()
                Dim domain As String = (New StreamReader(stream, Encoding.ASCII).ReadLine() & "").Trim()
                Dim answer As String
                If File.ReadAllLines(listFile).Any(Function(line) String.Equals(line.Trim(), domain, StringComparison.OrdinalIgnoreCase)) Then
                    answer = "Domain Name: " & domain.ToUpperInvariant() & vbCrLf & "Registrar: example registrar" & vbCrLf
                Else
                    answer = "No match for """ & domain & """." & vbCrLf
                End If
                Dim bytes As Byte() = Encoding.ASCII.GetBytes(answer)
                stream.Write(bytes, 0, bytes.Length)
            End Using
        Loop
    End Sub

End Module
