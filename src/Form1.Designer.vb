<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.接続ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.切断ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.パラメータ設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.終了ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.LabelA = New System.Windows.Forms.Label()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.設定ToolStripMenuItem, Me.終了ToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(8, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(880, 26)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        '設定ToolStripMenuItem
        '
        Me.設定ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.接続ToolStripMenuItem, Me.切断ToolStripMenuItem, Me.パラメータ設定ToolStripMenuItem})
        Me.設定ToolStripMenuItem.Name = "設定ToolStripMenuItem"
        Me.設定ToolStripMenuItem.Size = New System.Drawing.Size(44, 22)
        Me.設定ToolStripMenuItem.Text = "設定"
        '
        '接続ToolStripMenuItem
        '
        Me.接続ToolStripMenuItem.Name = "接続ToolStripMenuItem"
        Me.接続ToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.接続ToolStripMenuItem.Text = "接続"
        '
        '切断ToolStripMenuItem
        '
        Me.切断ToolStripMenuItem.Enabled = False
        Me.切断ToolStripMenuItem.Name = "切断ToolStripMenuItem"
        Me.切断ToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.切断ToolStripMenuItem.Text = "切断"
        '
        'パラメータ設定ToolStripMenuItem
        '
        Me.パラメータ設定ToolStripMenuItem.Name = "パラメータ設定ToolStripMenuItem"
        Me.パラメータ設定ToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.パラメータ設定ToolStripMenuItem.Text = "パラメータ設定"
        '
        '終了ToolStripMenuItem
        '
        Me.終了ToolStripMenuItem.Name = "終了ToolStripMenuItem"
        Me.終了ToolStripMenuItem.Size = New System.Drawing.Size(44, 22)
        Me.終了ToolStripMenuItem.Text = "終了"
        '
        'LabelA
        '
        Me.LabelA.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelA.AutoEllipsis = True
        Me.LabelA.BackColor = System.Drawing.SystemColors.Control
        Me.LabelA.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LabelA.Font = New System.Drawing.Font("ＭＳ ゴシック", 100.0!, System.Drawing.FontStyle.Bold)
        Me.LabelA.Location = New System.Drawing.Point(3, 27)
        Me.LabelA.Name = "LabelA"
        Me.LabelA.Size = New System.Drawing.Size(873, 268)
        Me.LabelA.TabIndex = 1
        Me.LabelA.Text = "A --------mm" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "B --------mm"
        Me.LabelA.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Form1
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(880, 308)
        Me.Controls.Add(Me.LabelA)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimumSize = New System.Drawing.Size(200, 130)
        Me.Name = "Form1"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "QT座標表示　サンプル工業"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents 設定ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 終了ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents 接続ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents パラメータ設定ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 切断ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents LabelA As System.Windows.Forms.Label

End Class
