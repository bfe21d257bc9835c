''' <summary>
''' Checks the file transfer end to end: bob's FileRcv and alice's FileSend exchange ".choosethis",
''' ".ok", the "FILE:" header, then a piece of up to 4096 bytes for each "ACCEPT", and "DENIED" from
''' either side stops it. Whole-pair tests start a send by a drop or the send dialog, while other
''' tests play one side with a plain socket to control each step. Message boxes are answered through
''' Answering and Dismiss, with their texts gathered in seen. Each file path gets a fresh GUID in
''' the temp folder so tests do not share files.
''' </summary>
Public Class FileTests
    Private Function MakeFile(ByVal size As Integer) As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "send" & Guid.NewGuid().ToString("N") & ".bin")
        ' Seeding Random with the size makes each size give the same bytes; size 0 gives
        ' bytes(-1), an empty file.
        Dim bytes(size - 1) As Byte
        Call New Random(size).NextBytes(bytes)
        IO.File.WriteAllBytes(path, bytes)
        Return path
    End Function

    Private Function Target() As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), "recv" & Guid.NewGuid().ToString("N") & ".bin")
    End Function

    Private Sub Drop(ByVal target As Control, ByVal path As String)
        Dim files As New DataObject(DataFormats.FileDrop, New String() {path})
        ' A FileDrop data object with the one path, fed to OnDragDrop as if dragged onto the
        ' target.
        Fire(target, "OnDragDrop", New DragEventArgs(files, 0, 0, 0, DragDropEffects.Link, DragDropEffects.Link))
    End Sub

    ''' <summary>Waits for bob's receive window to offer the file, and saves it.</summary>
    Private Function Save(ByVal path As String, Optional ByVal closeWhenDone As Boolean = False) As FileRcv
        WaitFor(Function() OpenForm(Of FileRcv)() IsNot Nothing AndAlso OpenForm(Of FileRcv)().Visible)
        Dim rcv As FileRcv = OpenForm(Of FileRcv)()
        ' chkClose decides whether the receive window closes itself when the file is done.
        rcv.chkClose.Checked = closeWhenDone
        Answering(Choose(path), Sub() rcv.btnSave.PerformClick())
        Return rcv
    End Function

    <Fact>
    Public Sub DroppedFileArrivesByteForByte()
        ' 50000 bytes go as twelve 4096-byte pieces and a last one of 848.
        Dim source As String = MakeFile(50000), saved As String = Target()
        Using p As New Pair()
            p.Send("hi")
            Drop(p.AliceChat, source)
            Dim rcv As FileRcv = Save(saved)
            WaitFor(Function() p.BobChat.ReciveBox.Text.Contains("接收完毕！"))
            Assert.Equal(IO.File.ReadAllBytes(source), IO.File.ReadAllBytes(saved))
            Assert.True(rcv.cmdOpen.Enabled)
            WaitFor(Function() OpenForm(Of FileSend)().lblStatus.Text.EndsWith("发送完毕！"))
            ' The finished send window takes the next file; this receive window closes when done.
            rcv.Close()
            saved = Target()
            Drop(p.AliceChat, MakeFile(100))
            ' A reused FileSend starts at 0 again, as Link resets it.
            Assert.Equal(0, OpenForm(Of FileSend)().pgPercent.Value)
            rcv = Save(saved, True)
            ' Sooner than Timer1, which closes it six seconds after the link is gone.
            WaitFor(Function() rcv.IsDisposed, 3)
            Assert.Equal(100, New IO.FileInfo(saved).Length)
        End Using
    End Sub

    <Fact>
    Public Sub FileChosenInTheDialogCanBeRejected()
        Dim source As String = MakeFile(5000)
        Dim seen As New List(Of String)
        Using p As New Pair()
            p.Send("hi")
            p.AliceChat.btnSendFile.PerformClick()
            Dim dialog As sdrFrm = OpenForm(Of sdrFrm)()
            Answering(Dismiss(seen), Sub() dialog.Button2.PerformClick())
            ' Sending with no file chosen is refused by a message.
            Assert.Equal("请选择要发送的文件！", seen(0))
            dialog.chooseFile.InitialDirectory = EmptyFolder()
            Answering(Choose(source), Sub() dialog.Button1.PerformClick())
            dialog.TextBox1.Text = "see you"
            dialog.Button2.PerformClick()
            WaitFor(Function() OpenForm(Of FileRcv)() IsNot Nothing AndAlso OpenForm(Of FileRcv)().Visible)
            Dim rcv As FileRcv = OpenForm(Of FileRcv)()
            ' 5000 bytes show as 4 KB, the whole kilobytes in 5000 \ 1024.
            Assert.Contains("大小：4 KB", rcv.tbInfo.Text)
            ' The note travels in the offer as "see|you" and shows again with its space.
            Assert.EndsWith("see you", rcv.tbInfo.Text)
            Answering(Dismiss(seen), Sub()
                                         rcv.btnCancel.PerformClick()
                                         ' Waiting inside Answering lets the sender's message box,
                                         ' shown when DENIED arrives, be answered.
                                         WaitFor(Function() OpenForm(Of FileSend)() Is Nothing)
                                     End Sub)
            Assert.Equal("对方取消了文件接收！", seen(1))
        End Using
    End Sub

    <Fact>
    Public Sub EitherSideStopsAndThePartialFileIsRemoved()
        ' 20,000,000 bytes need 4883 pieces, so the transfer is still running when it is stopped.
        Dim source As String = MakeFile(20000000)
        Dim seen As New List(Of String)
        Using p As New Pair()
            p.Send("hi")
            ' The receiver stops the first run and the sender the second.
            For Each receiverStops As Boolean In {True, False}
                Dim saved As String = Target()
                ' A drop onto the message box also starts a send.
                Drop(p.AliceChat.Sendbox, source)
                Dim rcv As FileRcv = Save(saved)
                WaitFor(Function() rcv.pgPercent.Value > 0)
                Answering(Dismiss(seen), Sub()
                                             If receiverStops Then
                                                 rcv.cmdCancelClose.PerformClick()
                                             Else
                                                 OpenForm(Of FileSend)().cmdCancel.PerformClick()
                                             End If
                                             WaitFor(Function() rcv.IsDisposed AndAlso OpenForm(Of FileSend)() Is Nothing)
                                         End Sub)
                ' Either stop removes the partly written file.
                Assert.False(IO.File.Exists(saved))
            Next
            ' In one process the receiver's own DoEvents may also show it the sender's close.
            Assert.Equal("对方取消了文件接收！", seen.First())
            Assert.Equal("对方取消了文件传送！", seen.Last())
        End Using
    End Sub

    ''' <summary>Waits for the peer to hear from the sender, and reads what came.</summary>
    Private Function Heard(ByVal peer As Net.Sockets.Socket) As String
        WaitFor(Function() peer.Available > 0)
        Dim buf(peer.Available - 1) As Byte
        ' Decodes only the bytes Receive returned, which may be fewer than were Available.
        Return Text.Encoding.UTF8.GetString(buf, 0, peer.Receive(buf))
    End Function

    ''' <summary>
    ''' Plays alice's send window over a plain socket: offers a file, bob saves it at path, and
    ''' alice sends the header unless told not to.
    ''' </summary>
    Private Function Offer(ByVal size As Integer, ByVal path As String, ByRef rcv As FileRcv, Optional ByVal header As Boolean = True) As Net.Sockets.Socket
        Dim alice As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, FreePort())
        alice.Start()
        rcv = New FileRcv()
        rcv.Link("127.0.0.1", CType(alice.LocalEndpoint, Net.IPEndPoint).Port, FreePort(), "alice", "")
        Offer = alice.AcceptSocket()
        ' Stopping the listener does not close the connection it accepted.
        alice.Stop()
        ' "0" is the empty note, as FileSend codes it.
        Offer.Send(Text.Encoding.UTF8.GetBytes(".choosethis a.bin 0 " & size))
        Save(path)
        Assert.Equal(".ok", Heard(Offer))
        If Not header Then Exit Function
        Offer.Send(Text.Encoding.UTF8.GetBytes("FILE:a.bin:" & size & ":"))
        ' The header is answered with "ACCEPT", asking for the first piece.
        Assert.Equal("ACCEPT", Heard(Offer))
    End Function

    <Fact>
    Public Sub ReceiverTellsOfATransferThatFails()
        Dim seen As New List(Of String)
        Dim rcv As FileRcv = Nothing
        ' alice stops before the header: bob is told once, and sends nothing back.
        Using peer As Net.Sockets.Socket = Offer(5000, Target(), rcv, False)
            Answering(Dismiss(seen), Sub()
                                         peer.Send(Text.Encoding.UTF8.GetBytes("DENIED"))
                                         WaitFor(Function() rcv.IsDisposed)
                                     End Sub)
            ' Exactly one message, and Receive returning 0 below means bob closed without a reply.
            Assert.Equal({"对方取消了文件传送！"}, seen)
            Assert.Equal(0, peer.Receive(New Byte(99) {}))
        End Using
        ' The link drops after more than 98 percent has come: the file is closed with what came.
        Dim saved As String = Target()
        ' 4096 of 4100 bytes is 99.9 percent when the peer closes at End Using.
        Using peer As Net.Sockets.Socket = Offer(4100, saved, rcv)
            peer.Send(New Byte(4095) {})
            Assert.StartsWith("ACCEPT", Heard(peer))
        End Using
        Answering(Dismiss(seen), Sub() WaitFor(Function() rcv.IsDisposed))
        Assert.Equal("文件传送意外终止！请检查接收的文件是否完整、可用！", seen(1))
        ' The file keeps the 4096 bytes that came.
        Assert.Equal(4096, New IO.FileInfo(saved).Length)
        ' The place chosen can't be written: bob is told, and alice gets no "ACCEPT".
        saved = Target()
        Using peer As Net.Sockets.Socket = Offer(5000, saved, rcv)
            ' The directory takes the chosen path after the header was accepted, so the failure
            ' comes when the first piece is written.
            IO.Directory.CreateDirectory(saved)
            Answering(Dismiss(seen), Sub()
                                         peer.Send(New Byte(4095) {})
                                         WaitFor(Function() seen.Count = 3)
                                     End Sub)
            Assert.Equal("文件传输出现错误，传输终止，请重新传送文件！", seen(2))
            ' 0 means bob closed without asking for more.
            Assert.Equal(0, peer.Receive(New Byte(99) {}))
        End Using
        ' Disposes the receive window left from the last Offer.
        rcv.Dispose()
    End Sub

    ''' <summary>
    ''' A stop while a piece is on its way waits for the receiver's next "ACCEPT" and sends
    ''' "DENIED" in place of the next piece; after the last piece it sends nothing more.
    ''' </summary>
    <Theory>
    <InlineData(5000, "DENIED")>
    <InlineData(4096, "")>
    Public Sub SenderStopWaitsForTheNextAccept(ByVal size As Integer, ByVal last As String)
        ' With 5000 bytes 904 remain after the first piece, so the stop sends DENIED; with 4096
        ' none remain and the window closes with nothing sent.
        Dim receiver As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, FreePort())
        receiver.Start()
        Dim send As New FileSend()
        send.Show()
        send.Link("127.0.0.1", CType(receiver.LocalEndpoint, Net.IPEndPoint).Port, "bob", FreePort(), "a.bin", MakeFile(size), size, "")
        ' Nothing connects to FileSend's own listener, so this accepted connection is the data
        ' channel.
        Using peer As Net.Sockets.Socket = receiver.AcceptSocket()
            receiver.Stop()
            Assert.StartsWith(".choosethis a.bin 0 " & size, Heard(peer))
            peer.Send(Text.Encoding.UTF8.GetBytes(".ok"))
            Assert.StartsWith("FILE:a.bin:" & size, Heard(peer))
            peer.Send(Text.Encoding.UTF8.GetBytes("ACCEPT"))
            WaitFor(Function() peer.Available >= 4096)
            ' One piece of 4096 bytes, even into an 8192-byte buffer.
            Assert.Equal(4096, peer.Receive(New Byte(8191) {}))
            send.cmdCancel.PerformClick()
            ' Within a second after the cancel nothing is sent, and the window stays open.
            Assert.Throws(Of TimeoutException)(Sub() WaitFor(Function() peer.Available > 0, 1))
            Assert.False(send.IsDisposed)
            peer.Send(Text.Encoding.UTF8.GetBytes("ACCEPT"))
            WaitFor(Function() send.IsDisposed)
            Dim buf(99) As Byte
            ' In the 4096 case the sender closes without a word, so Receive returns 0 and the text
            ' is empty.
            Assert.Equal(last, Text.Encoding.UTF8.GetString(buf, 0, peer.Receive(buf)))
        End Using
    End Sub
End Class
