''' <summary>
''' Tests that drive Form1 against a fake stage controller on loopback TCP, reached through the
''' SerialPort stub by way of the COM1 environment variable. Device accepts one connection, counts
''' each "Q:1" query and answers with its current Reply, so a test can change Reply while running or
''' set it to Nothing to stay silent. The cases cover the live position display and its wrap at 1000
''' mm, disconnect resetting the screen and closing the socket, a failed connect, a short reply that
''' forces a disconnect, and a timeout when no reply comes.
''' </summary>
Public Class SerialTests
    Inherits UiTest

    '試験用のステージコントローラー: COM1としてループバックで待ち受け、"Q:1"ごとにReplyを返す(Nothingなら返さない)
    Private Class Device
        Public Reply As String
        Public Queries As Integer
        Public Closed As Boolean
        ''' <summary>
        ''' Port 0 lets the system choose a free port, which the constructor then publishes in COM1,
        ''' so tests never collide on a fixed port.
        ''' </summary>
        Private ReadOnly _listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)

        Public Sub New(ByVal reply As String)
            Me.Reply = reply
            _listener.Start()
            ' This must happen before Connect, because the stub's Open reads the variable named
            ' after the port when the form connects.
            Environment.SetEnvironmentVariable("COM1", "localhost:" & CType(_listener.LocalEndpoint, Net.IPEndPoint).Port)
            Dim server As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
            server.Start()
        End Sub

        Private Sub Serve()
            Using client As Net.Sockets.TcpClient = _listener.AcceptTcpClient()
                Dim reader As New StreamReader(client.GetStream())
                Dim writer As New StreamWriter(client.GetStream()) With {.AutoFlush = True}
                Try
                    ' The loop ends on any other line or at end of stream, since Nothing never
                    ' equals "Q:1"; after that the listener stops and Closed becomes true.
                    Do While reader.ReadLine() = "Q:1"
                        Queries += 1
                        If Reply IsNot Nothing Then writer.Write(Reply & vbCrLf)
                    Loop
                Catch ex As IOException
                    '切断の時にリセットされることがある
                End Try
            End Using
            _listener.Stop()
            Closed = True
        End Sub
    End Class

    Private Function Connect() As QtState.Form1
        Dim form As QtState.Form1 = ShowMain()
        form.接続ToolStripMenuItem.PerformClick()
        Return form
    End Function

    <Fact>
    Public Sub LivePositionIsShown()
        Dim device As New Device("+00123456,-00078900")
        Dim form As QtState.Form1 = Connect()
        Assert.False(form.接続ToolStripMenuItem.Enabled)
        Assert.True(form.切断ToolStripMenuItem.Enabled)
        Assert.False(form.パラメータ設定ToolStripMenuItem.Enabled)
        ' With the default resolution 0.001, 123456 steps show as +123.456 and -78900 as -078.900;
        ' WaitFor is needed because replies arrive asynchronously.
        Assert.True(WaitFor(Function() form.LabelA.Text = "A +123.456mm" & vbCrLf & "B -078.900mm"))

        '1000mm以上は折り返す
        device.Reply = "+01234500,-02000000"
        ' 1234500 steps are 1234.5 mm and show as +234.500, and -2000000 steps are -2000 mm and
        ' show as +000.000, so only the part below 1000 mm is shown.
        Assert.True(WaitFor(Function() form.LabelA.Text = "A +234.500mm" & vbCrLf & "B +000.000mm"), form.LabelA.Text)
    End Sub

    <Fact>
    Public Sub DisconnectResets()
        Dim device As New Device("+00000001,+00000002")
        Dim form As QtState.Form1 = Connect()
        ' More than one query shows that polling repeats before the disconnect is clicked.
        Assert.True(WaitFor(Function() device.Queries > 1))
        form.切断ToolStripMenuItem.PerformClick()
        AssertDisconnected(form)
        Assert.True(WaitFor(Function() device.Closed))
    End Sub

    <Fact>
    Public Sub ConnectFailureKeepsMenus()
        Dim form As QtState.Form1 = ShowMain()
        ' UiTest clears COM1 and no Device sets it here, so the stub's Open throws IOException and
        ' the form reports the failure.
        Assert.Equal("接続に失敗しました。", Answer(DialogResult.OK, AddressOf form.接続ToolStripMenuItem.PerformClick))
        AssertDisconnected(form)
        Assert.False(form.Timer1.Enabled)
    End Sub

    <Fact>
    Public Sub ShortReplyDisconnects()
        ' A reply with only the A field is shorter than the fixed-width A,B format.
        Dim device As New Device("+00123456")
        Dim form As QtState.Form1 = Nothing
        'コントロールに触るのはUIスレッドだけ(ほかのスレッドからは例外にする)
        Control.CheckForIllegalCrossThreadCalls = True
        Try
            Assert.Equal("受信エラーです" & vbNewLine & "通信を切断します", Answer(DialogResult.OK, Sub() form = Connect()))
            AssertDisconnected(form)
        Finally
            ' The flag is shared by the whole process, so it is reset in Finally to keep it from
            ' affecting later tests.
            Control.CheckForIllegalCrossThreadCalls = False
        End Try
        Assert.True(WaitFor(Function() device.Closed))
    End Sub

    <Fact>
    Public Sub SilentDeviceTimesOut()
        ' Interval 50 ms and timeout 250 ms make the silent device time out quickly; one query, an
        ' open connection and an enabled disconnect menu show that the timeout stops polling
        ' without disconnecting.
        File.WriteAllLines(IniFile, {"0", "0", "0", "0", "0", "0.001", "50", "250"})
        Dim device As New Device(Nothing)
        Dim form As QtState.Form1 = Nothing
        Assert.Equal("通信が中断されました" & vbNewLine & "通信を切断し、再接続してください", Answer(DialogResult.OK, Sub() form = Connect()))
        Assert.False(form.Timer1.Enabled)
        Assert.True(form.切断ToolStripMenuItem.Enabled)
        Assert.False(device.Closed)
        Assert.Equal(1, device.Queries)
    End Sub
End Class
