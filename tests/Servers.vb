Imports System.Diagnostics
Imports System.Net.Sockets

''' <summary>
''' The stand-ins the tests run the program against: the order server (stubs/OrderServer, reached as
''' the HTTP proxy for orders.example) and the two FTP servers (Debian's python3-pyftpdlib) with the
''' accounts and ports the order server's shop data names. Everything they keep lies under Root.
'''
''' API, for a test that sends an order:
'''   Servers.Start()              starts whichever stand-in is not running (idempotent) and points
'''                                the program at them (http_proxy, no_proxy for localhost). Call it
'''                                first in each test or SetUp that needs them, before the run's
'''                                first web request (Mono reads the proxy setting once).
'''   Servers.FtpFolder(1)         folder of the first account  (ftp:    port 2121, netprint)
'''   Servers.FtpFolder(2)         folder of the second account (secftp: port 2122, netprint2)
'''   Servers.Registrations()      the mode=gazoupin registrations recorded so far, oldest first, each
'''                                a dictionary of its posted fields, decoded; lines of a many-line
'''                                value (url) are joined with vbLf.
'''   Servers.Clear()              empties both FTP folders and the recorded registrations.
'''   Servers.Unreachable("order" | "ftp1" | "ftp2")
'''                                stops that stand-in, so connections to it are refused, until the
'''                                next Servers.Start().
''' All of them stop when the run ends (this SetUpFixture's teardown).
''' </summary>
<SetUpFixture>
Public Class Servers

    Public Const OrderPort As Integer = 18080
    Public Shared ReadOnly Root As String = Path.Combine(Path.GetTempPath, "netprintdx-tests")
    Public Shared ReadOnly RegistrationFile As String = Path.Combine(Root, "registrations.txt")
    Private Shared ReadOnly Running As New Dictionary(Of String, Process)

    Public Shared Function FtpFolder(ByVal n As Integer) As String
        Return Path.Combine(Root, "ftp" & n)
    End Function

    Public Shared Sub Start()
        Environment.SetEnvironmentVariable("http_proxy", "http://localhost:" & OrderPort)
        Environment.SetEnvironmentVariable("no_proxy", "localhost,127.0.0.1")
        Directory.CreateDirectory(FtpFolder(1))
        Directory.CreateDirectory(FtpFolder(2))
        Dim stubDir As String = Path.Combine(TestContext.CurrentContext.TestDirectory, "../../../../stubs/OrderServer/bin/Debug/net48")
        Launch("order", OrderPort, "mono", """" & Path.Combine(stubDir, "OrderServer.exe") & """ " & OrderPort & " """ & RegistrationFile & """")
        Launch("ftp1", 2121, "/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p 2121 -w -u netprint -P netprint -d """ & FtpFolder(1) & """")
        Launch("ftp2", 2122, "/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p 2122 -w -u netprint2 -P netprint2 -d """ & FtpFolder(2) & """")
    End Sub

    Public Shared Sub Unreachable(ByVal name As String)
        Dim p As Process = Nothing
        If Not Running.TryGetValue(name, p) OrElse p.HasExited Then Return
        p.Kill()
        p.WaitForExit()
    End Sub

    Public Shared Sub Clear()
        For Each d As String In {FtpFolder(1), FtpFolder(2)}
            If Directory.Exists(d) Then Directory.Delete(d, True)
            Directory.CreateDirectory(d)
        Next
        File.Delete(RegistrationFile)
    End Sub

    Public Shared Function Registrations() As List(Of Dictionary(Of String, String))
        Dim all As New List(Of Dictionary(Of String, String))
        If Not File.Exists(RegistrationFile) Then Return all
        Dim last As String = ""
        For Each line As String In File.ReadAllLines(RegistrationFile)
            If line = "[gazoupin]" Then
                all.Add(New Dictionary(Of String, String))
            ElseIf line.StartsWith(vbTab) Then
                all.Last()(last) &= vbLf & line.Substring(1)
            Else
                Dim kv As String() = line.Split(New Char() {"="c}, 2)
                last = kv(0)
                all.Last()(last) = kv(1)
            End If
        Next
        Return all
    End Function

    <OneTimeTearDown>
    Public Sub StopAll()
        For Each name As String In Running.Keys.ToList
            Unreachable(name)
        Next
    End Sub

    ''' <summary>Starts the server unless it runs, and waits until its port takes connections.</summary>
    Private Shared Sub Launch(ByVal name As String, ByVal port As Integer, ByVal exe As String, ByVal args As String)
        Dim p As Process = Nothing
        If Running.TryGetValue(name, p) AndAlso Not p.HasExited Then Return
        Running(name) = Process.Start(New ProcessStartInfo(exe, args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        Running(name).BeginOutputReadLine()
        Running(name).BeginErrorReadLine()
        Dim limit As Date = Now.AddSeconds(20)
        Do
            Try
                Using c As New TcpClient("127.0.0.1", port)
                    Return
                End Using
            Catch ex As SocketException
                If Now > limit Then Throw New Exception(name & " did not start on port " & port)
                Threading.Thread.Sleep(100)
            End Try
        Loop
    End Sub

End Class
