''' <summary>
''' Collects a file to send and hands the transfer to the FileSend form. SendFile stores the peer
''' ID, address and ports in fields that Button2_Click reads later, so SendFile must run before a
''' send. With an empty path it shows this form so the user can pick a file; with a given path it
''' sends at once.
''' </summary>
Public Class sdrFrm
    Dim mMyID, mTarID, mTarIP As String
    Dim mTarPort, mMyPort As Integer
    Public Delegate Sub ReqLinkEventHandler(ByVal bb As Boolean)
    Public Event ReqLink As ReqLinkEventHandler
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Public Sub SendFile(ByVal myid As String, ByVal tarid As String, ByVal tarip As String, ByVal tarport As Integer, ByVal myport As Integer, ByVal file As String)
        mMyID = myid
        mTarID = tarid
        mTarIP = tarip
        mTarPort = tarport
        mMyPort = myport
        If file = "" Then
            Me.Show()
        Else
            txtFile.Text = file
            Button2_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If Trim(txtFile.Text) <> "" Then
            ' Subscribers receive True before the transfer is started.
            RaiseEvent ReqLink(True)
            Me.Button2.Enabled = False
            Me.Hide()
            FileSend.Show()
            FileSend.lblStatus.Text = "等待对方用户响应..."
            ' Passes the bare file name, the full path, the byte length from FileLen and
            ' TextBox1's text; FileLen throws if the path does not exist.
            Call FileSend.Link(mTarIP, mTarPort, mTarID, mMyPort, GetFileName(txtFile.Text), txtFile.Text, FileLen(txtFile.Text), TextBox1.Text)
            Me.Close()
        Else
            MessageBox.Show("请选择要发送的文件！", "点点", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            chooseFile.ShowDialog()
            ' Only a non-empty FileName replaces the text box contents.
            If chooseFile.FileName <> "" Then
                Me.txtFile.Text = chooseFile.FileName
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns the part after the last backslash, so "C:\a\b.txt" gives "b.txt"; on an error it
    ''' returns Nothing.
    ''' </summary>
    Private Function GetFileName(ByVal StrFile As String) As String
        On Error GoTo L0
        Return StrFile.Split("\")(StrFile.Split("\").Length - 1)
L0:
        'be nothing
    End Function

    Private Sub sdrFrm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

    End Sub

    Private Sub sdrFrm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
