' Shows the X/Y-style positions of two stage axes, A and B, which it polls from a device over a
' serial port. ReadIniFileFunc loads the port choices, the stage resolution and the timer values
' into the shared CommSetForm fields. The Connect menu then opens the port and starts Timer1. Each
' tick redraws the label and, once the previous reply has arrived (bRecv), sends the next "Q:1"
' query. _com_DataReceived parses each reply into PositionA/PositionB and raises bRecv again.
' Disconnect, exit and receive errors all stop the timer and close the port.
Imports System.IO
Imports System.IO.Ports

Public Class Form1

    ''' <summary>
    ''' Multiplier that turns the raw counts in each reply into mm; it is taken from
    ''' CommSetForm.StageResolution whenever the ini file is read.
    ''' </summary>
    Public Resolution As Double   'ステージの分解能
    Public PositionA As Double    'A軸の座標
    Public PositionB As Double    'B軸の座標
    Public CurDir As String       '現在のディレクトリ
    Public IniFilePath As String  'QtPosition.iniのフルパス
    ''' <summary>
    ''' Handshake flag: DataReceived sets it after parsing a reply, and Timer1_Tick clears it when
    ''' it sends the next query, so only one query is outstanding at a time.
    ''' </summary>
    Public bRecv As Boolean       '受信フラグ
    ''' <summary>
    ''' Counts consecutive ticks with no reply; Timer1_Tick compares it with TimerTimeOut /
    ''' TimerInterval.
    ''' </summary>
    Public nTimerCount As Integer 'カウンター
    ''' <summary>
    ''' WithEvents is what lets _com_DataReceived attach through its Handles clause.
    ''' </summary>
    Private WithEvents _com As New SerialPort

    Private Sub Form1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim nWidth As Integer = Me.LabelA.Width
        Dim nHeight As Integer = Me.LabelA.Height
        Dim dBorder As Double
        Dim dFontSize As Double

        ' A minimized form can give the label zero size; going on would divide by zero and produce
        ' a non-positive font size.
        If nWidth = 0 OrElse nHeight = 0 Then
            Return
        End If

        dBorder = nWidth / nHeight
        ' A wide label is limited by height, a narrow one by width: 320x80 gives ratio 4 and size
        ' 0.375*80-0.3004 = 29.6996; 200x100 gives ratio 2 and size 0.117*200-2.1234 = 21.2766.
        If dBorder > 3.2 Then
            dFontSize = 0.375 * nHeight - 0.3004
        Else
            dFontSize = 0.117 * nWidth - 2.1234
        End If

        '計算でフォントを求めているので、メイリオを使わないとうまくいかないような
        Dim oldFont As Font = Me.LabelA.Font
        Me.LabelA.Font = New Font("ＭＳ ゴシック", dFontSize)
        ' The replaced font is disposed so repeated resizes do not pile up font handles; this
        ' happens only after the label holds the new one.
        oldFont.Dispose()

    End Sub

    'システムメニューの閉じるを処理する
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        'メニューが選択されたかどうかを調べる
        Const WM_SYSCOMMAND As Integer = &H112
        Const SC_CLOSE As Integer = &HF060
        ' The low four bits of wParam are masked because SC_ values use only the upper bits. On
        ' "No" the message is swallowed and not passed to the base class, so the window stays
        ' open.
        If m.Msg = WM_SYSCOMMAND And
            (m.WParam.ToInt32() And &HFFF0) = SC_CLOSE Then
            '閉じるメニューが選択された時の処理
            Dim result As DialogResult = MessageBox.Show("終了します。よろしいですか？", _
                                                         "QT座標表示",
                                                         MessageBoxButtons.YesNo, _
                                                         MessageBoxIcon.Question)

            If result = DialogResult.Yes Then
                Timer1.Enabled = False
                bRecv = False
                If _com.IsOpen Then
                    _com.Close()
                    End If
                ' Me.Close raises WM_CLOSE rather than WM_SYSCOMMAND, so it does not ask the
                ' question again.
                Me.Close()
            End If
        Else
            'ほかのメニュー項目が選択された時は、
            '本来の処理を行わせる
            MyBase.WndProc(m)
        End If
    End Sub

    ''' <summary>
    ''' Runs on a serial-port worker thread, not the UI thread; it only sets fields, and anything
    ''' touching controls goes through BeginInvoke.
    ''' </summary>
    Private Sub _com_DataReceived(ByVal sender As Object, ByVal e As SerialDataReceivedEventArgs) Handles _com.DataReceived
        '受信データがある時に発生する

        Dim str As String

        Try
            str = _com.ReadLine()
            ' The reply holds A's count in characters 0-8 and B's in 10-18. A line shorter than 19
            ' characters makes Substring throw and takes the error path.
            PositionA = Val(str.Substring(0, 9)) * Resolution
            ' Folds the value into (-1000, 1000) so it fits the three integer digits of the
            ' display format: 1234567 counts * 0.001 = 1234.567 becomes 234.567, and -1500.2
            ' becomes -500.2.
            If PositionA >= 1000 Then
                Do
                    PositionA -= 1000
                Loop While PositionA >= 1000
            ElseIf PositionA <= -1000 Then
                Do
                    PositionA += 1000
                Loop While PositionA <= -1000
            End If
            PositionB = Val(str.Substring(10, 9)) * Resolution
            If PositionB >= 1000 Then
                Do
                    PositionB -= 1000
                Loop While PositionB >= 1000
            ElseIf PositionB <= -1000 Then
                Do
                    PositionB += 1000
                Loop While PositionB <= -1000
            End If
            ' Tells the next tick that a reply arrived, so it resets the timeout count and sends
            ' the next query.
            bRecv = True

        Catch ex As Exception
            ' A failed read tears everything down the same way as Disconnect, on the UI thread
            ' after this receive event has returned.
            Me.BeginInvoke(Sub()
                Timer1.Enabled = False
                bRecv = False
                If _com.IsOpen Then
                    _com.Close()
                End If
                接続ToolStripMenuItem.Enabled = True
                切断ToolStripMenuItem.Enabled = False
                パラメータ設定ToolStripMenuItem.Enabled = True
                Me.LabelA.Text = "A --------mm" & vbNewLine & "B --------mm"
                MessageBox.Show("受信エラーです" & vbNewLine & "通信を切断します", "QT座標表示", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            End Sub)
        End Try
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call ReadIniFileFunc()
    End Sub

    ''' <summary>
    ''' Reads eight lines: the five port-setting indices, then the resolution, the timer interval in
    ''' ms and the timeout in ms. The strings are converted implicitly into CommSetForm's fields.
    ''' </summary>
    Public Sub ReadIniFileFunc()
        'iniファイルを読む
        Dim nCount As Integer
        Try
            'ファイル名を設定する
            CurDir = Directory.GetCurrentDirectory
            ' The path is built from the process's current working directory, which need not be
            ' the executable's folder.
            IniFilePath = CurDir & "\QtPosition.ini"

            If File.Exists(IniFilePath) Then
                CommSetForm.ReadFile = New StreamReader(IniFilePath, System.Text.Encoding.Default)

                For nCount = 0 To 4
                    CommSetForm.SettingArray(nCount) = CommSetForm.ReadFile.ReadLine()
                Next nCount
                '分解能を設定する
                CommSetForm.StageResolution = CommSetForm.ReadFile.ReadLine()
                'クラスを埋める
                Resolution = CommSetForm.StageResolution
                'タイマー間隔を設定する
                CommSetForm.TimerInterval = CommSetForm.ReadFile.ReadLine()
                'タイマータイムアウトを設定する
                CommSetForm.TimerTimeOut = CommSetForm.ReadFile.ReadLine()
                CommSetForm.ReadFile.Close()

                CommSetForm.ComPort = CommSetForm.SettingArray(0)
                CommSetForm.BaudRate = CommSetForm.SettingArray(1)
                CommSetForm.DataBit = CommSetForm.SettingArray(2)
                CommSetForm.Parity = CommSetForm.SettingArray(3)
                CommSetForm.StopBit = CommSetForm.SettingArray(4)

            Else
                'ファイルが無い時はデフォルトを入れる
                CommSetForm.ComPort = 0
                CommSetForm.BaudRate = 0
                CommSetForm.DataBit = 0
                CommSetForm.Parity = 0
                CommSetForm.StopBit = 0
                CommSetForm.StageResolution = 0.001
                Resolution = CommSetForm.StageResolution
                CommSetForm.TimerInterval = 200
                CommSetForm.TimerTimeOut = 5000
            End If

        Catch ex As Exception
            ' Closes the reader if a read or conversion failed partway; fields already assigned
            ' keep their new values.
            If CommSetForm.ReadFile IsNot Nothing Then
                CommSetForm.ReadFile.Close()
            End If
            MessageBox.Show("設定ファイルが開けません", "QT座標表示", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try
    End Sub

    Private Sub パラメータ設定ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles パラメータ設定ToolStripMenuItem.Click
        'パラメータ設定フォームを表示する
        CommSetForm.Show()
    End Sub

    ''' <summary>
    ''' Reads the ini file again first, so settings saved from CommSetForm take effect on this
    ''' connect.
    ''' </summary>
    Private Sub 接続ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 接続ToolStripMenuItem.Click
        '接続をクリックした時に発生する

        'パラメータをファイルから上書きする
        Call ReadIniFileFunc()

        Try
            'COMポートとシリアルポートのパラメータを設定する
            _com.PortName = "COM" & Format(CommSetForm.ComPort + 1, "")
            ' An index outside the listed cases leaves the port's previous value in place; the
            ' same holds for the Select blocks below.
            Select Case CommSetForm.BaudRate 'ボーレート デフォルトは38400bps
                Case 0
                    _com.BaudRate = 38400
                Case 1
                    _com.BaudRate = 19200
                Case 2
                    _com.BaudRate = 9600
                Case 3
                    _com.BaudRate = 4800
            End Select

            Select Case CommSetForm.DataBit 'データビット デフォルトは8bit
                Case 0
                    _com.DataBits = 8
                Case 1
                    _com.DataBits = 7
            End Select

            Select Case CommSetForm.Parity 'パリティ デフォルトはなし
                Case 0
                    _com.Parity = Parity.None
                Case 1
                    _com.Parity = Parity.Even
            End Select

            Select Case CommSetForm.StopBit 'ストップビット デフォルトは1bit
                Case 0
                    _com.StopBits = StopBits.One
                Case 1
                    _com.StopBits = StopBits.Two
            End Select

            'ポートを開く
            If _com.IsOpen Then
                ' Open throws on a port that is already open, so it is closed before being
                ' reopened.
                _com.Close()
            End If
            _com.Open()
            接続ToolStripMenuItem.Enabled = False
            切断ToolStripMenuItem.Enabled = True
            パラメータ設定ToolStripMenuItem.Enabled = False
            Timer1.Interval = CommSetForm.TimerInterval
            Timer1.Enabled = True
            ' Starting with bRecv True makes the first tick send a query at once instead of
            ' counting toward the timeout.
            bRecv = True

        Catch ex As Exception
            ' Puts the menus and timer back in the disconnected state so the user can fix the
            ' settings and try again.
            MessageBox.Show("接続に失敗しました。", "QT座標表示", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            接続ToolStripMenuItem.Enabled = True
            切断ToolStripMenuItem.Enabled = False
            パラメータ設定ToolStripMenuItem.Enabled = True
            Timer1.Enabled = False
            bRecv = False
        End Try
    End Sub

    Private Sub 切断ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 切断ToolStripMenuItem.Click
        '切断をクリックした時に発生する
        Timer1.Enabled = False
        bRecv = False
        If _com.IsOpen Then
            _com.Close()
        End If
        接続ToolStripMenuItem.Enabled = True
        切断ToolStripMenuItem.Enabled = False
        パラメータ設定ToolStripMenuItem.Enabled = True
        ' Dashes replace the last reading so stale positions are not shown after disconnecting.
        Me.LabelA.Text = "A --------mm" & vbNewLine & "B --------mm"
    End Sub

    Private Sub 終了ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 終了ToolStripMenuItem.Click
        '終了をクリックした時に発生する
        Dim result As DialogResult = MessageBox.Show("終了します。よろしいですか？", _
                                                     "QT座標表示", _
                                                     MessageBoxButtons.YesNo, _
                                                     MessageBoxIcon.Question)
        ' Same shutdown order as the system-menu close: stop polling, close the port, then close
        ' the form.
        If result = DialogResult.Yes Then
            Timer1.Enabled = False
            bRecv = False
            If _com.IsOpen Then
                _com.Close()
            End If
            Me.Close()
        End If
    End Sub

    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        '周期的に呼び出されているルーチン
        Dim nTime As Double 'タイムアウトカウント

        'タイムアウトを取得する
        nTime = CommSetForm.TimerTimeOut / CommSetForm.TimerInterval
        'タイマー間隔を取得する
        Timer1.Interval = CommSetForm.TimerInterval

        'ラベルに書く
        Me.LabelA.Text = "A " & PositionA.ToString("+000.000#;-000.000#;+000.000#") & "mm" & vbNewLine & _
                         "B " & PositionB.ToString("+000.000#;-000.000#;+000.000#") & "mm"

        If bRecv Then
            nTimerCount = 0         'タイマー設定を0にする
            bRecv = False           '受信フラグ(受信完了でfalse)
            ' The next query goes out only after the previous reply was parsed, which keeps one
            ' query in flight.
            _com.Write("Q:1" & vbCrLf) '送信実行
        Else
            nTimerCount = nTimerCount + 1
            ' After the timeout only the timer stops; the port stays open and the menus stay in
            ' the connected state, so the user disconnects and reconnects as the message says.
            If nTimerCount > nTime Then
                Timer1.Enabled = False
                MessageBox.Show("通信が中断されました" & vbNewLine & "通信を切断し、再接続してください", "QT座標表示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub
End Class
