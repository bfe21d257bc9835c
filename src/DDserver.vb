''' <summary>
''' The main window: it lists the friends of the INI file and owns each friend's chat window.
''' There is no rendezvous server; [Friends] holds "TarId TarIP TarPort LocalPort" for each key.
''' </summary>
Public Class DDserver
    ''' <summary>
    ''' Read from the id key of [Local] on load, shown in the title and copied into each chat
    ''' window.
    ''' </summary>
    Dim MyID As String = ""
    Dim Friends() As String = {}    '[Friends] 中每位好友的一行
    Dim Clients() As Object = {}    '已创建的聊天窗口 (DDclient)

    ''' <summary>
    ''' A first command-line argument is handed to SetIniFile, so a copy can run on its own INI
    ''' name; the chat test starts the program with "t_start".
    ''' </summary>
    Public Shared Sub Main(ByVal args() As String)
        If args.Length > 0 Then
            SetIniFile(args(0))
        Else
            SetIniFile()
        End If
        Application.Run(My.Forms.DDserver)
    End Sub

    Private Sub DDserver_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyID = GetIniS("Local", "id")
        Me.Text = "点点 - " & MyID
        ' If GetIniInfo returns 0, ReDim (-1) leaves an empty array and the loop lists no one.
        ReDim Friends(GetIniInfo("Friends") - 1)
        For i As Integer = 0 To Friends.Length - 1
            ' Keys are numbered from 1, so slot 0 holds key "1"; list row i and Friends(i) always
            ' stay the same friend, which ShowLink and the double-click rely on.
            Friends(i) = GetIniS("Friends", CStr(i + 1))
            lstFriends.Items.Add(Word(Friends(i), 1) & " (离线)")
            NewClient(i)
        Next
    End Sub

    Private Function NewClient(ByVal i As Integer) As DDclient
        Dim c As New DDclient(CInt(Word(Friends(i), 4)))
        c.MyID = MyID
        c.TarId = Word(Friends(i), 1)
        c.TarIP = Word(Friends(i), 2)
        c.TarPort = CInt(Word(Friends(i), 3))
        c.Label8.Text = c.TarId
        AddHandler c.ReqLink, AddressOf Client_ReqLink
        AddHandler c.LinkIn, AddressOf Client_LinkIn
        AddHandler c.LinkOut, AddressOf Client_LinkOut
        ' Grows the array by one: the new upper bound is the old length, so the new window goes in
        ' the last slot.
        ReDim Preserve Clients(Clients.Length)
        Clients(Clients.Length - 1) = c
        Return c
    End Function

    Friend Function FindClient(ByVal TarId As String) As DDclient
        For Each c As DDclient In Clients
            ' The first window with a matching id wins; Nothing means its window was closed and
            ' dropped from Clients.
            If c.TarId = TarId Then Return c
        Next
        Return Nothing
    End Function

    Private Sub ShowLink(ByVal TarId As String, ByVal State As String)
        For i As Integer = 0 To Friends.Length - 1
            If Word(Friends(i), 1) = TarId Then lstFriends.Items(i) = TarId & " (" & State & ")"
        Next
    End Sub

    Private Sub lstFriends_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFriends.DoubleClick
        Dim i As Integer = lstFriends.SelectedIndex
        If i < 0 Then Exit Sub
        ' Opening any chat window stops the flash and resets the title that TimFlash_Tick toggles.
        TimFlash.Enabled = False
        Me.Text = "点点 - " & MyID
        Dim c As DDclient = FindClient(Word(Friends(i), 1))
        ' A window removed in Client_LinkOut is built anew from the same friend line.
        If c Is Nothing Then c = NewClient(i)
        c.Show()
        c.Activate()
    End Sub

    Private Sub Client_ReqLink(ByVal TarId As String)
        Dim c As DDclient = FindClient(TarId)
        ' The link goes out on that window's own sckConnect to the friend's address.
        c.sckConnect.Connect(c.TarIP, c.TarPort)
    End Sub

    Private Sub Client_LinkIn(ByVal ClienID As String)
        ShowLink(ClienID, "在线")
    End Sub

    Private Sub Client_LinkOut(ByVal ClienID As String, ByVal index As Integer)
        ShowLink(ClienID, "离线")
        Dim c As DDclient = FindClient(ClienID)
        ' Index -1 marks a closed window; any other value means only its link dropped.
        If index = -1 Then
            '聊天窗口已关闭
            ReDim Preserve Clients(CutArray(Clients, c) - 1)
        Else
            '连接断开，重新监听以便对方再次连接
            c.sckListen.Listen(5)
        End If
    End Sub

    Private Sub TimFlash_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimFlash.Tick
        FlashWindow(Me.Handle.ToInt32(), 1)
        ' Each tick flips the title between the two texts, so it blinks until a double-click
        ' resets it.
        If Me.Text = "点点 - " & MyID Then
            Me.Text = "新消息 - " & MyID
        Else
            Me.Text = "点点 - " & MyID
        End If
    End Sub
End Class
