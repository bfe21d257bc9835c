Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Closed after Close or any failure, Listening after Listen, Connecting until the connect thread
''' reports back, Connected once Attach runs.
''' </summary>
Public Enum WinsockStates
    Closed
    Listening
    Connecting
    Connected
End Enum

''' <summary>
''' Winsock-style TCP component: it listens or connects, and raises its events on the thread of
''' SynchronizingObject, one received piece at a time. The events go through a control of its own
''' made on that thread: a form recreates its handle (FileRcv's ShowInTaskbar), and an Invoke
''' meanwhile fails or makes the window on the socket's thread.
''' </summary>
Partial Public Class TGWinsock
    ''' <summary>
    ''' Carries a socket the accept thread has already accepted, to be handed to Accept.
    ''' </summary>
    Public Event ConnectionRequest(ByVal sender As TGWinsock, ByVal requestID As Socket)
    Public Event Connected(ByVal sender As TGWinsock)
    Public Event Disconnected(ByVal sender As TGWinsock)
    Public Event DataArrival(ByVal sender As TGWinsock, ByVal BytesTotal As Integer)
    ''' <summary>
    ''' Raised by Fail after Close, on the thread that failed: the caller's, or the owner's thread
    ''' for a failed connect.
    ''' </summary>
    Public Event HandleError(ByVal sender As TGWinsock, ByVal Description As String, ByVal Method As String, ByVal myEx As String)

    ''' <summary>
    ''' Port that Listen binds; Attach overwrites it with the connected socket's local port.
    ''' </summary>
    Public Property LocalPort As Integer
    Public Property RemoteIP As String
    Public Property RemotePort As Integer
    Public Property ProtocolType As System.Net.Sockets.ProtocolType = System.Net.Sockets.ProtocolType.Tcp
    Public Property ReuseAddress As Boolean
    Public Property SynchronizingObject As System.ComponentModel.ISynchronizeInvoke
    '连接超时的秒数
    Public Property TimerOut As Integer

    Dim mState As WinsockStates = WinsockStates.Closed
    Dim mListener As Socket     '监听中的套接字
    Dim mSocket As Socket       '连接（或正在连接）的套接字
    Dim mData() As Byte = {}    '最近收到的一块数据
    Dim mInvoker As Control     '在 SynchronizingObject 的线程上创建，事件经它转到该线程

    Public Function GetState() As WinsockStates
        Return mState
    End Function

    Public Sub Listen(ByVal backlog As Integer)
        Try
            ' Close first drops any earlier listener or connection, so one instance holds one or
            ' the other.
            Close()
            Dim l As Socket = NewSocket()
            l.Bind(New IPEndPoint(IPAddress.Any, LocalPort))
            l.Listen(backlog)
            mListener = l
            mState = WinsockStates.Listening
            ' The accept thread is given l itself, so it can tell when this listener has been
            ' closed or replaced.
            Start(Sub() AcceptLoop(l))
        Catch ex As Exception
            Fail(ex, "Listen")
        End Try
    End Sub

    Public Sub Accept(ByVal requestID As Socket)
        ' Close also closes this instance's listener, so after one accepted connection it listens
        ' no more until Listen is called again, as DDserver's link-out handling does.
        Close()
        Attach(requestID)
    End Sub

    Public Sub Connect(ByVal host As String, ByVal port As Integer)
        Close()
        RemoteIP = host
        RemotePort = port
        Dim s As Socket = NewSocket()
        ' mSocket is set before the thread starts so Connecting can see a Close or newer Connect
        ' by comparing sockets.
        mSocket = s
        mState = WinsockStates.Connecting
        Start(Sub() Connecting(s, host, port))
    End Sub

    ''' <summary>Closes the listener and the connection; the owner's own Close raises no event.</summary>
    Public Sub Close()
        ' The fields are cleared before the sockets close, so a thread woken by the close already
        ' finds its socket is no longer current.
        Dim l As Socket = mListener, s As Socket = mSocket
        mListener = Nothing
        mSocket = Nothing
        mState = WinsockStates.Closed
        If l IsNot Nothing Then l.Close()
        If s IsNot Nothing Then
            Try
                ' Shutdown throws on a socket that never connected; that is ignored and the socket
                ' is closed anyway.
                s.Shutdown(SocketShutdown.Both)
            Catch ex As Exception
            End Try
            s.Close()
        End If
    End Sub

    Public Sub SendData(ByVal sData As String)
        ' Text goes out as UTF-8, the same coding GetData reads.
        SendData(System.Text.Encoding.UTF8.GetBytes(sData))
    End Sub

    Public Sub SendData(ByVal bData() As Byte)
        Try
            ' With no connection mSocket is Nothing; that exception, like a send error, goes to
            ' Fail.
            mSocket.Send(bData)
        Catch ex As Exception
            Fail(ex, "SendData")
        End Try
    End Sub

    Public Sub GetData(ByRef sData As String)
        sData = System.Text.Encoding.UTF8.GetString(mData)
    End Sub

    Public Sub GetData(ByRef bData() As Byte)
        ' Returns the stored array itself, not a copy.
        bData = mData
    End Sub

    Private Function NewSocket() As Socket
        Dim s As New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType)
        If ReuseAddress Then s.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        Return s
    End Function

    ''' <summary>Starts a socket thread; the first one, started on the owner's thread, makes mInvoker.</summary>
    Private Sub Start(ByVal work As Threading.ThreadStart)
        ' Made once per instance, on the thread that first calls Start; CreateControl gives it the
        ' handle that Invoke and InvokeRequired need.
        If mInvoker Is Nothing AndAlso SynchronizingObject IsNot Nothing Then
            mInvoker = New Control()
            mInvoker.CreateControl()
        End If
        Dim t As New Threading.Thread(work)
        ' Background threads do not keep the process alive.
        t.IsBackground = True
        t.Start()
    End Sub

    ''' <summary>Runs an event on SynchronizingObject's thread and waits for it.</summary>
    Private Sub Raise(ByVal work As Action)
        Try
            ' With no SynchronizingObject, or already on its thread, the event runs directly.
            If mInvoker IsNot Nothing AndAlso mInvoker.InvokeRequired Then
                ' Invoke waits for the handler, so the socket thread reads nothing more and mData
                ' is not replaced before the handler has read it.
                mInvoker.Invoke(work)
            Else
                work()
            End If
        Catch ex As Exception
            '事件处理中的异常不能结束套接字线程
        End Try
    End Sub

    Private Sub Fail(ByVal ex As Exception, ByVal Method As String)
        Close()
        ' Raised after Close, so a handler sees the Closed state and may Listen or Connect again.
        RaiseEvent HandleError(Me, ex.Message, Method, ex.ToString())
    End Sub

    Private Sub AcceptLoop(ByVal l As Socket)
        Try
            Do
                ' Blocks until a connection comes; closing l makes it throw, which ends the loop.
                Dim s As Socket = l.Accept()
                Raise(Sub()
                          ' If the listener was closed or replaced while this connection waited
                          ' for the owner's thread, it is closed unseen.
                          If l Is mListener Then
                              RaiseEvent ConnectionRequest(Me, s)
                          Else
                              s.Close()
                          End If
                      End Sub)
            Loop
        Catch ex As Exception
            '监听已关闭
        End Try
    End Sub

    Private Sub Connecting(ByVal s As Socket, ByVal host As String, ByVal port As Integer)
        Dim err As Exception = Nothing
        Try
            Dim ar As IAsyncResult = s.BeginConnect(host, port, Nothing, Nothing)
            ' TimerOut is in seconds: 5 waits 5000 ms; 0 does not wait, so the connect times out
            ' unless it has already finished.
            If Not ar.AsyncWaitHandle.WaitOne(TimerOut * 1000) Then Throw New TimeoutException("连接 " & host & ":" & port & " 超时")
            s.EndConnect(ar)
        Catch ex As Exception
            err = ex
        End Try
        Raise(Sub()
                  ' A Close or newer Connect since the start makes this result stale, and the
                  ' socket is closed.
                  If s IsNot mSocket Then
                      s.Close()
                  ElseIf err Is Nothing Then
                      Attach(s)
                  Else
                      Fail(err, "Connect")
                  End If
              End Sub)
    End Sub

    Private Sub Attach(ByVal s As Socket)
        mSocket = s
        mState = WinsockStates.Connected
        ' For an accepted socket this is the listening port, so sckListen.Listen can later bind
        ' the same port again.
        LocalPort = CType(s.LocalEndPoint, IPEndPoint).Port
        RemoteIP = CType(s.RemoteEndPoint, IPEndPoint).Address.ToString()
        RemotePort = CType(s.RemoteEndPoint, IPEndPoint).Port
        ' Connected is raised before the receive thread starts, so its handler runs before any
        ' DataArrival.
        Raise(Sub() RaiseEvent Connected(Me))
        Start(Sub() ReceiveLoop(s))
    End Sub

    Private Sub ReceiveLoop(ByVal s As Socket)
        Dim buf(8191) As Byte
        Dim n As Integer
        Do
            Try
                ' A receive error is handled like the peer closing: n becomes 0.
                n = s.Receive(buf)
            Catch ex As Exception
                n = 0
            End Try
            ' n = 0 gives piece(-1), an empty array.
            Dim piece(n - 1) As Byte
            Array.Copy(buf, piece, n)
            Raise(Sub()
                      If s IsNot mSocket Then
                          ' n is shared with the lambda, so setting it here ends the Loop While
                          ' for a stale socket without any event.
                          n = 0
                      ElseIf n = 0 Then
                          ' Close comes before Disconnected so the handler sees Closed and may
                          ' listen or connect anew.
                          Close()
                          RaiseEvent Disconnected(Me)
                      Else
                          mData = piece
                          RaiseEvent DataArrival(Me, piece.Length)
                      End If
                  End Sub)
        Loop While n > 0
    End Sub
End Class
