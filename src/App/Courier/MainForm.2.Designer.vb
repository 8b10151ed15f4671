Namespace App.Courier
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents NaviBar1 As BS.NavigationBar.NaviBar
    Friend WithEvents MtSplitter1 As SplitterControls.ThreeDSplitter
    Friend WithEvents TabControl1 As i.BsTabControl
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents NaviBand1 As BS.NavigationBar.NaviBand
    Friend WithEvents 系统设置ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 参数设置ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 电子秤ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 用户管理ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 业务员管理ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 网点管理ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 派费脚本ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 内场终端ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 派件管理ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 收件管理ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 代收到付管理ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 数据统计ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 帮助ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
End Class
End Namespace
