Imports System.Threading

Public Class TGWinsockTests
    ''' <summary>
    ''' Both sockets take the form as their synchronizing object, so their events are raised on the
    ''' thread that owns the form's handle, and only while that thread pumps messages.
    ''' </summary>
    Private Function NewSocket(ByVal owner As Form) As TGWinsock
        Return New TGWinsock() With {.SynchronizingObject = owner, .ReuseAddress = True, .TimerOut = 5}
    End Function

    <Fact>
    Public Sub ExchangesTextAndBytesOverLoopback()
        Using f As New Form()
            ' Reading Handle creates the window handle, so the form can carry socket events
            ' without ever being shown.
            Dim h As IntPtr = f.Handle
            Dim server As TGWinsock = NewSocket(f), client As TGWinsock = NewSocket(f)
            Dim log As New List(Of String)
            Dim threads As New List(Of Integer)
            ' The server accepts each request by its id; the checks further down depend on Accept
            ' closing the listener.
            AddHandler server.ConnectionRequest, Sub(s, id) s.Accept(id)
            AddHandler server.Connected, Sub(s) log.Add("server connected")
            AddHandler client.Connected, Sub(s) log.Add("client connected")
            AddHandler server.Disconnected, Sub(s) log.Add("server disconnected")
            AddHandler client.Disconnected, Sub(s) log.Add("client disconnected")
            ' GetData into a String gives the text, while n counts the bytes that arrived.
            AddHandler server.DataArrival, Sub(s, n)
                                               Dim t As String = ""
                                               s.GetData(t)
                                               log.Add(n & " " & t)
                                               threads.Add(Thread.CurrentThread.ManagedThreadId)
                                           End Sub
            AddHandler client.DataArrival, Sub(s, n)
                                               Dim b() As Byte = Nothing
                                               s.GetData(b)
                                               log.Add(n & " " & String.Join(",", b))
                                           End Sub
            server.LocalPort = FreePort()
            server.Listen(5)
            client.Connect("127.0.0.1", server.LocalPort)
            ' Count 2 means both Connected events have fired, in whichever order they came.
            WaitFor(Function() log.Count = 2)
            Assert.Equal(WinsockStates.Connected, server.GetState())
            ' The ports are checked crosswise: each side's remote port must equal the other side's
            ' local port.
            Assert.Equal(server.LocalPort, client.RemotePort)
            Assert.Equal(client.LocalPort, server.RemotePort)
            Assert.Equal("127.0.0.1", server.RemoteIP)

            ' Accept closed the listener, so the port can be listened on again.
            Dim again As TGWinsock = NewSocket(f)
            ' A failed Listen would add a log entry, which would break the waits and the log
            ' indexes below.
            AddHandler again.HandleError, Sub(s, d, m, e) log.Add("listen failed")
            again.LocalPort = server.LocalPort
            again.Listen(5)
            Assert.Equal(WinsockStates.Listening, again.GetState())
            again.Close()

            ' The two characters travel as six bytes, so n reads 6 and not 2.
            client.SendData("你好")
            WaitFor(Function() log.Count = 3)
            Assert.Equal("6 你好", log(2))
            ' The handler ran on the test's thread because WaitFor pumps messages between its
            ' checks.
            Assert.Equal(Thread.CurrentThread.ManagedThreadId, threads(0))
            ' The client reads into a byte array, which the log joins with commas.
            server.SendData(New Byte() {1, 2, 3})
            WaitFor(Function() log.Count = 4)
            Assert.Equal("3 1,2,3", log(3))

            ' Only the peer hears of a close.
            client.Close()
            WaitFor(Function() log.Count = 5)
            ' The pause and the extra pump give a late event from the closing side time to arrive,
            ' so the assertion can show that only the server's Disconnected fired.
            Thread.Sleep(200)
            Application.DoEvents()
            Assert.Equal(New String() {"server disconnected"}, log.Skip(4).ToArray())
            Assert.Equal(WinsockStates.Closed, server.GetState())
        End Using
    End Sub

    ''' <summary>FileRcv's ShowInTaskbar recreates its handle while its sockets run.</summary>
    <Fact>
    Public Sub NoPieceIsLostWhileTheOwnerRecreatesItsHandle()
        Using f As New Form()
            Dim h As IntPtr = f.Handle
            Dim server As TGWinsock = NewSocket(f)
            ' elsewhere counts handle creations that happen off the test's thread.
            Dim received As Integer = 0, elsewhere As Integer = 0, ui As Thread = Thread.CurrentThread
            AddHandler server.ConnectionRequest, Sub(s, id) s.Accept(id)
            AddHandler server.DataArrival, Sub(s, n) received += n
            AddHandler f.HandleCreated, Sub() If Thread.CurrentThread IsNot ui Then elsewhere += 1
            server.LocalPort = FreePort()
            server.Listen(5)
            ' The peer sends 300 single bytes with NoDelay and a 2 ms gap, so they arrive as many
            ' small pieces; it then waits before closing.
            Dim peer = Tasks.Task.Run(Sub()
                                          Using c As New Net.Sockets.TcpClient("127.0.0.1", server.LocalPort)
                                              c.NoDelay = True
                                              For i As Integer = 1 To 300
                                                  c.GetStream().WriteByte(1)
                                                  Thread.Sleep(2)
                                              Next
                                              Thread.Sleep(500)
                                          End Using
                                      End Sub)
            ' Not WaitFor: its pause between checks leaves too few recreations to meet a piece.
            Dim limit As Date = Now.AddSeconds(15)
            ' The loop stops once all 300 bytes are counted, or after 15 seconds, when the
            ' equality check below fails.
            While received < 300 AndAlso Now < limit
                f.ShowInTaskbar = Not f.ShowInTaskbar
                Application.DoEvents()
            End While
            peer.Wait()
            Assert.Equal(300, received)
            Assert.Equal(0, elsewhere)
        End Using
    End Sub

    <Fact>
    Public Sub RefusedConnectRaisesHandleError()
        Using f As New Form()
            Dim h As IntPtr = f.Handle
            Dim client As TGWinsock = NewSocket(f)
            Dim method As String = Nothing
            AddHandler client.HandleError, Sub(s, d, m, e) method = m
            ' FreePort gives back a port it has just released, so nothing listens there and the
            ' connect is refused.
            client.Connect("127.0.0.1", FreePort())
            WaitFor(Function() method IsNot Nothing)
            Assert.Equal("Connect", method)
            Assert.Equal(WinsockStates.Closed, client.GetState())
        End Using
    End Sub
End Class
