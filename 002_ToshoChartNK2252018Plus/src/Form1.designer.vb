Partial Class Form1
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btn_Left = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btn_Right = New System.Windows.Forms.Button()
        Me.txt_StockData = New System.Windows.Forms.TextBox()
        Me.lst_DisplayNmbr = New System.Windows.Forms.ListBox()
        Me.lbl_CandleNo = New System.Windows.Forms.Label()
        Me.btn_LeftLeft = New System.Windows.Forms.Button()
        Me.btn_RightRight = New System.Windows.Forms.Button()
        Me.lbl_CandleSel = New System.Windows.Forms.Label()
        Me.lst_DisplayType = New System.Windows.Forms.ListBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.Menu_FileClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_Imagesave = New System.Windows.Forms.ToolStripMenuItem()
        Me.メモToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.メモ帳表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.メモ保存ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.メモ画像貼付ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.メモ帳移動ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.メモ閉じるToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.GrpBx_Average = New System.Windows.Forms.GroupBox()
        Me.btn_AverageColorSet = New System.Windows.Forms.Button()
        Me.lbl_AvrageNotice = New System.Windows.Forms.Label()
        Me.btn_AverageSet = New System.Windows.Forms.Button()
        Me.btn_AverageDisp = New System.Windows.Forms.Button()
        Me.lbl_Average_10 = New System.Windows.Forms.Label()
        Me.lbl_Average_9 = New System.Windows.Forms.Label()
        Me.lbl_Average_8 = New System.Windows.Forms.Label()
        Me.lbl_Average_7 = New System.Windows.Forms.Label()
        Me.lbl_Average_6 = New System.Windows.Forms.Label()
        Me.lbl_Average_5 = New System.Windows.Forms.Label()
        Me.lbl_Average_4 = New System.Windows.Forms.Label()
        Me.lbl_Average_3 = New System.Windows.Forms.Label()
        Me.lbl_Average_2 = New System.Windows.Forms.Label()
        Me.lbl_Average_1 = New System.Windows.Forms.Label()
        Me.txt_Average_10 = New System.Windows.Forms.TextBox()
        Me.txt_Average_5 = New System.Windows.Forms.TextBox()
        Me.txt_Average_9 = New System.Windows.Forms.TextBox()
        Me.txt_Average_4 = New System.Windows.Forms.TextBox()
        Me.txt_Average_8 = New System.Windows.Forms.TextBox()
        Me.txt_Average_3 = New System.Windows.Forms.TextBox()
        Me.txt_Average_7 = New System.Windows.Forms.TextBox()
        Me.txt_Average_2 = New System.Windows.Forms.TextBox()
        Me.txt_Average_6 = New System.Windows.Forms.TextBox()
        Me.txt_Average_1 = New System.Windows.Forms.TextBox()
        Me.LB_Year2 = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_Memo = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btn_LineFibonacci3Set = New System.Windows.Forms.Button()
        Me.btn_PointConfirm = New System.Windows.Forms.Button()
        Me.btn_LineFibonacci5Set = New System.Windows.Forms.Button()
        Me.btn_LineHVSet = New System.Windows.Forms.Button()
        Me.btn_LineDiffSet = New System.Windows.Forms.Button()
        Me.btn_LinePPSet = New System.Windows.Forms.Button()
        Me.btn_PointClose = New System.Windows.Forms.Button()
        Me.btn_PointLow = New System.Windows.Forms.Button()
        Me.btn_Delete = New System.Windows.Forms.Button()
        Me.btn_PointHigh = New System.Windows.Forms.Button()
        Me.btn_PointOpen = New System.Windows.Forms.Button()
        Me.btn_PointSetMode = New System.Windows.Forms.Button()
        Me.btn_NormalDisplay = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CheckBox_DekidakaDisp = New System.Windows.Forms.CheckBox()
        Me.RadioBtn_YosenRed = New System.Windows.Forms.RadioButton()
        Me.GrpBx_YosenColor = New System.Windows.Forms.GroupBox()
        Me.RadioBtn_YosenBlue = New System.Windows.Forms.RadioButton()
        Me.Pane_for_Memo = New System.Windows.Forms.Panel()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.表示中の値をコピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.表示中の平均値をコピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.表示中の差をコピー貼り付けToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.表示中のFiboをコピー貼り付けToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.表示閉じるToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lbl_HV_Value = New System.Windows.Forms.Label()
        Me.lbl_HV_Date = New System.Windows.Forms.Label()
        Me.CheckBox_CCursor = New System.Windows.Forms.CheckBox()
        Me.メモ帳を閉じるToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.GrpBx_Average.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GrpBx_YosenColor.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_Left
        '
        Me.btn_Left.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_Left.Location = New System.Drawing.Point(383, 128)
        Me.btn_Left.Name = "btn_Left"
        Me.btn_Left.Size = New System.Drawing.Size(50, 25)
        Me.btn_Left.TabIndex = 4
        Me.btn_Left.Text = "＜"
        Me.ToolTip1.SetToolTip(Me.btn_Left, "5ドット左へ移動します。")
        Me.btn_Left.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(30, 155)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(243, 188)
        Me.Panel1.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.Window
        Me.PictureBox1.Location = New System.Drawing.Point(0, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(189, 141)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'btn_Right
        '
        Me.btn_Right.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_Right.Location = New System.Drawing.Point(1056, 128)
        Me.btn_Right.Name = "btn_Right"
        Me.btn_Right.Size = New System.Drawing.Size(50, 25)
        Me.btn_Right.TabIndex = 5
        Me.btn_Right.Text = "＞"
        Me.ToolTip1.SetToolTip(Me.btn_Right, "5ドット右へ移動します。")
        Me.btn_Right.UseVisualStyleBackColor = True
        '
        'txt_StockData
        '
        Me.txt_StockData.Location = New System.Drawing.Point(439, 131)
        Me.txt_StockData.Name = "txt_StockData"
        Me.txt_StockData.Size = New System.Drawing.Size(611, 19)
        Me.txt_StockData.TabIndex = 22
        '
        'lst_DisplayNmbr
        '
        Me.lst_DisplayNmbr.FormattingEnabled = True
        Me.lst_DisplayNmbr.ItemHeight = 12
        Me.lst_DisplayNmbr.Location = New System.Drawing.Point(126, 50)
        Me.lst_DisplayNmbr.Name = "lst_DisplayNmbr"
        Me.lst_DisplayNmbr.Size = New System.Drawing.Size(50, 88)
        Me.lst_DisplayNmbr.TabIndex = 30
        '
        'lbl_CandleNo
        '
        Me.lbl_CandleNo.AutoSize = True
        Me.lbl_CandleNo.Location = New System.Drawing.Point(124, 34)
        Me.lbl_CandleNo.Name = "lbl_CandleNo"
        Me.lbl_CandleNo.Size = New System.Drawing.Size(53, 12)
        Me.lbl_CandleNo.TabIndex = 31
        Me.lbl_CandleNo.Text = "足表示数"
        '
        'btn_LeftLeft
        '
        Me.btn_LeftLeft.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_LeftLeft.Location = New System.Drawing.Point(320, 128)
        Me.btn_LeftLeft.Name = "btn_LeftLeft"
        Me.btn_LeftLeft.Size = New System.Drawing.Size(50, 25)
        Me.btn_LeftLeft.TabIndex = 32
        Me.btn_LeftLeft.Text = "＜＜"
        Me.ToolTip1.SetToolTip(Me.btn_LeftLeft, "約1/2画面分左へ移動します。")
        Me.btn_LeftLeft.UseVisualStyleBackColor = True
        '
        'btn_RightRight
        '
        Me.btn_RightRight.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_RightRight.Location = New System.Drawing.Point(1119, 128)
        Me.btn_RightRight.Name = "btn_RightRight"
        Me.btn_RightRight.Size = New System.Drawing.Size(50, 25)
        Me.btn_RightRight.TabIndex = 33
        Me.btn_RightRight.Text = "＞＞"
        Me.ToolTip1.SetToolTip(Me.btn_RightRight, "約1/2画面分右へ移動します。")
        Me.btn_RightRight.UseVisualStyleBackColor = True
        '
        'lbl_CandleSel
        '
        Me.lbl_CandleSel.AutoSize = True
        Me.lbl_CandleSel.Location = New System.Drawing.Point(40, 34)
        Me.lbl_CandleSel.Name = "lbl_CandleSel"
        Me.lbl_CandleSel.Size = New System.Drawing.Size(41, 12)
        Me.lbl_CandleSel.TabIndex = 35
        Me.lbl_CandleSel.Text = "足選択"
        '
        'lst_DisplayType
        '
        Me.lst_DisplayType.FormattingEnabled = True
        Me.lst_DisplayType.ItemHeight = 12
        Me.lst_DisplayType.Location = New System.Drawing.Point(37, 50)
        Me.lst_DisplayType.Name = "lst_DisplayType"
        Me.lst_DisplayType.Size = New System.Drawing.Size(63, 88)
        Me.lst_DisplayType.TabIndex = 36
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menu_FileClose, Me.Menu_Imagesave, Me.メモToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1370, 24)
        Me.MenuStrip1.TabIndex = 46
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'Menu_FileClose
        '
        Me.Menu_FileClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Menu_FileClose.Name = "Menu_FileClose"
        Me.Menu_FileClose.Size = New System.Drawing.Size(43, 20)
        Me.Menu_FileClose.Text = "終了"
        '
        'Menu_Imagesave
        '
        Me.Menu_Imagesave.Name = "Menu_Imagesave"
        Me.Menu_Imagesave.Size = New System.Drawing.Size(67, 20)
        Me.Menu_Imagesave.Text = "画像保存"
        '
        'メモToolStripMenuItem
        '
        Me.メモToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.メモ帳表示ToolStripMenuItem, Me.メモ保存ToolStripMenuItem, Me.メモ画像貼付ToolStripMenuItem, Me.メモ帳移動ToolStripMenuItem, Me.メモ閉じるToolStripMenuItem1})
        Me.メモToolStripMenuItem.Name = "メモToolStripMenuItem"
        Me.メモToolStripMenuItem.Size = New System.Drawing.Size(90, 20)
        Me.メモToolStripMenuItem.Text = "メモ作成・保存"
        '
        'メモ帳表示ToolStripMenuItem
        '
        Me.メモ帳表示ToolStripMenuItem.Name = "メモ帳表示ToolStripMenuItem"
        Me.メモ帳表示ToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.メモ帳表示ToolStripMenuItem.Text = "メモ帳表示"
        '
        'メモ保存ToolStripMenuItem
        '
        Me.メモ保存ToolStripMenuItem.Name = "メモ保存ToolStripMenuItem"
        Me.メモ保存ToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.メモ保存ToolStripMenuItem.Text = "テキストファイル保存"
        '
        'メモ画像貼付ToolStripMenuItem
        '
        Me.メモ画像貼付ToolStripMenuItem.Name = "メモ画像貼付ToolStripMenuItem"
        Me.メモ画像貼付ToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.メモ画像貼付ToolStripMenuItem.Text = "画像に貼り付け"
        '
        'メモ帳移動ToolStripMenuItem
        '
        Me.メモ帳移動ToolStripMenuItem.Name = "メモ帳移動ToolStripMenuItem"
        Me.メモ帳移動ToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.メモ帳移動ToolStripMenuItem.Text = "メモ帳移動"
        '
        'メモ閉じるToolStripMenuItem1
        '
        Me.メモ閉じるToolStripMenuItem1.Name = "メモ閉じるToolStripMenuItem1"
        Me.メモ閉じるToolStripMenuItem1.Size = New System.Drawing.Size(180, 22)
        Me.メモ閉じるToolStripMenuItem1.Text = "メモ帳を閉じる"
        '
        'GrpBx_Average
        '
        Me.GrpBx_Average.Controls.Add(Me.btn_AverageColorSet)
        Me.GrpBx_Average.Controls.Add(Me.lbl_AvrageNotice)
        Me.GrpBx_Average.Controls.Add(Me.btn_AverageSet)
        Me.GrpBx_Average.Controls.Add(Me.btn_AverageDisp)
        Me.GrpBx_Average.Controls.Add(Me.lbl_Average_10)
        Me.GrpBx_Average.Controls.Add(Me.lbl_Average_9)
        Me.GrpBx_Average.Controls.Add(Me.lbl_Average_8)
        Me.GrpBx_Average.Controls.Add(Me.lbl_Average_7)
        Me.GrpBx_Average.Controls.Add(Me.lbl_Average_6)
        Me.GrpBx_Average.Controls.Add(Me.lbl_Average_5)
        Me.GrpBx_Average.Controls.Add(Me.lbl_Average_4)
        Me.GrpBx_Average.Controls.Add(Me.lbl_Average_3)
        Me.GrpBx_Average.Controls.Add(Me.lbl_Average_2)
        Me.GrpBx_Average.Controls.Add(Me.lbl_Average_1)
        Me.GrpBx_Average.Controls.Add(Me.txt_Average_10)
        Me.GrpBx_Average.Controls.Add(Me.txt_Average_5)
        Me.GrpBx_Average.Controls.Add(Me.txt_Average_9)
        Me.GrpBx_Average.Controls.Add(Me.txt_Average_4)
        Me.GrpBx_Average.Controls.Add(Me.txt_Average_8)
        Me.GrpBx_Average.Controls.Add(Me.txt_Average_3)
        Me.GrpBx_Average.Controls.Add(Me.txt_Average_7)
        Me.GrpBx_Average.Controls.Add(Me.txt_Average_2)
        Me.GrpBx_Average.Controls.Add(Me.txt_Average_6)
        Me.GrpBx_Average.Controls.Add(Me.txt_Average_1)
        Me.GrpBx_Average.Location = New System.Drawing.Point(412, 34)
        Me.GrpBx_Average.Name = "GrpBx_Average"
        Me.GrpBx_Average.Size = New System.Drawing.Size(593, 90)
        Me.GrpBx_Average.TabIndex = 51
        Me.GrpBx_Average.TabStop = False
        Me.GrpBx_Average.Text = "平均値"
        '
        'btn_AverageColorSet
        '
        Me.btn_AverageColorSet.Location = New System.Drawing.Point(6, 63)
        Me.btn_AverageColorSet.Name = "btn_AverageColorSet"
        Me.btn_AverageColorSet.Size = New System.Drawing.Size(55, 23)
        Me.btn_AverageColorSet.TabIndex = 28
        Me.btn_AverageColorSet.Text = "色設定"
        Me.ToolTip1.SetToolTip(Me.btn_AverageColorSet, "平均線の設定、10本まで設定可能です。")
        Me.btn_AverageColorSet.UseVisualStyleBackColor = True
        '
        'lbl_AvrageNotice
        '
        Me.lbl_AvrageNotice.AutoSize = True
        Me.lbl_AvrageNotice.Location = New System.Drawing.Point(70, 15)
        Me.lbl_AvrageNotice.Name = "lbl_AvrageNotice"
        Me.lbl_AvrageNotice.Size = New System.Drawing.Size(451, 12)
        Me.lbl_AvrageNotice.TabIndex = 27
        Me.lbl_AvrageNotice.Text = "平均線の対象本数は「2～200」を半角数字で入力してください。0等範囲外では表示しません。"
        '
        'btn_AverageSet
        '
        Me.btn_AverageSet.Location = New System.Drawing.Point(6, 38)
        Me.btn_AverageSet.Name = "btn_AverageSet"
        Me.btn_AverageSet.Size = New System.Drawing.Size(55, 23)
        Me.btn_AverageSet.TabIndex = 25
        Me.btn_AverageSet.Text = "数設定"
        Me.ToolTip1.SetToolTip(Me.btn_AverageSet, "平均線の設定、10本まで設定可能です。")
        Me.btn_AverageSet.UseVisualStyleBackColor = True
        '
        'btn_AverageDisp
        '
        Me.btn_AverageDisp.BackColor = System.Drawing.Color.Yellow
        Me.btn_AverageDisp.Location = New System.Drawing.Point(6, 14)
        Me.btn_AverageDisp.Name = "btn_AverageDisp"
        Me.btn_AverageDisp.Size = New System.Drawing.Size(55, 23)
        Me.btn_AverageDisp.TabIndex = 24
        Me.btn_AverageDisp.Text = "表示"
        Me.btn_AverageDisp.UseVisualStyleBackColor = False
        '
        'lbl_Average_10
        '
        Me.lbl_Average_10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Average_10.Location = New System.Drawing.Point(492, 59)
        Me.lbl_Average_10.Name = "lbl_Average_10"
        Me.lbl_Average_10.Size = New System.Drawing.Size(13, 19)
        Me.lbl_Average_10.TabIndex = 21
        '
        'lbl_Average_9
        '
        Me.lbl_Average_9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Average_9.Location = New System.Drawing.Point(387, 59)
        Me.lbl_Average_9.Name = "lbl_Average_9"
        Me.lbl_Average_9.Size = New System.Drawing.Size(13, 19)
        Me.lbl_Average_9.TabIndex = 20
        '
        'lbl_Average_8
        '
        Me.lbl_Average_8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Average_8.Location = New System.Drawing.Point(282, 59)
        Me.lbl_Average_8.Name = "lbl_Average_8"
        Me.lbl_Average_8.Size = New System.Drawing.Size(13, 19)
        Me.lbl_Average_8.TabIndex = 19
        '
        'lbl_Average_7
        '
        Me.lbl_Average_7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Average_7.Location = New System.Drawing.Point(177, 59)
        Me.lbl_Average_7.Name = "lbl_Average_7"
        Me.lbl_Average_7.Size = New System.Drawing.Size(13, 19)
        Me.lbl_Average_7.TabIndex = 18
        '
        'lbl_Average_6
        '
        Me.lbl_Average_6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Average_6.Location = New System.Drawing.Point(72, 59)
        Me.lbl_Average_6.Name = "lbl_Average_6"
        Me.lbl_Average_6.Size = New System.Drawing.Size(13, 19)
        Me.lbl_Average_6.TabIndex = 17
        '
        'lbl_Average_5
        '
        Me.lbl_Average_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Average_5.Location = New System.Drawing.Point(492, 34)
        Me.lbl_Average_5.Name = "lbl_Average_5"
        Me.lbl_Average_5.Size = New System.Drawing.Size(13, 19)
        Me.lbl_Average_5.TabIndex = 16
        '
        'lbl_Average_4
        '
        Me.lbl_Average_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Average_4.Location = New System.Drawing.Point(387, 34)
        Me.lbl_Average_4.Name = "lbl_Average_4"
        Me.lbl_Average_4.Size = New System.Drawing.Size(13, 19)
        Me.lbl_Average_4.TabIndex = 15
        '
        'lbl_Average_3
        '
        Me.lbl_Average_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Average_3.Location = New System.Drawing.Point(282, 34)
        Me.lbl_Average_3.Name = "lbl_Average_3"
        Me.lbl_Average_3.Size = New System.Drawing.Size(13, 19)
        Me.lbl_Average_3.TabIndex = 14
        '
        'lbl_Average_2
        '
        Me.lbl_Average_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Average_2.Location = New System.Drawing.Point(177, 34)
        Me.lbl_Average_2.Name = "lbl_Average_2"
        Me.lbl_Average_2.Size = New System.Drawing.Size(13, 19)
        Me.lbl_Average_2.TabIndex = 13
        '
        'lbl_Average_1
        '
        Me.lbl_Average_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Average_1.Location = New System.Drawing.Point(72, 34)
        Me.lbl_Average_1.Name = "lbl_Average_1"
        Me.lbl_Average_1.Size = New System.Drawing.Size(13, 19)
        Me.lbl_Average_1.TabIndex = 12
        '
        'txt_Average_10
        '
        Me.txt_Average_10.Location = New System.Drawing.Point(505, 59)
        Me.txt_Average_10.Name = "txt_Average_10"
        Me.txt_Average_10.Size = New System.Drawing.Size(80, 19)
        Me.txt_Average_10.TabIndex = 11
        Me.txt_Average_10.Text = "0"
        '
        'txt_Average_5
        '
        Me.txt_Average_5.Location = New System.Drawing.Point(505, 34)
        Me.txt_Average_5.Name = "txt_Average_5"
        Me.txt_Average_5.Size = New System.Drawing.Size(80, 19)
        Me.txt_Average_5.TabIndex = 10
        Me.txt_Average_5.Text = "0"
        '
        'txt_Average_9
        '
        Me.txt_Average_9.Location = New System.Drawing.Point(400, 59)
        Me.txt_Average_9.Name = "txt_Average_9"
        Me.txt_Average_9.Size = New System.Drawing.Size(80, 19)
        Me.txt_Average_9.TabIndex = 9
        Me.txt_Average_9.Text = "0"
        '
        'txt_Average_4
        '
        Me.txt_Average_4.Location = New System.Drawing.Point(400, 34)
        Me.txt_Average_4.Name = "txt_Average_4"
        Me.txt_Average_4.Size = New System.Drawing.Size(80, 19)
        Me.txt_Average_4.TabIndex = 8
        Me.txt_Average_4.Text = "0"
        '
        'txt_Average_8
        '
        Me.txt_Average_8.Location = New System.Drawing.Point(295, 59)
        Me.txt_Average_8.Name = "txt_Average_8"
        Me.txt_Average_8.Size = New System.Drawing.Size(80, 19)
        Me.txt_Average_8.TabIndex = 7
        Me.txt_Average_8.Text = "0"
        '
        'txt_Average_3
        '
        Me.txt_Average_3.Location = New System.Drawing.Point(295, 34)
        Me.txt_Average_3.Name = "txt_Average_3"
        Me.txt_Average_3.Size = New System.Drawing.Size(80, 19)
        Me.txt_Average_3.TabIndex = 6
        Me.txt_Average_3.Text = "0"
        '
        'txt_Average_7
        '
        Me.txt_Average_7.Location = New System.Drawing.Point(190, 59)
        Me.txt_Average_7.Name = "txt_Average_7"
        Me.txt_Average_7.Size = New System.Drawing.Size(80, 19)
        Me.txt_Average_7.TabIndex = 5
        Me.txt_Average_7.Text = "0"
        '
        'txt_Average_2
        '
        Me.txt_Average_2.Location = New System.Drawing.Point(190, 34)
        Me.txt_Average_2.Name = "txt_Average_2"
        Me.txt_Average_2.Size = New System.Drawing.Size(80, 19)
        Me.txt_Average_2.TabIndex = 4
        Me.txt_Average_2.Text = "0"
        '
        'txt_Average_6
        '
        Me.txt_Average_6.Location = New System.Drawing.Point(85, 59)
        Me.txt_Average_6.Name = "txt_Average_6"
        Me.txt_Average_6.Size = New System.Drawing.Size(80, 19)
        Me.txt_Average_6.TabIndex = 3
        Me.txt_Average_6.Text = "0"
        '
        'txt_Average_1
        '
        Me.txt_Average_1.Location = New System.Drawing.Point(85, 34)
        Me.txt_Average_1.Name = "txt_Average_1"
        Me.txt_Average_1.Size = New System.Drawing.Size(80, 19)
        Me.txt_Average_1.TabIndex = 2
        Me.txt_Average_1.Text = "0"
        '
        'LB_Year2
        '
        Me.LB_Year2.AllowDrop = True
        Me.LB_Year2.FormattingEnabled = True
        Me.LB_Year2.ItemHeight = 12
        Me.LB_Year2.Location = New System.Drawing.Point(200, 50)
        Me.LB_Year2.Name = "LB_Year2"
        Me.LB_Year2.Size = New System.Drawing.Size(103, 88)
        Me.LB_Year2.TabIndex = 163
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(203, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 12)
        Me.Label1.TabIndex = 164
        Me.Label1.Text = "年 選択"
        '
        'txt_Memo
        '
        Me.txt_Memo.Location = New System.Drawing.Point(305, 199)
        Me.txt_Memo.Multiline = True
        Me.txt_Memo.Name = "txt_Memo"
        Me.txt_Memo.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txt_Memo.Size = New System.Drawing.Size(229, 128)
        Me.txt_Memo.TabIndex = 165
        Me.txt_Memo.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btn_LineFibonacci3Set)
        Me.GroupBox1.Controls.Add(Me.btn_PointConfirm)
        Me.GroupBox1.Controls.Add(Me.btn_LineFibonacci5Set)
        Me.GroupBox1.Controls.Add(Me.btn_LineHVSet)
        Me.GroupBox1.Controls.Add(Me.btn_LineDiffSet)
        Me.GroupBox1.Controls.Add(Me.btn_LinePPSet)
        Me.GroupBox1.Controls.Add(Me.btn_PointClose)
        Me.GroupBox1.Controls.Add(Me.btn_PointLow)
        Me.GroupBox1.Controls.Add(Me.btn_Delete)
        Me.GroupBox1.Controls.Add(Me.btn_PointHigh)
        Me.GroupBox1.Controls.Add(Me.btn_PointOpen)
        Me.GroupBox1.Controls.Add(Me.btn_PointSetMode)
        Me.GroupBox1.Controls.Add(Me.btn_NormalDisplay)
        Me.GroupBox1.Location = New System.Drawing.Point(1010, 35)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(347, 90)
        Me.GroupBox1.TabIndex = 167
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "描画設定切替"
        '
        'btn_LineFibonacci3Set
        '
        Me.btn_LineFibonacci3Set.Location = New System.Drawing.Point(260, 65)
        Me.btn_LineFibonacci3Set.Name = "btn_LineFibonacci3Set"
        Me.btn_LineFibonacci3Set.Size = New System.Drawing.Size(66, 23)
        Me.btn_LineFibonacci3Set.TabIndex = 168
        Me.btn_LineFibonacci3Set.Text = "Fibo3描画"
        Me.ToolTip1.SetToolTip(Me.btn_LineFibonacci3Set, "Point間の差からフィボナッチ・リトレースメント3線を描きます。")
        Me.btn_LineFibonacci3Set.UseVisualStyleBackColor = True
        '
        'btn_PointConfirm
        '
        Me.btn_PointConfirm.Location = New System.Drawing.Point(294, 38)
        Me.btn_PointConfirm.Name = "btn_PointConfirm"
        Me.btn_PointConfirm.Size = New System.Drawing.Size(32, 23)
        Me.btn_PointConfirm.TabIndex = 168
        Me.btn_PointConfirm.Text = "確"
        Me.ToolTip1.SetToolTip(Me.btn_PointConfirm, "Pointの縦位置をそののままにします。横位置は該当日の中心位置に合わせます。")
        Me.btn_PointConfirm.UseVisualStyleBackColor = True
        '
        'btn_LineFibonacci5Set
        '
        Me.btn_LineFibonacci5Set.Location = New System.Drawing.Point(181, 65)
        Me.btn_LineFibonacci5Set.Name = "btn_LineFibonacci5Set"
        Me.btn_LineFibonacci5Set.Size = New System.Drawing.Size(73, 23)
        Me.btn_LineFibonacci5Set.TabIndex = 11
        Me.btn_LineFibonacci5Set.Text = "Fibo5描画"
        Me.ToolTip1.SetToolTip(Me.btn_LineFibonacci5Set, "Point間の差からフィボナッチ・リトレースメント5線を描きます。")
        Me.btn_LineFibonacci5Set.UseVisualStyleBackColor = True
        '
        'btn_LineHVSet
        '
        Me.btn_LineHVSet.Location = New System.Drawing.Point(125, 65)
        Me.btn_LineHVSet.Name = "btn_LineHVSet"
        Me.btn_LineHVSet.Size = New System.Drawing.Size(50, 23)
        Me.btn_LineHVSet.TabIndex = 10
        Me.btn_LineHVSet.Text = "直描画"
        Me.ToolTip1.SetToolTip(Me.btn_LineHVSet, "Pointを基点にした横線または縦線を描きます。")
        Me.btn_LineHVSet.UseVisualStyleBackColor = True
        '
        'btn_LineDiffSet
        '
        Me.btn_LineDiffSet.Location = New System.Drawing.Point(67, 65)
        Me.btn_LineDiffSet.Name = "btn_LineDiffSet"
        Me.btn_LineDiffSet.Size = New System.Drawing.Size(52, 23)
        Me.btn_LineDiffSet.TabIndex = 9
        Me.btn_LineDiffSet.Text = "差描画"
        Me.ToolTip1.SetToolTip(Me.btn_LineDiffSet, "Point間のデータの差を表示します。")
        Me.btn_LineDiffSet.UseVisualStyleBackColor = True
        '
        'btn_LinePPSet
        '
        Me.btn_LinePPSet.Location = New System.Drawing.Point(7, 65)
        Me.btn_LinePPSet.Name = "btn_LinePPSet"
        Me.btn_LinePPSet.Size = New System.Drawing.Size(54, 23)
        Me.btn_LinePPSet.TabIndex = 8
        Me.btn_LinePPSet.Text = "線描画"
        Me.ToolTip1.SetToolTip(Me.btn_LinePPSet, "Point間の線を描きます。延長線も可能です。")
        Me.btn_LinePPSet.UseVisualStyleBackColor = True
        '
        'btn_PointClose
        '
        Me.btn_PointClose.Location = New System.Drawing.Point(250, 38)
        Me.btn_PointClose.Name = "btn_PointClose"
        Me.btn_PointClose.Size = New System.Drawing.Size(40, 23)
        Me.btn_PointClose.TabIndex = 7
        Me.btn_PointClose.Text = "終値"
        Me.ToolTip1.SetToolTip(Me.btn_PointClose, "Pointを該当日の終値に合わせます。")
        Me.btn_PointClose.UseVisualStyleBackColor = True
        '
        'btn_PointLow
        '
        Me.btn_PointLow.Location = New System.Drawing.Point(204, 38)
        Me.btn_PointLow.Name = "btn_PointLow"
        Me.btn_PointLow.Size = New System.Drawing.Size(40, 23)
        Me.btn_PointLow.TabIndex = 6
        Me.btn_PointLow.Text = "安値"
        Me.ToolTip1.SetToolTip(Me.btn_PointLow, "Pointを該当日の安値に合わせます。")
        Me.btn_PointLow.UseVisualStyleBackColor = True
        '
        'btn_Delete
        '
        Me.btn_Delete.Location = New System.Drawing.Point(109, 13)
        Me.btn_Delete.Name = "btn_Delete"
        Me.btn_Delete.Size = New System.Drawing.Size(217, 23)
        Me.btn_Delete.TabIndex = 5
        Me.btn_Delete.Text = "DEL"
        Me.ToolTip1.SetToolTip(Me.btn_Delete, "選択中のPoint、Lineを削除します。")
        Me.btn_Delete.UseVisualStyleBackColor = True
        '
        'btn_PointHigh
        '
        Me.btn_PointHigh.Location = New System.Drawing.Point(158, 38)
        Me.btn_PointHigh.Name = "btn_PointHigh"
        Me.btn_PointHigh.Size = New System.Drawing.Size(40, 23)
        Me.btn_PointHigh.TabIndex = 4
        Me.btn_PointHigh.Text = "高値"
        Me.ToolTip1.SetToolTip(Me.btn_PointHigh, "Pointを該当日の高値に合わせます。")
        Me.btn_PointHigh.UseVisualStyleBackColor = True
        '
        'btn_PointOpen
        '
        Me.btn_PointOpen.Location = New System.Drawing.Point(109, 38)
        Me.btn_PointOpen.Name = "btn_PointOpen"
        Me.btn_PointOpen.Size = New System.Drawing.Size(43, 23)
        Me.btn_PointOpen.TabIndex = 3
        Me.btn_PointOpen.Text = "始値"
        Me.ToolTip1.SetToolTip(Me.btn_PointOpen, "Pointを該当日の始値に合わせます。")
        Me.btn_PointOpen.UseVisualStyleBackColor = True
        '
        'btn_PointSetMode
        '
        Me.btn_PointSetMode.Location = New System.Drawing.Point(7, 38)
        Me.btn_PointSetMode.Name = "btn_PointSetMode"
        Me.btn_PointSetMode.Size = New System.Drawing.Size(91, 23)
        Me.btn_PointSetMode.TabIndex = 1
        Me.btn_PointSetMode.Text = "Point描画"
        Me.ToolTip1.SetToolTip(Me.btn_PointSetMode, "Pointを描画するモード選択")
        Me.btn_PointSetMode.UseVisualStyleBackColor = True
        '
        'btn_NormalDisplay
        '
        Me.btn_NormalDisplay.BackColor = System.Drawing.Color.Yellow
        Me.btn_NormalDisplay.Location = New System.Drawing.Point(7, 13)
        Me.btn_NormalDisplay.Name = "btn_NormalDisplay"
        Me.btn_NormalDisplay.Size = New System.Drawing.Size(91, 23)
        Me.btn_NormalDisplay.TabIndex = 0
        Me.btn_NormalDisplay.Text = "表示モード"
        Me.ToolTip1.SetToolTip(Me.btn_NormalDisplay, "通常表示モード")
        Me.btn_NormalDisplay.UseVisualStyleBackColor = False
        '
        'CheckBox_DekidakaDisp
        '
        Me.CheckBox_DekidakaDisp.AutoSize = True
        Me.CheckBox_DekidakaDisp.Checked = True
        Me.CheckBox_DekidakaDisp.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_DekidakaDisp.Location = New System.Drawing.Point(315, 57)
        Me.CheckBox_DekidakaDisp.Name = "CheckBox_DekidakaDisp"
        Me.CheckBox_DekidakaDisp.Size = New System.Drawing.Size(84, 16)
        Me.CheckBox_DekidakaDisp.TabIndex = 168
        Me.CheckBox_DekidakaDisp.Text = "出来高表示"
        Me.CheckBox_DekidakaDisp.UseVisualStyleBackColor = True
        '
        'RadioBtn_YosenRed
        '
        Me.RadioBtn_YosenRed.AutoSize = True
        Me.RadioBtn_YosenRed.Checked = True
        Me.RadioBtn_YosenRed.Location = New System.Drawing.Point(6, 15)
        Me.RadioBtn_YosenRed.Name = "RadioBtn_YosenRed"
        Me.RadioBtn_YosenRed.Size = New System.Drawing.Size(35, 16)
        Me.RadioBtn_YosenRed.TabIndex = 169
        Me.RadioBtn_YosenRed.TabStop = True
        Me.RadioBtn_YosenRed.Text = "赤"
        Me.RadioBtn_YosenRed.UseVisualStyleBackColor = True
        '
        'GrpBx_YosenColor
        '
        Me.GrpBx_YosenColor.Controls.Add(Me.RadioBtn_YosenBlue)
        Me.GrpBx_YosenColor.Controls.Add(Me.RadioBtn_YosenRed)
        Me.GrpBx_YosenColor.Location = New System.Drawing.Point(315, 86)
        Me.GrpBx_YosenColor.Name = "GrpBx_YosenColor"
        Me.GrpBx_YosenColor.Size = New System.Drawing.Size(91, 39)
        Me.GrpBx_YosenColor.TabIndex = 170
        Me.GrpBx_YosenColor.TabStop = False
        Me.GrpBx_YosenColor.Text = "陽線の色"
        '
        'RadioBtn_YosenBlue
        '
        Me.RadioBtn_YosenBlue.AutoSize = True
        Me.RadioBtn_YosenBlue.Location = New System.Drawing.Point(52, 15)
        Me.RadioBtn_YosenBlue.Name = "RadioBtn_YosenBlue"
        Me.RadioBtn_YosenBlue.Size = New System.Drawing.Size(35, 16)
        Me.RadioBtn_YosenBlue.TabIndex = 170
        Me.RadioBtn_YosenBlue.Text = "青"
        Me.RadioBtn_YosenBlue.UseVisualStyleBackColor = True
        '
        'Pane_for_Memo
        '
        Me.Pane_for_Memo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pane_for_Memo.Location = New System.Drawing.Point(383, 245)
        Me.Pane_for_Memo.Name = "Pane_for_Memo"
        Me.Pane_for_Memo.Size = New System.Drawing.Size(201, 127)
        Me.Pane_for_Memo.TabIndex = 171
        Me.Pane_for_Memo.Visible = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.表示中の値をコピーToolStripMenuItem, Me.表示中の平均値をコピーToolStripMenuItem, Me.表示中の差をコピー貼り付けToolStripMenuItem, Me.表示中のFiboをコピー貼り付けToolStripMenuItem, Me.表示閉じるToolStripMenuItem, Me.メモ帳を閉じるToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(273, 158)
        '
        '表示中の値をコピーToolStripMenuItem
        '
        Me.表示中の値をコピーToolStripMenuItem.Name = "表示中の値をコピーToolStripMenuItem"
        Me.表示中の値をコピーToolStripMenuItem.Size = New System.Drawing.Size(272, 22)
        Me.表示中の値をコピーToolStripMenuItem.Text = "表示中の値をコピー・貼り付け"
        '
        '表示中の平均値をコピーToolStripMenuItem
        '
        Me.表示中の平均値をコピーToolStripMenuItem.Name = "表示中の平均値をコピーToolStripMenuItem"
        Me.表示中の平均値をコピーToolStripMenuItem.Size = New System.Drawing.Size(272, 22)
        Me.表示中の平均値をコピーToolStripMenuItem.Text = "表示中の平均値をコピー・貼り付け"
        '
        '表示中の差をコピー貼り付けToolStripMenuItem
        '
        Me.表示中の差をコピー貼り付けToolStripMenuItem.Name = "表示中の差をコピー貼り付けToolStripMenuItem"
        Me.表示中の差をコピー貼り付けToolStripMenuItem.Size = New System.Drawing.Size(272, 22)
        Me.表示中の差をコピー貼り付けToolStripMenuItem.Text = "表示中の差描画文字をコピー・貼り付け"
        '
        '表示中のFiboをコピー貼り付けToolStripMenuItem
        '
        Me.表示中のFiboをコピー貼り付けToolStripMenuItem.Name = "表示中のFiboをコピー貼り付けToolStripMenuItem"
        Me.表示中のFiboをコピー貼り付けToolStripMenuItem.Size = New System.Drawing.Size(272, 22)
        Me.表示中のFiboをコピー貼り付けToolStripMenuItem.Text = "表示中のFibo描画文字をコピー・貼り付け"
        '
        '表示閉じるToolStripMenuItem
        '
        Me.表示閉じるToolStripMenuItem.Name = "表示閉じるToolStripMenuItem"
        Me.表示閉じるToolStripMenuItem.Size = New System.Drawing.Size(272, 22)
        Me.表示閉じるToolStripMenuItem.Text = "閉じる"
        '
        'lbl_HV_Value
        '
        Me.lbl_HV_Value.AutoSize = True
        Me.lbl_HV_Value.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl_HV_Value.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_HV_Value.Location = New System.Drawing.Point(1191, 272)
        Me.lbl_HV_Value.Name = "lbl_HV_Value"
        Me.lbl_HV_Value.Size = New System.Drawing.Size(45, 14)
        Me.lbl_HV_Value.TabIndex = 172
        Me.lbl_HV_Value.Text = "12356.7"
        Me.lbl_HV_Value.Visible = False
        '
        'lbl_HV_Date
        '
        Me.lbl_HV_Date.AutoSize = True
        Me.lbl_HV_Date.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl_HV_Date.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_HV_Date.Location = New System.Drawing.Point(1193, 360)
        Me.lbl_HV_Date.Name = "lbl_HV_Date"
        Me.lbl_HV_Date.Size = New System.Drawing.Size(67, 14)
        Me.lbl_HV_Date.TabIndex = 173
        Me.lbl_HV_Date.Text = "2022/12/30"
        Me.lbl_HV_Date.Visible = False
        '
        'CheckBox_CCursor
        '
        Me.CheckBox_CCursor.AutoSize = True
        Me.CheckBox_CCursor.Location = New System.Drawing.Point(315, 35)
        Me.CheckBox_CCursor.Name = "CheckBox_CCursor"
        Me.CheckBox_CCursor.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox_CCursor.TabIndex = 174
        Me.CheckBox_CCursor.Text = "十字表示"
        Me.CheckBox_CCursor.UseVisualStyleBackColor = True
        '
        'メモ帳を閉じるToolStripMenuItem
        '
        Me.メモ帳を閉じるToolStripMenuItem.Name = "メモ帳を閉じるToolStripMenuItem"
        Me.メモ帳を閉じるToolStripMenuItem.Size = New System.Drawing.Size(272, 22)
        Me.メモ帳を閉じるToolStripMenuItem.Text = "メモ帳を閉じる"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(1370, 534)
        Me.Controls.Add(Me.CheckBox_CCursor)
        Me.Controls.Add(Me.lbl_HV_Date)
        Me.Controls.Add(Me.lbl_HV_Value)
        Me.Controls.Add(Me.CheckBox_DekidakaDisp)
        Me.Controls.Add(Me.txt_Memo)
        Me.Controls.Add(Me.GrpBx_YosenColor)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Pane_for_Memo)
        Me.Controls.Add(Me.LB_Year2)
        Me.Controls.Add(Me.GrpBx_Average)
        Me.Controls.Add(Me.lst_DisplayType)
        Me.Controls.Add(Me.lbl_CandleSel)
        Me.Controls.Add(Me.btn_RightRight)
        Me.Controls.Add(Me.btn_LeftLeft)
        Me.Controls.Add(Me.lbl_CandleNo)
        Me.Controls.Add(Me.lst_DisplayNmbr)
        Me.Controls.Add(Me.txt_StockData)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btn_Right)
        Me.Controls.Add(Me.btn_Left)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GrpBx_Average.ResumeLayout(False)
        Me.GrpBx_Average.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GrpBx_YosenColor.ResumeLayout(False)
        Me.GrpBx_YosenColor.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
