' Handles keyboard, mouse and drag-and-drop events on the main form's file list and history list,
' and builds the form's menus and configuration at start-up. A file dropped on the file list is
' uploaded over FTP: the handler checks the drop and the license, builds the target folder from
' row 0 of _Ds.dtConfig and the selected tree path _SelectNodeFile, asks for confirmation, takes a
' server-side upload lock, skips names the user agrees to skip, uploads the rest, releases the
' lock and refreshes the views. GetDsConfig fills that configuration row from an ini file, so it
' has to run before any drop is handled. ContextMenuBuild creates the shared menus _CtxMenu1 to
' _CtxMenu6, which InitDirBrowser and the history list's MouseDown handler then assign, so
' InitFormLoad calls it before the Init routines.
Option Strict On
Option Explicit On

Imports System.Diagnostics.FileVersionInfo
Imports CommonLib.clsFunc

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    '''  ファイルビューでキーが押下された場合の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lvFileView_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvFileView.KeyUp
        ' Every handler in this file catches its own exceptions and shows them as message E99 with
        ' the exception text, so a failure never leaves the event unhandled.
        Try
            If e.KeyCode = Keys.Enter Then
                With lvFileView
                    If .SelectedItems.Count = 0 Then
                        Exit Sub
                    End If
                    ' Only the first selected row counts. A non-empty first column sends the row's
                    ' second column to FolderDoubleClick; an empty one does nothing on Enter,
                    ' whereas the double-click handler checks such a row out.
                    If .Items(.SelectedItems(0).Index).SubItems(0).Text.Length > 0 Then
                        Call FolderDoubleClick(.Items(.SelectedItems(0).Index).SubItems(1).Text)
                    Else
                    End If
                End With
            End If
        Catch ex As Exception
            ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' ファイルビュー選択時の表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lvFileView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFileView.Click
        ' ファイルを選択された場合
        Try
            ' Only the first selected item is used. The shown name is the part after the last "/",
            ' e.g. "/docs/a.txt" gives "a.txt"; with no "/" LastIndexOf returns -1, so the whole
            ' path is kept.
            If lvFileView.SelectedItems.Count > 0 Then
                ' 右下ファイル一覧クリア
                SetRirekiFileView()
                ' ファイル情報をセット（広域変数にセット）
                SetFileInfo(frmMain.LIST.FILE_VIEW)
                ' 選択ファイル名を取得
                Dim workPath As String = SelectedFile("")
                ' 選択ファイルを表示
                _SelectFile = workPath.Substring(workPath.LastIndexOf("/") + 1)
                ' プロセスバーに表示
                ProcessInfoSet(_SelectFile)
            End If
        Catch ex As Exception
            ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' ファイルビューダブルクリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lvFileView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFileView.DoubleClick
        Try
            With lvFileView
                ' サブアイテムが選択されている場合
                If .SelectedItems.Count > 0 Then
                    ' ファイルの場合はチェックアウト
                    If .Items(.SelectedItems(0).Index).SubItems(0).Text.Length > 0 Then
                        ' ディレクトリのダブルクリック処理
                        FolderDoubleClick(.Items(.SelectedItems(0).Index).SubItems(1).Text)
                    Else
                        ' ファイルのチェックアウト処理
                        tsmSousa_CheckOut_Click(sender, e)
                    End If
                End If
            End With
        Catch ex As Exception
            ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
        End Try
    End Sub

    Private Sub lvFileView_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvFileView.DragEnter
        Try
            ' The Copy effect is offered only for file-drop data; any other data leaves Effect as
            ' it was, and the drop handler rejects it again with E25.
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                e.Effect = DragDropEffects.Copy
            End If
        Catch ex As Exception
            ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
        End Try
    End Sub

    Private Sub lvFileView_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvFileView.DragOver
        Try
            ' ファイルがドラッグされたとき、
            ' 接続先DirをExpandする(ListViewはExpandできないため)
            If Not tvDirBrowser.SelectedNode Is Nothing Then
                ' Expands the tree's selected node on every DragOver event while something is
                ' dragged over the list.
                tvDirBrowser.SelectedNode.Expand()
            End If
        Catch ex As Exception
            ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
        End Try
    End Sub

    Private Sub lvFileView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvFileView.DragDrop
        ' Declared outside the Try so that the outer Finally can delete the local lock file
        ' whichever way the method exits.
        Dim objNewUpLockTxt As String = String.Empty ' NewUpLockファイルパス

        Try
            Me.Cursor = Cursors.WaitCursor

            ' Paired with ControlControl(True) in the outer Finally, which also runs for each Exit
            ' Sub below, so the controls are switched back even on an early return.
            ControlControl(False)

            ' データ形式を確認
            If e.Data.GetDataPresent(DataFormats.FileDrop) = False Then
                ShowMessage("E25", MsgBoxStyle.Information, "")
                Exit Sub
            End If

            ' ライセンスチェック
            If LicenseCheck() = False Then
                ShowMessage("E39", MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If

            ' ドロップされたSelectedFilePath
            Dim ddPaths() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
            Dim i As Integer
            ' All or nothing: if any dropped path is not an existing file (a folder, for example),
            ' the whole drop is refused with E26 before any connection is made.
            For i = 0 To ddPaths.Length - 1
                ' ファイルからドロップされたものか
                If System.IO.File.Exists(ddPaths(i)) = False Then
                    ShowMessage("E26", MsgBoxStyle.Information, "")
                    Exit Sub
                End If
            Next

            ' DBより取得したデフォルトパス
            Dim ftpDefPath As String = _Ds.dtConfig.Rows(0).Item(_Ds.dtConfig.colFtpDefPathColumn).ToString
            Dim ftpDefFilePath As String = _Ds.dtConfig.Rows(0).Item(_Ds.dtConfig.colFtpDefFilePathColumn).ToString

            ' アップロード先のフルパスを生成
            Dim DirPath As String = ""

            ' Example: ftpDefPath "/home" and _SelectNodeFile "proj\sub" give "/home/proj/sub".
            ' With no selected node, the full default path ftpDefFilePath is used as it is, with
            ' backslashes turned into slashes.
            DirPath = _SelectNodeFile
            If DirPath = "" Then
                DirPath = ftpDefFilePath.Replace("\", "/")
            Else
                DirPath = ftpDefPath + "/" + DirPath.Replace("\", "/")
            End If


            If DirPath.ToString <> "" Then
                ' ルート記号のチェック
                If DirPath.ToString.Substring(0, 1) <> "/" Then
                    DirPath = "/" + DirPath
                End If
            Else
                DirPath = "/"
            End If

            ' 作成ルート(スラッシュより前)を除いたもの(拡張子を確認する場合に使用)
            Dim fullDDPath As String
            If ftpDefPath = "" Then
                fullDDPath = DirPath
            Else
                ' Strips the ftpDefPath prefix for the confirmation text only, e.g.
                ' "/home/proj/sub" shown as "/proj/sub"; DirPath itself stays the full upload
                ' target.
                fullDDPath = DirPath.Substring(ftpDefPath.Length)
            End If

            If fullDDPath.Substring(0, 1) <> "/" Then
                fullDDPath = "/" + fullDDPath
            End If

            ' 送信先の確認
            Dim ret As MsgBoxResult = ShowMessage("Q04", MsgBoxStyle.OkCancel, fullDDPath)
            ' On Cancel, re-selects the first tree node, in GetAllNodes order, whose text equals
            ' the last segment of _SelectNodeFile, clears both file panes and leaves without
            ' connecting.
            If ret = MsgBoxResult.Cancel Then
                Dim node As TreeNode = Nothing
                For Each node In Me.GetAllNodes(Me.tvDirBrowser.Nodes)
                    Dim t_SelNodePath As String = _SelectNodeFile.Replace("\", "/")
                    If node.Text = t_SelNodePath.Substring(t_SelNodePath.LastIndexOf("/") + 1) Then
                        Me.tvDirBrowser.SelectedNode = node
                        Me.tvDirBrowser.Focus()
                        Exit For
                    End If
                Next

                ' 右下ファイル一覧クリア
                SetRirekiFileView()
                ' ファイル情報クリア
                SetFileInfo(frmMain.LIST.FILE_VIEW)
                Exit Sub
            End If

            ' 戻り値クリア
            Dim intKensu As Integer = 0

            ' 接続
            Dim ftp As New CommonLib.clsBasp21FtpRequest

            ' This inner Try/Finally disposes the FTP object on every exit, including the Exit Sub
            ' and Throw paths; exceptions still reach the outer Catch.
            Try
                ftp.LoggingStart()

                ProcessInfoSet("サーバーに接続しています。")
                Me.Refresh()
                With _Ds.dtConfig
                    FtpConnect(ftp)
                End With

                ' UpLockファイル作成
                objNewUpLockTxt = GetRegistry() & "\Temp\NewUploadLock.txt"

                ' UpLockFileが存在していないか確認
                Dim t_FileIncID As String = String.Empty

                ' An existing lock file under ftpDefFilePath means another upload already holds
                ' the lock, so the drop stops with E34 before creating its own lock.
                If CommonLib.clsManage.IsExistUpLockFile(ftp, ftpDefFilePath, objNewUpLockTxt, t_FileIncID) = True Then
                    ftp.Disconnect()
                    ShowMessage("E34", MsgBoxStyle.Exclamation, "") ' メッセージ:ファイルが既に処理対象となっています。
                    Exit Sub
                End If

                ' UpLockFileを書き込み
                CreateUpLockFile(objNewUpLockTxt)

                ' UpLockFileをアップロード
                If ftp.ExecUpLoad(ftpDefFilePath, objNewUpLockTxt) = False Then
                    ftp.Disconnect()
                    Throw New Exception("アップロード処理に失敗しました。(NewUploadLock)")
                End If

                ' アップロード先に既に存在するファイルを取得
                Dim arrFileList As ArrayList = ftp.GetDirListForAllExist(DirPath, ddPaths)
                If arrFileList.Count > 0 Then
                    ' 確認ダイアログ表示
                    Dim frmNotUp As New frmDDNotUpList(arrFileList)

                    ' Any answer but Yes cancels the whole drop: the tree selection is restored,
                    ' the panes are cleared, the remote lock is removed and nothing is uploaded.
                    If frmNotUp.ShowDialog <> DialogResult.Yes Then
                        Dim node As TreeNode = Nothing
                        For Each node In Me.GetAllNodes(Me.tvDirBrowser.Nodes)
                            Dim t_SelNodePath As String = _SelectNodeFile.Replace("\", "/")
                            If node.Text = t_SelNodePath.Substring(t_SelNodePath.LastIndexOf("/") + 1) Then
                                Me.tvDirBrowser.SelectedNode = node
                                Me.tvDirBrowser.Focus()
                                Exit For
                            End If
                        Next

                        ' 右下ファイル一覧クリア
                        SetRirekiFileView()
                        ' ファイル情報クリア
                        SetFileInfo(frmMain.LIST.FILE_VIEW)

                        frmNotUp.Dispose()

                        CommonLib.clsManage.RemoveUpLockFile(ftp, ftpDefFilePath)

                        ftp.Disconnect()

                        Exit Sub
                    Else
                        frmNotUp.Dispose()
                        ' On Yes, existing names are blanked rather than removed, e.g. a drop of
                        ' {a, b, c} where b exists becomes {a, "", c}, and the loop below uploads
                        ' two files.
                        For loopA As Integer = 0 To UBound(ddPaths)
                            For loopB As Integer = 0 To arrFileList.Count - 1
                                If ddPaths(loopA).Equals(arrFileList(loopB)) Then
                                    ddPaths(loopA) = String.Empty
                                End If
                            Next
                        Next
                    End If
                End If

                Dim UpLoadPath As String

                For Each UpLoadPath In ddPaths
                    ' Blanked entries are the files the user chose to skip.
                    If String.Empty.Equals(UpLoadPath) Then
                        Continue For
                    End If

                    ' プロセスバーに表記
                    ProcessInfoSet("アップロード中...　" + UpLoadPath)

                    ' アップロード処理
                    If ftp.ExecUpLoad(DirPath, UpLoadPath) = False Then
                        ' The first failed upload releases the lock and throws, so files already
                        ' sent stay on the server, and E99 is shown instead of the success message
                        ' S01.
                        CommonLib.clsManage.RemoveUpLockFile(ftp, ftpDefFilePath)


                        ftp.Disconnect()
                        Throw New Exception("アップロード処理に失敗しました。")
                    End If

                    intKensu += 1
                Next

                ProcessInfoSet("サーバーに最後の処理を行っています。")
                CommonLib.clsManage.RemoveUpLockFile(ftp, ftpDefFilePath)

                ' intKensu is zero when every dropped file was skipped as already existing; that
                ' case shows E28 instead of refreshing the list.
                If intKensu > 0 Then
                    ' ツリーのカレントディレクトリをアップロードしたディレクトリに変更
                    Dim node As TreeNode = Nothing
                    For Each node In Me.GetAllNodes(Me.tvDirBrowser.Nodes)
                        Dim t_SelNodePath As String = _SelectNodeFile.Replace("\", "/")
                        If node.Text = t_SelNodePath.Substring(t_SelNodePath.LastIndexOf("/") + 1) Then
                            Me.tvDirBrowser.SelectedNode = node
                            Me.tvDirBrowser.Focus()
                            Exit For
                        End If
                    Next

                    ' ファイル一覧再表示
                    SetFileView(GetFtpServerList(SelectedDir(), True, ftp))


                    ' 右下ファイル一覧クリア
                    SetRirekiFileView()
                    ' ファイル情報クリア
                    SetFileInfo(frmMain.LIST.FILE_VIEW)
                Else
                    ' ツリーのカレントディレクトリをアップロードしたディレクトリに変更
                    Dim node As TreeNode = Nothing
                    For Each node In Me.GetAllNodes(Me.tvDirBrowser.Nodes)
                        Dim t_SelNodePath As String = _SelectNodeFile.Replace("\", "/")
                        If node.Text = t_SelNodePath.Substring(t_SelNodePath.LastIndexOf("/") + 1) Then
                            Me.tvDirBrowser.SelectedNode = node
                            Me.tvDirBrowser.Focus()
                            Exit For
                        End If
                    Next

                    ' 右下ファイル一覧クリア
                    SetRirekiFileView()
                    ' ファイル情報クリア
                    SetFileInfo(frmMain.LIST.FILE_VIEW)
                    ShowMessage("E28", MsgBoxStyle.Exclamation, "ファイル名を変更するなどしてもう一度アップロードしてください。")

                End If

                ' Disconnect runs only on the normal path; the Finally below disposes the object
                ' in every case.
                ftp.Disconnect()
            Finally
                If ftp Is Nothing = False Then
                    ftp.Dispose()
                End If
            End Try

            ' プロセスバーに表記
            ProcessInfoSet(String.Empty)

            Me.Cursor = Cursors.Default

            ' The success message S01 appears only when at least one file was uploaded.
            If intKensu > 0 Then
                ShowMessage("S01", MsgBoxStyle.Information, "")
            End If

        Catch ex As Exception
            ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
        Finally
            ' 一時ディレクトリのアップロード用ロックファイルを削除
            If System.IO.File.Exists(objNewUpLockTxt) Then System.IO.File.Delete(objNewUpLockTxt)

            ProcessInfoSet(String.Empty)
            Me.Cursor = Cursors.Default

            ControlControl(True)
        End Try
    End Sub

    Private Sub lvRirekiFileView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvRirekiFileView.MouseDown
        Try
            ' Hit-tests at the current cursor position rather than the event coordinates. Empty
            ' space always gets _CtxMenu6 (refresh); a right-click on an item gets _CtxMenu4 (view
            ' only); a left-click on an item keeps the current menu.
            Dim t_ClickPos As Point = lvRirekiFileView.PointToClient(Cursor.Position)
            Dim t_LvView As ListViewItem = lvRirekiFileView.GetItemAt(t_ClickPos.X, t_ClickPos.Y)

            If t_LvView Is Nothing Then
                lvRirekiFileView.ContextMenuStrip = _CtxMenu6
            Else
                If e.Button = MouseButtons.Right Then
                    lvRirekiFileView.ContextMenuStrip = _CtxMenu4
                End If
            End If
        Catch ex As Exception
            ' Unlike the other handlers, an error here appears only in the process bar, not in a
            ' message box.
            ProcessInfoSet(ex.Message)
        End Try
    End Sub

    Private Sub lvRirekiFileView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvRirekiFileView.Click
        ' ファイル情報をセット（広域変数にセット）
        Try
            SetFileInfo(frmMain.LIST.RIREKI_VIEW)
        Catch ex As Exception
            ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
        End Try
    End Sub

    Private Sub lblFileInfo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblFileInfo.TextChanged
        ' Any change to the file-info label clears the process-bar text.
        ProcessInfoSet(String.Empty)
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only when attached to an event with AddHandler. It sets
    ''' the _ApplicationEnd flag and then shows a message.
    ''' </summary>
    Private Sub p_Exited(ByVal sender As Object, ByVal e As System.EventArgs)
        _ApplicationEnd = True
        MsgBox("アプリケーション終了")
        Exit Sub
    End Sub

    ''' <summary>
    ''' The order matters: the menus are built before InitDirBrowser assigns _CtxMenu2 to the tree.
    ''' With Mode False, the server synchronisation GetDsManage is skipped. Exceptions are passed on
    ''' to the caller.
    ''' </summary>
    Private Sub InitFormLoad(ByVal objFtp As CommonLib.clsBasp21FtpRequest, Optional ByVal Mode As Boolean = True)

        Try
            ' タイトル変更
            Me.Text = "ＴＤ履歴くん"

            ToolStripBarTipMake()

            Call ContextMenuBuild()

            ' ファイルマネージャーに接続してＤＢの同期を取る
            If Mode = True Then Call GetDsManage(objFtp)

            ' ディレクトリブラウザ初期化
            Call InitDirBrowser()

            ' ファイルブラウザ初期化
            Call InitFileView()

            ' 履歴ファイルビュー初期化
            Call InitRirekiFileView()

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' ToolStripBarの文字づくり
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ToolStripBarTipMake()
        ' Copies each menu item's caption to the matching toolbar button, so the two always show
        ' the same label.
        With Me
            .tsbFile_UpLoad.Text = tsmFile_UpLoad.Text
            .tsbFile_FolderAdd.Text = tsmFile_FolderAdd.Text
            .tsbFile_Delete.Text = tsmFile_Delete.Text
            .tsbFile_ReName.Text = tsmFile_ReName.Text
            .tsbFile_Refresh.Text = tsmFile_Refresh.Text
            .tsbSousa_CheckOut.Text = tsmSousa_CheckOut.Text
            .tsbSousa_CheckIn.Text = tsmSousa_CheckIn.Text
            .tsbSousa_View.Text = tsmSousa_View.Text
            ' チェックアウト取消し
            .tsbSousa_CheckOutCancel.Text = tsmSousa_CheckOutCancel.Text
            .tsbSousa_CheckOutCancelAttack.Text = tsmSousa_CheckOutCancelAttack.Text
            .tsbSousa_Search.Text = tsmSousa_Search.Text
            .tsbSousa_Exit.Text = tsmSousa_Exit.Text
            .tsbHelp_Help.Text = tsmHelp_Help.Text
            .tsbSettei_SysConfig.Text = tsmSettei_SysConfig.Text
        End With
    End Sub

    ''' <summary>
    ''' ポップアップメニュー作成
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ContextMenuBuild()
        '*****************************
        '*** ファイルのポップアップ ***
        '*****************************
        ' File用
        Dim tsm1 As New ToolStripMenuItem("新規アップロード", Nothing, AddressOf tsmFile_UpLoad_Click)
        ' Items with the same caption and handler are created more than once (tsm2/tsm3, tsm4 to
        ' tsm6, tsm11/tsm12) because a ToolStripItem belongs to only one ToolStrip; adding it to a
        ' second menu would move it there.
        tsm1.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U

        Dim tsm2 As New ToolStripMenuItem("新規フォルダ作成", Nothing, AddressOf tsmFile_FolderAdd_Click)
        tsm2.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D
        Dim tsm3 As New ToolStripMenuItem("新規フォルダ作成", Nothing, AddressOf tsmFile_FolderAdd_Click)
        tsm3.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D

        Dim tsm4 As New ToolStripMenuItem("接続･画面更新", Nothing, AddressOf tsmFile_Refresh_Click)
        tsm4.ShortcutKeys = System.Windows.Forms.Keys.F5
        Dim tsm5 As New ToolStripMenuItem("接続･画面更新", Nothing, AddressOf tsmFile_Refresh_Click)
        tsm5.ShortcutKeys = System.Windows.Forms.Keys.F5
        Dim tsm6 As New ToolStripMenuItem("接続･画面更新", Nothing, AddressOf tsmFile_Refresh_Click)
        tsm6.ShortcutKeys = System.Windows.Forms.Keys.F5

        ' ファイルに実行可能なメニュー
        Dim tsm7 As New ToolStripMenuItem("ファイル名変更", Nothing, AddressOf tsmFile_ReName_Click)
        tsm7.ShortcutKeys = System.Windows.Forms.Keys.F2

        Dim tsm8 As New ToolStripMenuItem("既存ファイル削除", Nothing, AddressOf tsmFile_Delete_Click)
        tsm8.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.D

        '------------------------------------------------------
        ' 下段（ファイル一覧）用
        ' チェックアウト
        Dim tsm9 As New ToolStripMenuItem("チェックアウト（ダウンロード・取り出し）", Nothing, AddressOf tsmSousa_CheckOut_Click)
        tsm9.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C

        ' チェックイン
        Dim tsm10 As New ToolStripMenuItem("チェックイン（アップロード・格納）", Nothing, AddressOf tsmSousa_CheckIn_Click)
        tsm10.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q

        ' 参照
        Dim tsm11 As New ToolStripMenuItem("参照のみ", Nothing, AddressOf tsmSousa_View_Click)
        tsm11.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V
        Dim tsm12 As New ToolStripMenuItem("参照のみ", Nothing, AddressOf tsmSousa_View_Click)
        tsm12.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V

        ' Checkoutキャンセルポップアップメニュー
        Dim tsm13 As New ToolStripMenuItem("チェックアウト取消し", Nothing, AddressOf tsmSousa_CheckOutCancel_Click)
        tsm13.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.C

        Dim tsm14 As New ToolStripMenuItem("強制チェックアウト取消し", Nothing, AddressOf tsmSousa_CheckOutCancelAttack_Click)
        tsm14.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.G

        '///////////////////////////////////////
        '/// コンテキストメニュー生成
        '///////////////////////////////////////

        ' (TREE)クリック時コントロールに設定するコンテキストメニュー
        _CtxMenu1 = New ContextMenuStrip
        ' Menus by use: 1 refresh; 2 upload and new folder, set on the tree in InitDirBrowser; 3
        ' the file operations; 4 view only and 6 refresh, both chosen in the history list's
        ' MouseDown handler; 5 refresh and new folder.
        _CtxMenu1.Items.AddRange(New ToolStripMenuItem() {tsm4})
        ' (TREE)ファイル情報が無い場合（クリック）
        _CtxMenu2 = New ContextMenuStrip
        _CtxMenu2.Items.AddRange(New ToolStripMenuItem() {tsm1, tsm2})
        ' (TREE)ファイル情報が有る場合（右クリック）
        _CtxMenu3 = New ContextMenuStrip
        _CtxMenu3.Items.AddRange(New ToolStripMenuItem() {tsm9, tsm10, tsm11, tsm7, tsm13, tsm14})

        ' (ListView)（クリック）
        _CtxMenu4 = New ContextMenuStrip
        _CtxMenu4.Items.AddRange(New ToolStripMenuItem() {tsm12})
        _CtxMenu5 = New ContextMenuStrip
        _CtxMenu5.Items.AddRange(New ToolStripMenuItem() {tsm5, tsm3})

        _CtxMenu6 = New ContextMenuStrip
        _CtxMenu6.Items.AddRange(New ToolStripMenuItem() {tsm6})


    End Sub

    Private Function GetDsConfig() As Boolean

        Dim ret As Boolean = True

        Try
            Dim dr As DataRow
            ' Every setting is read with GetConfig from the ini path under the GetRegistry()
            ' folder into a single new dtConfig row.
            Dim IniPath As String = GetRegistry() + "\Bin\Rireki"

            With _Ds.dtConfig
                ' 一旦すべてクリア
                .AcceptChanges()
                ' 新規行作成
                dr = .NewRow
                dr.Item(.colFtpAddrColumn) = GetConfig("FTP_INFO", "FTP_ADDR", IniPath)     ' FTPサーバー
                dr.Item(.colFtpUserColumn) = GetConfig("FTP_INFO", "FTP_USER", IniPath)     ' ユーザー
                dr.Item(.colFtpPwdColumn) = GetConfig("FTP_INFO", "FTP_PASSWORD", IniPath)     ' パスワード
                ' The passive flag is True only when the ini value is exactly "1".
                dr.Item(.colFtpPasvFlgColumn) = (GetConfig("FTP_INFO", "FTP_PASV_MODE", IniPath) = "1")   ' PasvFlg
                dr.Item(.colTimeZoneColumn) = GetConfig("FTP_INFO", "FTP_TIMEZONE", IniPath)   ' TimeZone

                ' Initから読み込んだ物から Ftpのデフォルトパスを設定する
                dr.Item(.colFtpDefPathColumn) = GetConfig("FTP_INFO", "FTP_DEFAULT_PATH", IniPath) ' Ftpのデフォルトパス
                ' Stores the parent of the default path: "/home/user/" loses its trailing "/" to
                ' become "/home/user"; AtoSLen = 10 - 5 = 5, and Substring(0, 5) gives "/home".
                ' "/home" alone becomes "".
                If dr.Item(.colFtpDefPathColumn).ToString <> "" Then
                    '最後が / の場合
                    If dr.Item(.colFtpDefPathColumn).ToString.Substring(dr.Item(.colFtpDefPathColumn).ToString.Length - 1) = "/" Then
                        dr.Item(.colFtpDefPathColumn) = dr.Item(.colFtpDefPathColumn).ToString.Substring(0, dr.Item(.colFtpDefPathColumn).ToString.Length - 1)
                    End If
                    '後ろから / までの文字数
                    Dim AtoSLen As Integer = dr.Item(.colFtpDefPathColumn).ToString.Length - dr.Item(.colFtpDefPathColumn).ToString.LastIndexOf("/")
                    '文字数をサブストリング
                    dr.Item(.colFtpDefPathColumn) = dr.Item(.colFtpDefPathColumn).ToString.Substring(0, dr.Item(.colFtpDefPathColumn).ToString.Length - AtoSLen)
                End If

                ' Reads the same key again but removes only a trailing "/", so "/home/user/" is
                ' stored here as "/home/user". The drop handler uses this value as the lock folder
                ' and the default target, and the parent value above as the prefix for selected
                ' tree paths.
                dr.Item(.colFtpDefFilePathColumn) = GetConfig("FTP_INFO", "FTP_DEFAULT_PATH", IniPath) ' Ftpのデフォルトパス
                If dr.Item(.colFtpDefFilePathColumn).ToString <> "" Then
                    '最後が / の場合
                    If dr.Item(.colFtpDefFilePathColumn).ToString.Substring(dr.Item(.colFtpDefFilePathColumn).ToString.Length - 1) = "/" Then
                        dr.Item(.colFtpDefFilePathColumn) = dr.Item(.colFtpDefFilePathColumn).ToString.Substring(0, dr.Item(.colFtpDefFilePathColumn).ToString.Length - 1)
                    End If
                End If

                ' NTログインを行う場合にはSamba処理の為に必要
                dr.Item(.colUserNameColumn) = GetConfig("USER_INFO", "USER_NAME", IniPath)  ' ユーザー名
                dr.Item(.colExtensionColumn) = GetConfig("EXTENSION_INFO", "EXTENSION", IniPath)  ' 拡張子

                ' データセットに登録
                ' The row is accepted only after the checks below, so RejectChanges takes an
                ' incomplete row out again.
                .Rows.Add(dr)

                ' 必須項目が入力されているかのチェック
                ' FTPサーバー名
                If dr.Item(.colFtpAddrColumn).ToString = "" Then
                    ' The required fields are checked in the order server, FTP user, password,
                    ' user name; only the first empty one is reported, the new row is rejected and
                    ' the function returns False.
                    ret = False
                    _Ds.dtConfig.RejectChanges()
                    ShowMessage("E07", MsgBoxStyle.Exclamation, "システム設定画面で入力を行ってください")
                    ' ユーザー名
                ElseIf dr.Item(.colFtpUserColumn).ToString = "" Then
                    ret = False
                    _Ds.dtConfig.RejectChanges()
                    ShowMessage("E08", MsgBoxStyle.Exclamation, "システム設定画面で入力を行ってください")
                    ' パスワード
                ElseIf dr.Item(.colFtpPwdColumn).ToString = "" Then
                    ret = False
                    _Ds.dtConfig.RejectChanges()
                    ShowMessage("E09", MsgBoxStyle.Exclamation, "システム設定画面で入力を行ってください")
                    ' ユーザー名
                ElseIf dr.Item(.colUserNameColumn).ToString = "" Then
                    ret = False
                    _Ds.dtConfig.RejectChanges()
                    ShowMessage("E11", MsgBoxStyle.Exclamation, "システム設定画面で入力を行ってください")
                End If

                ' After a rejection there is nothing pending to commit; otherwise this commits the
                ' new complete row.
                .AcceptChanges()
            End With
        Catch ex As Exception
            ' Any exception removes the half-built row before it is rethrown, with its stack trace
            ' kept by the bare Throw.
            _Ds.dtConfig.RejectChanges()
            Throw
        End Try

        Return ret

    End Function

    ''' <summary>
    ''' フォルダのブラウズ用コントロールの初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitDirBrowser()
        ' Clears the tree, allows drops on it and attaches _CtxMenu2, which ContextMenuBuild must
        ' already have created.
        With tvDirBrowser
            ' ノード削除
            .Nodes.Clear()
            ' ドロップ許可
            .AllowDrop = True
            ' コンテキストメニュー設定
            .ContextMenuStrip = _CtxMenu2
        End With
    End Sub


End Class
