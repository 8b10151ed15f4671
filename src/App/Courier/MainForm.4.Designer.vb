Namespace App.Courier
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents 揽收扫描ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 省份代码ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 代收到付录入ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 代收到付交单ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 代收到付查询ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 关于ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 派件记录ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 签收记录ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 未签收记录ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 下车记录ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 揽收记录ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 网点统计ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 下车统计ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 派件统计ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 签收统计ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 揽收统计ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
End Namespace
