''' <summary>
''' Drives whole chat windows in one process, plus one run of the program as its own process. Each
''' test builds a Pair, acts through controls, PerformClick or Fire on a protected On method, and
''' reads the main window's friend list, the chat boxes and the INI. Socket events arrive on other
''' threads and are invoked onto the UI thread, so results that wait on the other side are polled
''' with WaitFor rather than checked at once. The friend lists, titles and picturebox4 show link
''' state as DDserver and DDclient set it.
''' </summary>
Public Class ChatTests
    <Fact>
    Public Sub StartsWithAnIniNameAndListensForEachFriend()
        ' dave's line ends with this port, which NewClient gives his chat window as its local
        ' port; TarPort 1 is not used in this test.
        Dim port As Integer = FreePort()
        ' The INI is written under the same name the program gets as args(0), which Main hands to
        ' SetIniFile.
        IO.File.WriteAllText(AppProFileName("t_start"), "[Local]" & vbCrLf & "id=carol" & vbCrLf & "[Friends]" & vbCrLf & _
            "1=dave 127.0.0.1 1 " & port & vbCrLf)
        ' Runs the built assembly under mono as a separate process.
        Dim program As Process = Process.Start("mono", """" & GetType(DDserver).Assembly.Location & """ t_start")
        Try
            ' Polls until the port takes a connection, or stops early once the program has exited
            ' so the assertion below fails.
            WaitFor(Function()
                        Try
                            Using c As New Net.Sockets.TcpClient("127.0.0.1", port)
                            End Using
                            Return True
                        Catch ex As Net.Sockets.SocketException
                            Return program.HasExited
                        End Try
                    End Function, 30)
            Assert.False(program.HasExited)
        Finally
            ' Kill in Finally so a failed assertion leaves no program running.
            If Not program.HasExited Then program.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub OpensTheFriendsChatWindowFromTheList()
        Using p As New Pair(False)
            ' Load lists each friend as offline before any link.
            Assert.Equal("bob (离线)", p.A.lstFriends.Items(0))
            Assert.False(p.AliceChat.Visible)
            p.Open(p.A)
            Assert.True(p.AliceChat.Visible)
            ' NewClient copies the friend's id into Label8.
            Assert.Equal("bob", p.AliceChat.Label8.Text)
        End Using
    End Sub

    <Fact>
    Public Sub MessageAppearsInBothWindowsAsText()
        Using p As New Pair()
            p.Send("hello bob")
            WaitFor(Function() p.BobChat.ReciveBox.Text.Contains("hello bob"))
            ' Checked without a wait, since alice's box must already hold it once bob's does.
            Assert.Contains("hello bob", p.AliceChat.ReciveBox.Text)
            ' Each side labels the message with the id of the one who wrote it.
            Assert.Contains("   alice", p.BobChat.ReciveBox.Text)
            ' bob's box must not label alice's message with his own id, nor show raw RTF.
            Assert.DoesNotContain("   bob", p.BobChat.ReciveBox.Text)
            Assert.DoesNotContain("rtf1", p.BobChat.ReciveBox.Text)
            ' Ctrl+Enter in the message box sends too.
            p.AliceChat.Sendbox.Text = "second"
            ' Ctrl+Enter reaches KeyPress as character 10.
            Fire(p.AliceChat.Sendbox, "OnKeyPress", New KeyPressEventArgs(ChrW(10)))
            WaitFor(Function() p.BobChat.ReciveBox.Text.Contains("second"))
        End Using
    End Sub

    ''' <summary>bob's side of the link sends a message in pieces shorter than five characters.</summary>
    Private Sub SendInPieces(ByVal peer As Net.Sockets.Socket, ByVal c As DDclient, ByVal words As String)
        ' Joined, the pieces read ">:DDb" + words + "eDD:<", with the end mark split over two
        ' reads.
        For Each piece As String In {">:DDb" & words, "eD", "D:<"}
            peer.Send(Text.Encoding.UTF8.GetBytes(piece))
            ' Each piece is read on its own.
            Dim later As Date = Now.AddMilliseconds(300)
            WaitFor(Function() Now > later)
        Next
        WaitFor(Function() c.ReciveBox.Text.Contains(words))
    End Sub

    <Fact>
    Public Sub MessageInShortPiecesArrivesOnEitherSocket()
        Using p As New Pair(False)
            Dim c As DDclient = p.AliceChat
            Using peer As New Net.Sockets.Socket(Net.Sockets.AddressFamily.InterNetwork, Net.Sockets.SocketType.Stream, Net.Sockets.ProtocolType.Tcp)
                ' A bare socket plays bob and connects to alice's listener, which shows bob as
                ' "在线" in her list.
                peer.Connect("127.0.0.1", c.sckListen.LocalPort)
                WaitFor(Function() p.A.lstFriends.Items(0).ToString() = "bob (在线)")
                SendInPieces(peer, c, "to the listener")
            End Using
            ' Dropping the peer makes LinkOut mark bob offline again.
            WaitFor(Function() p.A.lstFriends.Items(0).ToString() = "bob (离线)")
            ' alice links out herself when she next sends.
            Dim bob As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, c.TarPort)
            bob.Start()
            Dim linked = Threading.Tasks.Task.Run(Function()
                                                      Dim s As Net.Sockets.Socket = bob.AcceptSocket()
                                                      ' The accepted side sends ".link" before any message
                                                      ' pieces.
                                                      s.Send(Text.Encoding.UTF8.GetBytes(".link"))
                                                      Return s
                                                  End Function)
            p.Send("hi")
            ' Stopping the listener leaves the accepted socket open.
            bob.Stop()
            Using peer As Net.Sockets.Socket = linked.Result
                SendInPieces(peer, c, "to the connection")
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub MessageToAFriendWhoIsNotRunningIsNotSent()
        Using p As New Pair(False)
            p.Send("anyone?")
            ' With Pair(False) the message is refused in alice's own box and bob is reported
            ' offline.
            Assert.Contains("信息未发送!", p.AliceChat.ReciveBox.Text)
            Assert.Contains("bob 已下线！", p.AliceChat.ReciveBox.Text)
        End Using
    End Sub

    <Fact>
    Public Sub MessageToAHiddenWindowFlashesTheMainWindow()
        Using p As New Pair()
            p.Send("are you there")
            ' A message for a hidden window starts bob's main window flashing.
            WaitFor(Function() p.B.TimFlash.Enabled)
            Assert.False(p.BobChat.Visible)
            ' The title alternates each tick; this waits for the "新消息" phase.
            WaitFor(Function() p.B.Text = "新消息 - bob")
            p.Open(p.B)
            ' Opening the window turned the timer off, as lstFriends_DoubleClick does.
            Assert.False(p.B.TimFlash.Enabled)
            Assert.Contains("are you there", p.BobChat.ReciveBox.Text)
        End Using
    End Sub

    <Fact>
    Public Sub LinkStateShowsInTheListAndTheStatusLabel()
        Using p As New Pair()
            p.Send("hi")
            WaitFor(Function() p.B.lstFriends.Items(0).ToString() = "alice (在线)")
            Assert.Equal("bob (在线)", p.A.lstFriends.Items(0))
            ' picturebox4.Enabled follows the link on both sides.
            Assert.True(p.AliceChat.picturebox4.Enabled)
            Assert.True(p.BobChat.picturebox4.Enabled)
            p.Open(p.B)
            ' picturebox4's text tells alice whether bob's window is shown: "Open", then "" once
            ' he hides it.
            WaitFor(Function() p.AliceChat.picturebox4.Text = "Open")
            p.BobChat.Hide()
            WaitFor(Function() p.AliceChat.picturebox4.Text = "")
            ' alice quits: bob sees her offline and listens again, so she can link anew.
            p.AliceChat.sckConnect.Close()
            p.AliceChat.sckListen.Close()
            WaitFor(Function() p.B.lstFriends.Items(0).ToString() = "alice (离线)")
            Assert.False(p.BobChat.picturebox4.Enabled)
            ' This link works only because bob listens again after the drop.
            p.Send("back again")
            WaitFor(Function() p.BobChat.ReciveBox.Text.Contains("back again"))
        End Using
    End Sub

    <Fact>
    Public Sub ClosingHidesALinkedWindowAndClosesAnUnlinkedOne()
        Using p As New Pair()
            p.Send("hi")
            ' While linked, closing hides the window and keeps it.
            p.AliceChat.Close()
            Assert.False(p.AliceChat.Visible)
            Assert.False(p.AliceChat.IsDisposed)
            p.AliceChat.sckConnect.Close()
            p.AliceChat.sckListen.Close()
            WaitFor(Function() p.B.lstFriends.Items(0).ToString() = "alice (离线)")
            p.Open(p.B)
            Dim old As DDclient = p.BobChat
            ' bob's window has no link now, so closing disposes it and p.BobChat is Nothing after;
            ' the next Open gives a new window.
            old.Close()
            Assert.True(old.IsDisposed)
            Assert.Null(p.BobChat)
            p.Open(p.B)
            Assert.True(p.BobChat.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub FontIsAppliedSavedAndReadBack()
        Using p As New Pair(False)
            p.Open(p.A)
            p.AliceChat.FontD.Font = New Font(FontFamily.GenericSerif, 20, FontStyle.Italic)
            p.AliceChat.FontD.Color = Color.Green
            ' OnApply copies the dialog's font and color to the message box.
            Fire(p.AliceChat.FontD, "OnApply", EventArgs.Empty)
            Assert.Equal(20, p.AliceChat.Sendbox.Font.Size)
            Assert.Equal(Color.Green, p.AliceChat.Sendbox.ForeColor)
            p.AliceChat.Close()
            ' Closing the window stores the font in the INI's [Font] section.
            Assert.Equal("True", GetIniS("Font", "italic"))
            p.Open(p.A)
            Assert.Equal(20, p.AliceChat.Sendbox.Font.Size)
            Assert.True(p.AliceChat.Sendbox.Font.Italic)
            ' Compared as ARGB because Color equality also compares the name, and a color rebuilt
            ' from saved values is not the named Color.Green.
            Assert.Equal(Color.Green.ToArgb(), p.AliceChat.Sendbox.ForeColor.ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub PictureIsInsertedIntoTheMessage()
        ' GetTempFileName makes a file; adding ".png" gives a new path that the bitmap is saved
        ' to.
        Dim path As String = IO.Path.GetTempFileName() & ".png"
        Using b As New Bitmap(8, 8)
            b.Save(path, Imaging.ImageFormat.Png)
        End Using
        Using p As New Pair(False)
            p.Open(p.A)
            p.AliceChat.OpenF.InitialDirectory = EmptyFolder()
            Answering(Choose(path), Sub() p.AliceChat.Button5.PerformClick())
            ' Mono's RichTextBox pastes no pictures, so the picture is looked for on the clipboard.
            Assert.Equal(New Size(8, 8), CType(Clipboard.GetDataObject().GetData(GetType(Bitmap)), Bitmap).Size)
        End Using
    End Sub

    <Fact>
    Public Sub EditMenuWorksOnTheMessageBox()
        Using p As New Pair(False)
            p.Open(p.A)
            Dim box As RichTextBox = p.AliceChat.Sendbox
            box.Text = "abc"
            ' The right-button press picks which box the edit menu acts on.
            Fire(box, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
            p.AliceChat.全选.PerformClick()
            p.AliceChat.复制.PerformClick()
            p.AliceChat.删除.PerformClick()
            Assert.Equal("", box.Text)
            p.AliceChat.粘贴.PerformClick()
            Assert.Equal("abc", box.Text.TrimEnd())
            box.Text = "xyz"
            p.AliceChat.全选.PerformClick()
            p.AliceChat.剪切.PerformClick()
            Assert.Equal("", box.Text)
            p.AliceChat.粘贴.PerformClick()
            Assert.Equal("xyz", box.Text.TrimEnd())
            p.AliceChat.全选.PerformClick()
            p.AliceChat.剪切.PerformClick()
            ' Undo after the cut brings "xyz" back.
            p.AliceChat.撤消.PerformClick()
            Assert.Equal("xyz", box.Text.TrimEnd())
            ' The received text can be copied but not changed.
            Fire(p.AliceChat.ReciveBox, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
            Assert.False(p.AliceChat.剪切.Enabled)
            Assert.True(p.AliceChat.复制.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub WebLinksAreHandedToTheBrowser()
        ' Mono's Process.Start opens no URL (it answers "Cannot find the specified file" even
        ' with xdg-open at hand), so a link that is handed on shows as that error.
        Using p As New Pair(False)
            Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() Fire(p.AliceChat.ReciveBox, "OnLinkClicked", New LinkClickedEventArgs("www.example.org/a")))
            Assert.IsType(Of ComponentModel.Win32Exception)(ex.InnerException)
            ' A file link must raise nothing, so it is not handed on.
            Fire(p.AliceChat.ReciveBox, "OnLinkClicked", New LinkClickedEventArgs("file:///etc/passwd"))
        End Using
    End Sub

    <Fact>
    Public Sub IsLineSetsTheLinkState()
        Using p As New Pair(False)
            ' isLine(True) and isLine(False) switch picturebox4.Enabled on and off.
            p.AliceChat.isLine(True)
            Assert.True(p.AliceChat.picturebox4.Enabled)
            p.AliceChat.isLine(False)
            Assert.False(p.AliceChat.picturebox4.Enabled)
        End Using
    End Sub
End Class

