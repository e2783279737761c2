<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AutobetForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.BetAmountTan = New System.Windows.Forms.TextBox
        Me.HigherBoundTan = New System.Windows.Forms.TextBox
        Me.ExpectationBoundTan = New System.Windows.Forms.TextBox
        Me.LowerBoundTan = New System.Windows.Forms.TextBox
        Me.prgtextAutobet = New System.Windows.Forms.RichTextBox
        Me.tmrAutobet = New System.Windows.Forms.Timer(Me.components)
        Me.Cancel_button = New System.Windows.Forms.Button
        Me.prgbarShukei = New System.Windows.Forms.ProgressBar
        Me.labelAutobet = New System.Windows.Forms.Label
        Me.BetAmountFuku = New System.Windows.Forms.TextBox
        Me.ExpectationBoundFuku = New System.Windows.Forms.TextBox
        Me.BetAmountUmaren = New System.Windows.Forms.TextBox
        Me.ExpectationBoundUmaren = New System.Windows.Forms.TextBox
        Me.BetAmountWakuren = New System.Windows.Forms.TextBox
        Me.ExpectationBoundWakuren = New System.Windows.Forms.TextBox
        Me.BetAmountUmatan = New System.Windows.Forms.TextBox
        Me.ExpectationBoundUmatan = New System.Windows.Forms.TextBox
        Me.BetAmountWide = New System.Windows.Forms.TextBox
        Me.ExpectationBoundWide = New System.Windows.Forms.TextBox
        Me.HigherBoundFuku = New System.Windows.Forms.TextBox
        Me.LowerBoundFuku = New System.Windows.Forms.TextBox
        Me.HigherBoundWakuren = New System.Windows.Forms.TextBox
        Me.LowerBoundWakuren = New System.Windows.Forms.TextBox
        Me.HigherBoundUmatan = New System.Windows.Forms.TextBox
        Me.LowerBoundUmatan = New System.Windows.Forms.TextBox
        Me.HigherBoundWide = New System.Windows.Forms.TextBox
        Me.LowerBoundWide = New System.Windows.Forms.TextBox
        Me.HigherBoundUmaren = New System.Windows.Forms.TextBox
        Me.LowerBoundUmaren = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.HigherBoundsanrentan = New System.Windows.Forms.TextBox
        Me.LowerBoundSanrentan = New System.Windows.Forms.TextBox
        Me.HigherBoundSanrenpuku = New System.Windows.Forms.TextBox
        Me.LowerBoundSanrenpuku = New System.Windows.Forms.TextBox
        Me.BetAmountSanrentan = New System.Windows.Forms.TextBox
        Me.ExpectationBoundSanrentan = New System.Windows.Forms.TextBox
        Me.BetAmountSanrenpuku = New System.Windows.Forms.TextBox
        Me.ExpectationBoundSanrenpuku = New System.Windows.Forms.TextBox
        Me.chkBuyTan = New System.Windows.Forms.CheckBox
        Me.chkBuyFuku = New System.Windows.Forms.CheckBox
        Me.chkBuyUmaren = New System.Windows.Forms.CheckBox
        Me.chkBuyWakuren = New System.Windows.Forms.CheckBox
        Me.chkBuySanrentan = New System.Windows.Forms.CheckBox
        Me.chkBuySanrenpuku = New System.Windows.Forms.CheckBox
        Me.chkBuyUmatan = New System.Windows.Forms.CheckBox
        Me.chkBuyWide = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(306, 75)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 12)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "BetAmount"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(174, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(75, 12)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Expectation >"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(557, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 12)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "HigherBound"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(430, 75)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 12)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "LowerBound"
        '
        'BetAmountTan
        '
        Me.BetAmountTan.Location = New System.Drawing.Point(288, 93)
        Me.BetAmountTan.Name = "BetAmountTan"
        Me.BetAmountTan.Size = New System.Drawing.Size(100, 19)
        Me.BetAmountTan.TabIndex = 21
        '
        'HigherBoundTan
        '
        Me.HigherBoundTan.Location = New System.Drawing.Point(542, 93)
        Me.HigherBoundTan.Name = "HigherBoundTan"
        Me.HigherBoundTan.Size = New System.Drawing.Size(100, 19)
        Me.HigherBoundTan.TabIndex = 20
        '
        'ExpectationBoundTan
        '
        Me.ExpectationBoundTan.Location = New System.Drawing.Point(161, 93)
        Me.ExpectationBoundTan.Name = "ExpectationBoundTan"
        Me.ExpectationBoundTan.Size = New System.Drawing.Size(100, 19)
        Me.ExpectationBoundTan.TabIndex = 19
        '
        'LowerBoundTan
        '
        Me.LowerBoundTan.Location = New System.Drawing.Point(414, 93)
        Me.LowerBoundTan.Name = "LowerBoundTan"
        Me.LowerBoundTan.Size = New System.Drawing.Size(100, 19)
        Me.LowerBoundTan.TabIndex = 18
        '
        'prgtextAutobet
        '
        Me.prgtextAutobet.Location = New System.Drawing.Point(12, 308)
        Me.prgtextAutobet.Name = "prgtextAutobet"
        Me.prgtextAutobet.Size = New System.Drawing.Size(690, 122)
        Me.prgtextAutobet.TabIndex = 17
        Me.prgtextAutobet.Text = ""
        '
        'tmrAutobet
        '
        '
        'Cancel_button
        '
        Me.Cancel_button.Location = New System.Drawing.Point(568, 28)
        Me.Cancel_button.Name = "Cancel_button"
        Me.Cancel_button.Size = New System.Drawing.Size(91, 23)
        Me.Cancel_button.TabIndex = 27
        Me.Cancel_button.Text = "中止"
        Me.Cancel_button.UseVisualStyleBackColor = True
        '
        'prgbarShukei
        '
        Me.prgbarShukei.Location = New System.Drawing.Point(22, 29)
        Me.prgbarShukei.Name = "prgbarShukei"
        Me.prgbarShukei.Size = New System.Drawing.Size(530, 24)
        Me.prgbarShukei.TabIndex = 26
        '
        'labelAutobet
        '
        Me.labelAutobet.AutoSize = True
        Me.labelAutobet.Location = New System.Drawing.Point(20, 9)
        Me.labelAutobet.Name = "labelAutobet"
        Me.labelAutobet.Size = New System.Drawing.Size(113, 12)
        Me.labelAutobet.TabIndex = 28
        Me.labelAutobet.Text = "全自動投票進行状況"
        '
        'BetAmountFuku
        '
        Me.BetAmountFuku.Location = New System.Drawing.Point(288, 118)
        Me.BetAmountFuku.Name = "BetAmountFuku"
        Me.BetAmountFuku.Size = New System.Drawing.Size(100, 19)
        Me.BetAmountFuku.TabIndex = 30
        '
        'ExpectationBoundFuku
        '
        Me.ExpectationBoundFuku.Location = New System.Drawing.Point(161, 118)
        Me.ExpectationBoundFuku.Name = "ExpectationBoundFuku"
        Me.ExpectationBoundFuku.Size = New System.Drawing.Size(100, 19)
        Me.ExpectationBoundFuku.TabIndex = 29
        '
        'BetAmountUmaren
        '
        Me.BetAmountUmaren.Location = New System.Drawing.Point(288, 168)
        Me.BetAmountUmaren.Name = "BetAmountUmaren"
        Me.BetAmountUmaren.Size = New System.Drawing.Size(100, 19)
        Me.BetAmountUmaren.TabIndex = 34
        '
        'ExpectationBoundUmaren
        '
        Me.ExpectationBoundUmaren.Location = New System.Drawing.Point(161, 168)
        Me.ExpectationBoundUmaren.Name = "ExpectationBoundUmaren"
        Me.ExpectationBoundUmaren.Size = New System.Drawing.Size(100, 19)
        Me.ExpectationBoundUmaren.TabIndex = 33
        '
        'BetAmountWakuren
        '
        Me.BetAmountWakuren.Location = New System.Drawing.Point(288, 143)
        Me.BetAmountWakuren.Name = "BetAmountWakuren"
        Me.BetAmountWakuren.Size = New System.Drawing.Size(100, 19)
        Me.BetAmountWakuren.TabIndex = 32
        '
        'ExpectationBoundWakuren
        '
        Me.ExpectationBoundWakuren.Location = New System.Drawing.Point(161, 143)
        Me.ExpectationBoundWakuren.Name = "ExpectationBoundWakuren"
        Me.ExpectationBoundWakuren.Size = New System.Drawing.Size(100, 19)
        Me.ExpectationBoundWakuren.TabIndex = 31
        '
        'BetAmountUmatan
        '
        Me.BetAmountUmatan.Location = New System.Drawing.Point(288, 218)
        Me.BetAmountUmatan.Name = "BetAmountUmatan"
        Me.BetAmountUmatan.Size = New System.Drawing.Size(100, 19)
        Me.BetAmountUmatan.TabIndex = 38
        '
        'ExpectationBoundUmatan
        '
        Me.ExpectationBoundUmatan.Location = New System.Drawing.Point(161, 218)
        Me.ExpectationBoundUmatan.Name = "ExpectationBoundUmatan"
        Me.ExpectationBoundUmatan.Size = New System.Drawing.Size(100, 19)
        Me.ExpectationBoundUmatan.TabIndex = 37
        '
        'BetAmountWide
        '
        Me.BetAmountWide.Location = New System.Drawing.Point(288, 193)
        Me.BetAmountWide.Name = "BetAmountWide"
        Me.BetAmountWide.Size = New System.Drawing.Size(100, 19)
        Me.BetAmountWide.TabIndex = 36
        '
        'ExpectationBoundWide
        '
        Me.ExpectationBoundWide.Location = New System.Drawing.Point(161, 193)
        Me.ExpectationBoundWide.Name = "ExpectationBoundWide"
        Me.ExpectationBoundWide.Size = New System.Drawing.Size(100, 19)
        Me.ExpectationBoundWide.TabIndex = 35
        '
        'HigherBoundFuku
        '
        Me.HigherBoundFuku.Location = New System.Drawing.Point(542, 118)
        Me.HigherBoundFuku.Name = "HigherBoundFuku"
        Me.HigherBoundFuku.Size = New System.Drawing.Size(100, 19)
        Me.HigherBoundFuku.TabIndex = 40
        '
        'LowerBoundFuku
        '
        Me.LowerBoundFuku.Location = New System.Drawing.Point(414, 118)
        Me.LowerBoundFuku.Name = "LowerBoundFuku"
        Me.LowerBoundFuku.Size = New System.Drawing.Size(100, 19)
        Me.LowerBoundFuku.TabIndex = 39
        '
        'HigherBoundWakuren
        '
        Me.HigherBoundWakuren.Location = New System.Drawing.Point(542, 143)
        Me.HigherBoundWakuren.Name = "HigherBoundWakuren"
        Me.HigherBoundWakuren.Size = New System.Drawing.Size(100, 19)
        Me.HigherBoundWakuren.TabIndex = 42
        '
        'LowerBoundWakuren
        '
        Me.LowerBoundWakuren.Location = New System.Drawing.Point(414, 143)
        Me.LowerBoundWakuren.Name = "LowerBoundWakuren"
        Me.LowerBoundWakuren.Size = New System.Drawing.Size(100, 19)
        Me.LowerBoundWakuren.TabIndex = 41
        '
        'HigherBoundUmatan
        '
        Me.HigherBoundUmatan.Location = New System.Drawing.Point(542, 218)
        Me.HigherBoundUmatan.Name = "HigherBoundUmatan"
        Me.HigherBoundUmatan.Size = New System.Drawing.Size(100, 19)
        Me.HigherBoundUmatan.TabIndex = 48
        '
        'LowerBoundUmatan
        '
        Me.LowerBoundUmatan.Location = New System.Drawing.Point(414, 218)
        Me.LowerBoundUmatan.Name = "LowerBoundUmatan"
        Me.LowerBoundUmatan.Size = New System.Drawing.Size(100, 19)
        Me.LowerBoundUmatan.TabIndex = 47
        '
        'HigherBoundWide
        '
        Me.HigherBoundWide.Location = New System.Drawing.Point(542, 193)
        Me.HigherBoundWide.Name = "HigherBoundWide"
        Me.HigherBoundWide.Size = New System.Drawing.Size(100, 19)
        Me.HigherBoundWide.TabIndex = 46
        '
        'LowerBoundWide
        '
        Me.LowerBoundWide.Location = New System.Drawing.Point(414, 193)
        Me.LowerBoundWide.Name = "LowerBoundWide"
        Me.LowerBoundWide.Size = New System.Drawing.Size(100, 19)
        Me.LowerBoundWide.TabIndex = 45
        '
        'HigherBoundUmaren
        '
        Me.HigherBoundUmaren.Location = New System.Drawing.Point(542, 168)
        Me.HigherBoundUmaren.Name = "HigherBoundUmaren"
        Me.HigherBoundUmaren.Size = New System.Drawing.Size(100, 19)
        Me.HigherBoundUmaren.TabIndex = 44
        '
        'LowerBoundUmaren
        '
        Me.LowerBoundUmaren.Location = New System.Drawing.Point(414, 168)
        Me.LowerBoundUmaren.Name = "LowerBoundUmaren"
        Me.LowerBoundUmaren.Size = New System.Drawing.Size(100, 19)
        Me.LowerBoundUmaren.TabIndex = 43
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(66, 94)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 49
        Me.Label5.Text = "単勝"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(66, 119)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 12)
        Me.Label6.TabIndex = 50
        Me.Label6.Text = "複勝"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(66, 168)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 12)
        Me.Label7.TabIndex = 52
        Me.Label7.Text = "馬連"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(66, 143)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 12)
        Me.Label8.TabIndex = 51
        Me.Label8.Text = "枠連"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(66, 218)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(29, 12)
        Me.Label9.TabIndex = 54
        Me.Label9.Text = "馬単"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(66, 193)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(32, 12)
        Me.Label10.TabIndex = 53
        Me.Label10.Text = "ワイド"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(66, 268)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(41, 12)
        Me.Label11.TabIndex = 64
        Me.Label11.Text = "三連単"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(66, 243)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(41, 12)
        Me.Label12.TabIndex = 63
        Me.Label12.Text = "三連複"
        '
        'HigherBoundsanrentan
        '
        Me.HigherBoundsanrentan.Location = New System.Drawing.Point(542, 268)
        Me.HigherBoundsanrentan.Name = "HigherBoundsanrentan"
        Me.HigherBoundsanrentan.Size = New System.Drawing.Size(100, 19)
        Me.HigherBoundsanrentan.TabIndex = 62
        '
        'LowerBoundSanrentan
        '
        Me.LowerBoundSanrentan.Location = New System.Drawing.Point(414, 268)
        Me.LowerBoundSanrentan.Name = "LowerBoundSanrentan"
        Me.LowerBoundSanrentan.Size = New System.Drawing.Size(100, 19)
        Me.LowerBoundSanrentan.TabIndex = 61
        '
        'HigherBoundSanrenpuku
        '
        Me.HigherBoundSanrenpuku.Location = New System.Drawing.Point(542, 243)
        Me.HigherBoundSanrenpuku.Name = "HigherBoundSanrenpuku"
        Me.HigherBoundSanrenpuku.Size = New System.Drawing.Size(100, 19)
        Me.HigherBoundSanrenpuku.TabIndex = 60
        '
        'LowerBoundSanrenpuku
        '
        Me.LowerBoundSanrenpuku.Location = New System.Drawing.Point(414, 243)
        Me.LowerBoundSanrenpuku.Name = "LowerBoundSanrenpuku"
        Me.LowerBoundSanrenpuku.Size = New System.Drawing.Size(100, 19)
        Me.LowerBoundSanrenpuku.TabIndex = 59
        '
        'BetAmountSanrentan
        '
        Me.BetAmountSanrentan.Location = New System.Drawing.Point(288, 268)
        Me.BetAmountSanrentan.Name = "BetAmountSanrentan"
        Me.BetAmountSanrentan.Size = New System.Drawing.Size(100, 19)
        Me.BetAmountSanrentan.TabIndex = 58
        '
        'ExpectationBoundSanrentan
        '
        Me.ExpectationBoundSanrentan.Location = New System.Drawing.Point(161, 268)
        Me.ExpectationBoundSanrentan.Name = "ExpectationBoundSanrentan"
        Me.ExpectationBoundSanrentan.Size = New System.Drawing.Size(100, 19)
        Me.ExpectationBoundSanrentan.TabIndex = 57
        '
        'BetAmountSanrenpuku
        '
        Me.BetAmountSanrenpuku.Location = New System.Drawing.Point(288, 243)
        Me.BetAmountSanrenpuku.Name = "BetAmountSanrenpuku"
        Me.BetAmountSanrenpuku.Size = New System.Drawing.Size(100, 19)
        Me.BetAmountSanrenpuku.TabIndex = 56
        '
        'ExpectationBoundSanrenpuku
        '
        Me.ExpectationBoundSanrenpuku.Location = New System.Drawing.Point(161, 243)
        Me.ExpectationBoundSanrenpuku.Name = "ExpectationBoundSanrenpuku"
        Me.ExpectationBoundSanrenpuku.Size = New System.Drawing.Size(100, 19)
        Me.ExpectationBoundSanrenpuku.TabIndex = 55
        '
        'chkBuyTan
        '
        Me.chkBuyTan.AutoSize = True
        Me.chkBuyTan.Location = New System.Drawing.Point(125, 94)
        Me.chkBuyTan.Name = "chkBuyTan"
        Me.chkBuyTan.Size = New System.Drawing.Size(15, 14)
        Me.chkBuyTan.TabIndex = 65
        Me.chkBuyTan.UseVisualStyleBackColor = True
        '
        'chkBuyFuku
        '
        Me.chkBuyFuku.AutoSize = True
        Me.chkBuyFuku.Location = New System.Drawing.Point(125, 118)
        Me.chkBuyFuku.Name = "chkBuyFuku"
        Me.chkBuyFuku.Size = New System.Drawing.Size(15, 14)
        Me.chkBuyFuku.TabIndex = 66
        Me.chkBuyFuku.UseVisualStyleBackColor = True
        '
        'chkBuyUmaren
        '
        Me.chkBuyUmaren.AutoSize = True
        Me.chkBuyUmaren.Location = New System.Drawing.Point(125, 167)
        Me.chkBuyUmaren.Name = "chkBuyUmaren"
        Me.chkBuyUmaren.Size = New System.Drawing.Size(15, 14)
        Me.chkBuyUmaren.TabIndex = 68
        Me.chkBuyUmaren.UseVisualStyleBackColor = True
        '
        'chkBuyWakuren
        '
        Me.chkBuyWakuren.AutoSize = True
        Me.chkBuyWakuren.Location = New System.Drawing.Point(125, 143)
        Me.chkBuyWakuren.Name = "chkBuyWakuren"
        Me.chkBuyWakuren.Size = New System.Drawing.Size(15, 14)
        Me.chkBuyWakuren.TabIndex = 67
        Me.chkBuyWakuren.UseVisualStyleBackColor = True
        '
        'chkBuySanrentan
        '
        Me.chkBuySanrentan.AutoSize = True
        Me.chkBuySanrentan.Location = New System.Drawing.Point(125, 266)
        Me.chkBuySanrentan.Name = "chkBuySanrentan"
        Me.chkBuySanrentan.Size = New System.Drawing.Size(15, 14)
        Me.chkBuySanrentan.TabIndex = 72
        Me.chkBuySanrentan.UseVisualStyleBackColor = True
        '
        'chkBuySanrenpuku
        '
        Me.chkBuySanrenpuku.AutoSize = True
        Me.chkBuySanrenpuku.Location = New System.Drawing.Point(125, 242)
        Me.chkBuySanrenpuku.Name = "chkBuySanrenpuku"
        Me.chkBuySanrenpuku.Size = New System.Drawing.Size(15, 14)
        Me.chkBuySanrenpuku.TabIndex = 71
        Me.chkBuySanrenpuku.UseVisualStyleBackColor = True
        '
        'chkBuyUmatan
        '
        Me.chkBuyUmatan.AutoSize = True
        Me.chkBuyUmatan.Location = New System.Drawing.Point(125, 217)
        Me.chkBuyUmatan.Name = "chkBuyUmatan"
        Me.chkBuyUmatan.Size = New System.Drawing.Size(15, 14)
        Me.chkBuyUmatan.TabIndex = 70
        Me.chkBuyUmatan.UseVisualStyleBackColor = True
        '
        'chkBuyWide
        '
        Me.chkBuyWide.AutoSize = True
        Me.chkBuyWide.Location = New System.Drawing.Point(125, 193)
        Me.chkBuyWide.Name = "chkBuyWide"
        Me.chkBuyWide.Size = New System.Drawing.Size(15, 14)
        Me.chkBuyWide.TabIndex = 69
        Me.chkBuyWide.UseVisualStyleBackColor = True
        '
        'AutobetForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(714, 442)
        Me.Controls.Add(Me.chkBuySanrentan)
        Me.Controls.Add(Me.chkBuySanrenpuku)
        Me.Controls.Add(Me.chkBuyUmatan)
        Me.Controls.Add(Me.chkBuyWide)
        Me.Controls.Add(Me.chkBuyUmaren)
        Me.Controls.Add(Me.chkBuyWakuren)
        Me.Controls.Add(Me.chkBuyFuku)
        Me.Controls.Add(Me.chkBuyTan)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.HigherBoundsanrentan)
        Me.Controls.Add(Me.LowerBoundSanrentan)
        Me.Controls.Add(Me.HigherBoundSanrenpuku)
        Me.Controls.Add(Me.LowerBoundSanrenpuku)
        Me.Controls.Add(Me.BetAmountSanrentan)
        Me.Controls.Add(Me.ExpectationBoundSanrentan)
        Me.Controls.Add(Me.BetAmountSanrenpuku)
        Me.Controls.Add(Me.ExpectationBoundSanrenpuku)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.HigherBoundUmatan)
        Me.Controls.Add(Me.LowerBoundUmatan)
        Me.Controls.Add(Me.HigherBoundWide)
        Me.Controls.Add(Me.LowerBoundWide)
        Me.Controls.Add(Me.HigherBoundUmaren)
        Me.Controls.Add(Me.LowerBoundUmaren)
        Me.Controls.Add(Me.HigherBoundWakuren)
        Me.Controls.Add(Me.LowerBoundWakuren)
        Me.Controls.Add(Me.HigherBoundFuku)
        Me.Controls.Add(Me.LowerBoundFuku)
        Me.Controls.Add(Me.BetAmountUmatan)
        Me.Controls.Add(Me.ExpectationBoundUmatan)
        Me.Controls.Add(Me.BetAmountWide)
        Me.Controls.Add(Me.ExpectationBoundWide)
        Me.Controls.Add(Me.BetAmountUmaren)
        Me.Controls.Add(Me.ExpectationBoundUmaren)
        Me.Controls.Add(Me.BetAmountWakuren)
        Me.Controls.Add(Me.ExpectationBoundWakuren)
        Me.Controls.Add(Me.BetAmountFuku)
        Me.Controls.Add(Me.ExpectationBoundFuku)
        Me.Controls.Add(Me.labelAutobet)
        Me.Controls.Add(Me.Cancel_button)
        Me.Controls.Add(Me.prgbarShukei)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BetAmountTan)
        Me.Controls.Add(Me.HigherBoundTan)
        Me.Controls.Add(Me.ExpectationBoundTan)
        Me.Controls.Add(Me.LowerBoundTan)
        Me.Controls.Add(Me.prgtextAutobet)
        Me.Name = "AutobetForm"
        Me.Text = "全自動投票 - 複将軍"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BetAmountTan As System.Windows.Forms.TextBox
    Friend WithEvents HigherBoundTan As System.Windows.Forms.TextBox
    Friend WithEvents ExpectationBoundTan As System.Windows.Forms.TextBox
    Friend WithEvents LowerBoundTan As System.Windows.Forms.TextBox
    Friend WithEvents prgtextAutobet As System.Windows.Forms.RichTextBox
    Friend WithEvents tmrAutobet As System.Windows.Forms.Timer
    Friend WithEvents Cancel_button As System.Windows.Forms.Button
    Friend WithEvents prgbarShukei As System.Windows.Forms.ProgressBar
    Friend WithEvents labelAutobet As System.Windows.Forms.Label
    Friend WithEvents BetAmountFuku As System.Windows.Forms.TextBox
    Friend WithEvents ExpectationBoundFuku As System.Windows.Forms.TextBox
    Friend WithEvents BetAmountUmaren As System.Windows.Forms.TextBox
    Friend WithEvents ExpectationBoundUmaren As System.Windows.Forms.TextBox
    Friend WithEvents BetAmountWakuren As System.Windows.Forms.TextBox
    Friend WithEvents ExpectationBoundWakuren As System.Windows.Forms.TextBox
    Friend WithEvents BetAmountUmatan As System.Windows.Forms.TextBox
    Friend WithEvents ExpectationBoundUmatan As System.Windows.Forms.TextBox
    Friend WithEvents BetAmountWide As System.Windows.Forms.TextBox
    Friend WithEvents ExpectationBoundWide As System.Windows.Forms.TextBox
    Friend WithEvents HigherBoundFuku As System.Windows.Forms.TextBox
    Friend WithEvents LowerBoundFuku As System.Windows.Forms.TextBox
    Friend WithEvents HigherBoundWakuren As System.Windows.Forms.TextBox
    Friend WithEvents LowerBoundWakuren As System.Windows.Forms.TextBox
    Friend WithEvents HigherBoundUmatan As System.Windows.Forms.TextBox
    Friend WithEvents LowerBoundUmatan As System.Windows.Forms.TextBox
    Friend WithEvents HigherBoundWide As System.Windows.Forms.TextBox
    Friend WithEvents LowerBoundWide As System.Windows.Forms.TextBox
    Friend WithEvents HigherBoundUmaren As System.Windows.Forms.TextBox
    Friend WithEvents LowerBoundUmaren As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents HigherBoundsanrentan As System.Windows.Forms.TextBox
    Friend WithEvents LowerBoundSanrentan As System.Windows.Forms.TextBox
    Friend WithEvents HigherBoundSanrenpuku As System.Windows.Forms.TextBox
    Friend WithEvents LowerBoundSanrenpuku As System.Windows.Forms.TextBox
    Friend WithEvents BetAmountSanrentan As System.Windows.Forms.TextBox
    Friend WithEvents ExpectationBoundSanrentan As System.Windows.Forms.TextBox
    Friend WithEvents BetAmountSanrenpuku As System.Windows.Forms.TextBox
    Friend WithEvents ExpectationBoundSanrenpuku As System.Windows.Forms.TextBox
    Friend WithEvents chkBuyTan As System.Windows.Forms.CheckBox
    Friend WithEvents chkBuyFuku As System.Windows.Forms.CheckBox
    Friend WithEvents chkBuyUmaren As System.Windows.Forms.CheckBox
    Friend WithEvents chkBuyWakuren As System.Windows.Forms.CheckBox
    Friend WithEvents chkBuySanrentan As System.Windows.Forms.CheckBox
    Friend WithEvents chkBuySanrenpuku As System.Windows.Forms.CheckBox
    Friend WithEvents chkBuyUmatan As System.Windows.Forms.CheckBox
    Friend WithEvents chkBuyWide As System.Windows.Forms.CheckBox
End Class
