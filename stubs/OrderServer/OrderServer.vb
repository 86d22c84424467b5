' Stand-in for the lab's order server (orders.example, /custamer/index.php), which cannot be had.
' The program reaches it as its HTTP proxy (http_proxy=http://localhost:PORT), so each request
' line carries the absolute URI. Usage: mono OrderServer.exe PORT RECORDFILE [SHOPFILE]
'   mode=start     answers the shop data file (shop.txt beside this program) as it is, UTF-8,
'                  one "name=value" a line; Start reads it.
'   mode=gazoupin  appends the posted fields, URL-decoded as UTF-8, to RECORDFILE and answers OK:
'                  a line "[gazoupin]", then "name=value" per field in the posted order; a value's
'                  further lines follow, each begun with a tab.
Module OrderServer

    Sub Main(ByVal args As String())
        Dim record As String = args(1)
        Dim shop As String = If(args.Length > 2, args(2), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "shop.txt"))
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        listener.Start()
        Console.WriteLine("order server on " & args(0))
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Try
                    Serve(client.GetStream(), shop, record)
                Catch ex As Exception
                    Console.WriteLine(ex.Message)
                End Try
            End Using
        Loop
    End Sub

    Private Sub Serve(ByVal s As NetworkStream, ByVal shop As String, ByVal record As String)
        ' The head ends at the first empty line; the body is Content-Length bytes.
        Dim head As New List(Of Byte)
        Do Until head.Count >= 4 AndAlso head(head.Count - 4) = 13 AndAlso head(head.Count - 3) = 10 AndAlso head(head.Count - 2) = 13 AndAlso head(head.Count - 1) = 10
            Dim b As Integer = s.ReadByte()
            If b < 0 Then Return
            head.Add(CByte(b))
        Loop
        Dim lines As String() = Encoding.ASCII.GetString(head.ToArray).Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Dim target As String = lines(0).Split(" "c)(1)
        Dim length As Integer = 0
        For Each l As String In lines
            If l.ToLower.StartsWith("content-length:") Then length = CInt(l.Substring(15).Trim)
        Next
        Dim body(length - 1) As Byte
        Dim got As Integer = 0
        Do While got < length
            Dim n As Integer = s.Read(body, got, length - got)
            If n = 0 Then Exit Do
            got += n
        Loop
        Console.WriteLine(lines(0))

        Dim status As String = "200 OK"
        Dim answer As String
        If target.Contains("/custamer/index.php?mode=start") Then
            answer = File.ReadAllText(shop, Encoding.UTF8)
        ElseIf target.Contains("/custamer/index.php?mode=gazoupin") Then
            Dim sb As New StringBuilder("[gazoupin]" & vbLf)
            For Each pair As String In Encoding.ASCII.GetString(body).Split("&"c)
                Dim kv As String() = pair.Split(New Char() {"="c}, 2)
                Dim value As String = WebUtility.UrlDecode(If(kv.Length > 1, kv(1), ""))
                Dim vl As String() = value.Replace(vbCrLf, vbLf).TrimEnd(ChrW(10)).Split(ChrW(10))
                sb.Append(kv(0) & "=" & String.Join(vbLf & vbTab, vl) & vbLf)
            Next
            File.AppendAllText(record, sb.ToString, New UTF8Encoding(False))
            answer = "OK"
        Else
            status = "404 Not Found"
            answer = "not found"
        End If
        Dim data As Byte() = Encoding.UTF8.GetBytes(answer)
        Dim reply As Byte() = Encoding.ASCII.GetBytes("HTTP/1.0 " & status & vbCrLf & "Content-Type: text/plain; charset=utf-8" & vbCrLf &
                                                      "Content-Length: " & data.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        s.Write(reply, 0, reply.Length)
        s.Write(data, 0, data.Length)
        s.Flush()
    End Sub

End Module
