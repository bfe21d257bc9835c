Imports System.Reflection

''' <summary>
''' Drives the program's windows from a test, on the test's own thread: the sockets raise their
''' events on that thread, so every wait pumps its messages.
''' </summary>
Friend Module Ui
    Friend Function FreePort() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
    End Function

    Friend Sub WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal seconds As Integer = 15)
        Dim limit As Date = Now.AddSeconds(seconds)
        While Not cond()
            If Now > limit Then Throw New TimeoutException("condition not met")
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>Calls a protected On... method, as the control does for a user's action.</summary>
    Friend Sub Fire(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
    End Sub

    ''' <summary>While act runs, each modal window that opens is handed to answer.</summary>
    Friend Sub Answering(ByVal answer As Action(Of Form), ByVal act As Action)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Modal Then
                                       answer(f)
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            act()
        Finally
            t.Stop()
        End Try
    End Sub

    ''' <summary>Answers a message box with its first button and keeps its text.</summary>
    Friend Function Dismiss(ByVal seen As List(Of String)) As Action(Of Form)
        Return Sub(f)
                   seen.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                   f.Close()
               End Sub
    End Function

    ''' <summary>Answers a file dialog with a path, as typed into its file name box.</summary>
    Friend Function Choose(ByVal path As String) As Action(Of Form)
        Return Sub(f)
                   For Each c As Control In f.Controls
                       If c.GetType() Is GetType(ComboBox) AndAlso CType(c, ComboBox).DropDownStyle <> ComboBoxStyle.DropDownList Then c.Text = path
                   Next
                   CType(f.AcceptButton, Button).PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' Mono's file dialog can hang on closing while it draws the thumbnails of the folder it
    ''' shows, so a test's dialog opens in an empty folder.
    ''' </summary>
    Friend Function EmptyFolder() As String
        Return IO.Directory.CreateDirectory(IO.Path.GetTempFileName() & ".d").FullName
    End Function

    Friend Function OpenForm(Of T As Form)() As T
        For Each f As Form In Application.OpenForms
            If TypeOf f Is T Then Return f
        Next
        Return Nothing
    End Function
End Module

''' <summary>
''' alice and bob, each a DDserver started from its own INI on this machine; bob's is the
''' default instance, the one that DDclient reports to.
''' </summary>
Friend Class Pair
    Implements IDisposable
    Public A, B As DDserver

    Public Sub New(Optional ByVal bobRuns As Boolean = True)
        Dim pa As Integer = FreePort(), pb As Integer = FreePort()
        A = Start("alice", "bob", pb, pa, New DDserver())
        If bobRuns Then B = Start("bob", "alice", pa, pb, 点点.My.MyProject.Forms.DDserver)
    End Sub

    Private Function Start(ByVal id As String, ByVal friendId As String, ByVal friendPort As Integer, ByVal myPort As Integer, ByVal s As DDserver) As DDserver
        IO.File.WriteAllText(AppProFileName("t_" & id), "[Local]" & vbCrLf & "id=" & id & vbCrLf & "[Friends]" & vbCrLf & _
            "1=" & friendId & " 127.0.0.1 " & friendPort & " " & myPort & vbCrLf)
        SetIniFile("t_" & id)
        s.Show()
        Return s
    End Function

    Public ReadOnly Property AliceChat As DDclient
        Get
            Return A.FindClient("bob")
        End Get
    End Property

    Public ReadOnly Property BobChat As DDclient
        Get
            Return B.FindClient("alice")
        End Get
    End Property

    ''' <summary>Double-click on the friend in a main window's list.</summary>
    Public Sub Open(ByVal s As DDserver)
        s.lstFriends.SelectedIndex = 0
        Fire(s.lstFriends, "OnDoubleClick", EventArgs.Empty)
    End Sub

    ''' <summary>alice opens her chat window and sends a message with the send button.</summary>
    Public Sub Send(ByVal text As String)
        Open(A)
        AliceChat.Sendbox.Text = text
        AliceChat.btnSend.PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In New ArrayList(Application.OpenForms)
            If TypeOf f Is FileSend Or TypeOf f Is FileRcv Or TypeOf f Is sdrFrm Then f.Dispose()
        Next
        For Each s As DDserver In {A, B}
            If s Is Nothing Then Continue For
            For Each id As String In {"alice", "bob"}
                Dim c As DDclient = s.FindClient(id)
                If c Is Nothing Then Continue For
                c.sckListen.Close()
                c.sckConnect.Close()
                c.Dispose()
            Next
            s.Dispose()
        Next
    End Sub
End Class
