Partial Class Form1
    Inherits System.Windows.Forms.Form

#Region " 【クラス内 共通変数】 "

    '---------------------------------------------------------------------------------------------------------
    '   Formコントロール定義
    '---------------------------------------------------------------------------------------------------------

    Friend WithEvents btn_Left As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btn_Right As System.Windows.Forms.Button
    Friend WithEvents txt_StockData As System.Windows.Forms.TextBox
    Friend WithEvents lst_DisplayNmbr As System.Windows.Forms.ListBox
    Friend WithEvents lbl_CandleNo As System.Windows.Forms.Label
    Friend WithEvents btn_LeftLeft As System.Windows.Forms.Button
    Friend WithEvents btn_RightRight As System.Windows.Forms.Button
    Friend WithEvents lbl_CandleSel As System.Windows.Forms.Label
    Friend WithEvents lst_DisplayType As System.Windows.Forms.ListBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents Menu_FileClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GrpBx_Average As System.Windows.Forms.GroupBox
    Friend WithEvents txt_Average_6 As System.Windows.Forms.TextBox
    Friend WithEvents txt_Average_1 As System.Windows.Forms.TextBox
    Friend WithEvents txt_Average_3 As System.Windows.Forms.TextBox
    Friend WithEvents txt_Average_7 As System.Windows.Forms.TextBox
    Friend WithEvents txt_Average_2 As System.Windows.Forms.TextBox
    Friend WithEvents txt_Average_10 As System.Windows.Forms.TextBox
    Friend WithEvents txt_Average_5 As System.Windows.Forms.TextBox
    Friend WithEvents txt_Average_9 As System.Windows.Forms.TextBox
    Friend WithEvents txt_Average_4 As System.Windows.Forms.TextBox
    Friend WithEvents txt_Average_8 As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Average_3 As System.Windows.Forms.Label
    Friend WithEvents lbl_Average_2 As System.Windows.Forms.Label
    Friend WithEvents lbl_Average_1 As System.Windows.Forms.Label
    Friend WithEvents lbl_Average_9 As System.Windows.Forms.Label
    Friend WithEvents lbl_Average_8 As System.Windows.Forms.Label
    Friend WithEvents lbl_Average_7 As System.Windows.Forms.Label
    Friend WithEvents lbl_Average_6 As System.Windows.Forms.Label
    Friend WithEvents lbl_Average_5 As System.Windows.Forms.Label
    Friend WithEvents lbl_Average_4 As System.Windows.Forms.Label
    Friend WithEvents lbl_Average_10 As System.Windows.Forms.Label
    Friend WithEvents btn_AverageSet As System.Windows.Forms.Button
    Friend WithEvents btn_AverageDisp As System.Windows.Forms.Button
    Friend WithEvents lbl_AvrageNotice As System.Windows.Forms.Label
    Friend WithEvents Menu_Imagesave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LB_Year2 As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_Memo As System.Windows.Forms.TextBox
    Friend WithEvents メモToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents メモ帳表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents メモ保存ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_NormalDisplay As System.Windows.Forms.Button
    Friend WithEvents btn_PointSetMode As System.Windows.Forms.Button
    Friend WithEvents btn_PointHigh As System.Windows.Forms.Button

#End Region

End Class
