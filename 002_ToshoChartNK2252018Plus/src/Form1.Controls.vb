Partial Class Form1
    Inherits System.Windows.Forms.Form

#Region " 【クラス内 共通変数】 "

    '---------------------------------------------------------------------------------------------------------
    '   Formコントロール定義
    '---------------------------------------------------------------------------------------------------------

    Friend WithEvents btn_Left As System.Windows.Forms.Button
    ''' <summary>
    ''' Panel1 bounds a memo drag. The overlay's left edge is clamped between Panel1.Location.X and
    ''' Panel1.Location.X + Panel1.Width - txt_Memo.Width, and its top is clamped the same way using
    ''' heights. For example, with Panel1 at X 10, width 500 and a memo 100 wide, X stays within 10
    ''' to 410.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Menu_Imagesave_Click writes this control's Image as Png, Jpeg or Bmp, chosen by the save
    ''' dialog's FilterIndex 1, 2 or 3.
    ''' </summary>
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
    ''' <summary>
    ''' The ten txt_Average boxes hold moving-average periods. Any TextChanged on them sets
    ''' Average_TextBoxChangedFlag, so switching to colour mode saves the periods first.
    ''' </summary>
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
    ''' <summary>
    ''' Each lbl_Average_n label reacts to a click only in mode 2 and passes slot n minus one, so
    ''' lbl_Average_3 edits AverageSetColorArry(2). Its BackColor shows that slot's colour.
    ''' </summary>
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
    ''' <summary>
    ''' In colour mode this button and btn_AverageDisp are reset to SystemColors.Control while
    ''' btn_AverageColorSet turns yellow, so the yellow button marks the active mode.
    ''' </summary>
    Friend WithEvents btn_AverageSet As System.Windows.Forms.Button
    Friend WithEvents btn_AverageDisp As System.Windows.Forms.Button
    Friend WithEvents lbl_AvrageNotice As System.Windows.Forms.Label
    Friend WithEvents Menu_Imagesave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LB_Year2 As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' A right press on the memo assigns an empty ContextMenu, which keeps the standard edit menu
    ''' from appearing, and shows ContextMenuStrip1 at the cursor instead.
    ''' </summary>
    Friend WithEvents txt_Memo As System.Windows.Forms.TextBox
    Friend WithEvents メモToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents メモ帳表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Saving writes txt_Memo.Text in Shift-JIS and overwrites the chosen file rather than
    ''' appending to it.
    ''' </summary>
    Friend WithEvents メモ保存ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_NormalDisplay As System.Windows.Forms.Button
    Friend WithEvents btn_PointSetMode As System.Windows.Forms.Button
    ''' <summary>
    ''' Each point and line button handler only calls a PTLN method and does nothing else itself.
    ''' </summary>
    Friend WithEvents btn_PointHigh As System.Windows.Forms.Button

    Private components As System.ComponentModel.IContainer

    Friend WithEvents btn_PointOpen As System.Windows.Forms.Button
    Friend WithEvents btn_Delete As System.Windows.Forms.Button
    Friend WithEvents btn_PointClose As System.Windows.Forms.Button
    Friend WithEvents btn_PointLow As System.Windows.Forms.Button
    Friend WithEvents btn_LineFibonacci5Set As System.Windows.Forms.Button
    Friend WithEvents btn_LineHVSet As System.Windows.Forms.Button
    Friend WithEvents btn_LineDiffSet As System.Windows.Forms.Button
    Friend WithEvents btn_LinePPSet As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btn_PointConfirm As System.Windows.Forms.Button
    Friend WithEvents btn_LineFibonacci3Set As System.Windows.Forms.Button
    Friend WithEvents CheckBox_DekidakaDisp As System.Windows.Forms.CheckBox
    Friend WithEvents RadioBtn_YosenRed As System.Windows.Forms.RadioButton
    Friend WithEvents GrpBx_YosenColor As System.Windows.Forms.GroupBox
    Friend WithEvents RadioBtn_YosenBlue As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Only Pane_for_Memo follows the mouse, clamped to Panel1. On MouseUp after a left-button drag
    ''' the memo jumps to the overlay's last position, and the overlay is then hidden.
    ''' </summary>
    Friend WithEvents Pane_for_Memo As System.Windows.Forms.Panel
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 表示中の値をコピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 表示中の平均値をコピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents メモ画像貼付ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents メモ閉じるToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 表示中の差をコピー貼り付けToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 表示中のFiboをコピー貼り付けToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 表示閉じるToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This item arms a drag only while the memo is visible. The next mouse press on the memo
    ''' clears the arming flag again.
    ''' </summary>
    Friend WithEvents メモ帳移動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btn_AverageColorSet As System.Windows.Forms.Button
    Friend WithEvents lbl_HV_Value As System.Windows.Forms.Label
    Friend WithEvents lbl_HV_Date As System.Windows.Forms.Label
    Friend WithEvents CheckBox_CCursor As System.Windows.Forms.CheckBox
    Friend WithEvents メモ帳を閉じるToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

#End Region

End Class
