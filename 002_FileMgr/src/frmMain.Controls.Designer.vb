Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents msMenuBar As System.Windows.Forms.MenuStrip
    Friend WithEvents tsmFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmFile_UpLoad As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmFile_FolderAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmFile_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmFile_Refresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSousa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSousa_CheckOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSousa_CheckIn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSousa_View As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSettei As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsToolBar As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmSousa_CheckOutCancel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSousa_CheckOutCancelAttack As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmSousa_Exit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSettei_SysConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmHelp_Help As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbFile_UpLoad As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbFile_FolderAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbFile_Refresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSousa_CheckOut As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSousa_CheckIn As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSousa_View As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSousa_CheckOutCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSousa_CheckOutCancelAttack As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSousa_Exit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbHelp_Help As System.Windows.Forms.ToolStripButton
    Friend WithEvents ssStatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents tssProcessInfo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tvDirBrowser As System.Windows.Forms.TreeView
    Friend WithEvents lvFileView As System.Windows.Forms.ListView
    Friend WithEvents lblFileInfo As System.Windows.Forms.Label
    Friend WithEvents lvRirekiFileView As System.Windows.Forms.ListView
    Friend WithEvents tsmSousa_Search As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSousa_Search As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmHelp_VersionInfo As System.Windows.Forms.ToolStripMenuItem

End Class
