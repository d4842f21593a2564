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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LB_Year = New System.Windows.Forms.ListBox()
        Me.lbl_YearHead = New System.Windows.Forms.Label()
        Me.Panel_M1 = New System.Windows.Forms.Panel()
        Me.lbl_M1H = New System.Windows.Forms.Label()
        Me.lbl_M1_56 = New System.Windows.Forms.Label()
        Me.lbl_M1_55 = New System.Windows.Forms.Label()
        Me.lbl_M1_54 = New System.Windows.Forms.Label()
        Me.lbl_M1_53 = New System.Windows.Forms.Label()
        Me.lbl_M1_52 = New System.Windows.Forms.Label()
        Me.lbl_M1_51 = New System.Windows.Forms.Label()
        Me.lbl_M1_50 = New System.Windows.Forms.Label()
        Me.lbl_M1_46 = New System.Windows.Forms.Label()
        Me.lbl_M1_45 = New System.Windows.Forms.Label()
        Me.lbl_M1_44 = New System.Windows.Forms.Label()
        Me.lbl_M1_43 = New System.Windows.Forms.Label()
        Me.lbl_M1_42 = New System.Windows.Forms.Label()
        Me.lbl_M1_41 = New System.Windows.Forms.Label()
        Me.lbl_M1_40 = New System.Windows.Forms.Label()
        Me.lbl_M1_36 = New System.Windows.Forms.Label()
        Me.lbl_M1_35 = New System.Windows.Forms.Label()
        Me.lbl_M1_34 = New System.Windows.Forms.Label()
        Me.lbl_M1_33 = New System.Windows.Forms.Label()
        Me.lbl_M1_32 = New System.Windows.Forms.Label()
        Me.lbl_M1_31 = New System.Windows.Forms.Label()
        Me.lbl_M1_30 = New System.Windows.Forms.Label()
        Me.lbl_M1_26 = New System.Windows.Forms.Label()
        Me.lbl_M1_25 = New System.Windows.Forms.Label()
        Me.lbl_M1_24 = New System.Windows.Forms.Label()
        Me.lbl_M1_23 = New System.Windows.Forms.Label()
        Me.lbl_M1_22 = New System.Windows.Forms.Label()
        Me.lbl_M1_21 = New System.Windows.Forms.Label()
        Me.lbl_M1_20 = New System.Windows.Forms.Label()
        Me.lbl_M1_16 = New System.Windows.Forms.Label()
        Me.lbl_M1_15 = New System.Windows.Forms.Label()
        Me.lbl_M1_14 = New System.Windows.Forms.Label()
        Me.lbl_M1_13 = New System.Windows.Forms.Label()
        Me.lbl_M1_12 = New System.Windows.Forms.Label()
        Me.lbl_M1_11 = New System.Windows.Forms.Label()
        Me.lbl_M1_10 = New System.Windows.Forms.Label()
        Me.lbl_M1_06 = New System.Windows.Forms.Label()
        Me.lbl_M1_05 = New System.Windows.Forms.Label()
        Me.lbl_M1_04 = New System.Windows.Forms.Label()
        Me.lbl_M1_03 = New System.Windows.Forms.Label()
        Me.lbl_M1_02 = New System.Windows.Forms.Label()
        Me.lbl_M1_01 = New System.Windows.Forms.Label()
        Me.lbl_M1_00 = New System.Windows.Forms.Label()
        Me.lbl_M1H6 = New System.Windows.Forms.Label()
        Me.lbl_M1H5 = New System.Windows.Forms.Label()
        Me.lbl_M1H4 = New System.Windows.Forms.Label()
        Me.lbl_M1H3 = New System.Windows.Forms.Label()
        Me.lbl_M1H2 = New System.Windows.Forms.Label()
        Me.lbl_M1H1 = New System.Windows.Forms.Label()
        Me.lbl_M1H0 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.lbl_YearHeadV1 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.lbl_YearHeadV2 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.Menu_close = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_ImageSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel_M1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(4, 28)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(881, 681)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.AutoScroll = True
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.LB_Year)
        Me.TabPage1.Controls.Add(Me.lbl_YearHead)
        Me.TabPage1.Controls.Add(Me.Panel_M1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(873, 655)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "カレンダー"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(43, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 16)
        Me.Label1.TabIndex = 163
        Me.Label1.Text = "年 選択"
        '
        'LB_Year
        '
        Me.LB_Year.AllowDrop = True
        Me.LB_Year.FormattingEnabled = True
        Me.LB_Year.ItemHeight = 12
        Me.LB_Year.Location = New System.Drawing.Point(46, 54)
        Me.LB_Year.Name = "LB_Year"
        Me.LB_Year.Size = New System.Drawing.Size(139, 148)
        Me.LB_Year.TabIndex = 162
        Me.LB_Year.Visible = False
        '
        'lbl_YearHead
        '
        Me.lbl_YearHead.AutoSize = True
        Me.lbl_YearHead.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl_YearHead.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_YearHead.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_YearHead.Location = New System.Drawing.Point(494, 11)
        Me.lbl_YearHead.Name = "lbl_YearHead"
        Me.lbl_YearHead.Size = New System.Drawing.Size(103, 18)
        Me.lbl_YearHead.TabIndex = 0
        Me.lbl_YearHead.Text = "????(????)年"
        '
        'Panel_M1
        '
        Me.Panel_M1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_M1.Controls.Add(Me.lbl_M1H)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_56)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_55)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_54)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_53)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_52)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_51)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_50)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_46)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_45)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_44)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_43)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_42)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_41)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_40)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_36)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_35)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_34)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_33)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_32)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_31)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_30)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_26)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_25)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_24)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_23)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_22)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_21)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_20)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_16)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_15)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_14)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_13)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_12)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_11)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_10)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_06)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_05)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_04)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_03)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_02)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_01)
        Me.Panel_M1.Controls.Add(Me.lbl_M1_00)
        Me.Panel_M1.Controls.Add(Me.lbl_M1H6)
        Me.Panel_M1.Controls.Add(Me.lbl_M1H5)
        Me.Panel_M1.Controls.Add(Me.lbl_M1H4)
        Me.Panel_M1.Controls.Add(Me.lbl_M1H3)
        Me.Panel_M1.Controls.Add(Me.lbl_M1H2)
        Me.Panel_M1.Controls.Add(Me.lbl_M1H1)
        Me.Panel_M1.Controls.Add(Me.lbl_M1H0)
        Me.Panel_M1.Location = New System.Drawing.Point(280, 30)
        Me.Panel_M1.Name = "Panel_M1"
        Me.Panel_M1.Size = New System.Drawing.Size(185, 150)
        Me.Panel_M1.TabIndex = 1
        '
        'lbl_M1H
        '
        Me.lbl_M1H.AutoSize = True
        Me.lbl_M1H.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1H.Location = New System.Drawing.Point(76, 5)
        Me.lbl_M1H.Name = "lbl_M1H"
        Me.lbl_M1H.Size = New System.Drawing.Size(25, 12)
        Me.lbl_M1H.TabIndex = 2
        Me.lbl_M1H.Text = "?月"
        '
        'lbl_M1_56
        '
        Me.lbl_M1_56.AutoSize = True
        Me.lbl_M1_56.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_56.ForeColor = System.Drawing.Color.Blue
        Me.lbl_M1_56.Location = New System.Drawing.Point(157, 131)
        Me.lbl_M1_56.Name = "lbl_M1_56"
        Me.lbl_M1_56.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_56.TabIndex = 48
        Me.lbl_M1_56.Text = " 5"
        '
        'lbl_M1_55
        '
        Me.lbl_M1_55.AutoSize = True
        Me.lbl_M1_55.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_55.Location = New System.Drawing.Point(132, 131)
        Me.lbl_M1_55.Name = "lbl_M1_55"
        Me.lbl_M1_55.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_55.TabIndex = 47
        Me.lbl_M1_55.Text = " 4"
        '
        'lbl_M1_54
        '
        Me.lbl_M1_54.AutoSize = True
        Me.lbl_M1_54.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_54.Location = New System.Drawing.Point(107, 131)
        Me.lbl_M1_54.Name = "lbl_M1_54"
        Me.lbl_M1_54.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_54.TabIndex = 46
        Me.lbl_M1_54.Text = " 3"
        '
        'lbl_M1_53
        '
        Me.lbl_M1_53.AutoSize = True
        Me.lbl_M1_53.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_53.Location = New System.Drawing.Point(82, 131)
        Me.lbl_M1_53.Name = "lbl_M1_53"
        Me.lbl_M1_53.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_53.TabIndex = 45
        Me.lbl_M1_53.Text = " 2"
        '
        'lbl_M1_52
        '
        Me.lbl_M1_52.AutoSize = True
        Me.lbl_M1_52.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_52.Location = New System.Drawing.Point(57, 131)
        Me.lbl_M1_52.Name = "lbl_M1_52"
        Me.lbl_M1_52.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_52.TabIndex = 44
        Me.lbl_M1_52.Text = " 1"
        '
        'lbl_M1_51
        '
        Me.lbl_M1_51.AutoSize = True
        Me.lbl_M1_51.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_51.Location = New System.Drawing.Point(32, 131)
        Me.lbl_M1_51.Name = "lbl_M1_51"
        Me.lbl_M1_51.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_51.TabIndex = 43
        Me.lbl_M1_51.Text = "31"
        '
        'lbl_M1_50
        '
        Me.lbl_M1_50.AutoSize = True
        Me.lbl_M1_50.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_50.ForeColor = System.Drawing.Color.Red
        Me.lbl_M1_50.Location = New System.Drawing.Point(7, 131)
        Me.lbl_M1_50.Name = "lbl_M1_50"
        Me.lbl_M1_50.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_50.TabIndex = 42
        Me.lbl_M1_50.Text = "30"
        '
        'lbl_M1_46
        '
        Me.lbl_M1_46.AutoSize = True
        Me.lbl_M1_46.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_46.ForeColor = System.Drawing.Color.Blue
        Me.lbl_M1_46.Location = New System.Drawing.Point(157, 113)
        Me.lbl_M1_46.Name = "lbl_M1_46"
        Me.lbl_M1_46.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_46.TabIndex = 41
        Me.lbl_M1_46.Text = "29"
        '
        'lbl_M1_45
        '
        Me.lbl_M1_45.AutoSize = True
        Me.lbl_M1_45.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_45.Location = New System.Drawing.Point(132, 113)
        Me.lbl_M1_45.Name = "lbl_M1_45"
        Me.lbl_M1_45.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_45.TabIndex = 40
        Me.lbl_M1_45.Text = "28"
        '
        'lbl_M1_44
        '
        Me.lbl_M1_44.AutoSize = True
        Me.lbl_M1_44.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_44.Location = New System.Drawing.Point(107, 113)
        Me.lbl_M1_44.Name = "lbl_M1_44"
        Me.lbl_M1_44.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_44.TabIndex = 39
        Me.lbl_M1_44.Text = "27"
        '
        'lbl_M1_43
        '
        Me.lbl_M1_43.AutoSize = True
        Me.lbl_M1_43.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_43.Location = New System.Drawing.Point(82, 113)
        Me.lbl_M1_43.Name = "lbl_M1_43"
        Me.lbl_M1_43.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_43.TabIndex = 38
        Me.lbl_M1_43.Text = "26"
        '
        'lbl_M1_42
        '
        Me.lbl_M1_42.AutoSize = True
        Me.lbl_M1_42.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_42.Location = New System.Drawing.Point(57, 113)
        Me.lbl_M1_42.Name = "lbl_M1_42"
        Me.lbl_M1_42.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_42.TabIndex = 37
        Me.lbl_M1_42.Text = "25"
        '
        'lbl_M1_41
        '
        Me.lbl_M1_41.AutoSize = True
        Me.lbl_M1_41.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_41.Location = New System.Drawing.Point(32, 113)
        Me.lbl_M1_41.Name = "lbl_M1_41"
        Me.lbl_M1_41.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_41.TabIndex = 36
        Me.lbl_M1_41.Text = "24"
        '
        'lbl_M1_40
        '
        Me.lbl_M1_40.AutoSize = True
        Me.lbl_M1_40.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_40.ForeColor = System.Drawing.Color.Red
        Me.lbl_M1_40.Location = New System.Drawing.Point(7, 113)
        Me.lbl_M1_40.Name = "lbl_M1_40"
        Me.lbl_M1_40.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_40.TabIndex = 35
        Me.lbl_M1_40.Text = "23"
        '
        'lbl_M1_36
        '
        Me.lbl_M1_36.AutoSize = True
        Me.lbl_M1_36.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_36.ForeColor = System.Drawing.Color.Blue
        Me.lbl_M1_36.Location = New System.Drawing.Point(157, 95)
        Me.lbl_M1_36.Name = "lbl_M1_36"
        Me.lbl_M1_36.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_36.TabIndex = 34
        Me.lbl_M1_36.Text = "22"
        '
        'lbl_M1_35
        '
        Me.lbl_M1_35.AutoSize = True
        Me.lbl_M1_35.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_35.Location = New System.Drawing.Point(132, 95)
        Me.lbl_M1_35.Name = "lbl_M1_35"
        Me.lbl_M1_35.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_35.TabIndex = 33
        Me.lbl_M1_35.Text = "21"
        '
        'lbl_M1_34
        '
        Me.lbl_M1_34.AutoSize = True
        Me.lbl_M1_34.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_34.Location = New System.Drawing.Point(107, 95)
        Me.lbl_M1_34.Name = "lbl_M1_34"
        Me.lbl_M1_34.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_34.TabIndex = 32
        Me.lbl_M1_34.Text = "20"
        '
        'lbl_M1_33
        '
        Me.lbl_M1_33.AutoSize = True
        Me.lbl_M1_33.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_33.Location = New System.Drawing.Point(82, 95)
        Me.lbl_M1_33.Name = "lbl_M1_33"
        Me.lbl_M1_33.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_33.TabIndex = 31
        Me.lbl_M1_33.Text = "19"
        '
        'lbl_M1_32
        '
        Me.lbl_M1_32.AutoSize = True
        Me.lbl_M1_32.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_32.Location = New System.Drawing.Point(57, 95)
        Me.lbl_M1_32.Name = "lbl_M1_32"
        Me.lbl_M1_32.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_32.TabIndex = 30
        Me.lbl_M1_32.Text = "18"
        '
        'lbl_M1_31
        '
        Me.lbl_M1_31.AutoSize = True
        Me.lbl_M1_31.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_31.Location = New System.Drawing.Point(32, 95)
        Me.lbl_M1_31.Name = "lbl_M1_31"
        Me.lbl_M1_31.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_31.TabIndex = 29
        Me.lbl_M1_31.Text = "17"
        '
        'lbl_M1_30
        '
        Me.lbl_M1_30.AutoSize = True
        Me.lbl_M1_30.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_30.ForeColor = System.Drawing.Color.Red
        Me.lbl_M1_30.Location = New System.Drawing.Point(7, 95)
        Me.lbl_M1_30.Name = "lbl_M1_30"
        Me.lbl_M1_30.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_30.TabIndex = 28
        Me.lbl_M1_30.Text = "16"
        '
        'lbl_M1_26
        '
        Me.lbl_M1_26.AutoSize = True
        Me.lbl_M1_26.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_26.ForeColor = System.Drawing.Color.Blue
        Me.lbl_M1_26.Location = New System.Drawing.Point(157, 77)
        Me.lbl_M1_26.Name = "lbl_M1_26"
        Me.lbl_M1_26.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_26.TabIndex = 27
        Me.lbl_M1_26.Text = "15"
        '
        'lbl_M1_25
        '
        Me.lbl_M1_25.AutoSize = True
        Me.lbl_M1_25.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_25.Location = New System.Drawing.Point(132, 77)
        Me.lbl_M1_25.Name = "lbl_M1_25"
        Me.lbl_M1_25.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_25.TabIndex = 26
        Me.lbl_M1_25.Text = "14"
        '
        'lbl_M1_24
        '
        Me.lbl_M1_24.AutoSize = True
        Me.lbl_M1_24.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_24.Location = New System.Drawing.Point(107, 77)
        Me.lbl_M1_24.Name = "lbl_M1_24"
        Me.lbl_M1_24.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_24.TabIndex = 25
        Me.lbl_M1_24.Text = "13"
        '
        'lbl_M1_23
        '
        Me.lbl_M1_23.AutoSize = True
        Me.lbl_M1_23.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_23.Location = New System.Drawing.Point(82, 77)
        Me.lbl_M1_23.Name = "lbl_M1_23"
        Me.lbl_M1_23.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_23.TabIndex = 24
        Me.lbl_M1_23.Text = "12"
        '
        'lbl_M1_22
        '
        Me.lbl_M1_22.AutoSize = True
        Me.lbl_M1_22.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_22.Location = New System.Drawing.Point(57, 77)
        Me.lbl_M1_22.Name = "lbl_M1_22"
        Me.lbl_M1_22.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_22.TabIndex = 23
        Me.lbl_M1_22.Text = "11"
        '
        'lbl_M1_21
        '
        Me.lbl_M1_21.AutoSize = True
        Me.lbl_M1_21.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_21.Location = New System.Drawing.Point(32, 77)
        Me.lbl_M1_21.Name = "lbl_M1_21"
        Me.lbl_M1_21.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_21.TabIndex = 22
        Me.lbl_M1_21.Text = "10"
        '
        'lbl_M1_20
        '
        Me.lbl_M1_20.AutoSize = True
        Me.lbl_M1_20.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_20.ForeColor = System.Drawing.Color.Red
        Me.lbl_M1_20.Location = New System.Drawing.Point(7, 77)
        Me.lbl_M1_20.Name = "lbl_M1_20"
        Me.lbl_M1_20.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_20.TabIndex = 21
        Me.lbl_M1_20.Text = " 9"
        '
        'lbl_M1_16
        '
        Me.lbl_M1_16.AutoSize = True
        Me.lbl_M1_16.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_16.ForeColor = System.Drawing.Color.Blue
        Me.lbl_M1_16.Location = New System.Drawing.Point(157, 59)
        Me.lbl_M1_16.Name = "lbl_M1_16"
        Me.lbl_M1_16.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_16.TabIndex = 20
        Me.lbl_M1_16.Text = " 8"
        '
        'lbl_M1_15
        '
        Me.lbl_M1_15.AutoSize = True
        Me.lbl_M1_15.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_15.Location = New System.Drawing.Point(132, 59)
        Me.lbl_M1_15.Name = "lbl_M1_15"
        Me.lbl_M1_15.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_15.TabIndex = 19
        Me.lbl_M1_15.Text = " 7"
        '
        'lbl_M1_14
        '
        Me.lbl_M1_14.AutoSize = True
        Me.lbl_M1_14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_14.Location = New System.Drawing.Point(107, 59)
        Me.lbl_M1_14.Name = "lbl_M1_14"
        Me.lbl_M1_14.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_14.TabIndex = 18
        Me.lbl_M1_14.Text = " 6"
        '
        'lbl_M1_13
        '
        Me.lbl_M1_13.AutoSize = True
        Me.lbl_M1_13.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_13.Location = New System.Drawing.Point(82, 59)
        Me.lbl_M1_13.Name = "lbl_M1_13"
        Me.lbl_M1_13.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_13.TabIndex = 17
        Me.lbl_M1_13.Text = " 5"
        '
        'lbl_M1_12
        '
        Me.lbl_M1_12.AutoSize = True
        Me.lbl_M1_12.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_12.Location = New System.Drawing.Point(57, 59)
        Me.lbl_M1_12.Name = "lbl_M1_12"
        Me.lbl_M1_12.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_12.TabIndex = 16
        Me.lbl_M1_12.Text = " 4"
        '
        'lbl_M1_11
        '
        Me.lbl_M1_11.AutoSize = True
        Me.lbl_M1_11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_11.Location = New System.Drawing.Point(32, 59)
        Me.lbl_M1_11.Name = "lbl_M1_11"
        Me.lbl_M1_11.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_11.TabIndex = 15
        Me.lbl_M1_11.Text = " 3"
        '
        'lbl_M1_10
        '
        Me.lbl_M1_10.AutoSize = True
        Me.lbl_M1_10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_10.ForeColor = System.Drawing.Color.Red
        Me.lbl_M1_10.Location = New System.Drawing.Point(7, 59)
        Me.lbl_M1_10.Name = "lbl_M1_10"
        Me.lbl_M1_10.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_10.TabIndex = 14
        Me.lbl_M1_10.Text = " 2"
        '
        'lbl_M1_06
        '
        Me.lbl_M1_06.AutoSize = True
        Me.lbl_M1_06.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_06.ForeColor = System.Drawing.Color.Blue
        Me.lbl_M1_06.Location = New System.Drawing.Point(157, 41)
        Me.lbl_M1_06.Name = "lbl_M1_06"
        Me.lbl_M1_06.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_06.TabIndex = 13
        Me.lbl_M1_06.Text = " 1"
        '
        'lbl_M1_05
        '
        Me.lbl_M1_05.AutoSize = True
        Me.lbl_M1_05.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_05.Location = New System.Drawing.Point(132, 41)
        Me.lbl_M1_05.Name = "lbl_M1_05"
        Me.lbl_M1_05.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_05.TabIndex = 12
        Me.lbl_M1_05.Text = "31"
        '
        'lbl_M1_04
        '
        Me.lbl_M1_04.AutoSize = True
        Me.lbl_M1_04.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_04.Location = New System.Drawing.Point(107, 41)
        Me.lbl_M1_04.Name = "lbl_M1_04"
        Me.lbl_M1_04.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_04.TabIndex = 11
        Me.lbl_M1_04.Text = "30"
        '
        'lbl_M1_03
        '
        Me.lbl_M1_03.AutoSize = True
        Me.lbl_M1_03.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_03.Location = New System.Drawing.Point(82, 41)
        Me.lbl_M1_03.Name = "lbl_M1_03"
        Me.lbl_M1_03.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_03.TabIndex = 10
        Me.lbl_M1_03.Text = "29"
        '
        'lbl_M1_02
        '
        Me.lbl_M1_02.AutoSize = True
        Me.lbl_M1_02.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_02.Location = New System.Drawing.Point(57, 41)
        Me.lbl_M1_02.Name = "lbl_M1_02"
        Me.lbl_M1_02.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_02.TabIndex = 9
        Me.lbl_M1_02.Text = "28"
        '
        'lbl_M1_01
        '
        Me.lbl_M1_01.AutoSize = True
        Me.lbl_M1_01.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_01.Location = New System.Drawing.Point(32, 41)
        Me.lbl_M1_01.Name = "lbl_M1_01"
        Me.lbl_M1_01.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_01.TabIndex = 8
        Me.lbl_M1_01.Text = "27"
        '
        'lbl_M1_00
        '
        Me.lbl_M1_00.AutoSize = True
        Me.lbl_M1_00.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1_00.ForeColor = System.Drawing.Color.Red
        Me.lbl_M1_00.Location = New System.Drawing.Point(7, 41)
        Me.lbl_M1_00.Name = "lbl_M1_00"
        Me.lbl_M1_00.Size = New System.Drawing.Size(19, 12)
        Me.lbl_M1_00.TabIndex = 7
        Me.lbl_M1_00.Text = "26"
        '
        'lbl_M1H6
        '
        Me.lbl_M1H6.AutoSize = True
        Me.lbl_M1H6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1H6.ForeColor = System.Drawing.Color.Blue
        Me.lbl_M1H6.Location = New System.Drawing.Point(157, 23)
        Me.lbl_M1H6.Name = "lbl_M1H6"
        Me.lbl_M1H6.Size = New System.Drawing.Size(18, 12)
        Me.lbl_M1H6.TabIndex = 6
        Me.lbl_M1H6.Text = "土"
        '
        'lbl_M1H5
        '
        Me.lbl_M1H5.AutoSize = True
        Me.lbl_M1H5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1H5.Location = New System.Drawing.Point(132, 23)
        Me.lbl_M1H5.Name = "lbl_M1H5"
        Me.lbl_M1H5.Size = New System.Drawing.Size(18, 12)
        Me.lbl_M1H5.TabIndex = 5
        Me.lbl_M1H5.Text = "金"
        '
        'lbl_M1H4
        '
        Me.lbl_M1H4.AutoSize = True
        Me.lbl_M1H4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1H4.Location = New System.Drawing.Point(107, 23)
        Me.lbl_M1H4.Name = "lbl_M1H4"
        Me.lbl_M1H4.Size = New System.Drawing.Size(18, 12)
        Me.lbl_M1H4.TabIndex = 4
        Me.lbl_M1H4.Text = "木"
        '
        'lbl_M1H3
        '
        Me.lbl_M1H3.AutoSize = True
        Me.lbl_M1H3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1H3.Location = New System.Drawing.Point(82, 23)
        Me.lbl_M1H3.Name = "lbl_M1H3"
        Me.lbl_M1H3.Size = New System.Drawing.Size(18, 12)
        Me.lbl_M1H3.TabIndex = 3
        Me.lbl_M1H3.Text = "水"
        '
        'lbl_M1H2
        '
        Me.lbl_M1H2.AutoSize = True
        Me.lbl_M1H2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1H2.Location = New System.Drawing.Point(57, 23)
        Me.lbl_M1H2.Name = "lbl_M1H2"
        Me.lbl_M1H2.Size = New System.Drawing.Size(18, 12)
        Me.lbl_M1H2.TabIndex = 2
        Me.lbl_M1H2.Text = "火"
        '
        'lbl_M1H1
        '
        Me.lbl_M1H1.AutoSize = True
        Me.lbl_M1H1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1H1.Location = New System.Drawing.Point(32, 23)
        Me.lbl_M1H1.Name = "lbl_M1H1"
        Me.lbl_M1H1.Size = New System.Drawing.Size(18, 12)
        Me.lbl_M1H1.TabIndex = 1
        Me.lbl_M1H1.Text = "月"
        '
        'lbl_M1H0
        '
        Me.lbl_M1H0.AutoSize = True
        Me.lbl_M1H0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_M1H0.ForeColor = System.Drawing.Color.Red
        Me.lbl_M1H0.Location = New System.Drawing.Point(7, 23)
        Me.lbl_M1H0.Name = "lbl_M1H0"
        Me.lbl_M1H0.Size = New System.Drawing.Size(18, 12)
        Me.lbl_M1H0.TabIndex = 0
        Me.lbl_M1H0.Text = "日"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.lbl_YearHeadV1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(873, 655)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "終値・前半"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'lbl_YearHeadV1
        '
        Me.lbl_YearHeadV1.AutoSize = True
        Me.lbl_YearHeadV1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl_YearHeadV1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_YearHeadV1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_YearHeadV1.Location = New System.Drawing.Point(327, 11)
        Me.lbl_YearHeadV1.Name = "lbl_YearHeadV1"
        Me.lbl_YearHeadV1.Size = New System.Drawing.Size(144, 18)
        Me.lbl_YearHeadV1.TabIndex = 1
        Me.lbl_YearHeadV1.Text = "9999年(平成33年)"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.lbl_YearHeadV2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(873, 655)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "終値・後半"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'lbl_YearHeadV2
        '
        Me.lbl_YearHeadV2.AutoSize = True
        Me.lbl_YearHeadV2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl_YearHeadV2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_YearHeadV2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_YearHeadV2.Location = New System.Drawing.Point(327, 11)
        Me.lbl_YearHeadV2.Name = "lbl_YearHeadV2"
        Me.lbl_YearHeadV2.Size = New System.Drawing.Size(144, 18)
        Me.lbl_YearHeadV2.TabIndex = 1
        Me.lbl_YearHeadV2.Text = "9999年(平成33年)"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menu_close, Me.Menu_ImageSave})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(885, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'Menu_close
        '
        Me.Menu_close.Name = "Menu_close"
        Me.Menu_close.Size = New System.Drawing.Size(43, 20)
        Me.Menu_close.Text = "終了"
        '
        'Menu_ImageSave
        '
        Me.Menu_ImageSave.Name = "Menu_ImageSave"
        Me.Menu_ImageSave.Size = New System.Drawing.Size(91, 20)
        Me.Menu_ImageSave.Text = "表示画像保存"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(70, 65)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(79, 12)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "1(日) 正月休　"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(70, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 12)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "1(日) 正月休　"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(70, 26)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(23, 12)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "1月"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(894, 563)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "東証・JPXカレンダー"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.Panel_M1.ResumeLayout(False)
        Me.Panel_M1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents Menu_close As ToolStripMenuItem
    Friend WithEvents lbl_YearHead As Label
    Friend WithEvents Panel_M1 As Panel
    Friend WithEvents lbl_M1H As Label
    Friend WithEvents lbl_M1_56 As Label
    Friend WithEvents lbl_M1_55 As Label
    Friend WithEvents lbl_M1_54 As Label
    Friend WithEvents lbl_M1_53 As Label
    Friend WithEvents lbl_M1_52 As Label
    Friend WithEvents lbl_M1_51 As Label
    Friend WithEvents lbl_M1_50 As Label
    Friend WithEvents lbl_M1_46 As Label
    Friend WithEvents lbl_M1_45 As Label
    Friend WithEvents lbl_M1_44 As Label
    Friend WithEvents lbl_M1_43 As Label
    Friend WithEvents lbl_M1_42 As Label
    Friend WithEvents lbl_M1_41 As Label
    Friend WithEvents lbl_M1_40 As Label
    Friend WithEvents lbl_M1_36 As Label
    Friend WithEvents lbl_M1_35 As Label
    Friend WithEvents lbl_M1_34 As Label
    Friend WithEvents lbl_M1_33 As Label
    Friend WithEvents lbl_M1_32 As Label
    Friend WithEvents lbl_M1_31 As Label
    Friend WithEvents lbl_M1_30 As Label
    Friend WithEvents lbl_M1_26 As Label
    Friend WithEvents lbl_M1_25 As Label
    Friend WithEvents lbl_M1_24 As Label
    Friend WithEvents lbl_M1_23 As Label
    Friend WithEvents lbl_M1_22 As Label
    Friend WithEvents lbl_M1_21 As Label
    Friend WithEvents lbl_M1_20 As Label
    Friend WithEvents lbl_M1_16 As Label
    Friend WithEvents lbl_M1_15 As Label
    Friend WithEvents lbl_M1_14 As Label
    Friend WithEvents lbl_M1_13 As Label
    Friend WithEvents lbl_M1_12 As Label
    Friend WithEvents lbl_M1_11 As Label
    Friend WithEvents lbl_M1_10 As Label
    Friend WithEvents lbl_M1_06 As Label
    Friend WithEvents lbl_M1_05 As Label
    Friend WithEvents lbl_M1_04 As Label
    Friend WithEvents lbl_M1_03 As Label
    Friend WithEvents lbl_M1_02 As Label
    Friend WithEvents lbl_M1_01 As Label
    Friend WithEvents lbl_M1_00 As Label
    Friend WithEvents lbl_M1H6 As Label
    Friend WithEvents lbl_M1H5 As Label
    Friend WithEvents lbl_M1H4 As Label
    Friend WithEvents lbl_M1H3 As Label
    Friend WithEvents lbl_M1H2 As Label
    Friend WithEvents lbl_M1H1 As Label
    Friend WithEvents lbl_M1H0 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents LB_Year As ListBox
    Friend WithEvents Menu_ImageSave As ToolStripMenuItem
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents lbl_YearHeadV1 As Label
    Friend WithEvents lbl_YearHeadV2 As Label
End Class
