Imports System.Threading
Imports 点点.Wordfunc
''' <summary>
''' Chat window for one peer, TarId, that owns two sockets. sckListen accepts incoming connections
''' on the port given to New, and sckConnect is the outbound socket. Whichever socket completes the
''' ".link" handshake becomes WkSocket, and text, visibility notices and file requests then travel
''' over it. Text is framed as "&gt;:DDb" + RTF + "eDD:&lt;" and rebuilt by ReciveText. When no
''' working socket exists, ReqLink asks the owner to connect, and the send paths poll for one for
''' about six seconds.
''' </summary>
Public Class DDclient
    Dim Server As String = "www.mivenix.com"
    Dim WkSocket As TGWinsock
    Public MyID As String = ""
    Public MyIP As String = ""
    Public TarId As String = ""
    Public TarIP As String = ""
    Public TarPort As Integer = 0
    ''' <summary>
    ''' Reassembly buffer for an incoming framed message. ReciveText resets it on a chunk starting
    ''' with "&gt;:DDb" and clears it once "eDD:&lt;" has arrived.
    ''' </summary>
    Dim ddText As String
    ''' <summary>
    ''' Font of ReciveBox captured in New and reapplied before each header line in ShowText.
    ''' </summary>
    Private sfont As Font
    ''' <summary>
    ''' Box the edit menu acts on. It is set by the MouseDown handlers of Sendbox and ReciveBox and
    ''' stays Nothing until one of them is clicked.
    ''' </summary>
    Dim RichText As RichTextBox
    Private WithEvents SendFrm As sdrFrm
    Private WithEvents RecFrm As FileRcv
    ''' <summary>
    ''' The index is 0 when the working socket drops and -1 when the window is torn down in
    ''' FormClosing.
    ''' </summary>
    Public Event LinkOut(ByVal ClienID As String, ByVal index As Integer)
    ''' <summary>
    ''' Raised when a send finds no connected socket. The send paths then wait for a socket event to
    ''' set WkSocket.
    ''' </summary>
    Public Event ReqLink(ByVal TarId As String)
    Public Event LinkIn(ByVal ClienID As String)
    ''' <summary>
    ''' Each dropped path is handed to SendFile in turn, so several files start separate transfers
    ''' one after another.
    ''' </summary>
    Private Sub Sendbox_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Sendbox.DragDrop
        Dim files As String
        For Each files In e.Data.GetData(DataFormats.FileDrop)
            SendFile(files)
        Next
    End Sub
    Private Sub DDclient_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        Dim files As String
        For Each files In e.Data.GetData(DataFormats.FileDrop)
            SendFile(files)
        Next
    End Sub
    Private Sub Scont_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Scont.Resize
        ' Keeps Panel2 52 pixels below the splitter's top panel. Scont_SplitterMoved applies the
        ' same offset.
        Panel2.Top = Scont.Panel1.Height + 52
    End Sub
    Private Sub DDclient_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        Scont_Resize(Nothing, Nothing)
        If Me.Visible Then
            Sendbox.SelectionStart = Sendbox.TextLength
            ReciveBox.ScrollToCaret()
        End If
        ' Tells the peer whether this window is showing: ".w+++ " when visible and not minimized,
        ' ".w--- " otherwise. The peer's DataArrival matches the first five characters and sets or
        ' clears picturebox4.Text.
        If Not WkSocket Is Nothing AndAlso WkSocket.GetState = WinsockStates.Connected Then
            If Me.Visible And Not Me.WindowState = FormWindowState.Minimized Then
                WkSocket.SendData(".w+++ ")
            Else
                WkSocket.SendData(".w--- ")
            End If
        End If
    End Sub
    Private Sub DDclient_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        e.Effect = DragDropEffects.Link

    End Sub
    Private Sub btnsend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        ' A socket that exists but is no longer connected is dropped, so the wait below loops
        ' until a fresh one is set.
        If WkSocket Is Nothing Then
            RaiseEvent ReqLink(TarId)
        ElseIf WkSocket.GetState <> WinsockStates.Connected Then
            WkSocket = Nothing
            RaiseEvent ReqLink(TarId)
        End If
        Dim i As Integer
        ' DoEvents lets socket events run while waiting. The loop gives up once i passes 30, that
        ' is after 31 sleeps of 200 ms, about 6.2 seconds.
        While WkSocket Is Nothing
            Application.DoEvents()
            System.Threading.Thread.Sleep(200)
            i = i + 1
            If i > 30 Then Exit While
        End While
        Dim sendstr As String
        If WkSocket Is Nothing Then
            ShowText("信息未发送!" & vbCr & "网络故障或 " & TarId & " 已下线！")
            Exit Sub
        End If
        ' The whole box is sent as RTF, so fonts, colours and pasted images travel with the text.
        sendstr = Sendbox.Rtf
        ' A message of 40,000,000 characters or more is refused and stays in the box.
        If sendstr.Length < 40000000 Then
            ' The framing markers let the receiver rebuild a message that arrives in several
            ' chunks; see ReciveText.
            If Not WkSocket Is Nothing Then WkSocket.SendData(">:DDb" & sendstr & "eDD:<")
            ShowText(sendstr)
            Sendbox.Clear()
        Else
            ShowText("信息量太大，建议用文件传输方式发送！")
        End If
    End Sub
    Public Sub ShowText(ByVal sText As String, Optional ByVal FromID As String = Nothing)
        Dim IsColor As Boolean
        ' Any failure jumps to the label, and the rest of the insertion is skipped silently.
        On Error GoTo 100
        ReciveBox.SelectionFont = sfont
        ReciveBox.SelectionColor = Color.Blue
        ReciveBox.SelectionStart = ReciveBox.TextLength
        ' Header line with the time and FromID, or MyID when FromID is Nothing, which is how local
        ' echoes get this user's ID.
        ReciveBox.SelectedText = Format(Now(), "hh:mm:ss   ") & If(FromID, MyID) & vbCr
        ' Text counts as RTF only if it starts with "{" and ends with "}" plus CRLF or LF. For
        ' example, "{\rtf1 hi}" + vbCrLf is inserted as RTF, while "hi" is shown as plain text in
        ' the fixed colour.
        If Mid(sText, 1, 1) = "{" And (sText.EndsWith("}" & vbCrLf) Or sText.EndsWith("}" & vbLf)) Then IsColor = True
        If IsColor Then
            ReciveBox.SelectedRtf = sText
        Else
            ReciveBox.SelectionColor = Color.FromArgb(&HF5, &H58, &H3)
            ReciveBox.SelectedText = sText & vbCr
        End If
        ReciveBox.ScrollToCaret()
100:
    End Sub
    Public Sub New(ByVal LocalPort As Integer)
        InitializeComponent()
        ' Forces the window handle to exist before the listening socket is started.
        Me.CreateGraphics()
        sfont = ReciveBox.Font
        sckListen.ReuseAddress = True
        sckConnect.ReuseAddress = True
        sckListen.LocalPort = LocalPort
        sckListen.Listen(5)
    End Sub
    Private Sub DDclient_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

    End Sub
    Private Sub DDclient_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label8.Parent = PictureBox3
        Label9.Parent = PictureBox3
        picturebox4.Parent = PictureBox3
        ' Each lookup gets the box's current font value as its third argument. FormClosing writes
        ' the same keys, so the last used style comes back on the next load.
        Dim strFoontName As String = GetIniS("Font", "name", Sendbox.Font.Name)
        Dim intFontSize As Single = GetIniN("Font", "size", Sendbox.Font.Size)
        ' The results are converted to Boolean, matching the Boolean values FormClosing writes.
        Dim IsBold As Boolean = GetIniS("Font", "bold", "true")
        Dim fst As FontStyle
        ' Style flags are OR-ed together; for example, bold and underline set give Bold Or
        ' Underline.
        If IsBold Then fst = fst Or FontStyle.Bold
        Dim IsItalic As Boolean = GetIniS("Font", "italic", "false")
        If IsItalic Then fst = fst Or FontStyle.Italic
        Dim IsUnderLine As Boolean = GetIniS("Font", "underline", "false")
        If IsUnderLine Then fst = fst Or FontStyle.Underline
        Dim IsStrickOut As Boolean = GetIniS("Font", "strikeout", "false")
        If IsStrickOut Then fst = fst Or FontStyle.Strikeout
        Sendbox.Font = New Font(strFoontName, intFontSize, fst)
        Sendbox.ForeColor = Color.FromName(GetIniS("Font", "color", Sendbox.ForeColor.Name))
        Sendbox.SelectionFont = Sendbox.Font
        Sendbox.SelectionColor = Sendbox.ForeColor
    End Sub
    Private Sub Sendbox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Sendbox.KeyPress
        ' Ctrl+Enter comes as LF on Windows and as CR with Ctrl held under Mono.
        If Asc(e.KeyChar) = 10 Or (Asc(e.KeyChar) = 13 And ModifierKeys = Keys.Control) Then btnsend_Click(Nothing, Nothing)
    End Sub
    Private Sub Sendbox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sendbox.MouseDown
        ' The edit menu acts on whichever box was last clicked, and in Sendbox every edit item is
        ' enabled.
        RichText = Me.Sendbox
        剪切.Enabled = True
        复制.Enabled = True
        删除.Enabled = True
        撤消.Enabled = True
        粘贴.Enabled = True
    End Sub
    Private Sub 剪切_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 剪切.Click
        ' Exceptions are swallowed, which also covers RichText still being Nothing before either
        ' box has been clicked.
        Try
            RichText.Cut()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub 撤消_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 撤消.Click
        Try
            RichText.Undo()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub 复制_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 复制.Click
        Try
            RichText.Copy()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub 删除_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 删除.Click
        Try
            RichText.SelectedText = ""
        Catch ex As Exception

        End Try
    End Sub
    Private Sub 粘贴_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 粘贴.Click
        Try
            RichText.Paste()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub 全选_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 全选.Click
        Try
            RichText.SelectAll()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub ReciveBox_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles ReciveBox.LinkClicked
        Dim target As Uri = Nothing
        If Not Uri.TryCreate(e.LinkText, UriKind.Absolute, target) Then
            If Not Uri.TryCreate("http://" & e.LinkText, UriKind.Absolute, target) Then Exit Sub
        End If
        ' Only http, https, ftp and mailto links are launched, and any other scheme is ignored.
        If target.Scheme = Uri.UriSchemeHttp OrElse target.Scheme = Uri.UriSchemeHttps OrElse _
           target.Scheme = Uri.UriSchemeFtp OrElse target.Scheme = Uri.UriSchemeMailto Then
            System.Diagnostics.Process.Start(target.AbsoluteUri)
        End If
    End Sub
    Private Sub ReciveBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ReciveBox.MouseDown
        ' For ReciveBox the menu keeps only 复制 and 全选 usable; 全选 is never disabled anywhere.
        RichText = Me.ReciveBox
        剪切.Enabled = False
        删除.Enabled = False
        撤消.Enabled = False
        粘贴.Enabled = False
    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Try
            FontD.Font = Sendbox.SelectionFont
            FontD.Color = Sendbox.SelectionColor
            FontD.ShowDialog()
            ' With a selection, the chosen style applies only to it; otherwise it becomes the
            ' box's default font and colour. FontD_Apply repeats this for the dialog's Apply
            ' event.
            If Sendbox.SelectionLength > 0 Then
                Sendbox.SelectionColor = FontD.Color
                Sendbox.SelectionFont = FontD.Font
            Else
                Sendbox.Font = FontD.Font
                Sendbox.ForeColor = FontD.Color
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub FontD_Apply(ByVal sender As Object, ByVal e As System.EventArgs) Handles FontD.Apply
        Try
            If Sendbox.SelectionLength > 0 Then
                Sendbox.SelectionColor = FontD.Color
                Sendbox.SelectionFont = FontD.Font
            Else
                Sendbox.Font = FontD.Font
                Sendbox.ForeColor = FontD.Color
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        OpenF.Filter = "图片文件|*.bmp;*.ico;*.gif;*.jpeg;*.jpg;*.png;*.tif;*.tiff"
        OpenF.FileName = ""
        Try
            OpenF.ShowDialog()
            If OpenF.FileName = "" Then Exit Sub
            Dim mdt As System.Windows.Forms.IDataObject = New System.Windows.Forms.DataObject()
            ' A new Bitmap copy goes on the clipboard, so the file is released when the Using
            ' block disposes the loaded image.
            Using pic As System.Drawing.Image = System.Drawing.Image.FromFile(OpenF.FileName)
                mdt.SetData(New System.Drawing.Bitmap(pic))
            End Using
            ' The image passes through the clipboard, replacing whatever the user had there, and
            ' is pasted at the end of Sendbox.
            System.Windows.Forms.Clipboard.SetDataObject(mdt, True)
            Sendbox.SelectionStart = Sendbox.TextLength
            Sendbox.Paste()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://www.mivenix.com")
    End Sub
    Private Sub btnSendFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendFile.Click
        SendFile()
    End Sub
    ''' <summary>
    ''' With no path, nothing is echoed and an empty name is passed to sdrFrm.SendFile. The
    ''' connect-and-wait steps mirror btnsend_Click.
    ''' </summary>
    Private Sub SendFile(Optional ByVal File1 As String = "")
        If File1 <> "" Then ShowText("发送文件：" & File1)
        ' The button is disabled during the wait, so DoEvents cannot start a second transfer from
        ' it.
        Me.btnSendFile.Enabled = False
        If WkSocket Is Nothing Then
            RaiseEvent ReqLink(TarId)
        ElseIf WkSocket.GetState <> WinsockStates.Connected Then
            WkSocket = Nothing
            RaiseEvent ReqLink(TarId)
        End If
        Dim i As Integer
        While WkSocket Is Nothing
            Application.DoEvents()
            System.Threading.Thread.Sleep(200)
            i = i + 1
            If i > 30 Then Exit While
        End While
        If WkSocket Is Nothing Then
            ShowText("网络故障或 " & TarId & " 已下线！")
        Else
            SendFrm = New sdrFrm()
            ' The transfer uses the working socket's remote address and both of its ports.
            SendFrm.SendFile(MyID, TarId, WkSocket.RemoteIP, WkSocket.RemotePort, WkSocket.LocalPort, File1)
        End If
        Me.btnSendFile.Enabled = True

    End Sub

    Private Sub sckListen_ConnectionRequest(ByVal sender As 点点.TGWinsock, ByVal requestID As System.Net.Sockets.Socket) Handles sckListen.ConnectionRequest
        ' Every incoming request is accepted on the listening socket.
        sender.Accept(requestID)
    End Sub

    Private Sub sckListen_Connected(ByVal sender As 点点.TGWinsock) Handles sckListen.Connected
        ' The inbound connection wins: the outbound socket is closed, and ".link" tells the peer
        ' to adopt its own end as the working socket.
        sckConnect.Close()
        sckListen.SendData(".link")
        WkSocket = sckListen
        RaiseEvent LinkIn(TarId)
        PokeLink(sender, True)
    End Sub

    Private Sub sckListen_Disconnected(ByVal sender As 点点.TGWinsock) Handles sckListen.Disconnected
        ' Events from a socket that is not the working one are ignored, such as the losing socket
        ' of the handshake.
        If sender.Equals(WkSocket) Then
            PokeLink(sender, False)
            RaiseEvent LinkOut(TarId, 0)
        End If
    End Sub
    Private Sub sckConnect_Connected(ByVal sender As 点点.TGWinsock) Handles sckConnect.Connected
        ' Once the outbound connection is up, the listener is closed. WkSocket is set only when
        ' the peer's ".link" arrives in sckConnect_DataArrival.
        sckListen.Close()
    End Sub
    Private Sub sckConnect_Disconnected(ByVal sender As 点点.TGWinsock) Handles sckConnect.Disconnected
        If sender.Equals(WkSocket) Then
            RaiseEvent LinkOut(TarId, 0)
            PokeLink(sender, False)
        End If
    End Sub
    Private Sub sckConnect_DataArrival(ByVal sender As 点点.TGWinsock, ByVal BytesTotal As Integer) Handles sckConnect.DataArrival
        Dim Comm As String = ""
        Dim sText As String = ""
        sender.GetData(sText)
        ' Commands are matched on their first five characters, so ">:file" from SendFrm_ReqLink
        ' arrives here as ">:fil".
        Comm = Mid(sText, 1, 5)
        If Comm = ">:fil" Then
            RecFrm = New FileRcv()
            RecFrm.CreateGraphics()
            ' A FileRcv window is opened against the working socket's peer.
            RecFrm.Link(WkSocket.RemoteIP, WkSocket.RemotePort, WkSocket.LocalPort, TarId, "")
            Exit Sub
        ElseIf Comm = ".link" Then
            WkSocket = sckConnect
            RaiseEvent LinkIn(TarId)
            PokeLink(sender, True)
            Exit Sub
        ElseIf Comm = ".w+++" Then
            picturebox4.Text = "Open"
            Exit Sub
        ElseIf Comm = ".w---" Then
            picturebox4.Text = ""
            Exit Sub
        End If
        ' Anything else is treated as part of a framed text message.
        ReciveText(sText)
    End Sub
    Private Sub sckListen_DataArrival(ByVal sender As 点点.TGWinsock, ByVal BytesTotal As Integer) Handles sckListen.DataArrival
        Dim sText As String = ""
        Dim Comm As String
        Comm = ""
        sender.GetData(sText)
        Comm = Mid(sText, 1, 5)
        If Comm = ">:fil" Then
            RecFrm = New FileRcv()
            RecFrm.CreateGraphics()
            RecFrm.Link(WkSocket.RemoteIP, WkSocket.RemotePort, WkSocket.LocalPort, TarId, "")
            Exit Sub
        ElseIf Comm = ".link" Then
            ' A ".link" received on the listener makes it the working socket, and the outbound
            ' socket is closed.
            WkSocket = sckListen
            RaiseEvent LinkIn(TarId)
            PokeLink(sender, True)
            sckConnect.Close()
            Exit Sub
        ElseIf Comm = ".w+++" Then
            picturebox4.Text = "Open"
            Exit Sub
        ElseIf Comm = ".w---" Then
            picturebox4.Text = ""
            Exit Sub
        End If
        ReciveText(sText)
    End Sub
    ''' <summary>
    ''' False disables picturebox4, which clears its text through picturebox4_EnabledChanged, and
    ''' closes the socket if it is not already closed. True only enables picturebox4.
    ''' </summary>
    Private Sub PokeLink(ByVal sender As 点点.TGWinsock, ByVal link As Boolean)
        If link = False Then
            picturebox4.Enabled = False
            If Not sender Is Nothing Then
                If sender.GetState <> WinsockStates.Closed Then sender.Close()
            End If
        Else
            picturebox4.Enabled = True
        End If
    End Sub
    Private Sub ReciveText(ByVal sText As String)
        Dim comm As String = Mid(sText, 1, 5)
        ' A chunk that starts a new frame discards any unfinished earlier one.
        If comm = ">:DDb" Then
            ddText = sText.Substring(5)
        Else
            ddText += sText
        End If
        ' Completion is checked on the buffer, not on the chunk. For example, chunks ">:DDb{\rtf1
        ' ab" and "c}" + vbCrLf + "eDD:<" leave "{\rtf1 abc}" + vbCrLf after the marker is
        ' stripped, and ShowText inserts that as RTF.
        comm = Strings.Right(ddText, 5)

        If comm = "eDD:<" Then
            ' A hidden window also starts DDserver.TimFlash and calls Sound, while the "Open" mark
            ' and the FlashWindow call happen for every completed message.
            If Not Me.Visible Then
                DDserver.TimFlash.Enabled = True
                Sound()
            End If
            picturebox4.Text = "Open"
            FlashWindow(Me.Handle.ToInt32(), 1)
            ddText = ddText.Substring(0, ddText.Length - 5)
            ShowText(ddText, TarId)
            ddText = ""
        End If
    End Sub
    Private Sub sckConnect_HandleError(ByVal sender As 点点.TGWinsock, ByVal Description As String, ByVal Method As String, ByVal myEx As String) Handles sckConnect.HandleError
        ' Errors count only for the working socket, which is then marked offline and closed.
        If sender.Equals(WkSocket) Then PokeLink(sender, False)
    End Sub

    Private Sub sckListen_HandleError(ByVal sender As 点点.TGWinsock, ByVal Description As String, ByVal Method As String, ByVal myEx As String) Handles sckListen.HandleError
        If sender.Equals(WkSocket) Then PokeLink(sender, False)
    End Sub
    Private Sub SendFrm_ReqLink(ByVal bb As Boolean) Handles SendFrm.ReqLink
        ' Sends ">:file" over the working socket, which makes the peer open its FileRcv window.
        WkSocket.SendData(">:file")
    End Sub

    Public Sub isLine(ByVal onLine As Boolean)
        ' Lets the owner set the online indicator without a socket; passing Nothing makes PokeLink
        ' close nothing.
        PokeLink(Nothing, onLine)
    End Sub

    Private Sub RecFrm_ReciveEND(ByVal sText As String) Handles RecFrm.ReciveEND
        ShowText(sText)
    End Sub

    Private Sub DDclient_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Errors are ignored, so each Close still runs even when SendFrm or RecFrm was never
        ' created.
        On Error Resume Next
        If WkSocket Is Nothing Then
            WkSocket.Close()
            WkSocket = Nothing
            SendFrm.Close()
            SendFrm = Nothing
            RecFrm.Close()
            RecFrm = Nothing
            sckConnect.Close()
            sckListen.Close()
            RaiseEvent LinkOut(TarId, -1)
        ElseIf WkSocket.GetState = WinsockStates.Connected Then
            Me.Hide()
            e.Cancel = True
        Else
            WkSocket.Close()
            WkSocket = Nothing
            SendFrm.Close()
            SendFrm = Nothing
            RecFrm.Close()
            RecFrm = Nothing
            sckConnect.Close()
            sckListen.Close()
            RaiseEvent LinkOut(TarId, -1)
        End If
        ' The style at the Sendbox caret is saved for DDclient_Load, and this also happens on the
        ' hide-only path.
        SetIniS("Font", "name", Sendbox.SelectionFont.Name)
        SetIniN("Font", "size", Sendbox.SelectionFont.Size)
        SetIniS("Font", "bold", Sendbox.SelectionFont.Bold)
        SetIniS("Font", "italic", Sendbox.SelectionFont.Italic)
        SetIniS("Font", "underline", Sendbox.SelectionFont.Underline)
        SetIniS("Font", "strikeout", Sendbox.SelectionFont.Strikeout)
        SetIniS("Font", "color", Sendbox.SelectionColor.Name)
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub picturebox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picturebox4.Click
    End Sub

    Private Sub DDclient_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        ' Unlike DDclient_SizeChanged, the notice here depends only on Visible, not on whether the
        ' window is minimized.
        If Me.Visible Then
            Sendbox.SelectionStart = Sendbox.TextLength
            ReciveBox.ScrollToCaret()
        End If
        If (Not WkSocket Is Nothing) AndAlso WkSocket.GetState = WinsockStates.Connected Then
            If Me.Visible Then
                WkSocket.SendData(".w+++ ")
            Else
                WkSocket.SendData(".w--- ")
            End If
        End If
    End Sub

    Private Sub picturebox4_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles picturebox4.EnabledChanged
        ' An offline indicator never keeps the "Open" mark.
        If Not picturebox4.Enabled Then picturebox4.Text = ""
    End Sub

    Private Sub Scont_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Scont.SplitterMoved
        Panel2.Top = Scont.Panel1.Height + 52
    End Sub

    Private Sub ReciveBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReciveBox.TextChanged

    End Sub
End Class
