Namespace App.Courier
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents BsImgButton1 As Widgets.ImageButton
    Friend WithEvents BsImgButton2 As Widgets.ImageButton
    Friend WithEvents BsImgButton3 As Widgets.ImageButton
    Friend WithEvents BsImgButton4 As Widgets.ImageButton
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents BackgroundWorker2 As System.ComponentModel.BackgroundWorker
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents Timer5 As System.Windows.Forms.Timer
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents 派件扫描ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 签收扫描ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 下车扫描ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 问题件ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
