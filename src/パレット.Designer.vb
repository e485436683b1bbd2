<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class パレット
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(パレット))
        Me.所法 = New System.Windows.Forms.Button()
        Me.相法 = New System.Windows.Forms.Button()
        Me.法法 = New System.Windows.Forms.Button()
        Me.消法 = New System.Windows.Forms.Button()
        Me.措法 = New System.Windows.Forms.Button()
        Me.所令 = New System.Windows.Forms.Button()
        Me.相令 = New System.Windows.Forms.Button()
        Me.法令 = New System.Windows.Forms.Button()
        Me.消令 = New System.Windows.Forms.Button()
        Me.措令 = New System.Windows.Forms.Button()
        Me.所規 = New System.Windows.Forms.Button()
        Me.相規 = New System.Windows.Forms.Button()
        Me.法規 = New System.Windows.Forms.Button()
        Me.消規 = New System.Windows.Forms.Button()
        Me.措規 = New System.Windows.Forms.Button()
        Me.徴規 = New System.Windows.Forms.Button()
        Me.通規 = New System.Windows.Forms.Button()
        Me.その他 = New System.Windows.Forms.Button()
        Me.徴令 = New System.Windows.Forms.Button()
        Me.通令 = New System.Windows.Forms.Button()
        Me.憲法 = New System.Windows.Forms.Button()
        Me.徴法 = New System.Windows.Forms.Button()
        Me.通法 = New System.Windows.Forms.Button()
        Me.条文モード = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.条文番号 = New System.Windows.Forms.TextBox()
        Me.メンテナンス = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.PREV_BTN = New System.Windows.Forms.Button()
        Me.NEXT_BTN = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        '所法
        '
        Me.所法.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.所法.Location = New System.Drawing.Point(18, 22)
        Me.所法.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.所法.Name = "所法"
        Me.所法.Size = New System.Drawing.Size(124, 74)
        Me.所法.TabIndex = 0
        Me.所法.Text = "所法"
        Me.所法.UseVisualStyleBackColor = False
        '
        '相法
        '
        Me.相法.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.相法.Location = New System.Drawing.Point(18, 107)
        Me.相法.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.相法.Name = "相法"
        Me.相法.Size = New System.Drawing.Size(124, 74)
        Me.相法.TabIndex = 1
        Me.相法.Text = "相法"
        Me.相法.UseVisualStyleBackColor = False
        '
        '法法
        '
        Me.法法.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.法法.Location = New System.Drawing.Point(18, 194)
        Me.法法.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.法法.Name = "法法"
        Me.法法.Size = New System.Drawing.Size(124, 74)
        Me.法法.TabIndex = 2
        Me.法法.Text = "法法"
        Me.法法.UseVisualStyleBackColor = False
        '
        '消法
        '
        Me.消法.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.消法.Location = New System.Drawing.Point(18, 280)
        Me.消法.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.消法.Name = "消法"
        Me.消法.Size = New System.Drawing.Size(124, 74)
        Me.消法.TabIndex = 3
        Me.消法.Text = "消法"
        Me.消法.UseVisualStyleBackColor = False
        '
        '措法
        '
        Me.措法.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.措法.Location = New System.Drawing.Point(18, 366)
        Me.措法.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.措法.Name = "措法"
        Me.措法.Size = New System.Drawing.Size(124, 74)
        Me.措法.TabIndex = 4
        Me.措法.Text = "措法"
        Me.措法.UseVisualStyleBackColor = False
        '
        '所令
        '
        Me.所令.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.所令.Location = New System.Drawing.Point(154, 22)
        Me.所令.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.所令.Name = "所令"
        Me.所令.Size = New System.Drawing.Size(96, 74)
        Me.所令.TabIndex = 5
        Me.所令.Text = "所令"
        Me.所令.UseVisualStyleBackColor = False
        '
        '相令
        '
        Me.相令.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.相令.Location = New System.Drawing.Point(154, 107)
        Me.相令.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.相令.Name = "相令"
        Me.相令.Size = New System.Drawing.Size(96, 74)
        Me.相令.TabIndex = 6
        Me.相令.Text = "相令"
        Me.相令.UseVisualStyleBackColor = False
        '
        '法令
        '
        Me.法令.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.法令.Location = New System.Drawing.Point(154, 194)
        Me.法令.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.法令.Name = "法令"
        Me.法令.Size = New System.Drawing.Size(96, 74)
        Me.法令.TabIndex = 7
        Me.法令.Text = "法令"
        Me.法令.UseVisualStyleBackColor = False
        '
        '消令
        '
        Me.消令.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.消令.Location = New System.Drawing.Point(154, 280)
        Me.消令.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.消令.Name = "消令"
        Me.消令.Size = New System.Drawing.Size(96, 74)
        Me.消令.TabIndex = 8
        Me.消令.Text = "消令"
        Me.消令.UseVisualStyleBackColor = False
        '
        '措令
        '
        Me.措令.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.措令.Location = New System.Drawing.Point(154, 366)
        Me.措令.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.措令.Name = "措令"
        Me.措令.Size = New System.Drawing.Size(96, 74)
        Me.措令.TabIndex = 9
        Me.措令.Text = "措令"
        Me.措令.UseVisualStyleBackColor = False
        '
        '所規
        '
        Me.所規.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.所規.Location = New System.Drawing.Point(262, 22)
        Me.所規.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.所規.Name = "所規"
        Me.所規.Size = New System.Drawing.Size(96, 74)
        Me.所規.TabIndex = 10
        Me.所規.Text = "所規"
        Me.所規.UseVisualStyleBackColor = False
        '
        '相規
        '
        Me.相規.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.相規.Location = New System.Drawing.Point(262, 107)
        Me.相規.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.相規.Name = "相規"
        Me.相規.Size = New System.Drawing.Size(96, 74)
        Me.相規.TabIndex = 11
        Me.相規.Text = "相規"
        Me.相規.UseVisualStyleBackColor = False
        '
        '法規
        '
        Me.法規.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.法規.Location = New System.Drawing.Point(262, 194)
        Me.法規.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.法規.Name = "法規"
        Me.法規.Size = New System.Drawing.Size(96, 74)
        Me.法規.TabIndex = 12
        Me.法規.Text = "法規"
        Me.法規.UseVisualStyleBackColor = False
        '
        '消規
        '
        Me.消規.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.消規.Location = New System.Drawing.Point(262, 280)
        Me.消規.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.消規.Name = "消規"
        Me.消規.Size = New System.Drawing.Size(96, 74)
        Me.消規.TabIndex = 13
        Me.消規.Text = "消規"
        Me.消規.UseVisualStyleBackColor = False
        '
        '措規
        '
        Me.措規.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.措規.Location = New System.Drawing.Point(262, 366)
        Me.措規.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.措規.Name = "措規"
        Me.措規.Size = New System.Drawing.Size(96, 74)
        Me.措規.TabIndex = 14
        Me.措規.Text = "措規"
        Me.措規.UseVisualStyleBackColor = False
        '
        '徴規
        '
        Me.徴規.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.徴規.Location = New System.Drawing.Point(644, 107)
        Me.徴規.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.徴規.Name = "徴規"
        Me.徴規.Size = New System.Drawing.Size(96, 74)
        Me.徴規.TabIndex = 26
        Me.徴規.Text = "徴規"
        Me.徴規.UseVisualStyleBackColor = False
        '
        '通規
        '
        Me.通規.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.通規.Location = New System.Drawing.Point(644, 22)
        Me.通規.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.通規.Name = "通規"
        Me.通規.Size = New System.Drawing.Size(96, 74)
        Me.通規.TabIndex = 25
        Me.通規.Text = "通規"
        Me.通規.UseVisualStyleBackColor = False
        '
        'その他
        '
        Me.その他.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.その他.Location = New System.Drawing.Point(535, 194)
        Me.その他.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.その他.Name = "その他"
        Me.その他.Size = New System.Drawing.Size(96, 74)
        Me.その他.TabIndex = 22
        Me.その他.Text = "その他"
        Me.その他.UseVisualStyleBackColor = False
        '
        '徴令
        '
        Me.徴令.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.徴令.Location = New System.Drawing.Point(535, 107)
        Me.徴令.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.徴令.Name = "徴令"
        Me.徴令.Size = New System.Drawing.Size(96, 74)
        Me.徴令.TabIndex = 21
        Me.徴令.Text = "徴令"
        Me.徴令.UseVisualStyleBackColor = False
        '
        '通令
        '
        Me.通令.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.通令.Location = New System.Drawing.Point(535, 22)
        Me.通令.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.通令.Name = "通令"
        Me.通令.Size = New System.Drawing.Size(96, 74)
        Me.通令.TabIndex = 20
        Me.通令.Text = "通令"
        Me.通令.UseVisualStyleBackColor = False
        '
        '憲法
        '
        Me.憲法.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.憲法.Location = New System.Drawing.Point(398, 194)
        Me.憲法.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.憲法.Name = "憲法"
        Me.憲法.Size = New System.Drawing.Size(124, 74)
        Me.憲法.TabIndex = 17
        Me.憲法.Text = "憲法"
        Me.憲法.UseVisualStyleBackColor = False
        '
        '徴法
        '
        Me.徴法.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.徴法.Location = New System.Drawing.Point(398, 107)
        Me.徴法.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.徴法.Name = "徴法"
        Me.徴法.Size = New System.Drawing.Size(124, 74)
        Me.徴法.TabIndex = 16
        Me.徴法.Text = "徴法"
        Me.徴法.UseVisualStyleBackColor = False
        '
        '通法
        '
        Me.通法.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.通法.Location = New System.Drawing.Point(398, 22)
        Me.通法.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.通法.Name = "通法"
        Me.通法.Size = New System.Drawing.Size(124, 74)
        Me.通法.TabIndex = 15
        Me.通法.Text = "通法"
        Me.通法.UseVisualStyleBackColor = False
        '
        '条文モード
        '
        Me.条文モード.AutoSize = True
        Me.条文モード.Checked = True
        Me.条文モード.CheckState = System.Windows.Forms.CheckState.Checked
        Me.条文モード.Location = New System.Drawing.Point(401, 293)
        Me.条文モード.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.条文モード.Name = "条文モード"
        Me.条文モード.Size = New System.Drawing.Size(145, 28)
        Me.条文モード.TabIndex = 27
        Me.条文モード.Text = "条文モード"
        Me.条文モード.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(408, 331)
        Me.Label1.Margin = New System.Windows.Forms.Padding(7, 0, 7, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 24)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "範囲指定"
        '
        '条文番号
        '
        Me.条文番号.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.条文番号.ForeColor = System.Drawing.SystemColors.WindowText
        Me.条文番号.Location = New System.Drawing.Point(401, 366)
        Me.条文番号.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.条文番号.Multiline = True
        Me.条文番号.Name = "条文番号"
        Me.条文番号.Size = New System.Drawing.Size(327, 74)
        Me.条文番号.TabIndex = 29
        Me.条文番号.Text = "1"
        '
        'メンテナンス
        '
        Me.メンテナンス.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.メンテナンス.Font = New System.Drawing.Font("MS UI Gothic", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.メンテナンス.ForeColor = System.Drawing.Color.White
        Me.メンテナンス.Location = New System.Drawing.Point(566, 288)
        Me.メンテナンス.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.メンテナンス.Name = "メンテナンス"
        Me.メンテナンス.Size = New System.Drawing.Size(173, 37)
        Me.メンテナンス.TabIndex = 32
        Me.メンテナンス.Text = "メンテナンス"
        Me.メンテナンス.UseVisualStyleBackColor = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(552, 339)
        Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(175, 11)
        Me.ProgressBar1.TabIndex = 33
        '
        'PREV_BTN
        '
        Me.PREV_BTN.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PREV_BTN.ForeColor = System.Drawing.Color.DarkRed
        Me.PREV_BTN.Location = New System.Drawing.Point(644, 192)
        Me.PREV_BTN.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.PREV_BTN.Name = "PREV_BTN"
        Me.PREV_BTN.Size = New System.Drawing.Size(96, 40)
        Me.PREV_BTN.TabIndex = 34
        Me.PREV_BTN.Text = "PREV"
        Me.PREV_BTN.UseVisualStyleBackColor = False
        '
        'NEXT_BTN
        '
        Me.NEXT_BTN.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NEXT_BTN.ForeColor = System.Drawing.Color.DarkRed
        Me.NEXT_BTN.Location = New System.Drawing.Point(643, 239)
        Me.NEXT_BTN.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.NEXT_BTN.Name = "NEXT_BTN"
        Me.NEXT_BTN.Size = New System.Drawing.Size(96, 40)
        Me.NEXT_BTN.TabIndex = 35
        Me.NEXT_BTN.Text = "NEXT"
        Me.NEXT_BTN.UseVisualStyleBackColor = False
        '
        'パレット
        '
        Me.AccessibleRole = System.Windows.Forms.AccessibleRole.Dialog
        Me.AutoScaleDimensions = New System.Drawing.SizeF(13.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(756, 467)
        Me.Controls.Add(Me.NEXT_BTN)
        Me.Controls.Add(Me.PREV_BTN)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.メンテナンス)
        Me.Controls.Add(Me.条文番号)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.条文モード)
        Me.Controls.Add(Me.徴規)
        Me.Controls.Add(Me.通規)
        Me.Controls.Add(Me.その他)
        Me.Controls.Add(Me.徴令)
        Me.Controls.Add(Me.通令)
        Me.Controls.Add(Me.憲法)
        Me.Controls.Add(Me.徴法)
        Me.Controls.Add(Me.通法)
        Me.Controls.Add(Me.措規)
        Me.Controls.Add(Me.消規)
        Me.Controls.Add(Me.法規)
        Me.Controls.Add(Me.相規)
        Me.Controls.Add(Me.所規)
        Me.Controls.Add(Me.措令)
        Me.Controls.Add(Me.消令)
        Me.Controls.Add(Me.法令)
        Me.Controls.Add(Me.相令)
        Me.Controls.Add(Me.所令)
        Me.Controls.Add(Me.措法)
        Me.Controls.Add(Me.消法)
        Me.Controls.Add(Me.法法)
        Me.Controls.Add(Me.相法)
        Me.Controls.Add(Me.所法)
        Me.ForeColor = System.Drawing.Color.Black
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.Name = "パレット"
        Me.Text = "租税法令参照パレット５.２"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents 所法 As Button
    Friend WithEvents 相法 As Button
    Friend WithEvents 法法 As Button
    Friend WithEvents 消法 As Button
    Friend WithEvents 措法 As Button
    Friend WithEvents 所令 As Button
    Friend WithEvents 相令 As Button
    Friend WithEvents 法令 As Button
    Friend WithEvents 消令 As Button
    Friend WithEvents 措令 As Button
    Friend WithEvents 所規 As Button
    Friend WithEvents 相規 As Button
    Friend WithEvents 法規 As Button
    Friend WithEvents 消規 As Button
    Friend WithEvents 措規 As Button
    Friend WithEvents 徴規 As Button
    Friend WithEvents 通規 As Button
    Friend WithEvents その他 As Button
    Friend WithEvents 徴令 As Button
    Friend WithEvents 通令 As Button
    Friend WithEvents 憲法 As Button
    Friend WithEvents 徴法 As Button
    Friend WithEvents 通法 As Button
    Friend WithEvents 条文モード As CheckBox
    Friend WithEvents Label1 As Label
    Friend WithEvents 条文番号 As TextBox
    Friend WithEvents メンテナンス As Button
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents PREV_BTN As Button
    Friend WithEvents NEXT_BTN As Button
End Class
