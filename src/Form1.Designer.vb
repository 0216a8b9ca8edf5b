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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Sw9 = New System.Windows.Forms.Button()
        Me.Sw0 = New System.Windows.Forms.Button()
        Me.Sw8 = New System.Windows.Forms.Button()
        Me.Sw7 = New System.Windows.Forms.Button()
        Me.Sw6 = New System.Windows.Forms.Button()
        Me.Sw5 = New System.Windows.Forms.Button()
        Me.Sw4 = New System.Windows.Forms.Button()
        Me.Sw3 = New System.Windows.Forms.Button()
        Me.Sw2 = New System.Windows.Forms.Button()
        Me.Sw1 = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.But_Help = New System.Windows.Forms.Button()
        Me.Text_BaudRate = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Text_Comport = New System.Windows.Forms.TextBox()
        Me.Check_TopDisp = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(200, 175)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Red
        Me.TabPage1.Controls.Add(Me.Sw9)
        Me.TabPage1.Controls.Add(Me.Sw0)
        Me.TabPage1.Controls.Add(Me.Sw8)
        Me.TabPage1.Controls.Add(Me.Sw7)
        Me.TabPage1.Controls.Add(Me.Sw6)
        Me.TabPage1.Controls.Add(Me.Sw5)
        Me.TabPage1.Controls.Add(Me.Sw4)
        Me.TabPage1.Controls.Add(Me.Sw3)
        Me.TabPage1.Controls.Add(Me.Sw2)
        Me.TabPage1.Controls.Add(Me.Sw1)
        Me.TabPage1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(192, 149)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "　Ｓｗｉｔｃｈ　"
        '
        'Sw9
        '
        Me.Sw9.BackColor = System.Drawing.Color.Blue
        Me.Sw9.ForeColor = System.Drawing.Color.Yellow
        Me.Sw9.Location = New System.Drawing.Point(96, 119)
        Me.Sw9.Name = "Sw9"
        Me.Sw9.Size = New System.Drawing.Size(93, 29)
        Me.Sw9.TabIndex = 9
        Me.Sw9.Text = "Sw9"
        Me.ToolTip1.SetToolTip(Me.Sw9, "ポートにコマンドを送信します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "例：SWnm<CR>  n：Switch番号0～9  m：ONは""" & _
                "1""、OFFは""0""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ボタン名変更＝右クリック")
        Me.Sw9.UseVisualStyleBackColor = False
        '
        'Sw0
        '
        Me.Sw0.BackColor = System.Drawing.Color.Blue
        Me.Sw0.ForeColor = System.Drawing.Color.Yellow
        Me.Sw0.Location = New System.Drawing.Point(2, 3)
        Me.Sw0.Name = "Sw0"
        Me.Sw0.Size = New System.Drawing.Size(93, 29)
        Me.Sw0.TabIndex = 8
        Me.Sw0.Text = "Sw0"
        Me.ToolTip1.SetToolTip(Me.Sw0, "ポートにコマンドを送信します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "例：SWnm<CR>  n：Switch番号0～9  m：ONは""1""" & _
                "、OFFは""0""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ボタン名変更＝右クリック")
        Me.Sw0.UseVisualStyleBackColor = False
        '
        'Sw8
        '
        Me.Sw8.BackColor = System.Drawing.Color.Blue
        Me.Sw8.ForeColor = System.Drawing.Color.Yellow
        Me.Sw8.Location = New System.Drawing.Point(2, 119)
        Me.Sw8.Name = "Sw8"
        Me.Sw8.Size = New System.Drawing.Size(93, 29)
        Me.Sw8.TabIndex = 7
        Me.Sw8.Text = "Sw8"
        Me.ToolTip1.SetToolTip(Me.Sw8, "ポートにコマンドを送信します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "例：SWnm<CR>  n：Switch番号0～9  m：ONは""1""" & _
                "、OFFは""0""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ボタン名変更＝右クリック")
        Me.Sw8.UseVisualStyleBackColor = False
        '
        'Sw7
        '
        Me.Sw7.BackColor = System.Drawing.Color.Blue
        Me.Sw7.ForeColor = System.Drawing.Color.Yellow
        Me.Sw7.Location = New System.Drawing.Point(96, 90)
        Me.Sw7.Name = "Sw7"
        Me.Sw7.Size = New System.Drawing.Size(93, 29)
        Me.Sw7.TabIndex = 6
        Me.Sw7.Text = "Sw7"
        Me.ToolTip1.SetToolTip(Me.Sw7, "ポートにコマンドを送信します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "例：SWnm<CR>  n：Switch番号0～9  m：ONは""1""" & _
                "、OFFは""0""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ボタン名変更＝右クリック")
        Me.Sw7.UseVisualStyleBackColor = False
        '
        'Sw6
        '
        Me.Sw6.BackColor = System.Drawing.Color.Blue
        Me.Sw6.ForeColor = System.Drawing.Color.Yellow
        Me.Sw6.Location = New System.Drawing.Point(2, 90)
        Me.Sw6.Name = "Sw6"
        Me.Sw6.Size = New System.Drawing.Size(93, 29)
        Me.Sw6.TabIndex = 5
        Me.Sw6.Text = "Sw6"
        Me.ToolTip1.SetToolTip(Me.Sw6, "ポートにコマンドを送信します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "例：SWnm<CR>  n：Switch番号0～9  m：ONは""1""" & _
                "、OFFは""0""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ボタン名変更＝右クリック")
        Me.Sw6.UseVisualStyleBackColor = False
        '
        'Sw5
        '
        Me.Sw5.BackColor = System.Drawing.Color.Blue
        Me.Sw5.ForeColor = System.Drawing.Color.Yellow
        Me.Sw5.Location = New System.Drawing.Point(96, 61)
        Me.Sw5.Name = "Sw5"
        Me.Sw5.Size = New System.Drawing.Size(93, 29)
        Me.Sw5.TabIndex = 4
        Me.Sw5.Text = "Sw5"
        Me.ToolTip1.SetToolTip(Me.Sw5, "ポートにコマンドを送信します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "例：SWnm<CR>  n：Switch番号0～9  m：ONは""1""" & _
                "、OFFは""0""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ボタン名変更＝右クリック")
        Me.Sw5.UseVisualStyleBackColor = False
        '
        'Sw4
        '
        Me.Sw4.BackColor = System.Drawing.Color.Blue
        Me.Sw4.ForeColor = System.Drawing.Color.Yellow
        Me.Sw4.Location = New System.Drawing.Point(2, 61)
        Me.Sw4.Name = "Sw4"
        Me.Sw4.Size = New System.Drawing.Size(93, 29)
        Me.Sw4.TabIndex = 3
        Me.Sw4.Text = "Sw4"
        Me.ToolTip1.SetToolTip(Me.Sw4, "ポートにコマンドを送信します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "例：SWnm<CR>  n：Switch番号0～9  m：ONは""1""" & _
                "、OFFは""0""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ボタン名変更＝右クリック")
        Me.Sw4.UseVisualStyleBackColor = False
        '
        'Sw3
        '
        Me.Sw3.BackColor = System.Drawing.Color.Blue
        Me.Sw3.ForeColor = System.Drawing.Color.Yellow
        Me.Sw3.Location = New System.Drawing.Point(96, 32)
        Me.Sw3.Name = "Sw3"
        Me.Sw3.Size = New System.Drawing.Size(93, 29)
        Me.Sw3.TabIndex = 2
        Me.Sw3.Text = "Sw3"
        Me.ToolTip1.SetToolTip(Me.Sw3, "ポートにコマンドを送信します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "例：SWnm<CR>  n：Switch番号0～9  m：ONは""1""" & _
                "、OFFは""0""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ボタン名変更＝右クリック")
        Me.Sw3.UseVisualStyleBackColor = False
        '
        'Sw2
        '
        Me.Sw2.BackColor = System.Drawing.Color.Blue
        Me.Sw2.ForeColor = System.Drawing.Color.Yellow
        Me.Sw2.Location = New System.Drawing.Point(2, 32)
        Me.Sw2.Name = "Sw2"
        Me.Sw2.Size = New System.Drawing.Size(93, 29)
        Me.Sw2.TabIndex = 1
        Me.Sw2.Text = "Sw2"
        Me.ToolTip1.SetToolTip(Me.Sw2, "ポートにコマンドを送信します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "例：SWnm<CR>  n：Switch番号0～9  m：ONは""1""" & _
                "、OFFは""0""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ボタン名変更＝右クリック")
        Me.Sw2.UseVisualStyleBackColor = False
        '
        'Sw1
        '
        Me.Sw1.BackColor = System.Drawing.Color.Blue
        Me.Sw1.ForeColor = System.Drawing.Color.Yellow
        Me.Sw1.Location = New System.Drawing.Point(96, 3)
        Me.Sw1.Name = "Sw1"
        Me.Sw1.Size = New System.Drawing.Size(93, 29)
        Me.Sw1.TabIndex = 0
        Me.Sw1.Text = "Sw1"
        Me.ToolTip1.SetToolTip(Me.Sw1, "ポートにコマンドを送信します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "例：SWnm<CR>  n：Switch番号0～9  m：ONは""1""" & _
                "、OFFは""0""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ボタン名変更＝右クリック")
        Me.Sw1.UseVisualStyleBackColor = False
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.But_Help)
        Me.TabPage2.Controls.Add(Me.Text_BaudRate)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.Text_Comport)
        Me.TabPage2.Controls.Add(Me.Check_TopDisp)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(192, 149)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = " 環境設定 "
        Me.TabPage2.ToolTipText = "終了時に使用環境を保存"
        '
        'But_Help
        '
        Me.But_Help.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.But_Help.Location = New System.Drawing.Point(131, 7)
        Me.But_Help.Name = "But_Help"
        Me.But_Help.Size = New System.Drawing.Size(53, 23)
        Me.But_Help.TabIndex = 5
        Me.But_Help.Text = "ヘルプ"
        Me.But_Help.UseVisualStyleBackColor = False
        '
        'Text_BaudRate
        '
        Me.Text_BaudRate.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Text_BaudRate.Location = New System.Drawing.Point(66, 57)
        Me.Text_BaudRate.Name = "Text_BaudRate"
        Me.Text_BaudRate.Size = New System.Drawing.Size(117, 23)
        Me.Text_BaudRate.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.Text_BaudRate, "ボーレイト等を記入します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "記入後のエンターで環境に登録します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "記入例：[9600,N,8,1] " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "数値は半角区切り記号は[," & _
                "]コロン")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(109, 12)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "ポートNo　　ボーレイト"
        '
        'Text_Comport
        '
        Me.Text_Comport.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Text_Comport.Location = New System.Drawing.Point(10, 57)
        Me.Text_Comport.Name = "Text_Comport"
        Me.Text_Comport.Size = New System.Drawing.Size(42, 23)
        Me.Text_Comport.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.Text_Comport, "Ｃｏｍポートの番号のみを記入します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "記入後のエンターで環境に登録します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "記入例：[3] 数値は半角")
        '
        'Check_TopDisp
        '
        Me.Check_TopDisp.AutoSize = True
        Me.Check_TopDisp.Checked = True
        Me.Check_TopDisp.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check_TopDisp.Location = New System.Drawing.Point(10, 11)
        Me.Check_TopDisp.Name = "Check_TopDisp"
        Me.Check_TopDisp.Size = New System.Drawing.Size(89, 16)
        Me.Check_TopDisp.TabIndex = 1
        Me.Check_TopDisp.Text = "トップ表示"
        Me.Check_TopDisp.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        '
        'SerialPort1
        '
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(200, 175)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.Text = "PriteTix  20190110"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Sw9 As System.Windows.Forms.Button
    Friend WithEvents Sw0 As System.Windows.Forms.Button
    Friend WithEvents Sw8 As System.Windows.Forms.Button
    Friend WithEvents Sw7 As System.Windows.Forms.Button
    Friend WithEvents Sw6 As System.Windows.Forms.Button
    Friend WithEvents Sw5 As System.Windows.Forms.Button
    Friend WithEvents Sw4 As System.Windows.Forms.Button
    Friend WithEvents Sw3 As System.Windows.Forms.Button
    Friend WithEvents Sw2 As System.Windows.Forms.Button
    Friend WithEvents Sw1 As System.Windows.Forms.Button
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Text_BaudRate As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Text_Comport As System.Windows.Forms.TextBox
    Friend WithEvents Check_TopDisp As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents But_Help As System.Windows.Forms.Button

End Class
