''' <summary>
''' The sending half of the file transfer: the first connection to come up offers the file with
''' ".choosethis"; FileRcv answers ".ok", gets the "FILE" header, and asks for each piece with
''' "ACCEPT". "DENIED" from either side stops the transfer.
''' </summary>
Public Class FileSend

    Dim fileName As String = ""     '发送的文件名

    Dim filePath As String = ""     '待发送文件的完整路径

    Dim Commect As String = ""      '附言

    ''' <summary>
    ''' Caption of the message box shown when the peer stops.
    ''' </summary>
    Dim ZX As String = "点点"

    Dim WkSocket As TGWinsock       '已建立连接的套接字，数据由此通道传出

    Dim FileSize As Double = 0      '文件总长度

    Dim Sentbyt As Long = 0         '已发送的数据数量

    Dim fs As IO.FileStream         '发送中的文件

    Dim Stopping As Boolean = False '本方已要求停止，待对方下一次ACCEPT时通知

    Const PieceSize As Integer = 4096   '每块数据的长度

    Public Sub Link(ByVal TarIP As String, _
        ByVal TarPort As Integer, _
        ByVal TarID As String, _
        ByVal MyPort As Integer, _
        ByVal FileName As String, _
        ByVal FilePath As String, _
        ByVal FileSize As Long, _
        ByVal sTxt As String)

        '窗体可能已完成过一次传送
        WkSocket = Nothing
        fs = Nothing
        Stopping = False
        Sentbyt = 0
        pgPercent.Value = 0
        cmdCancel.Text = "取消(&C)"
        Me.fileName = FileName
        Me.filePath = FilePath
        Me.FileSize = FileSize
        Me.Commect = sTxt
        Me.Text = "正在向" & TarID & "发送文件"
        ' FileRcv connects out and listens at the same time; listening first lets its
        ' connection come in even when ours starts too early for its listener.
        sckListen.LocalPort = MyPort
        sckListen.Listen(5)
        ' Both sockets race; sck_Connected keeps whichever connects first.
        sckConnect.Connect(TarIP, TarPort)
    End Sub

    Private Sub sckListen_ConnectionRequest(ByVal sender As TGWinsock, ByVal requestID As System.Net.Sockets.Socket) Handles sckListen.ConnectionRequest
        ' TGWinsock.Accept closes sckListen's listener before taking the connection, so it takes
        ' no second one.
        sender.Accept(requestID)
    End Sub

    Private Sub sck_Connected(ByVal sender As TGWinsock) Handles sckListen.Connected, sckConnect.Connected
        '先建立的连接作为数据通道
        If WkSocket IsNot Nothing Then
            sender.Close()
            Exit Sub
        End If
        WkSocket = sender
        ' Spaces and line breaks are coded so the offer splits on spaces into four fields: name
        ' "my file.txt", no note and 5000 bytes give ".choosethis my|file.txt 0 5000".
        Dim note As String = Replace(Replace(Commect, vbCrLf, "<br>"), " ", "|")
        If note = "" Then note = "0"
        sender.SendData(".choosethis " & Replace(fileName, " ", "|") & " " & note & " " & FileSize)
    End Sub

    ''' <summary>
    ''' Each DataArrival is one received piece, matched whole: ".ok" must come alone, "ACCEPT" only
    ''' as a prefix, "DENIED" anywhere in it.
    ''' </summary>
    Private Sub sck_DataArrival(ByVal sender As TGWinsock, ByVal BytesTotal As Integer) Handles sckListen.DataArrival, sckConnect.DataArrival
        Dim sData As String = ""
        sender.GetData(sData)
        If InStr(sData, "DENIED") > 0 Then
            '对方拒绝接收或中止了传送
            sender.Close()
            MessageBox.Show("对方取消了文件接收！", ZX, _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Information)
            Me.Close()
        ElseIf sData = ".ok" Then
            '对方已选择保存位置，发送文件头
            fs = New IO.FileStream(filePath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            lblStatus.Text = "对方已同意接收，开始传送..."
            ' The header keeps the raw name and note, colon-separated: "FILE:a.bin:5000:" when the
            ' note is empty.
            sender.SendData("FILE:" & fileName & ":" & FileSize & ":" & Commect)
        ElseIf Strings.Left(sData, 6) = "ACCEPT" Then
            ' Closing now leaves Stopping set, so FormClosing skips its delay and sends DENIED in
            ' place of the piece.
            If Stopping And Sentbyt < FileSize Then
                '上一块已到达，关闭窗体时以DENIED代替下一块数据
                Me.Close()
            ElseIf Sentbyt < FileSize Then
                '发送下一块数据
                Dim dataArr(CInt(Math.Min(PieceSize, FileSize - Sentbyt)) - 1) As Byte
                ' Each piece is at most 4096 bytes: a 5000-byte file goes as 4096 then 904.
                fs.Read(dataArr, 0, dataArr.Length)
                sender.SendData(dataArr)
                Sentbyt = Sentbyt + dataArr.Length
                ' After 4096 of 5000 bytes this is 81.92, rounded to 82 by the Integer Value; 4096
                ' \ 1024 and 5000 \ 1024 both show as 4 Kb.
                pgPercent.Value = 100 / FileSize * Sentbyt
                lblStatus.Text = "已发送 " & pgPercent.Value & "%  " & Sentbyt \ 1024 & "Kb/" & FileSize \ 1024 & "Kb"
            Else
                '最后一块也已安全到达
                fs.Close()
                ' Closing here sets the socket's state to Closed, so a later FormClosing sends no
                ' DENIED.
                sender.Close()
                lblStatus.Text = "文件：" & fileName & " 发送完毕！"
                cmdCancel.Text = "关闭(&C)"
                ' A stop asked while the last piece was on its way ends here with nothing more
                ' sent.
                If Stopping Then Me.Close()
            End If
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' The close goes through FormClosing, which may hold the window open.
        Me.Close()
    End Sub

    Private Sub FileSend_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        '传送中关闭将通知对方传送停止
        If WkSocket IsNot Nothing AndAlso WkSocket.GetState = WinsockStates.Connected Then
            ' Before ".ok" no file is open and DENIED goes out at once; after it, the first close
            ' only marks Stopping, and the next ACCEPT closes again with Stopping set.
            If fs IsNot Nothing And Not Stopping Then
                '传送已开始：文件头或数据块仍在途中，等对方下一次ACCEPT
                Stopping = True
                e.Cancel = True
                Exit Sub
            End If
            WkSocket.SendData("DENIED")
        End If
        ' Closing its own sockets raises no TGWinsock event.
        If fs IsNot Nothing Then fs.Close()
        sckConnect.Close()
        sckListen.Close()
    End Sub
End Class
