''' <summary>
''' A Windows form that receives one file from a peer over a TGWinsock connection. Link listens on a
''' local port and also dials the peer; whichever socket first delivers a ".choosethis" command is
''' adopted by ChooseSocket, which reads the offered name, note and size and asks the user. Once
''' btnSave picks a path and sends ".ok", WkSocket_DataArrival first parses a "FILE" header, then
''' writes each later chunk to disk, answering "ACCEPT" each time until the byte count reaches the
''' announced size. The cancel paths send "DENIED" and delete the partial file, while Timer1 closes
''' the form if no socket connects and samples the byte rate.
''' </summary>
Public Class FileRcv

    Dim fileName As String = ""     '接收到的文件名

    Dim filePath As String = ""     '待接收至硬盘的文件存储路径

    Dim TarID As String = ""        '发送文件的用户ID

    Dim Server As String = ""       '发送文件的用户ServerID

    Dim ZX As String = "点点"

    Dim P2PConnected As Boolean = False     '用户是否建立起点对点连接的标志

    ''' <summary>
    ''' Counts Timer1 ticks; the connection check runs only when this reaches exactly 6, so it
    ''' happens once.
    ''' </summary>
    Dim t_count As Integer = 0

    Dim WkSocket As TGWinsock  '已建立连接的套接字，数据由此通道传入

    Dim Commect As String = ""      '附言

    Dim CanUnload As Boolean = False    '标记表单可否卸载的变量

    '当文件接收完毕时发生
    Public Event ReciveEND(ByVal sText As String)

    Dim GotHeader As Boolean = False    '文件头是否已接收

    ''' <summary>
    ''' Stays 0 until the first data chunk after the header opens the file; WkSocket_Disconnected
    ''' treats 0 as "nothing written yet".
    ''' </summary>
    Dim FileNum As Integer = 0          '文件句柄

    Dim FileSize As Double = 0          '文件总长度

    Dim Receivedbyt As Integer = 0      '已接收的数据数量

    ''' <summary>
    ''' Cleared by Timer1 on each tick after it has been turned into Speed.
    ''' </summary>
    Dim ByteSec As Integer = 0          '本秒内接收的数据数量

    Dim Speed As Integer = 0            '传输速度

    Dim Comment As String = ""          '文件头中的附言

    Dim lastTime As Double              '上次接收数据时间

    Dim Complete As Boolean = False     '文件传输完毕标志

    ''' <summary>
    ''' Attached only by ChooseSocket, to the chosen socket, so it never runs before a channel is
    ''' picked; GotHeader splits the header phase from the data phase.
    ''' </summary>
    Private Sub WkSocket_DataArrival(ByVal sender As TGWinsock, ByVal BytesTotal As Integer)
        '文件接收处理过程
        '当文件传输未开始时通道接收的文件头数据(提示用户是否需要接收该文件)
        '        文件传输开始后通道接收的文件数据(存入硬盘)
        '变量GotHeader：用于标识文件传输是否已经开始
        '        FileNum：文件的文件句柄
        '       Speed：文件传输速度，单位Kb/秒
        '    lastTime：上次接收数据时间 (用于计算传输速度)
        '    Complete：文件传输完毕标志
        '                (设置了该标志，当通道连接断开时系统才能辨别用户是主动中止传输
        '                 还是由于错误而自动停止传输)
        '  ReciveEND：当文件接收完毕时发生通知程序可以提示用户接收已经完毕

        On Error GoTo Rhand
        Dim thisCommand As String       '接收的数据
        Dim Point1 As Integer           '查找文件名的起始点索引指针
        Dim Point2 As Integer           '查找文件名的终止点索引指针
        Dim dataArr() As Byte           '将要写入文件的数据缓冲

        If Not GotHeader Then           '文件头还未接收时
            thisCommand = ""
            sender.GetData(thisCommand)
            ' A refusal before the header closes the form; CanUnload keeps FormClosing from asking
            ' for confirmation.
            If thisCommand = "DENIED" Then
                MessageBox.Show("对方取消了文件传送！", ZX, _
                    MessageBoxButtons.OK, _
                    MessageBoxIcon.Information)
                CanUnload = True
                Me.Close()
            End If

            ' The header is "FILE", one separator, then name:size:... with the name starting at
            ' character 6. For "FILE:a.txt:2048:" Point1 is 11, so the name is Mid(6, 5) =
            ' "a.txt", Point2 is 16 and the size is Mid(12, 4) = 2048.
            If Strings.Left(thisCommand, 4) = "FILE" Then     '是否为文件头
                '获得文件名和长度
                Point1 = InStr(6, thisCommand, ":", 0)
                Point2 = InStr(Point1 + 1, thisCommand, ":", 0)
                Me.fileName = Mid(thisCommand, 6, Point1 - 6)
                Me.FileSize = CDbl(Mid(thisCommand, Point1 + 1, Point2 - Point1 - 1))
                ' The note is taken as the last 200 characters of the header whatever the fields
                ' before it; Right returns the whole string if it is shorter.
                Me.Comment = Strings.Right(thisCommand, 200)     '附言长度为200字节
                sender.SendData("ACCEPT")

                GotHeader = True    '表明文件头已接收
            End If
            ' Leaving here keeps the header text from being written into the file.
            Exit Sub
        End If

        ' FilePath was set by btnSave before ".ok" was sent. The old file is deleted first because
        ' opening in Binary mode does not truncate, so a longer existing file would keep its tail.
        If Me.FileNum = 0 Then
            'GotHeader为True且变量FileNum为0，则为文件的第一块数据
            FileNum = FreeFile()          '获得一个空闲的文件句柄
            '如果同名文件已经存在，则删除之
            If Dir(Me.filePath) <> "" Then Kill(Me.filePath)
            '在指定位置创建接收的文件
            FileOpen(FileNum, filePath, OpenMode.Binary)
            '有可能用户会覆盖同名文件
        End If

        ' ByteSec feeds the per-tick speed; Receivedbyt is the running total used for progress and
        ' for detecting completion.
        Me.ByteSec = Me.ByteSec + BytesTotal    '读取的文件长度累加到ByteSec
        Me.Receivedbyt = Me.Receivedbyt + BytesTotal

        '更改进度条，显示已接收的数据数量占文件总长度的百分比
        pgPercent.Value = 100 / Me.FileSize * Me.Receivedbyt
        '显示已接收的数据数量和文件总长度
        lblDownloaded.Text = "已接收 " & Int(pgPercent.Value) & _
            "%  " & Me.Receivedbyt \ 1024 & _
            "Kb/" & Me.FileSize \ 1024 & _
            "Kb @ " & (BytesTotal / 1.024) \ Math.Max(1, System.Environment.TickCount - lastTime) & " Kb\秒"
        ' Set after the label is built, so the rate covers the gap since the previous chunk. Bytes
        ' / 1.024 over milliseconds is KB per second, e.g. 4096 bytes in 4 ms shows 1000; a gap
        ' under 1 ms counts as 1 ms.
        lastTime = System.Environment.TickCount

        ' The buffer is sized to exactly BytesTotal so GetData fills it with this chunk and
        ' nothing more.
        ReDim dataArr(BytesTotal - 1)       '为接收数据定义缓冲数组大小
        sender.GetData(dataArr) '从通道接收数据

        ' A chunk of exactly six bytes matching this sequence is treated as the peer's cancel
        ' notice, not file data. Resume Next lets every cleanup step run even if an earlier one
        ' fails.
        If BytesTotal = 6 Then
            If dataArr(0) = 68 And dataArr(1) = 69 And _
                dataArr(2) = 78 And dataArr(3) = 73 And _
                dataArr(4) = 69 And dataArr(5) = 68 Then
                On Error Resume Next
                MessageBox.Show("对方取消了文件传送！", ZX, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Information)
                Application.DoEvents()
                FileClose(FileNum)                  '关闭文件信道
                sender.Close()                      '关闭通道
                Application.DoEvents()
                Kill(Me.filePath)                   '删除复件
                Me.Close()
                Exit Sub
            End If
        End If

        ' Writes at the current file position, so chunks land in the order they arrive.
        FilePut(Me.FileNum, dataArr)    '在文件中写入数据

        ' Each stored chunk gets the same reply as the header did.
        sender.SendData("ACCEPT")   '告诉对方我这一部分数据安全到达，请继续传送

        Application.DoEvents() '前面的过程执行较费时，这里需要增加一个DoEvents让系统有喘息时间


        ' Completion needs exact equality: with FileSize 2048, chunks of 1024 and 1024 finish the
        ' file on the second one.
        If Receivedbyt = Me.FileSize Then

            FileClose(FileNum)  '接收已完成，关闭文件
            Me.Text = "文件接收完毕！"
            ' Lets WkSocket_Disconnected tell a finished transfer from a dropped one.
            Complete = True '文件已经接收完毕
            Me.lblDownloaded.Text = "文件：" & Me.fileName & " 接收完毕！"
            '触发通知程序可以提示用户。
            RaiseEvent ReciveEND("文件：" & Me.fileName & " 接收完毕！" & _
                "文件目录：" + Me.filePath)

            '激活相关按钮
            cmdOpen.Enabled = True
            cmdFolder.Enabled = True
            ' Changing the caption also disarms the cancel checks in FormClosing and
            ' cmdCancelClose, which match the "取消(&C)" caption.
            cmdCancelClose.Text = "关闭(&C)"

            If chkClose.Checked Then
                '要求下接收完毕后自动关闭窗体
                sender.Close()
                Me.Close()
            End If

        End If

        Exit Sub
' Any runtime error in either phase ends here: the user is told to resend and the socket is
' closed.
Rhand:
        MsgBox("文件传输出现错误，传输终止，请重新传送文件！", MsgBoxStyle.Exclamation, ZX)
        sender.Close()
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Runs when the chosen socket drops; what happens depends on whether a file was opened and
    ''' whether it finished.
    ''' </summary>
    Private Sub WkSocket_Disconnected(ByVal sender As TGWinsock)
        '传输完毕后，通道断开。
        '如果此时文件句柄为0表示文件还没接收而通道却断开，则仅仅关闭窗体。
        '如果Complete为True表示通道是在传输完毕时主动关闭的，否则
        '           程序就会认为文件传送是由于错误而被迫停止的。

        If FileNum = 0 Then
            CanUnload = True
            Me.Close()
            Exit Sub
        End If

        '尚未到达文件末尾时通道就已经强迫关闭了
        If Not Complete And Receivedbyt < Me.FileSize Then
            ' A drop counts as a failure only when the transfer is unfinished and short of the
            ' announced size; the partial file is closed but kept, unlike the cancel paths, which
            ' delete it.
            MsgBox("文件传送意外终止！请检查接收的文件是否完整、可用！", vbCritical, "传送失败")
            CanUnload = True
            FileClose(FileNum) '关闭文件
            Me.Close()
        End If
    End Sub
    '上述过程为用户完成连接后执行的过程

    Public Sub Link(ByVal TarIP As String, _
        ByVal TarPort As Integer, _
        ByVal MyPort As Integer, _
        ByVal TarID As String, _
        ByVal sTxt As String)

        ' Both an inbound listener and an outbound connection are started at once; errors are
        ' swallowed, and Timer1 later closes the form if neither connects.
        Me.TarID = TarID
        Timer1.Enabled = True
        Try
            sckListen.LocalPort = MyPort
            sckListen.Listen(5)

            sckConnect.RemoteIP = TarIP
            sckConnect.RemotePort = TarPort
            sckConnect.Connect(TarIP, TarPort)

            Me.Text = "正在接收来自" & TarID & "的文件"

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Any incoming request on the listener is accepted.
    ''' </summary>
    Private Sub sckListen_ConnectionRequest(ByVal sender As TGWinsock, ByVal requestID As System.Net.Sockets.Socket) Handles sckListen.ConnectionRequest
        'Listen控件发来连接请求确认
        sender.Accept(requestID)

    End Sub

    Private Sub sckConnect_DataArrival(ByVal sender As TGWinsock, ByVal BytesTotal As Integer) Handles sckConnect.DataArrival
        '接收到数据

        Dim sData As String = ""    '接收到的数据
        sender.GetData(sData)
        ' Before a channel is chosen, only ".choosethis" is acted on; anything else is ignored.
        Select Case Word(sData, 1)

            Case ".choosethis"        '选择此通道作为通信通道
                ChooseSocket(sender, sData)


        End Select

    End Sub

    Private Sub sckListen_DataArrival(ByVal sender As TGWinsock, ByVal BytesTotal As Integer) Handles sckListen.DataArrival
        '接收到数据

        Dim sData As String = ""    '接收到的数据
        sender.GetData(sData)
        Select Case Word(sData, 1)
            Case ".choosethis"        '选择此通道作为通信通道
                ChooseSocket(sender, sData)

        End Select

    End Sub

    ''' <summary>
    ''' Cmd carries name, note and size as words 2 to 4, with "|" standing for spaces and
    ''' "&lt;br&gt;" for line breaks; a note of "0" means none.
    ''' </summary>
    Private Sub ChooseSocket(ByVal sender As TGWinsock, ByVal Cmd As String)
        '被选择通道时，显示窗体，提示用户终止或进行文件传输
        Me.Show()
        Sound()
        WkSocket = sender

        If sender.Equals(sckConnect) Then
            ' Removing the command handler means later traffic on this socket reaches only
            ' WkSocket_DataArrival.
            RemoveHandler sender.DataArrival, AddressOf Me.sckConnect_DataArrival
        Else

            RemoveHandler sender.DataArrival, AddressOf Me.sckListen_DataArrival
        End If
        AddHandler WkSocket.DataArrival, AddressOf WkSocket_DataArrival     '增加数据接收器
        AddHandler WkSocket.Disconnected, AddressOf WkSocket_Disconnected

        TextBox1.Text = TextBox1.Text & vbCrLf & "a socket has been chosen!"

        P2PConnected = True
        Me.fileName = Replace(Word(Cmd, 2), "|", " ")   '文件名
        Me.Commect = Replace(Word(Cmd, 3), "|", " ") '文件描述
        Commect = Replace(Commect, "<br>", vbCrLf)
        If Commect = "0" Then Commect = "无"
        ' Val yields 0 for a non-numeric size field.
        Me.FileSize = Val(Word(Cmd, 4))       '文件大小

        Me.tbInfo.Text = "用户 " & TarID & _
            " 请求您接收文件：" & vbCrLf & vbCrLf & _
            fileName & _
            "  大小：" & Me.FileSize \ 1024 & " KB" & vbCrLf & vbCrLf & _
            "附言：" & vbCrLf & _
            Commect

        Me.Opacity = 100

        Me.Show()
        Me.ShowInTaskbar = True
        Me.Activate()
        Application.DoEvents()
    End Sub

    Private Sub FileRcv_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim ret As Integer
        '下载过程中按取消将会导致连接自动关闭。

        If Not WkSocket Is Nothing Then
            ' Confirmation is asked only mid-transfer: socket connected, button still showing the
            ' cancel caption, and no path has set CanUnload. Yes notifies the peer and deletes the
            ' partial file; No keeps the form open.
            If WkSocket.GetState = WinsockStates.Connected And _
                cmdCancelClose.Text = "取消(&C)" And _
                Not CanUnload Then '按下取消
                ret = (MessageBox.Show("文件传送正在进行，关闭本窗口将会中止传送。" & vbCrLf & "您确定关闭本窗口吗？", ZX, _
                            MessageBoxButtons.YesNo, MessageBoxIcon.Information))
                If ret = vbYes Then
                    WkSocket.SendData("DENIED") '通知对方传送停止
                    Application.DoEvents()
                    Try
                        FileClose(FileNum) '关闭已创建的文件
                        Kill(Me.filePath)  '删除复件
                    Catch ex As Exception

                    End Try
                Else
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        End If
        ' Every close that is allowed shuts both candidate sockets.
        Try
            sckConnect.Close()
            sckListen.Close()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        '此定时器每秒钟完以下工作：
        '检测通道连接是否中断。若断开，则关闭窗体。
        '如果P2P已成功建立则设置速度指标的变量

        t_count = t_count + 1

        ' On the sixth tick the form closes unless sckConnect or sckListen is connected.
        If t_count = 6 Then
            If sckConnect.GetState <> WinsockStates.Connected Then
                If Not sckConnect.GetState = WinsockStates.Connected And sckListen.GetState = WinsockStates.Connected Then
                Else
                    CanUnload = True
                    Me.Close()
                End If
            End If
        End If

        If P2PConnected Then
            ' Gives the KB received since the last tick, rounded to one decimal and then stored as
            ' an Integer; 3072 bytes gives 3.
            Speed = Format(ByteSec / 1024, "0.0")
            ByteSec = 0
        End If

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        '选择保存文件

        Try
            saveASDlg.FileName = Me.fileName    '显示接收到的文件名
            ' InStrRev gives the 1-based position of the last dot, which as a 0-based Substring
            ' index starts just after it: "a.txt" gives 2 and then "txt". A name with no dot gives
            ' 0 and so the whole name.
            Dim fType As String = _
                Me.fileName.Substring(InStrRev(Me.fileName, ".")) '获取文件扩展名

            saveASDlg.Filter = fType & " 文件|*." & fType '设定文件格式

            saveASDlg.AddExtension = True
            Dim dlgResult As System.Windows.Forms.DialogResult = saveASDlg.ShowDialog()  '显示保存文件对话框

            If dlgResult = System.Windows.Forms.DialogResult.OK And saveASDlg.FileName <> "" Then    '对话框中点击确定，而不是取消
                filePath = saveASDlg.FileName
                ' From here on fileName holds the full path, so the completion messages show it.
                fileName = saveASDlg.FileName
                ' Sent only after a path is chosen, so filePath is set before the first data chunk
                ' arrives.
                WkSocket.SendData(".ok")        '一切就绪，可以进行数据传输

                Panel1.Visible = False
                Application.DoEvents()
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Refuses the offer before any transfer; the notice is sent only while the socket is still
    ''' connected.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        '拒绝接收此文件
        If WkSocket.GetState = WinsockStates.Connected Then
            WkSocket.SendData("DENIED")        '拒绝进行数据传输
        End If
        CanUnload = True

        Me.Close()
    End Sub

    ''' <summary>
    ''' During a transfer this cancels like FormClosing's Yes branch but without asking; once the
    ''' caption has changed after completion, it only closes.
    ''' </summary>
    Private Sub cmdCancelClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelClose.Click
        '当文件接收尚未完成时单击此按钮则停止文件接收
        If WkSocket.GetState = WinsockStates.Connected And _
            CType(sender, Button).Text = "取消(&C)" Then
            WkSocket.SendData("DENIED")        '通知对方文件传送已停止
            Application.DoEvents()
            CanUnload = True
            Try
                FileClose(FileNum)
                Kill(Me.filePath)
            Catch ex As Exception

            End Try

        End If
        Me.Close()
    End Sub

    Private Sub cmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
        '打开文件
        Try
            ' Opening a file path starts the program associated with its type.
            Process.Start(filePath)
        Catch ex As Exception
            MessageBox.Show("错误：" & ex.Message, ZX, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub cmdFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFolder.Click
        '打开包含接收文件的文件夹
        Try
            ' Opens the folder that holds the received file.
            Process.Start(My.Computer.FileSystem.GetParentPath(filePath))
        Catch ex As Exception
            MessageBox.Show("错误：" & ex.Message, ZX, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub FileRcv_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        sckListen.ReuseAddress = True
        sckConnect.ReuseAddress = True
    End Sub


End Class
