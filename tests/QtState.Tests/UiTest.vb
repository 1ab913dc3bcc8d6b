'テスト共通: 作業ディレクトリを新しい一時フォルダにし、フォームはプログラムと同じく既定のインスタンスを使う
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' xUnit creates a new instance for each test, so the constructor and Dispose bracket every test.
''' </summary>
Public MustInherit Class UiTest
    Implements IDisposable

    Protected ReadOnly IniFile As String
    Private ReadOnly _watcher As New Timer With {.Interval = 50}
    Private ReadOnly _answered As New List(Of Form)
    Private _result As DialogResult = DialogResult.OK

    Protected Sub New()
        ' Each test gets a fresh empty current folder, so the ini file starts absent and no test
        ' sees another's file; the tests show the form reads the file at IniFile.
        Dim workDir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(workDir)
        Directory.SetCurrentDirectory(workDir)
        IniFile = Path.Combine(workDir, "QtPosition.ini")
        ' Clearing COM1 makes any connect fail unless a test's Device sets it again.
        Environment.SetEnvironmentVariable("COM1", Nothing)
        AddHandler _watcher.Tick, AddressOf AnswerMessageBoxes
    End Sub

    Friend ReadOnly Property Main As QtState.Form1
        Get
            ' These are the same default instances the program's own code uses, so tests see the
            ' fields ReadIniFileFunc writes into CommSetForm.
            Return QtState.My.MyProject.Forms.Form1
        End Get
    End Property

    Friend ReadOnly Property Settings As QtState.CommSetForm
        Get
            Return QtState.My.MyProject.Forms.CommSetForm
        End Get
    End Property

    Protected Function ShowMain() As QtState.Form1
        ' The watcher is a forms timer, so it ticks on the UI thread only while messages are
        ' pumped, such as inside a modal box or WaitFor.
        _watcher.Start()
        Main.Show()
        Application.DoEvents()
        Return Main
    End Function

    '未接続の表示: ラベルは--------、接続とパラメータ設定だけが使える
    Protected Shared Sub AssertDisconnected(ByVal form As QtState.Form1)
        Assert.Equal("A --------mm" & vbCrLf & "B --------mm", form.LabelA.Text)
        Assert.True(form.接続ToolStripMenuItem.Enabled)
        Assert.False(form.切断ToolStripMenuItem.Enabled)
        Assert.True(form.パラメータ設定ToolStripMenuItem.Enabled)
    End Sub

    '条件が満たされるまでメッセージを処理しながら待つ(最大10秒)
    Protected Shared Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(10)
        ' The condition is tested once more after the loop so one that becomes true right at the
        ' deadline still passes.
        Do Until condition() OrElse Date.Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return condition()
    End Function

    '出たMessageBoxには必ず答える(テストが止まらないように)。ほかのスレッドで閉じた時は次の周期で調べる
    Private Sub AnswerMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        Try
            For Each box As Form In Application.OpenForms
                If box.GetType().Name = "MessageBoxForm" AndAlso Not _answered.Contains(box) Then
                    _answered.Add(box)
                    ' The answer is copied before BeginInvoke so the box gets the value chosen now
                    ' even if Answer has reset _result by the time the box handles it.
                    Dim result As DialogResult = _result
                    box.BeginInvoke(Sub() box.DialogResult = result)
                End If
            Next
        Catch ex As InvalidOperationException
        End Try
    End Sub

    'actionの間または後に出るMessageBoxにresultで答え、そのメッセージを返す(出なければNothing)
    Protected Function Answer(ByVal result As DialogResult, ByVal action As Action) As String
        ' Only boxes answered after this count belong to action; the first of them gives the
        ' returned text, read from a private field by reflection.
        Dim count As Integer = _answered.Count
        _result = result
        action()
        WaitFor(Function() _answered.Count > count)
        ' Resetting to OK means any later stray box in the test is closed with OK.
        _result = DialogResult.OK
        If _answered.Count = count Then Return Nothing
        Return CStr(_answered(count).GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(_answered(count)))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disconnecting first ends the connection before the default forms are disposed.
        If Main.切断ToolStripMenuItem.Enabled Then
            Main.切断ToolStripMenuItem.PerformClick()
        End If
        Settings.Dispose()
        Main.Dispose()
        _watcher.Dispose()
    End Sub
End Class
