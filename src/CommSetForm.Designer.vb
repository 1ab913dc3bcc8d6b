<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CommSetForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ComboBoxComPort = New System.Windows.Forms.ComboBox()
        Me.ComboBoxBaudRate = New System.Windows.Forms.ComboBox()
        Me.ComboBoxDataBit = New System.Windows.Forms.ComboBox()
        Me.ComboBoxParity = New System.Windows.Forms.ComboBox()
        Me.ComboBoxStopBit = New System.Windows.Forms.ComboBox()
        Me.TextBoxResolution = New System.Windows.Forms.TextBox()
        Me.TextBoxInterval = New System.Windows.Forms.TextBox()
        Me.TextBoxTimeOut = New System.Windows.Forms.TextBox()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "COMポート"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "ボーレート"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "データビット"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 114)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "パリティ"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 146)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "ストップビット"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 178)
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "分解能(mm)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 210)
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "タイマー間隔(ms)"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 242)
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "タイムアウト(ms)"
        '
        'ComboBoxComPort
        '
        Me.ComboBoxComPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxComPort.Items.AddRange(New Object() {"COM1", "COM2", "COM3", "COM4", "COM5", "COM6", "COM7", "COM8", "COM9"})
        Me.ComboBoxComPort.Location = New System.Drawing.Point(180, 15)
        Me.ComboBoxComPort.Name = "ComboBoxComPort"
        Me.ComboBoxComPort.Size = New System.Drawing.Size(120, 23)
        Me.ComboBoxComPort.TabIndex = 8
        '
        'ComboBoxBaudRate
        '
        Me.ComboBoxBaudRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxBaudRate.Items.AddRange(New Object() {"38400", "19200", "9600", "4800"})
        Me.ComboBoxBaudRate.Location = New System.Drawing.Point(180, 47)
        Me.ComboBoxBaudRate.Name = "ComboBoxBaudRate"
        Me.ComboBoxBaudRate.Size = New System.Drawing.Size(120, 23)
        Me.ComboBoxBaudRate.TabIndex = 9
        '
        'ComboBoxDataBit
        '
        Me.ComboBoxDataBit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxDataBit.Items.AddRange(New Object() {"8", "7"})
        Me.ComboBoxDataBit.Location = New System.Drawing.Point(180, 79)
        Me.ComboBoxDataBit.Name = "ComboBoxDataBit"
        Me.ComboBoxDataBit.Size = New System.Drawing.Size(120, 23)
        Me.ComboBoxDataBit.TabIndex = 10
        '
        'ComboBoxParity
        '
        Me.ComboBoxParity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxParity.Items.AddRange(New Object() {"なし", "偶数"})
        Me.ComboBoxParity.Location = New System.Drawing.Point(180, 111)
        Me.ComboBoxParity.Name = "ComboBoxParity"
        Me.ComboBoxParity.Size = New System.Drawing.Size(120, 23)
        Me.ComboBoxParity.TabIndex = 11
        '
        'ComboBoxStopBit
        '
        Me.ComboBoxStopBit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxStopBit.Items.AddRange(New Object() {"1", "2"})
        Me.ComboBoxStopBit.Location = New System.Drawing.Point(180, 143)
        Me.ComboBoxStopBit.Name = "ComboBoxStopBit"
        Me.ComboBoxStopBit.Size = New System.Drawing.Size(120, 23)
        Me.ComboBoxStopBit.TabIndex = 12
        '
        'TextBoxResolution
        '
        Me.TextBoxResolution.Location = New System.Drawing.Point(180, 175)
        Me.TextBoxResolution.Name = "TextBoxResolution"
        Me.TextBoxResolution.Size = New System.Drawing.Size(120, 23)
        Me.TextBoxResolution.TabIndex = 13
        '
        'TextBoxInterval
        '
        Me.TextBoxInterval.Location = New System.Drawing.Point(180, 207)
        Me.TextBoxInterval.Name = "TextBoxInterval"
        Me.TextBoxInterval.Size = New System.Drawing.Size(120, 23)
        Me.TextBoxInterval.TabIndex = 14
        '
        'TextBoxTimeOut
        '
        Me.TextBoxTimeOut.Location = New System.Drawing.Point(180, 239)
        Me.TextBoxTimeOut.Name = "TextBoxTimeOut"
        Me.TextBoxTimeOut.Size = New System.Drawing.Size(120, 23)
        Me.TextBoxTimeOut.TabIndex = 15
        '
        'ButtonSave
        '
        Me.ButtonSave.Location = New System.Drawing.Point(100, 275)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(100, 30)
        Me.ButtonSave.TabIndex = 16
        Me.ButtonSave.Text = "保存"
        Me.ButtonSave.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(210, 275)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(100, 30)
        Me.ButtonCancel.TabIndex = 17
        Me.ButtonCancel.Text = "キャンセル"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'CommSetForm
        '
        Me.AcceptButton = Me.ButtonSave
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(320, 320)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.ComboBoxComPort)
        Me.Controls.Add(Me.ComboBoxBaudRate)
        Me.Controls.Add(Me.ComboBoxDataBit)
        Me.Controls.Add(Me.ComboBoxParity)
        Me.Controls.Add(Me.ComboBoxStopBit)
        Me.Controls.Add(Me.TextBoxResolution)
        Me.Controls.Add(Me.TextBoxInterval)
        Me.Controls.Add(Me.TextBoxTimeOut)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CommSetForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "パラメータ設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxComPort As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxBaudRate As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxDataBit As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxParity As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxStopBit As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxResolution As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxInterval As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxTimeOut As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
