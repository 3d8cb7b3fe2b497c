<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.作成Tab = New System.Windows.Forms.TabPage
        Me.円の太さ = New System.Windows.Forms.ComboBox
        Me.半径 = New System.Windows.Forms.ComboBox
        Me.円の種類 = New System.Windows.Forms.ComboBox
        Me.線の太さ = New System.Windows.Forms.ComboBox
        Me.線の種類 = New System.Windows.Forms.ComboBox
        Me.円 = New System.Windows.Forms.Button
        Me.線 = New System.Windows.Forms.Button
        Me.作成の削除 = New System.Windows.Forms.Button
        Me.作成の変更 = New System.Windows.Forms.Button
        Me.選択 = New System.Windows.Forms.Button
        Me.図編集Tab = New System.Windows.Forms.TabPage
        Me.点削除 = New System.Windows.Forms.Button
        Me.点追加 = New System.Windows.Forms.Button
        Me.結合 = New System.Windows.Forms.Button
        Me.分割 = New System.Windows.Forms.Button
        Me.線移動 = New System.Windows.Forms.Button
        Me.同一化 = New System.Windows.Forms.Button
        Me.点移動 = New System.Windows.Forms.Button
        Me.領域編集Tab = New System.Windows.Forms.TabPage
        Me.横 = New System.Windows.Forms.NumericUpDown
        Me.縦 = New System.Windows.Forms.NumericUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.領域削除 = New System.Windows.Forms.Button
        Me.領域変更 = New System.Windows.Forms.Button
        Me.幅選択 = New System.Windows.Forms.ComboBox
        Me.音声３ = New System.Windows.Forms.TextBox
        Me.音声２ = New System.Windows.Forms.TextBox
        Me.音声１ = New System.Windows.Forms.TextBox
        Me.ComboBox6 = New System.Windows.Forms.ComboBox
        Me.音声入力 = New System.Windows.Forms.Button
        Me.円領域 = New System.Windows.Forms.Button
        Me.線領域 = New System.Windows.Forms.Button
        Me.領域 = New System.Windows.Forms.Button
        Me.作成削除 = New System.Windows.Forms.Button
        Me.図編集 = New System.Windows.Forms.Button
        Me.領域編集 = New System.Windows.Forms.Button
        Me.保存 = New System.Windows.Forms.Button
        Me.開く = New System.Windows.Forms.Button
        Me.表示 = New System.Windows.Forms.Button
        Me.下絵 = New System.Windows.Forms.Button
        Me.倍率１ = New System.Windows.Forms.Button
        Me.倍率２ = New System.Windows.Forms.Button
        Me.倍率４ = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.作成Tab.SuspendLayout()
        Me.図編集Tab.SuspendLayout()
        Me.領域編集Tab.SuspendLayout()
        CType(Me.横, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.縦, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(217, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(770, 578)
        Me.Panel1.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(PBW, PBH)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.作成Tab)
        Me.TabControl1.Controls.Add(Me.図編集Tab)
        Me.TabControl1.Controls.Add(Me.領域編集Tab)
        Me.TabControl1.Location = New System.Drawing.Point(4, 103)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(200, 285)
        Me.TabControl1.TabIndex = 1
        '
        '作成Tab
        '
        Me.作成Tab.Controls.Add(Me.円の太さ)
        Me.作成Tab.Controls.Add(Me.半径)
        Me.作成Tab.Controls.Add(Me.円の種類)
        Me.作成Tab.Controls.Add(Me.線の太さ)
        Me.作成Tab.Controls.Add(Me.線の種類)
        Me.作成Tab.Controls.Add(Me.円)
        Me.作成Tab.Controls.Add(Me.線)
        Me.作成Tab.Controls.Add(Me.作成の削除)
        Me.作成Tab.Controls.Add(Me.作成の変更)
        Me.作成Tab.Controls.Add(Me.選択)
        Me.作成Tab.Location = New System.Drawing.Point(4, 21)
        Me.作成Tab.Name = "作成Tab"
        Me.作成Tab.Padding = New System.Windows.Forms.Padding(3)
        Me.作成Tab.Size = New System.Drawing.Size(192, 260)
        Me.作成Tab.TabIndex = 0
        Me.作成Tab.Text = "作成・削除"
        Me.作成Tab.UseVisualStyleBackColor = True
        '
        '円の太さ
        '
        Me.円の太さ.FormattingEnabled = True
        Me.円の太さ.Location = New System.Drawing.Point(56, 120)
        Me.円の太さ.Name = "円の太さ"
        Me.円の太さ.Size = New System.Drawing.Size(120, 20)
        Me.円の太さ.TabIndex = 11
        Me.円の太さ.Text = "円の線の太さ"
        '
        '半径
        '
        Me.半径.FormattingEnabled = True
        Me.半径.Location = New System.Drawing.Point(56, 94)
        Me.半径.Name = "半径"
        Me.半径.Size = New System.Drawing.Size(120, 20)
        Me.半径.TabIndex = 10
        Me.半径.Text = "円の半径"
        '
        '円の種類
        '
        Me.円の種類.FormattingEnabled = True
        Me.円の種類.Location = New System.Drawing.Point(56, 68)
        Me.円の種類.Name = "円の種類"
        Me.円の種類.Size = New System.Drawing.Size(120, 20)
        Me.円の種類.TabIndex = 9
        Me.円の種類.Text = "円の種類"
        '
        '線の太さ
        '
        Me.線の太さ.FormattingEnabled = True
        Me.線の太さ.Location = New System.Drawing.Point(56, 32)
        Me.線の太さ.Name = "線の太さ"
        Me.線の太さ.Size = New System.Drawing.Size(120, 20)
        Me.線の太さ.TabIndex = 7
        Me.線の太さ.Text = "線の太さ"
        '
        '線の種類
        '
        Me.線の種類.FormattingEnabled = True
        Me.線の種類.Location = New System.Drawing.Point(56, 6)
        Me.線の種類.Name = "線の種類"
        Me.線の種類.Size = New System.Drawing.Size(120, 20)
        Me.線の種類.TabIndex = 6
        '
        '円
        '
        Me.円.Location = New System.Drawing.Point(6, 68)
        Me.円.Name = "円"
        Me.円.Size = New System.Drawing.Size(45, 45)
        Me.円.TabIndex = 5
        Me.円.Text = "円"
        Me.円.UseVisualStyleBackColor = True
        '
        '線
        '
        Me.線.Location = New System.Drawing.Point(6, 6)
        Me.線.Name = "線"
        Me.線.Size = New System.Drawing.Size(45, 45)
        Me.線.TabIndex = 4
        Me.線.Text = "線"
        Me.線.UseVisualStyleBackColor = True
        '
        '作成の削除
        '
        Me.作成の削除.Location = New System.Drawing.Point(144, 156)
        Me.作成の削除.Name = "作成の削除"
        Me.作成の削除.Size = New System.Drawing.Size(40, 40)
        Me.作成の削除.TabIndex = 3
        Me.作成の削除.Text = "削除"
        Me.作成の削除.UseVisualStyleBackColor = True
        '
        '作成の変更
        '
        Me.作成の変更.Location = New System.Drawing.Point(98, 156)
        Me.作成の変更.Name = "作成の変更"
        Me.作成の変更.Size = New System.Drawing.Size(40, 40)
        Me.作成の変更.TabIndex = 2
        Me.作成の変更.Text = "変更"
        Me.作成の変更.UseVisualStyleBackColor = True
        '
        '選択
        '
        Me.選択.Location = New System.Drawing.Point(52, 156)
        Me.選択.Name = "選択"
        Me.選択.Size = New System.Drawing.Size(40, 40)
        Me.選択.TabIndex = 1
        Me.選択.Text = "選択"
        Me.選択.UseVisualStyleBackColor = True
        '
        '図編集Tab
        '
        Me.図編集Tab.Controls.Add(Me.点削除)
        Me.図編集Tab.Controls.Add(Me.点追加)
        Me.図編集Tab.Controls.Add(Me.結合)
        Me.図編集Tab.Controls.Add(Me.分割)
        Me.図編集Tab.Controls.Add(Me.線移動)
        Me.図編集Tab.Controls.Add(Me.同一化)
        Me.図編集Tab.Controls.Add(Me.点移動)
        Me.図編集Tab.Location = New System.Drawing.Point(4, 21)
        Me.図編集Tab.Name = "図編集Tab"
        Me.図編集Tab.Padding = New System.Windows.Forms.Padding(3)
        Me.図編集Tab.Size = New System.Drawing.Size(192, 260)
        Me.図編集Tab.TabIndex = 1
        Me.図編集Tab.Text = "図編集"
        Me.図編集Tab.UseVisualStyleBackColor = True
        '
        '点削除
        '
        Me.点削除.Location = New System.Drawing.Point(72, 57)
        Me.点削除.Name = "点削除"
        Me.点削除.Size = New System.Drawing.Size(45, 45)
        Me.点削除.TabIndex = 1
        Me.点削除.Text = " 点 " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "削除"
        Me.点削除.UseVisualStyleBackColor = True
        '
        '点追加
        '
        Me.点追加.Location = New System.Drawing.Point(15, 57)
        Me.点追加.Name = "点追加"
        Me.点追加.Size = New System.Drawing.Size(45, 45)
        Me.点追加.TabIndex = 1
        Me.点追加.Text = " 点 " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "追加"
        Me.点追加.UseVisualStyleBackColor = True
        '
        '結合
        '
        Me.結合.BackColor = System.Drawing.Color.Transparent
        Me.結合.Location = New System.Drawing.Point(72, 6)
        Me.結合.Name = "結合"
        Me.結合.Size = New System.Drawing.Size(45, 45)
        Me.結合.TabIndex = 4
        Me.結合.Text = "線" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "結合"
        Me.結合.UseVisualStyleBackColor = False
        '
        '分割
        '
        Me.分割.Location = New System.Drawing.Point(15, 6)
        Me.分割.Name = "分割"
        Me.分割.Size = New System.Drawing.Size(45, 45)
        Me.分割.TabIndex = 3
        Me.分割.Text = "線" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "分割"
        Me.分割.UseVisualStyleBackColor = True
        '
        '線移動
        '
        Me.線移動.Location = New System.Drawing.Point(129, 6)
        Me.線移動.Name = "線移動"
        Me.線移動.Size = New System.Drawing.Size(45, 45)
        Me.線移動.TabIndex = 2
        Me.線移動.Text = "線" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "移動"
        Me.線移動.UseVisualStyleBackColor = True
        '
        '同一化
        '
        Me.同一化.Location = New System.Drawing.Point(129, 57)
        Me.同一化.Name = "同一化"
        Me.同一化.Size = New System.Drawing.Size(45, 45)
        Me.同一化.TabIndex = 1
        Me.同一化.Text = "同" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "一化"
        Me.同一化.UseVisualStyleBackColor = True
        '
        '点移動
        '
        Me.点移動.Location = New System.Drawing.Point(15, 108)
        Me.点移動.Name = "点移動"
        Me.点移動.Size = New System.Drawing.Size(45, 45)
        Me.点移動.TabIndex = 0
        Me.点移動.Text = "点円移動"
        Me.点移動.UseVisualStyleBackColor = True
        '
        '領域編集Tab
        '
        Me.領域編集Tab.Controls.Add(Me.横)
        Me.領域編集Tab.Controls.Add(Me.縦)
        Me.領域編集Tab.Controls.Add(Me.Label6)
        Me.領域編集Tab.Controls.Add(Me.Label5)
        Me.領域編集Tab.Controls.Add(Me.CheckBox1)
        Me.領域編集Tab.Controls.Add(Me.Label4)
        Me.領域編集Tab.Controls.Add(Me.Label3)
        Me.領域編集Tab.Controls.Add(Me.Label2)
        Me.領域編集Tab.Controls.Add(Me.Label1)
        Me.領域編集Tab.Controls.Add(Me.領域削除)
        Me.領域編集Tab.Controls.Add(Me.領域変更)
        Me.領域編集Tab.Controls.Add(Me.幅選択)
        Me.領域編集Tab.Controls.Add(Me.音声３)
        Me.領域編集Tab.Controls.Add(Me.音声２)
        Me.領域編集Tab.Controls.Add(Me.音声１)
        Me.領域編集Tab.Controls.Add(Me.ComboBox6)
        Me.領域編集Tab.Controls.Add(Me.音声入力)
        Me.領域編集Tab.Controls.Add(Me.円領域)
        Me.領域編集Tab.Controls.Add(Me.線領域)
        Me.領域編集Tab.Controls.Add(Me.領域)
        Me.領域編集Tab.Location = New System.Drawing.Point(4, 21)
        Me.領域編集Tab.Name = "領域編集Tab"
        Me.領域編集Tab.Padding = New System.Windows.Forms.Padding(3)
        Me.領域編集Tab.Size = New System.Drawing.Size(192, 260)
        Me.領域編集Tab.TabIndex = 2
        Me.領域編集Tab.Text = "領域編集"
        Me.領域編集Tab.UseVisualStyleBackColor = True
        '
        '横
        '
        Me.横.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.横.Location = New System.Drawing.Point(36, 219)
        Me.横.Name = "横"
        Me.横.Size = New System.Drawing.Size(40, 19)
        Me.横.TabIndex = 21
        '
        '縦
        '
        Me.縦.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.縦.Location = New System.Drawing.Point(102, 219)
        Me.縦.Name = "縦"
        Me.縦.Size = New System.Drawing.Size(40, 19)
        Me.縦.TabIndex = 20
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(15, 222)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(17, 12)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "横"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(81, 222)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(17, 12)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "縦"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(16, 199)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(82, 16)
        Me.CheckBox1.TabIndex = 17
        Me.CheckBox1.Text = "文字の表示"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 176)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 12)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "幅"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 152)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(13, 12)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "３"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 126)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(13, 12)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "２"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 102)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(13, 12)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "１"
        '
        '領域削除
        '
        Me.領域削除.Location = New System.Drawing.Point(146, 219)
        Me.領域削除.Name = "領域削除"
        Me.領域削除.Size = New System.Drawing.Size(40, 40)
        Me.領域削除.TabIndex = 12
        Me.領域削除.Text = "削除"
        Me.領域削除.UseVisualStyleBackColor = True
        '
        '領域変更
        '
        Me.領域変更.Location = New System.Drawing.Point(146, 173)
        Me.領域変更.Name = "領域変更"
        Me.領域変更.Size = New System.Drawing.Size(40, 40)
        Me.領域変更.TabIndex = 11
        Me.領域変更.Text = "変更"
        Me.領域変更.UseVisualStyleBackColor = True
        '
        '幅選択
        '
        Me.幅選択.FormattingEnabled = True
        Me.幅選択.Location = New System.Drawing.Point(36, 173)
        Me.幅選択.Name = "幅選択"
        Me.幅選択.Size = New System.Drawing.Size(102, 20)
        Me.幅選択.TabIndex = 8
        '
        '音声３
        '
        Me.音声３.Location = New System.Drawing.Point(36, 148)
        Me.音声３.Name = "音声３"
        Me.音声３.Size = New System.Drawing.Size(150, 19)
        Me.音声３.TabIndex = 7
        '
        '音声２
        '
        Me.音声２.Location = New System.Drawing.Point(36, 123)
        Me.音声２.Name = "音声２"
        Me.音声２.Size = New System.Drawing.Size(150, 19)
        Me.音声２.TabIndex = 6
        '
        '音声１
        '
        Me.音声１.Location = New System.Drawing.Point(36, 98)
        Me.音声１.Name = "音声１"
        Me.音声１.Size = New System.Drawing.Size(150, 19)
        Me.音声１.TabIndex = 5
        '
        'ComboBox6
        '
        Me.ComboBox6.FormattingEnabled = True
        Me.ComboBox6.Location = New System.Drawing.Point(52, 63)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(134, 20)
        Me.ComboBox6.TabIndex = 4
        '
        '音声入力
        '
        Me.音声入力.BackColor = System.Drawing.Color.Transparent
        Me.音声入力.Location = New System.Drawing.Point(6, 52)
        Me.音声入力.Name = "音声入力"
        Me.音声入力.Size = New System.Drawing.Size(40, 40)
        Me.音声入力.TabIndex = 3
        Me.音声入力.Text = "音声入力"
        Me.音声入力.UseVisualStyleBackColor = False
        '
        '円領域
        '
        Me.円領域.Location = New System.Drawing.Point(98, 6)
        Me.円領域.Name = "円領域"
        Me.円領域.Size = New System.Drawing.Size(40, 40)
        Me.円領域.TabIndex = 2
        Me.円領域.Text = "円" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "領域"
        Me.円領域.UseVisualStyleBackColor = True
        '
        '線領域
        '
        Me.線領域.Location = New System.Drawing.Point(52, 6)
        Me.線領域.Name = "線領域"
        Me.線領域.Size = New System.Drawing.Size(40, 40)
        Me.線領域.TabIndex = 1
        Me.線領域.Text = "線" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "領域"
        Me.線領域.UseVisualStyleBackColor = True
        '
        '領域
        '
        Me.領域.Location = New System.Drawing.Point(6, 6)
        Me.領域.Name = "領域"
        Me.領域.Size = New System.Drawing.Size(40, 40)
        Me.領域.TabIndex = 0
        Me.領域.Text = "領域"
        Me.領域.UseVisualStyleBackColor = True
        '
        '作成削除
        '
        Me.作成削除.Location = New System.Drawing.Point(4, 52)
        Me.作成削除.Name = "作成削除"
        Me.作成削除.Size = New System.Drawing.Size(67, 45)
        Me.作成削除.TabIndex = 2
        Me.作成削除.Text = "作成・削除"
        Me.作成削除.UseVisualStyleBackColor = True
        '
        '図編集
        '
        Me.図編集.Location = New System.Drawing.Point(74, 52)
        Me.図編集.Name = "図編集"
        Me.図編集.Size = New System.Drawing.Size(67, 45)
        Me.図編集.TabIndex = 3
        Me.図編集.Text = "図編集"
        Me.図編集.UseVisualStyleBackColor = True
        '
        '領域編集
        '
        Me.領域編集.Location = New System.Drawing.Point(144, 52)
        Me.領域編集.Name = "領域編集"
        Me.領域編集.Size = New System.Drawing.Size(67, 45)
        Me.領域編集.TabIndex = 4
        Me.領域編集.Text = "領域編集"
        Me.領域編集.UseVisualStyleBackColor = True
        '
        '保存
        '
        Me.保存.Location = New System.Drawing.Point(142, 6)
        Me.保存.Name = "保存"
        Me.保存.Size = New System.Drawing.Size(40, 40)
        Me.保存.TabIndex = 5
        Me.保存.Text = "保存"
        Me.保存.UseVisualStyleBackColor = True
        '
        '開く
        '
        Me.開く.Location = New System.Drawing.Point(96, 6)
        Me.開く.Name = "開く"
        Me.開く.Size = New System.Drawing.Size(40, 40)
        Me.開く.TabIndex = 6
        Me.開く.Text = "開く"
        Me.開く.UseVisualStyleBackColor = True
        '
        '表示
        '
        Me.表示.Location = New System.Drawing.Point(50, 6)
        Me.表示.Name = "表示"
        Me.表示.Size = New System.Drawing.Size(40, 40)
        Me.表示.TabIndex = 7
        Me.表示.Text = "表示"
        Me.表示.UseVisualStyleBackColor = True
        '
        '下絵
        '
        Me.下絵.Location = New System.Drawing.Point(4, 6)
        Me.下絵.Name = "下絵"
        Me.下絵.Size = New System.Drawing.Size(40, 40)
        Me.下絵.TabIndex = 8
        Me.下絵.Text = "下絵"
        Me.下絵.UseVisualStyleBackColor = True
        '
        '倍率１
        '
        Me.倍率１.Location = New System.Drawing.Point(4, 390)
        Me.倍率１.Name = "倍率１"
        Me.倍率１.Size = New System.Drawing.Size(40, 40)
        Me.倍率１.TabIndex = 9
        Me.倍率１.Text = "１倍"
        Me.倍率１.UseVisualStyleBackColor = True
        '
        '倍率２
        '
        Me.倍率２.Location = New System.Drawing.Point(50, 390)
        Me.倍率２.Name = "倍率２"
        Me.倍率２.Size = New System.Drawing.Size(40, 40)
        Me.倍率２.TabIndex = 10
        Me.倍率２.Text = "２倍"
        Me.倍率２.UseVisualStyleBackColor = True
        '
        '倍率４
        '
        Me.倍率４.Location = New System.Drawing.Point(96, 390)
        Me.倍率４.Name = "倍率４"
        Me.倍率４.Size = New System.Drawing.Size(40, 40)
        Me.倍率４.TabIndex = 11
        Me.倍率４.Text = "４倍"
        Me.倍率４.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(994, 591)
        Me.Controls.Add(Me.下絵)
        Me.Controls.Add(Me.倍率４)
        Me.Controls.Add(Me.倍率２)
        Me.Controls.Add(Me.倍率１)
        Me.Controls.Add(Me.図編集)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.表示)
        Me.Controls.Add(Me.開く)
        Me.Controls.Add(Me.保存)
        Me.Controls.Add(Me.領域編集)
        Me.Controls.Add(Me.作成削除)
        Me.Name = "Form1"
        Me.Text = "音声触図作成支援ツール"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.作成Tab.ResumeLayout(False)
        Me.図編集Tab.ResumeLayout(False)
        Me.領域編集Tab.ResumeLayout(False)
        Me.領域編集Tab.PerformLayout()
        CType(Me.横, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.縦, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents 作成Tab As System.Windows.Forms.TabPage
    Friend WithEvents 作成の削除 As System.Windows.Forms.Button
    Friend WithEvents 作成の変更 As System.Windows.Forms.Button
    Friend WithEvents 選択 As System.Windows.Forms.Button
    Friend WithEvents 図編集Tab As System.Windows.Forms.TabPage
    Friend WithEvents 領域編集Tab As System.Windows.Forms.TabPage
    Friend WithEvents 作成削除 As System.Windows.Forms.Button
    Friend WithEvents 図編集 As System.Windows.Forms.Button
    Friend WithEvents 領域編集 As System.Windows.Forms.Button
    Friend WithEvents 半径 As System.Windows.Forms.ComboBox
    Friend WithEvents 円の種類 As System.Windows.Forms.ComboBox
    Friend WithEvents 線の太さ As System.Windows.Forms.ComboBox
    Friend WithEvents 線の種類 As System.Windows.Forms.ComboBox
    Friend WithEvents 円 As System.Windows.Forms.Button
    Friend WithEvents 線 As System.Windows.Forms.Button
    Friend WithEvents 結合 As System.Windows.Forms.Button
    Friend WithEvents 分割 As System.Windows.Forms.Button
    Friend WithEvents 線移動 As System.Windows.Forms.Button
    Friend WithEvents 同一化 As System.Windows.Forms.Button
    Friend WithEvents 点移動 As System.Windows.Forms.Button
    Friend WithEvents 音声入力 As System.Windows.Forms.Button
    Friend WithEvents 円領域 As System.Windows.Forms.Button
    Friend WithEvents 線領域 As System.Windows.Forms.Button
    Friend WithEvents 領域 As System.Windows.Forms.Button
    Friend WithEvents 領域削除 As System.Windows.Forms.Button
    Friend WithEvents 領域変更 As System.Windows.Forms.Button
    Friend WithEvents 幅選択 As System.Windows.Forms.ComboBox
    Friend WithEvents 音声３ As System.Windows.Forms.TextBox
    Friend WithEvents 音声２ As System.Windows.Forms.TextBox
    Friend WithEvents 音声１ As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents 横 As System.Windows.Forms.NumericUpDown
    Friend WithEvents 縦 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents 円の太さ As System.Windows.Forms.ComboBox
    Friend WithEvents 保存 As System.Windows.Forms.Button
    Friend WithEvents 開く As System.Windows.Forms.Button
    Friend WithEvents 表示 As System.Windows.Forms.Button
    Friend WithEvents 下絵 As System.Windows.Forms.Button
    Friend WithEvents 倍率１ As System.Windows.Forms.Button
    Friend WithEvents 倍率２ As System.Windows.Forms.Button
    Friend WithEvents 倍率４ As System.Windows.Forms.Button
    Friend WithEvents 点追加 As System.Windows.Forms.Button
    Friend WithEvents 点削除 As System.Windows.Forms.Button

End Class
