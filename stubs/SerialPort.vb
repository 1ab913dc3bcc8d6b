' スタンドイン: System.IO.Ports.SerialPort の代わり(Windows以外のビルドだけに入る)。
' MonoのSerialPortはLinuxの擬似端末を開けず、DataReceivedも発生させないため、
' ポート名(COM1など)と同じ名前の環境変数が示すこのマシンのTCP端点(例 COM1=localhost:47001)を
' シリアル回線として使う。Form1が使うメンバーだけを持つ。
Namespace Global.System.IO.Ports

    Public Class SerialPort
        Inherits System.ComponentModel.Component

        Public Property PortName As String = "COM1"
        ''' <summary>
        ''' Baud rate, data bits, parity and stop bits are only stored and never reach the TCP line,
        ''' while the real SerialPort applies them to the port.
        ''' </summary>
        Public Property BaudRate As Integer = 9600
        Public Property DataBits As Integer = 8
        Public Property Parity As Parity = Parity.None
        Public Property StopBits As StopBits = StopBits.One

        'データを受信した時にバックグラウンドのスレッドから発生する
        Public Event DataReceived As SerialDataReceivedEventHandler

        Private _client As System.Net.Sockets.TcpClient
        Private ReadOnly _lines As New System.Collections.Generic.Queue(Of String)

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As System.ComponentModel.IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property IsOpen As Boolean
            Get
                Return _client IsNot Nothing
            End Get
        End Property

        Public Sub Open()
            '相手が無い時は、ポートが無い時と同じくIOExceptionにする
            Dim endPoint As String = Environment.GetEnvironmentVariable(PortName)
            If String.IsNullOrEmpty(endPoint) Then
                Throw New IOException(PortName & " がありません")
            End If
            Dim colon As Integer = endPoint.LastIndexOf(":"c)
            Dim client As New System.Net.Sockets.TcpClient()
            Try
                client.Connect(endPoint.Substring(0, colon), CInt(endPoint.Substring(colon + 1)))
            Catch ex As System.Net.Sockets.SocketException
                client.Close()
                Throw New IOException(PortName & " を開けません", ex)
            End Try
            _client = client
            Dim reader As New System.Threading.Thread(AddressOf ReceiveLoop)
            reader.IsBackground = True
            reader.Start(client)
        End Sub

        Public Sub Close()
            If _client IsNot Nothing Then
                _client.Close()
                _client = Nothing
            End If
            SyncLock _lines
                _lines.Clear()
                System.Threading.Monitor.PulseAll(_lines)
            End SyncLock
        End Sub

        Public Sub Write(ByVal text As String)
            If _client Is Nothing Then
                Throw New InvalidOperationException("ポートが閉じています")
            End If
            Try
                Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes(text)
                _client.GetStream().Write(bytes, 0, bytes.Length)
            Catch ex As IOException
                '相手のいないシリアル回線と同じく、送ったデータは消える
            End Try
        End Sub

        Public Function ReadLine() As String
            SyncLock _lines
                Do While _lines.Count = 0
                    If _client Is Nothing Then
                        Throw New InvalidOperationException("ポートが閉じています")
                    End If
                    System.Threading.Monitor.Wait(_lines)
                Loop
                Return _lines.Dequeue()
            End SyncLock
        End Function

        Private Sub ReceiveLoop(ByVal client As Object)
            '1行受信するごとにDataReceivedを発生させる。相手が切れたら何も受信しなくなる
            Dim line As String
            Try
                Dim reader As New StreamReader(DirectCast(client, System.Net.Sockets.TcpClient).GetStream(), System.Text.Encoding.ASCII)
                line = reader.ReadLine()
                Do While line IsNot Nothing
                    SyncLock _lines
                        _lines.Enqueue(line)
                        System.Threading.Monitor.PulseAll(_lines)
                    End SyncLock
                    ' The event is raised once per whole line with Nothing as its arguments,
                    ' unlike the real SerialPort, which raises it as bytes arrive and passes
                    ' SerialDataReceivedEventArgs.
                    RaiseEvent DataReceived(Me, Nothing)
                    line = reader.ReadLine()
                Loop
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is ObjectDisposedException
                'ポートを閉じた時
            End Try
        End Sub
    End Class
End Namespace
