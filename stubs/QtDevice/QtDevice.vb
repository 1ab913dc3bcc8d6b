' スタンドイン: ステージコントローラーの代わり(実機はここでは使えない)。
' 使い方: QtDevice PORT A B
' localhost:PORT で待ち受け、"Q:1" の行を受けるたびにA軸とB軸のステップ数を
' 固定幅(A軸は0～8文字目、区切り1文字、B軸は10～18文字目)で返す。例 "+00123456,-00078900"
Module QtDevice

    Sub Main(ByVal args As String())
        Dim reply As String = Long.Parse(args(1)).ToString("+00000000;-00000000") & "," &
                              Long.Parse(args(2)).ToString("+00000000;-00000000")
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, Integer.Parse(args(0)))
        listener.Start()
        Do
            'QtStateからの接続を1つずつ受ける
            Using client As Net.Sockets.TcpClient = listener.AcceptTcpClient()
                Try
                    Dim reader As New IO.StreamReader(client.GetStream(), Text.Encoding.ASCII)
                    Dim writer As New IO.StreamWriter(client.GetStream(), Text.Encoding.ASCII)
                    Dim line As String = reader.ReadLine()
                    Do While line IsNot Nothing
                        If line = "Q:1" Then
                            writer.Write(reply & vbCrLf)
                            writer.Flush()
                        End If
                        line = reader.ReadLine()
                    Loop
                Catch ex As IO.IOException
                    '接続が切れた時は次の接続を待つ
                End Try
            End Using
        Loop
    End Sub
End Module
