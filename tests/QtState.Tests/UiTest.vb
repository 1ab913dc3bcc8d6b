'テスト共通: 作業ディレクトリを新しい一時フォルダにし、フォームはプログラムと同じく既定のインスタンスを使う
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public MustInherit Class UiTest
    Implements IDisposable

    Protected ReadOnly IniFile As String

    Protected Sub New()
        Dim workDir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(workDir)
        Directory.SetCurrentDirectory(workDir)
        IniFile = Path.Combine(workDir, "QtPosition.ini")
        Environment.SetEnvironmentVariable("COM1", Nothing)
    End Sub

    Friend ReadOnly Property Main As QtState.Form1
        Get
            Return QtState.My.MyProject.Forms.Form1
        End Get
    End Property

    Friend ReadOnly Property Settings As QtState.CommSetForm
        Get
            Return QtState.My.MyProject.Forms.CommSetForm
        End Get
    End Property

    Protected Function ShowMain() As QtState.Form1
        Main.Show()
        Application.DoEvents()
        Return Main
    End Function

    '条件が満たされるまでメッセージを処理しながら待つ(最大10秒)
    Protected Shared Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(10)
        Do Until condition() OrElse Date.Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return condition()
    End Function

    'actionの間または後に出るMessageBoxにresultで答え、そのメッセージを返す(出なければNothing)
    Protected Shared Function Answer(ByVal result As DialogResult, ByVal action As Action) As String
        Dim message As String = Nothing
        Using watcher As New Timer With {.Interval = 50}
            AddHandler watcher.Tick,
                Sub()
                    For Each box As Form In Application.OpenForms
                        If message Is Nothing AndAlso box.GetType().Name = "MessageBoxForm" Then
                            message = CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                            box.BeginInvoke(Sub() box.DialogResult = result)
                        End If
                    Next
                End Sub
            watcher.Start()
            action()
            WaitFor(Function() message IsNot Nothing)
        End Using
        Return message
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Main.切断ToolStripMenuItem.Enabled Then
            Main.切断ToolStripMenuItem.PerformClick()
        End If
        Settings.Dispose()
        Main.Dispose()
    End Sub
End Class
