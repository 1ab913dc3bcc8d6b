''' <summary>
''' Settings dialog that shows and saves the serial line and timing parameters kept in the ini file
''' at Form1.IniFilePath. On load it has Form1.ReadIniFileFunc fill the public fields, then copies
''' them into the combo boxes and text boxes; the combo fields hold list indices, mapped as the
''' field comments show. Saving writes the boxes back as eight lines and closes the form without
''' touching the public fields, which change only when ReadIniFileFunc reads the file again. Cancel
''' closes without writing.
''' </summary>
Public Class CommSetForm

    Public ReadFile As StreamReader        'QtPosition.iniの読み込み
    Public SettingArray(4) As String       '通信設定(ファイルの0～4行目)
    Public StageResolution As Double       'ステージの分解能
    Public TimerInterval As Integer        'タイマー間隔(ms)
    Public TimerTimeOut As Integer         'タイムアウト(ms)
    Public ComPort As Integer              'COMポート(0はCOM1)
    Public BaudRate As Integer             'ボーレート(0:38400 1:19200 2:9600 3:4800)
    Public DataBit As Integer              'データビット(0:8bit 1:7bit)
    Public Parity As Integer               'パリティ(0:なし 1:偶数)
    Public StopBit As Integer              'ストップビット(0:1bit 1:2bit)

    Private Sub CommSetForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '現在の設定をファイルから読み込んで表示する
        Call Form1.ReadIniFileFunc()
        ' SelectedIndex takes the stored number as a list position, so 2 in the file selects the
        ' third entry (COM3); the setter throws if the number is outside the list.
        ComboBoxComPort.SelectedIndex = ComPort
        ComboBoxBaudRate.SelectedIndex = BaudRate
        ComboBoxDataBit.SelectedIndex = DataBit
        ComboBoxParity.SelectedIndex = Parity
        ComboBoxStopBit.SelectedIndex = StopBit
        TextBoxResolution.Text = StageResolution
        TextBoxInterval.Text = TimerInterval
        TextBoxTimeOut.Text = TimerTimeOut
    End Sub

    Private Sub ButtonSave_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSave.Click
        '保存をクリックした時に発生する
        If Not IsNumeric(TextBoxResolution.Text) OrElse Not IsNumeric(TextBoxInterval.Text) OrElse Not IsNumeric(TextBoxTimeOut.Text) Then
            ' The check runs before the file is opened, so a refused save leaves any existing file
            ' and the open dialog unchanged.
            MessageBox.Show("数値を入力してください", "QT座標表示", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Return
        End If

        'ReadIniFileFuncと同じ順番でiniファイルに書く
        Using WriteFile As New StreamWriter(Form1.IniFilePath, False, System.Text.Encoding.Default)
            ' The file is overwritten, not appended, and each combo box stores its index rather
            ' than its text, one value per line.
            WriteFile.WriteLine(ComboBoxComPort.SelectedIndex)
            WriteFile.WriteLine(ComboBoxBaudRate.SelectedIndex)
            WriteFile.WriteLine(ComboBoxDataBit.SelectedIndex)
            WriteFile.WriteLine(ComboBoxParity.SelectedIndex)
            WriteFile.WriteLine(ComboBoxStopBit.SelectedIndex)
            WriteFile.WriteLine(TextBoxResolution.Text)
            WriteFile.WriteLine(TextBoxInterval.Text)
            WriteFile.WriteLine(TextBoxTimeOut.Text)
        End Using
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(sender As System.Object, e As System.EventArgs) Handles ButtonCancel.Click
        '何も書かずに閉じる
        Me.Close()
    End Sub
End Class
