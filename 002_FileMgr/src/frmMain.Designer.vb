Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.msMenuBar = New System.Windows.Forms.MenuStrip()
        Me.tsmFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFile_UpLoad = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFile_FolderAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmFile_ReName = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFile_Delete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmFile_Refresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSousa = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSousa_Search = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmSousa_CheckOut = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSousa_CheckIn = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSousa_View = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmSousa_CheckOutCancel = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSousa_CheckOutCancelAttack = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmSousa_Exit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSettei = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSettei_SysConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHelp_Help = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHelp_Report = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHelp_VersionInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsToolBar = New System.Windows.Forms.ToolStrip()
        Me.tsbFile_UpLoad = New System.Windows.Forms.ToolStripButton()
        Me.tsbFile_FolderAdd = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbFile_ReName = New System.Windows.Forms.ToolStripButton()
        Me.tsbFile_Delete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbSousa_CheckOut = New System.Windows.Forms.ToolStripButton()
        Me.tsbSousa_CheckIn = New System.Windows.Forms.ToolStripButton()
        Me.tsbSousa_View = New System.Windows.Forms.ToolStripButton()
        Me.tsbSousa_CheckOutCancel = New System.Windows.Forms.ToolStripButton()
        Me.tsbSousa_CheckOutCancelAttack = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbSousa_Search = New System.Windows.Forms.ToolStripButton()
        Me.tsbFile_Refresh = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbSettei_SysConfig = New System.Windows.Forms.ToolStripButton()
        Me.tsbHelp_Help = New System.Windows.Forms.ToolStripButton()
        Me.tsbSousa_Exit = New System.Windows.Forms.ToolStripButton()
        Me.ssStatusBar = New System.Windows.Forms.StatusStrip()
        Me.tssProcessInfo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tvDirBrowser = New System.Windows.Forms.TreeView()
        Me.ImgListDir = New System.Windows.Forms.ImageList(Me.components)
        Me.lvFileView = New System.Windows.Forms.ListView()
        Me.ImgListFile = New System.Windows.Forms.ImageList(Me.components)
        Me.lblFileInfo = New System.Windows.Forms.Label()
        Me.lvRirekiFileView = New System.Windows.Forms.ListView()
        Me.SpContBoss = New System.Windows.Forms.SplitContainer()
        Me.SpContLeft = New System.Windows.Forms.SplitContainer()
        Me.SpContRight = New System.Windows.Forms.SplitContainer()
        Me.msMenuBar.SuspendLayout()
        Me.tsToolBar.SuspendLayout()
        Me.ssStatusBar.SuspendLayout()
        Me.SpContBoss.Panel1.SuspendLayout()
        Me.SpContBoss.Panel2.SuspendLayout()
        Me.SpContBoss.SuspendLayout()
        Me.SpContLeft.Panel1.SuspendLayout()
        Me.SpContLeft.Panel2.SuspendLayout()
        Me.SpContLeft.SuspendLayout()
        Me.SpContRight.Panel1.SuspendLayout()
        Me.SpContRight.Panel2.SuspendLayout()
        Me.SpContRight.SuspendLayout()
        Me.SuspendLayout()
        '
        'msMenuBar
        '
        Me.msMenuBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmFile, Me.tsmSousa, Me.tsmSettei, Me.tsmHelp})
        Me.msMenuBar.Location = New System.Drawing.Point(0, 0)
        Me.msMenuBar.Name = "msMenuBar"
        Me.msMenuBar.Size = New System.Drawing.Size(1016, 24)
        Me.msMenuBar.TabIndex = 0
        Me.msMenuBar.Text = "MenuStrip1"
        '
        'tsmFile
        '
        Me.tsmFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmFile_UpLoad, Me.tsmFile_FolderAdd, Me.ToolStripSeparator1, Me.tsmFile_ReName, Me.tsmFile_Delete, Me.ToolStripSeparator2, Me.tsmFile_Refresh})
        Me.tsmFile.Name = "tsmFile"
        Me.tsmFile.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.tsmFile.Size = New System.Drawing.Size(90, 20)
        Me.tsmFile.Text = "ファイル管理(&F)"
        '
        'tsmFile_UpLoad
        '
        Me.tsmFile_UpLoad.Name = "tsmFile_UpLoad"
        Me.tsmFile_UpLoad.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.tsmFile_UpLoad.Size = New System.Drawing.Size(220, 22)
        Me.tsmFile_UpLoad.Text = "新規アップロード"
        '
        'tsmFile_FolderAdd
        '
        Me.tsmFile_FolderAdd.Name = "tsmFile_FolderAdd"
        Me.tsmFile_FolderAdd.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.tsmFile_FolderAdd.Size = New System.Drawing.Size(220, 22)
        Me.tsmFile_FolderAdd.Text = "新規フォルダ作成"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(217, 6)
        '
        'tsmFile_ReName
        '
        Me.tsmFile_ReName.Name = "tsmFile_ReName"
        Me.tsmFile_ReName.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.tsmFile_ReName.Size = New System.Drawing.Size(220, 22)
        Me.tsmFile_ReName.Text = "ファイル名変更"
        '
        'tsmFile_Delete
        '
        Me.tsmFile_Delete.Name = "tsmFile_Delete"
        Me.tsmFile_Delete.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.tsmFile_Delete.Size = New System.Drawing.Size(220, 22)
        Me.tsmFile_Delete.Text = "既存ファイル削除"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(217, 6)
        '
        'tsmFile_Refresh
        '
        Me.tsmFile_Refresh.Name = "tsmFile_Refresh"
        Me.tsmFile_Refresh.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.tsmFile_Refresh.Size = New System.Drawing.Size(220, 22)
        Me.tsmFile_Refresh.Text = "接続・画面更新"
        '
        'tsmSousa
        '
        Me.tsmSousa.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmSousa_Search, Me.ToolStripSeparator7, Me.tsmSousa_CheckOut, Me.tsmSousa_CheckIn, Me.tsmSousa_View, Me.ToolStripSeparator3, Me.tsmSousa_CheckOutCancel, Me.tsmSousa_CheckOutCancelAttack, Me.ToolStripSeparator4, Me.tsmSousa_Exit})
        Me.tsmSousa.Name = "tsmSousa"
        Me.tsmSousa.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.tsmSousa.Size = New System.Drawing.Size(56, 20)
        Me.tsmSousa.Text = "操作(&S)"
        '
        'tsmSousa_Search
        '
        Me.tsmSousa_Search.Name = "tsmSousa_Search"
        Me.tsmSousa_Search.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.tsmSousa_Search.Size = New System.Drawing.Size(279, 22)
        Me.tsmSousa_Search.Text = "検索"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(276, 6)
        '
        'tsmSousa_CheckOut
        '
        Me.tsmSousa_CheckOut.Name = "tsmSousa_CheckOut"
        Me.tsmSousa_CheckOut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.tsmSousa_CheckOut.Size = New System.Drawing.Size(279, 22)
        Me.tsmSousa_CheckOut.Text = "チェックアウト（ダウンロード・取り出し）"
        '
        'tsmSousa_CheckIn
        '
        Me.tsmSousa_CheckIn.Name = "tsmSousa_CheckIn"
        Me.tsmSousa_CheckIn.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.tsmSousa_CheckIn.Size = New System.Drawing.Size(279, 22)
        Me.tsmSousa_CheckIn.Text = "チェックイン（アップロード・格納）"
        '
        'tsmSousa_View
        '
        Me.tsmSousa_View.Name = "tsmSousa_View"
        Me.tsmSousa_View.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.tsmSousa_View.Size = New System.Drawing.Size(279, 22)
        Me.tsmSousa_View.Text = "参照のみ"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(276, 6)
        '
        'tsmSousa_CheckOutCancel
        '
        Me.tsmSousa_CheckOutCancel.Name = "tsmSousa_CheckOutCancel"
        Me.tsmSousa_CheckOutCancel.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.tsmSousa_CheckOutCancel.Size = New System.Drawing.Size(279, 22)
        Me.tsmSousa_CheckOutCancel.Text = "チェックアウト取消し"
        '
        'tsmSousa_CheckOutCancelAttack
        '
        Me.tsmSousa_CheckOutCancelAttack.Name = "tsmSousa_CheckOutCancelAttack"
        Me.tsmSousa_CheckOutCancelAttack.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.tsmSousa_CheckOutCancelAttack.Size = New System.Drawing.Size(279, 22)
        Me.tsmSousa_CheckOutCancelAttack.Text = "強制チェックアウト取消し"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(276, 6)
        '
        'tsmSousa_Exit
        '
        Me.tsmSousa_Exit.Name = "tsmSousa_Exit"
        Me.tsmSousa_Exit.ShortcutKeys = System.Windows.Forms.Keys.F11
        Me.tsmSousa_Exit.Size = New System.Drawing.Size(279, 22)
        Me.tsmSousa_Exit.Text = "終了"
        '
        'tsmSettei
        '
        Me.tsmSettei.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmSettei_SysConfig})
        Me.tsmSettei.Name = "tsmSettei"
        Me.tsmSettei.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.tsmSettei.Size = New System.Drawing.Size(56, 20)
        Me.tsmSettei.Text = "設定(&T)"
        '
        'tsmSettei_SysConfig
        '
        Me.tsmSettei_SysConfig.Name = "tsmSettei_SysConfig"
        Me.tsmSettei_SysConfig.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.tsmSettei_SysConfig.Size = New System.Drawing.Size(171, 22)
        Me.tsmSettei_SysConfig.Text = "システム設定"
        '
        'tsmHelp
        '
        Me.tsmHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmHelp_Help, Me.tsmHelp_Report, Me.tsmHelp_VersionInfo})
        Me.tsmHelp.Name = "tsmHelp"
        Me.tsmHelp.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.tsmHelp.Size = New System.Drawing.Size(62, 20)
        Me.tsmHelp.Text = "ヘルプ(&H)"
        '
        'tsmHelp_Help
        '
        Me.tsmHelp_Help.Name = "tsmHelp_Help"
        Me.tsmHelp_Help.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.tsmHelp_Help.Size = New System.Drawing.Size(230, 22)
        Me.tsmHelp_Help.Text = "ヘルプ起動"
        '
        'tsmHelp_Report
        '
        Me.tsmHelp_Report.Name = "tsmHelp_Report"
        Me.tsmHelp_Report.ShortcutKeys = System.Windows.Forms.Keys.F10
        Me.tsmHelp_Report.Size = New System.Drawing.Size(230, 22)
        Me.tsmHelp_Report.Text = "ご要望・不具合レポート送信"
        '
        'tsmHelp_VersionInfo
        '
        Me.tsmHelp_VersionInfo.Name = "tsmHelp_VersionInfo"
        Me.tsmHelp_VersionInfo.ShortcutKeys = System.Windows.Forms.Keys.F12
        Me.tsmHelp_VersionInfo.Size = New System.Drawing.Size(230, 22)
        Me.tsmHelp_VersionInfo.Text = "バージョン情報"
        '
        'tsToolBar
        '
        Me.tsToolBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbFile_UpLoad, Me.tsbFile_FolderAdd, Me.ToolStripSeparator9, Me.tsbFile_ReName, Me.tsbFile_Delete, Me.ToolStripSeparator5, Me.tsbSousa_CheckOut, Me.tsbSousa_CheckIn, Me.tsbSousa_View, Me.tsbSousa_CheckOutCancel, Me.tsbSousa_CheckOutCancelAttack, Me.ToolStripSeparator8, Me.tsbSousa_Search, Me.tsbFile_Refresh, Me.ToolStripSeparator6, Me.tsbSettei_SysConfig, Me.tsbHelp_Help, Me.tsbSousa_Exit})
        Me.tsToolBar.Location = New System.Drawing.Point(0, 24)
        Me.tsToolBar.Name = "tsToolBar"
        Me.tsToolBar.Size = New System.Drawing.Size(1016, 33)
        Me.tsToolBar.TabIndex = 1
        '
        'tsbFile_UpLoad
        '
        Me.tsbFile_UpLoad.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFile_UpLoad.Image = CType(resources.GetObject("tsbFile_UpLoad.Image"), System.Drawing.Image)
        Me.tsbFile_UpLoad.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbFile_UpLoad.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFile_UpLoad.Name = "tsbFile_UpLoad"
        Me.tsbFile_UpLoad.Size = New System.Drawing.Size(44, 30)
        '
        'tsbFile_FolderAdd
        '
        Me.tsbFile_FolderAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFile_FolderAdd.Image = CType(resources.GetObject("tsbFile_FolderAdd.Image"), System.Drawing.Image)
        Me.tsbFile_FolderAdd.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbFile_FolderAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFile_FolderAdd.Name = "tsbFile_FolderAdd"
        Me.tsbFile_FolderAdd.Size = New System.Drawing.Size(44, 30)
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Margin = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 33)
        '
        'tsbFile_ReName
        '
        Me.tsbFile_ReName.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFile_ReName.Image = CType(resources.GetObject("tsbFile_ReName.Image"), System.Drawing.Image)
        Me.tsbFile_ReName.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbFile_ReName.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFile_ReName.Name = "tsbFile_ReName"
        Me.tsbFile_ReName.Size = New System.Drawing.Size(44, 30)
        Me.tsbFile_ReName.Text = "ToolStripButton1"
        '
        'tsbFile_Delete
        '
        Me.tsbFile_Delete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFile_Delete.Image = CType(resources.GetObject("tsbFile_Delete.Image"), System.Drawing.Image)
        Me.tsbFile_Delete.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbFile_Delete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFile_Delete.Name = "tsbFile_Delete"
        Me.tsbFile_Delete.Size = New System.Drawing.Size(44, 30)
        Me.tsbFile_Delete.Text = "ToolStripButton2"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Margin = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 33)
        '
        'tsbSousa_CheckOut
        '
        Me.tsbSousa_CheckOut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSousa_CheckOut.Image = CType(resources.GetObject("tsbSousa_CheckOut.Image"), System.Drawing.Image)
        Me.tsbSousa_CheckOut.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbSousa_CheckOut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSousa_CheckOut.Name = "tsbSousa_CheckOut"
        Me.tsbSousa_CheckOut.Size = New System.Drawing.Size(44, 30)
        '
        'tsbSousa_CheckIn
        '
        Me.tsbSousa_CheckIn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSousa_CheckIn.Image = CType(resources.GetObject("tsbSousa_CheckIn.Image"), System.Drawing.Image)
        Me.tsbSousa_CheckIn.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbSousa_CheckIn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSousa_CheckIn.Name = "tsbSousa_CheckIn"
        Me.tsbSousa_CheckIn.Size = New System.Drawing.Size(44, 30)
        '
        'tsbSousa_View
        '
        Me.tsbSousa_View.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSousa_View.Image = CType(resources.GetObject("tsbSousa_View.Image"), System.Drawing.Image)
        Me.tsbSousa_View.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbSousa_View.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSousa_View.Name = "tsbSousa_View"
        Me.tsbSousa_View.Size = New System.Drawing.Size(44, 30)
        '
        'tsbSousa_CheckOutCancel
        '
        Me.tsbSousa_CheckOutCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSousa_CheckOutCancel.Image = CType(resources.GetObject("tsbSousa_CheckOutCancel.Image"), System.Drawing.Image)
        Me.tsbSousa_CheckOutCancel.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbSousa_CheckOutCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSousa_CheckOutCancel.Name = "tsbSousa_CheckOutCancel"
        Me.tsbSousa_CheckOutCancel.Size = New System.Drawing.Size(44, 30)
        '
        'tsbSousa_CheckOutCancelAttack
        '
        Me.tsbSousa_CheckOutCancelAttack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSousa_CheckOutCancelAttack.Image = CType(resources.GetObject("tsbSousa_CheckOutCancelAttack.Image"), System.Drawing.Image)
        Me.tsbSousa_CheckOutCancelAttack.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbSousa_CheckOutCancelAttack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSousa_CheckOutCancelAttack.Name = "tsbSousa_CheckOutCancelAttack"
        Me.tsbSousa_CheckOutCancelAttack.Size = New System.Drawing.Size(44, 30)
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Margin = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 33)
        '
        'tsbSousa_Search
        '
        Me.tsbSousa_Search.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSousa_Search.Image = CType(resources.GetObject("tsbSousa_Search.Image"), System.Drawing.Image)
        Me.tsbSousa_Search.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbSousa_Search.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSousa_Search.Name = "tsbSousa_Search"
        Me.tsbSousa_Search.Size = New System.Drawing.Size(44, 30)
        '
        'tsbFile_Refresh
        '
        Me.tsbFile_Refresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFile_Refresh.Image = CType(resources.GetObject("tsbFile_Refresh.Image"), System.Drawing.Image)
        Me.tsbFile_Refresh.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbFile_Refresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFile_Refresh.Name = "tsbFile_Refresh"
        Me.tsbFile_Refresh.Size = New System.Drawing.Size(44, 30)
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Margin = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 33)
        '
        'tsbSettei_SysConfig
        '
        Me.tsbSettei_SysConfig.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSettei_SysConfig.Image = CType(resources.GetObject("tsbSettei_SysConfig.Image"), System.Drawing.Image)
        Me.tsbSettei_SysConfig.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbSettei_SysConfig.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSettei_SysConfig.Name = "tsbSettei_SysConfig"
        Me.tsbSettei_SysConfig.Size = New System.Drawing.Size(44, 30)
        Me.tsbSettei_SysConfig.Text = "ToolStripButton1"
        '
        'tsbHelp_Help
        '
        Me.tsbHelp_Help.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbHelp_Help.Image = CType(resources.GetObject("tsbHelp_Help.Image"), System.Drawing.Image)
        Me.tsbHelp_Help.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbHelp_Help.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbHelp_Help.Name = "tsbHelp_Help"
        Me.tsbHelp_Help.Size = New System.Drawing.Size(44, 30)
        '
        'tsbSousa_Exit
        '
        Me.tsbSousa_Exit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSousa_Exit.Image = CType(resources.GetObject("tsbSousa_Exit.Image"), System.Drawing.Image)
        Me.tsbSousa_Exit.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbSousa_Exit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSousa_Exit.Name = "tsbSousa_Exit"
        Me.tsbSousa_Exit.Size = New System.Drawing.Size(44, 30)
        '
        'ssStatusBar
        '
        Me.ssStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssProcessInfo})
        Me.ssStatusBar.Location = New System.Drawing.Point(0, 677)
        Me.ssStatusBar.Name = "ssStatusBar"
        Me.ssStatusBar.Size = New System.Drawing.Size(1016, 22)
        Me.ssStatusBar.TabIndex = 2
        Me.ssStatusBar.Text = "StatusStrip1"
        '
        'tssProcessInfo
        '
        Me.tssProcessInfo.Name = "tssProcessInfo"
        Me.tssProcessInfo.Size = New System.Drawing.Size(259, 17)
        Me.tssProcessInfo.Text = "FTPサーバーに接続しています。しばらくお待ちください。"
        '
        'tvDirBrowser
        '
        Me.tvDirBrowser.AllowDrop = True
        Me.tvDirBrowser.BackColor = System.Drawing.SystemColors.Window
        Me.tvDirBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvDirBrowser.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tvDirBrowser.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tvDirBrowser.HideSelection = False
        Me.tvDirBrowser.ImageIndex = 0
        Me.tvDirBrowser.ImageList = Me.ImgListDir
        Me.tvDirBrowser.Location = New System.Drawing.Point(0, 0)
        Me.tvDirBrowser.Name = "tvDirBrowser"
        Me.tvDirBrowser.SelectedImageIndex = 1
        Me.tvDirBrowser.Size = New System.Drawing.Size(358, 423)
        Me.tvDirBrowser.TabIndex = 3
        '
        'ImgListDir
        '
        Me.ImgListDir.ImageStream = CType(resources.GetObject("ImgListDir.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgListDir.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgListDir.Images.SetKeyName(0, "フォルダクローズ.png")
        Me.ImgListDir.Images.SetKeyName(1, "フォルダオープン.png")
        Me.ImgListDir.Images.SetKeyName(2, "フォルダ不明.png")
        '
        'lvFileView
        '
        Me.lvFileView.AllowDrop = True
        Me.lvFileView.BackColor = System.Drawing.SystemColors.Window
        Me.lvFileView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvFileView.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lvFileView.Location = New System.Drawing.Point(0, 0)
        Me.lvFileView.Name = "lvFileView"
        Me.lvFileView.Size = New System.Drawing.Size(654, 344)
        Me.lvFileView.SmallImageList = Me.ImgListFile
        Me.lvFileView.TabIndex = 5
        Me.lvFileView.UseCompatibleStateImageBehavior = False
        '
        'ImgListFile
        '
        Me.ImgListFile.ImageStream = CType(resources.GetObject("ImgListFile.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgListFile.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgListFile.Images.SetKeyName(0, "フォルダクローズ.png")
        Me.ImgListFile.Images.SetKeyName(1, "チェックアウトマーク01.gif")
        '
        'lblFileInfo
        '
        Me.lblFileInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFileInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFileInfo.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFileInfo.Location = New System.Drawing.Point(0, 0)
        Me.lblFileInfo.Name = "lblFileInfo"
        Me.lblFileInfo.Size = New System.Drawing.Size(358, 193)
        Me.lblFileInfo.TabIndex = 6
        '
        'lvRirekiFileView
        '
        Me.lvRirekiFileView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvRirekiFileView.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lvRirekiFileView.Location = New System.Drawing.Point(0, 0)
        Me.lvRirekiFileView.Name = "lvRirekiFileView"
        Me.lvRirekiFileView.Size = New System.Drawing.Size(654, 272)
        Me.lvRirekiFileView.TabIndex = 7
        Me.lvRirekiFileView.UseCompatibleStateImageBehavior = False
        '
        'SpContBoss
        '
        Me.SpContBoss.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpContBoss.Location = New System.Drawing.Point(0, 57)
        Me.SpContBoss.Name = "SpContBoss"
        '
        'SpContBoss.Panel1
        '
        Me.SpContBoss.Panel1.Controls.Add(Me.SpContLeft)
        '
        'SpContBoss.Panel2
        '
        Me.SpContBoss.Panel2.Controls.Add(Me.SpContRight)
        Me.SpContBoss.Size = New System.Drawing.Size(1016, 620)
        Me.SpContBoss.SplitterDistance = 358
        Me.SpContBoss.TabIndex = 8
        '
        'SpContLeft
        '
        Me.SpContLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpContLeft.Location = New System.Drawing.Point(0, 0)
        Me.SpContLeft.Name = "SpContLeft"
        Me.SpContLeft.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SpContLeft.Panel1
        '
        Me.SpContLeft.Panel1.Controls.Add(Me.tvDirBrowser)
        '
        'SpContLeft.Panel2
        '
        Me.SpContLeft.Panel2.Controls.Add(Me.lblFileInfo)
        Me.SpContLeft.Size = New System.Drawing.Size(358, 620)
        Me.SpContLeft.SplitterDistance = 423
        Me.SpContLeft.TabIndex = 0
        '
        'SpContRight
        '
        Me.SpContRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpContRight.Location = New System.Drawing.Point(0, 0)
        Me.SpContRight.Name = "SpContRight"
        Me.SpContRight.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SpContRight.Panel1
        '
        Me.SpContRight.Panel1.Controls.Add(Me.lvFileView)
        '
        'SpContRight.Panel2
        '
        Me.SpContRight.Panel2.Controls.Add(Me.lvRirekiFileView)
        Me.SpContRight.Size = New System.Drawing.Size(654, 620)
        Me.SpContRight.SplitterDistance = 344
        Me.SpContRight.TabIndex = 0
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1016, 699)
        Me.Controls.Add(Me.SpContBoss)
        Me.Controls.Add(Me.ssStatusBar)
        Me.Controls.Add(Me.tsToolBar)
        Me.Controls.Add(Me.msMenuBar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.msMenuBar
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.msMenuBar.ResumeLayout(False)
        Me.msMenuBar.PerformLayout()
        Me.tsToolBar.ResumeLayout(False)
        Me.tsToolBar.PerformLayout()
        Me.ssStatusBar.ResumeLayout(False)
        Me.ssStatusBar.PerformLayout()
        Me.SpContBoss.Panel1.ResumeLayout(False)
        Me.SpContBoss.Panel2.ResumeLayout(False)
        Me.SpContBoss.ResumeLayout(False)
        Me.SpContLeft.Panel1.ResumeLayout(False)
        Me.SpContLeft.Panel2.ResumeLayout(False)
        Me.SpContLeft.ResumeLayout(False)
        Me.SpContRight.Panel1.ResumeLayout(False)
        Me.SpContRight.Panel2.ResumeLayout(False)
        Me.SpContRight.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
