''' <summary>
''' Tests of the settings dialog opened from Form1's menu. One saves new choices, then checks that
''' reopening the dialog shows them and that ReadIniFileFunc loads them, including form.Resolution;
''' Parity stays 0 because it is never changed. The other checks that an empty entry is refused with
''' a message, writes no file and keeps the dialog open.
''' </summary>
Public Class CommSetFormTests
    Inherits UiTest

    <Fact>
    Public Sub SavedChoicesAreReadBack()
        Dim form As QtState.Form1 = ShowMain()
        form.パラメータ設定ToolStripMenuItem.PerformClick()
        Dim screen As QtState.CommSetForm = Settings
        ' The working folder starts with no ini file, so these are the values shown when the file
        ' is absent.
        Assert.Equal("COM1", screen.ComboBoxComPort.Text)
        Assert.Equal("0.001", screen.TextBoxResolution.Text)
        screen.ComboBoxComPort.SelectedIndex = 2
        screen.ComboBoxBaudRate.SelectedIndex = 3
        screen.ComboBoxDataBit.SelectedIndex = 1
        screen.ComboBoxStopBit.SelectedIndex = 1
        screen.TextBoxResolution.Text = "0.0025"
        screen.TextBoxInterval.Text = "150"
        screen.TextBoxTimeOut.Text = "3000"
        screen.ButtonSave.PerformClick()
        ' Save closes the dialog, so disposal shows the save completed.
        Assert.True(WaitFor(Function() screen.IsDisposed))

        '開き直すと保存した値を表示し、接続で読む値になっている
        form.パラメータ設定ToolStripMenuItem.PerformClick()
        Assert.Equal("COM3", Settings.ComboBoxComPort.Text)
        Assert.Equal("0.0025", Settings.TextBoxResolution.Text)
        form.ReadIniFileFunc()
        Assert.Equal({2, 3, 1, 0, 1}, {Settings.ComPort, Settings.BaudRate, Settings.DataBit, Settings.Parity, Settings.StopBit})
        Assert.Equal(0.0025, form.Resolution)
        Assert.Equal(150, Settings.TimerInterval)
        Assert.Equal(3000, Settings.TimerTimeOut)
    End Sub

    <Fact>
    Public Sub NonNumberIsRefused()
        ShowMain().パラメータ設定ToolStripMenuItem.PerformClick()
        Dim screen As QtState.CommSetForm = Settings
        screen.TextBoxInterval.Text = ""
        Assert.Equal("数値を入力してください", Answer(DialogResult.OK, AddressOf screen.ButtonSave.PerformClick))
        Assert.False(File.Exists(IniFile))
        Assert.False(screen.IsDisposed)
    End Sub
End Class
