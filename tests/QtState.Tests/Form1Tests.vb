''' <summary>
''' UI tests for the main form through the shared default instances from UiTest. They check the
''' disconnected screen after a real start through the generated My.Application entry point, loading
''' of the ini file into CommSetForm and Form1 and rejection of a bad file, the exit confirmation
''' asked both from the menu and from a window close message, and the label font size that follows
''' the label size. Message boxes are answered through Answer, which also returns their text.
''' </summary>
Public Class Form1Tests
    Inherits UiTest

    <Fact>
    Public Sub StartShowsEmptyPositionsAndMenus()
        'プログラムの起動と同じく My.Application が開いたメインフォームを閉じて調べる
        Dim started As Form = Nothing
        ' Main stays inside the message loop until its main form closes, so this timer, ticking
        ' inside that loop, takes the first open form, closes it and lets Main return; if no form
        ' ever opens, started stays Nothing and IsType fails.
        Using closer As New Timer With {.Interval = 100}
            AddHandler closer.Tick,
                Sub()
                    If Application.OpenForms.Count > 0 Then
                        started = Application.OpenForms(0)
                        started.Close()
                    End If
                End Sub
            closer.Start()
            QtState.My.MyApplication.Main({})
        End Using
        AssertDisconnected(Assert.IsType(Of QtState.Form1)(started))
    End Sub

    <Fact>
    Public Sub SettingsFileIsReadIntoCommSetForm()
        File.WriteAllLines(IniFile, {"3", "2", "1", "0", "1", "0.005", "100", "3000"})
        ShowMain()
        Assert.Equal({3, 2, 1, 0, 1}, {Settings.ComPort, Settings.BaudRate, Settings.DataBit, Settings.Parity, Settings.StopBit})
        Assert.Equal(0.005, Main.Resolution)
        Assert.Equal(100, Settings.TimerInterval)
        Assert.Equal(3000, Settings.TimerTimeOut)

        ' A non-numeric sixth line, the resolution, makes ReadIniFileFunc show the open error
        ' instead of loading the values.
        File.WriteAllLines(IniFile, {"0", "0", "0", "0", "0", "分解能", "200", "5000"})
        Assert.Equal("設定ファイルが開けません", Answer(DialogResult.OK, AddressOf Main.ReadIniFileFunc))
    End Sub

    <Fact>
    Public Sub ExitAsksFirst()
        Dim form As QtState.Form1 = ShowMain()
        Assert.Equal("終了します。よろしいですか？", Answer(DialogResult.No, AddressOf form.終了ToolStripMenuItem.PerformClick))
        Assert.False(form.IsDisposed)
        Answer(DialogResult.Yes, AddressOf form.終了ToolStripMenuItem.PerformClick)
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub WindowCloseAsksFirst()
        Dim form As QtState.Form1 = ShowMain()
        Dim close As Action =
            Sub()
                Dim m As Message = Message.Create(form.Handle, &H112, New IntPtr(&HF060), IntPtr.Zero)
                ' Invoking Form.WndProc by reflection handles the message on this thread at once,
                ' so the form's own closing path runs and must ask the same question as the menu.
                GetType(Form).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {m})
            End Sub
        Assert.Equal("終了します。よろしいですか？", Answer(DialogResult.No, close))
        Assert.False(form.IsDisposed)
        Answer(DialogResult.Yes, close)
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub FontFollowsLabelSize()
        Dim form As QtState.Form1 = ShowMain()
        form.ClientSize = New Drawing.Size(880, 308)
        ' The expected size is computed from the label's actual height or width after each resize,
        ' so the test does not depend on exact layout; a wide client area checks the height
        ' formula, a narrow one the width formula, each to three decimals.
        Assert.Equal(0.375 * form.LabelA.Height - 0.3004, form.LabelA.Font.Size, 3)
        form.ClientSize = New Drawing.Size(500, 308)
        Assert.Equal(0.117 * form.LabelA.Width - 2.1234, form.LabelA.Font.Size, 3)
    End Sub
End Class
