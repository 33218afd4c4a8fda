' Implements the main window's life cycle against an FTP server: startup connection and listing,
' close confirmation with cleanup, uploading one new file, and creating a folder. Each server
' operation opens its own clsBasp21FtpRequest in a Using block, starts logging and calls
' FtpConnect before any command. Every handler reads the base paths from row 0 of _Ds.dtConfig,
' which frmMain_Load fills through GetDsConfig, so that call must succeed before the handlers are
' used. The current folder is carried in _SelectNodeFile, and _SelectionFileItem holds the
' file-list item, and both decide where uploads and new folders go. Long operations disable the
' controls with ControlControl(False) and re-enable them in Finally.
Imports System.Data
Imports CommonLib
Imports System.IO

Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " 変数定義 "

    Private _ApplicationEnd As Boolean = False


#End Region

#Region " 初期表示 "

    ''' <summary>
    ''' Creates the data set and wires the custom NodeClick and ListClick events to the same
    ''' handlers as the mouse events, so code can re-run the tree logic by raising NodeClick. Double
    ''' buffering reduces flicker while the tree and list are refilled.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' _Ds must exist before frmMain_Load calls GetDsConfig, because every later handler reads
        ' _Ds.dtConfig.Rows(0).
        _Ds = New Ds()
        ' tsmFile_FolderAdd_Click raises this event through RaiseEvent_NodeClick to refresh the
        ' view after creating a folder.
        AddHandler Me.NodeClick, AddressOf Me.tvDirBrowser_NodeMouseClick
        AddHandler Me.ListClick, AddressOf Me.lvFileView_Click
        Me.DoubleBuffered = True
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)

    End Sub

    '**********************************************************************************
    '*　機能：フォーム起動
    '*   着手：
    '*　  完了：
    '*
    '*    備考：
    '***************************************
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Startup runs in this order: install check, configuration, version check, connection,
        ' form setup, licence check, tree and list filling, history view, and initial folder. Any
        ' exception falls to Catch, which still initialises the form with the False flag, and
        ' Finally always shows the window.
        Try

            SplashScreen.SetInitMessage("")

            ' The form stays hidden while it is being built. Finally makes it visible whatever the
            ' outcome.
            Me.Visible = False

            ' ユニークキーチェック
            If UniqueCodeCheck() <> True Then
                ' Throwing here skips all server work. The Catch block then runs InitFormLoad(ftp,
                ' False) and shows E99 with this text.
                Throw New Exception("インストール情報が正しくありません。" + vbCrLf + _
                                    "必要な情報が失われているか、不正使用の可能性があります。" + vbCrLf + _
                                    "インストーラから再インストールしてください。")
            End If

            Me.Cursor = Cursors.WaitCursor

            'コントロールを使用不能にする
            ControlControl(False)

            ' This is paired with ResumeLayout on the success path, the licence refusal and the
            ' Catch path.
            Me.SuspendLayout()

            ' When GetDsConfig returns False, no version check, connection or listing happens, and
            ' only InitFormLoad(ftp, False) runs on an unconnected request.
            If GetDsConfig() Then
                SplashScreen.SetInitMessage("バージョンアップ情報を取得しています。こちらから情報を送信することはありません。")
                VersionCheck()

                SplashScreen.SetInitMessage("サーバーへ接続しています。")
                ClearLocalTemp()

                ' One connection serves the whole startup sequence. Using disposes it even when an
                ' exception escapes to Catch.
                Using ftp As New clsBasp21FtpRequest
                    With _Ds.dtConfig

                        ' ロギング開始
                        ftp.LoggingStart()

                        ' サーバーへ接続
                        FtpConnect(ftp)
                    End With

                    ' This is the only call that passes a connected request and True. The
                    ' config-failure and error paths pass a fresh request and False.
                    Call InitFormLoad(ftp, True)

                    Call ControlFileTimeCheck(ftp)

                    ' On a licence refusal the method returns early, but Finally still restores
                    ' the cursor, enables the controls and shows the form.
                    If LicenseCheck(ftp) = False Then
                        Call ShowMessage("E39", MsgBoxStyle.Exclamation, "")
                        Me.ResumeLayout(False)
                        Return
                    End If

                    SplashScreen.SetInitMessage("アプリケーションを初期化中です。しばらくお待ちください・・・")

                    ' ファイルと作成者を取得する
                    Call SetDirBrowser(GetFtpServerList(String.Empty, False, ftp), ftp)

                    ' ファイルと作成者を取得する
                    Call SetFileView(GetFtpServerList(SelectedDir(), True, ftp))

                    ' 査定履歴の作成(ZIP解凍)
                    Call SetRirekiFileView()

                    ' _SelectNodeFile is kept without a leading slash, so "/a/b" becomes "a/b".
                    ' The upload handler adds "/" back when it builds server paths.
                    If SelectedDir().StartsWith("/") Then
                        _SelectNodeFile = SelectedDir().Substring(1)
                    Else
                        _SelectNodeFile = SelectedDir()
                    End If

                    '初期表示パス取得
                    Dim rtnPath As String = getInitialDarPath()
                    ' An empty result means no saved folder to restore. The path is saved at close
                    ' by setInitialDarPath.
                    If rtnPath <> "" Then
                        InitialDar(rtnPath)
                    End If

                    SplashScreen.SetInitMessage("準備ができました。画面を起動します。")
                    Call ClearLockFile(ftp)

                End Using

            Else

                Using ftp As New clsBasp21FtpRequest

                    Call InitFormLoad(ftp, False)

                End Using
            End If

            ' Lets pending paint and layout messages run before layout is resumed.
            Application.DoEvents()

            Me.ResumeLayout(False)

        Catch ex As Exception
            Using ftp As New clsBasp21FtpRequest
                Call InitFormLoad(ftp, False)
            End Using
            Application.DoEvents()

            Me.ResumeLayout(False)

            Call ShowMessage("E99", MsgBoxStyle.Exclamation, "フォーム起動時にエラーが発生しました。" + vbCrLf + ex.Message)

        Finally
            ' Runs on every path, including the licence refusal. It waits one second, clears the
            ' status text, restores the cursor and enables the controls.
            Threading.Thread.Sleep(1000)

            ProcessInfoSet(String.Empty)

            Me.Cursor = Cursors.Default

            'コントロールを使用可能にする
            ControlControl(True)

            Me.Visible = True
            ' Setting TopMost to True and then False brings the window to the front without
            ' leaving it always on top.
            Me.TopMost = True
            Me.TopMost = False
            Me.Activate()

        End Try

    End Sub

#End Region

#Region " 終了 "
    '**********************************************************************************
    '*　機能：フォーム終了（ロックファイルを削除してから終了）
    '*   着手：
    '*　  完了：
    '*
    '*    備考：
    '***************************************
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' The same variable is passed to ControlFileCheck and then used as the server file name to
        ' remove. Its value is whatever it holds after that call.
        Dim upFile As String

        ' While _isClose is False, every close request is cancelled before any prompt appears.
        Try
            If _isClose = False Then
                e.Cancel = True
                Exit Sub
            End If

            Me.msMenuBar.Select()

            ' A user with checkouts gets the Q08 warning, and everyone else gets the plain Q13
            ' confirmation. Cancel on either keeps the form open.
            If HasMyCheckouts() Then

                If ShowMessage("Q08", MsgBoxStyle.OkCancel, "") = MsgBoxResult.Cancel Then
                    e.Cancel = True
                    Exit Sub
                End If

            Else

                ' 終了してもいいですか？
                If ShowMessage("Q13", MsgBoxStyle.OkCancel, "") = MsgBoxResult.Cancel Then
                    e.Cancel = True
                    Exit Sub
                End If

            End If
        Catch ex As Exception
            'エラーログを作成する
            ProcessInfoSet(ex.Message)
        End Try

        '初期表示パス設定
        setInitialDarPath()

        ' From here on the close is committed. Finally disposes the form even if cleanup throws.
        Try
            ' ローカルの仮作成したテンポラリーファイルをすべて削除
            Dim localFilePath As String = clsFunc.GetRegistry() + "\Temp\"

            ' Each local temp file is deleted only if present, so a missing file is skipped
            ' silently.
            If File.Exists(localFilePath & "ManagementFile.csv") Then
                File.Delete(localFilePath & "ManagementFile.csv")
            End If

            If File.Exists(localFilePath & "ManagementFileLock.txt") Then
                File.Delete(localFilePath & "ManagementFileLock.txt")
            End If

            If File.Exists(localFilePath & "NewUploadLock.txt") Then
                File.Delete(localFilePath & "NewUploadLock.txt")
            End If


            'アップロード中ファイルの初期化
            upFile = ""

            Dim kakunouPath As String = String.Empty
            Dim RirekikakunouPath As String = String.Empty

            Me.Cursor = Cursors.WaitCursor

            'コントロールを使用不能にする
            ControlControl(False)

            'コントロールファイルのアップロード中チェック
            With _Ds.dtConfig

                ' Reading Rows(0) throws if the configuration table is empty. Finally still
                ' disposes the form in that case.
                kakunouPath = .Rows.Item(0).Item(.colFtpDefPathColumn).ToString
                RirekikakunouPath = .Rows.Item(0).Item(.colFtpDefFilePathColumn).ToString

            End With

            ' When the check returns True, the file named by upFile is removed from the folder in
            ' colFtpDefFilePathColumn. For example, with upFile "a.txt" the removed path is
            ' RirekikakunouPath & "/a.txt".
            If ControlFileCheck(upFile, Nothing) Then

                Using ftp As New clsBasp21FtpRequest
                    ' ロギング開始
                    ftp.LoggingStart()

                    ' サーバーへ接続
                    FtpConnect(ftp)

                    ftp.ExecRemove(RirekikakunouPath & "/" & upFile)
                End Using

            End If

        Finally

            Me.Dispose()

        End Try

    End Sub

#End Region

#Region "アップロード"


    '**********************************************************************************
    '*　機能：アップロード
    '*   着手：
    '*　  完了：
    '*
    '*    備考：
    '***************************************
    Private Sub tsmFile_UpLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmFile_UpLoad.Click, tsbFile_UpLoad.Click

        ' Declared outside Try so that Finally can delete the local lock copy on every exit,
        ' including exceptions.
        Dim localLockFilePath As String = String.Empty

        Try

            ' 選択された　ファイルのブラウズ画面を作成する
            Dim openFileDlg As New System.Windows.Forms.OpenFileDialog()

            openFileDlg.FileName = String.Empty
            openFileDlg.InitialDirectory = "C:\"
            openFileDlg.Filter = String.Empty
            openFileDlg.FilterIndex = 2
            openFileDlg.Title = "新たにアップロードするファイルを選択してください。"
            openFileDlg.Multiselect = False
            openFileDlg.RestoreDirectory = True

            ' The licence is checked before any dialog, and a refusal shows E39 and stops.
            If LicenseCheck(Nothing) = False Then
                Call ShowMessage("E39", MsgBoxStyle.Exclamation, "")
                Return
            End If

            ' ノードを追いかけるためのObjectの作成
            Dim node As TreeNode = Nothing

            ' Selects the first tree node whose Text equals the last segment of _SelectNodeFile.
            ' For example, "docs\sub" becomes "docs/sub", whose last segment is "sub". Folders
            ' with the same name in other branches lose to the first one returned by GetAllNodes.
            For Each node In Me.GetAllNodes(tvDirBrowser.Nodes)
                ' ノード垂れ流し中... 
                ' node.Text に 表示したいノード名称 が入る

                If node.Text = _SelectNodeFile.Replace("\", "/").Substring(_SelectNodeFile.Replace("\", "/").LastIndexOf("/") + 1) Then
                    tvDirBrowser.SelectedNode = node

                    Exit For
                End If
            Next

            If openFileDlg.ShowDialog() = DialogResult.OK Then

                ' ユーザーが[ファイルを開く] ボタンをクリックしたときの処理
                ' OpenFileDialogオブジェクトの FileNameプロパティにはオフィス文書のファイル名が入ります。

                Dim rtnPath As String = _Ds.dtConfig.Rows(0).Item(_Ds.dtConfig.colFtpDefPathColumn).ToString
                Dim lockPath As String = _Ds.dtConfig.Rows(0).Item(_Ds.dtConfig.colFtpDefFilePathColumn).ToString
                Dim selectPath As String = rtnPath
                Dim SelectedNodeString As String = ""
                ' Picks the target folder. selectPath is the configured base plus either the
                ' selected file's path or "/" & _SelectNodeFile. SelectedNodeString is used only
                ' for the Q04 confirmation text.
                If lvFileView.Focused Then
                    ' ファイル一覧にフォーカスがある場合
                    If Not _SelectionFileItem Is Nothing Then
                        'ファイル一覧でファイルかディレクトリをダブルクリックした時
                        _SelectionFileItem.Selected = True
                        ' A non-empty first column marks a real file item. An empty one is the row
                        ' for the shown folder or the root.
                        If lvFileView.Items(lvFileView.SelectedItems(0).Index).SubItems(0).Text.Length > 0 Then
                            ' 選択されたのファイルの場合
                            selectPath &= SelectedFile("")
                            SelectedNodeString = SelectedFile("")
                        Else
                            ' 表示フォルダ、あるいはルートフォルダをダブルクリックした時
                            selectPath &= "/" & _SelectNodeFile.Replace("\", "/")
                            SelectedNodeString = _SelectNodeFile.Replace("\", "/")
                        End If
                    Else
                        ' ファイル一覧の背景がクリックされた場合
                        selectPath &= "/" & _SelectNodeFile.Replace("\", "/")
                        SelectedNodeString = _SelectNodeFile.Replace("\", "/")
                    End If

                ElseIf tvDirBrowser.Focused Then
                    ' ディレクトリ一覧にフォーカスがある場合
                    selectPath &= "/" & _SelectNodeFile.Replace("\", "/")
                    SelectedNodeString = _SelectNodeFile.Replace("\", "/")

                Else
                    selectPath &= "/" & _SelectNodeFile.Replace("\", "/")
                    SelectedNodeString = _SelectNodeFile.Replace("\", "/")

                End If

                ' Adds a leading slash for display, so "docs/sub" is shown as "/docs/sub".
                If SelectedNodeString.Substring(0, 1) <> "/" Then
                    SelectedNodeString = "/" & SelectedNodeString
                End If

                Dim shname As String = openFileDlg.FileName
                ' Keeps only the file name, e.g. "C:\work\a.txt" becomes "a.txt".
                Dim shname2 As String = System.IO.Path.GetFileName(shname)

                Dim upFileName As String = shname2
                Dim upFileNameLengthCheck As String = shname2
                Dim maeStr As String = upFileName.Substring(0, 1)
                Dim atoStr As String = upFileName.Substring(upFileName.Length - 1, 1)

                '先頭文字、あるいは最終文字が"."だとエラー
                If maeStr = "." Or atoStr = "." Then
                    Call ShowMessage("E40", MsgBoxStyle.Critical, upFileName)
                    Return
                End If

                '絶対パス255文字
                upFileNameLengthCheck = _SelectNodeFile & "\" & upFileName

                '文字数チェック
                If upFileNameLengthCheck.Length > 255 Then
                    Call ShowMessage("E42", MsgBoxStyle.Critical, upFileNameLengthCheck)
                    Return
                End If

                If shname.Substring(shname.Length - 1) = "." Then
                    Call ShowMessage("E37", MsgBoxStyle.OkOnly, "")
                    shname2 = shname2.Substring(0, shname2.Length - 1)
                End If

                ' Cancelling here exits before any connection or lock exists.
                If ShowMessage("Q04", MsgBoxStyle.OkCancel, SelectedNodeString) = MsgBoxResult.Cancel Then Exit Sub

                ProcessInfoSet("サーバーに接続しています。")

                ControlControl(False)

                Using ftp As New clsBasp21FtpRequest
                    ' ロギング開始
                    ftp.LoggingStart()

                    ' サーバーへ接続
                    With _Ds.dtConfig

                        FtpConnect(ftp)

                        ' Local copy of the lock file. It is uploaded to lockPath and deleted in
                        ' Finally.
                        localLockFilePath = clsFunc.GetRegistry() & "\Temp\NewUploadLock.txt"

                        Dim uselockUID As String = String.Empty

                        ' The lock lives in the initial folder (lockPath), as for the drop
                        ' uploads, not in the target folder, so only one upload at a time is
                        ' allowed across all users and folders. Once the lock is uploaded, every
                        ' exit path below must call RemoveUpLockFile (duplicate name, failed
                        ' upload, success), or other users stay blocked by E34.
                        If clsManage.IsExistUpLockFile(ftp, lockPath, localLockFilePath, uselockUID) Then
                            ' すでに使用中の場合は中止

                            ftp.Disconnect()

                            Call ShowMessage("E34", MsgBoxStyle.Exclamation, "")

                            Exit Sub

                        Else
                            ' ファイル操作用のロックファイルを作成
                            CreateUpLockFile(localLockFilePath)
                            ' A failed lock upload throws, so Catch shows E99 with the message.
                            If Not ftp.ExecUpLoad(lockPath, localLockFilePath) Then
                                ftp.Disconnect()

                                ' ロックファイルのアップロードに失敗
                                Throw New Exception("アップロード処理に失敗しました。(NewUploadLock)")
                            End If

                        End If

                        ' アップロードしようとしているファイルがすでにあるかのチェック
                        If ftp.GetDirListForExist(selectPath, shname2) Then
                            Call ShowMessage("E28", MsgBoxStyle.Exclamation, vbCrLf + "処理を終了します。")
                            clsManage.RemoveUpLockFile(ftp, lockPath)

                            ftp.Disconnect()
                            Exit Sub
                        End If

                        ProcessInfoSet("アップロード中...　")

                        If shname.Substring(shname.Length - 1) = "." Then
                            System.IO.File.Move(shname, clsFunc.GetRegistry() & "\Temp\" & shname2)
                            If Not ftp.ExecUpLoad(selectPath, clsFunc.GetRegistry() & "\Temp\" & shname2) Then
                                System.IO.File.Delete(clsFunc.GetRegistry() & "\Temp\" & shname2)
                                clsManage.RemoveUpLockFile(ftp, lockPath)
                                ftp.Disconnect()
                                Throw New Exception(ftp.Reply)
                            End If
                            System.IO.File.Delete(clsFunc.GetRegistry() & "\Temp\" & shname2)
                        Else
                            ' Uploads the chosen local file into selectPath. On failure the lock
                            ' is released first, then the server reply becomes the E99 message.
                            If Not ftp.ExecUpLoad(selectPath, openFileDlg.FileName) Then

                                clsManage.RemoveUpLockFile(ftp, lockPath)
                                ftp.Disconnect()

                                Throw New Exception(ftp.Reply)
                            End If
                        End If

                    End With

                    ProcessInfoSet("サーバーに最後の処理を行っています。")

                    ' The lock is released before the list refresh, so a listing error does not
                    ' leave other users blocked.
                    clsManage.RemoveUpLockFile(ftp, lockPath)

                    ' Refreshes the file list for the currently selected folder over the same
                    ' connection.
                    SetFileView(GetFtpServerList(SelectedDir(), True, ftp))

                    ftp.Disconnect()

                End Using

                ProcessInfoSet(String.Empty)
                Call ShowMessage("S01", MsgBoxStyle.Information, "")

            End If

        Catch ex As Exception
            Call ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
        Finally

            ' Removes the local lock copy whether the upload succeeded, was refused or threw.
            If File.Exists(localLockFilePath) Then
                File.Delete(localLockFilePath)

            End If

            ProcessInfoSet(String.Empty)
            ControlControl(True)
        End Try
    End Sub
#End Region

#Region " フォルダの作成 "
    '**********************************************************************************
    '*　機能：新規フォルダ作成　ボタン　クリック
    '*   着手：
    '*　  完了：
    '*
    '*    備考：
    '***************************************
    Private Sub tsmFile_FolderAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmFile_FolderAdd.Click, tsbFile_FolderAdd.Click

        ' Asks for confirmation, decides the parent folder from focus and selection, asks for a
        ' name, checks for a duplicate, creates the folder and refreshes the tree, list and
        ' history views.
        Try
            'フォルダ作成時に全コントロールを無効にする
            If LicenseCheck(Nothing) = False Then
                Call ShowMessage("E39", MsgBoxStyle.Exclamation, "")
                Return
            End If

            If ShowMessage("Q12", MsgBoxStyle.OkCancel, "") = MsgBoxResult.Cancel Then Exit Sub

            Dim folderForPath As String = String.Empty

            ' Decides the parent folder. A selected list item gives its file path, a blank list
            ' area gives SelectedDir(), a tree selection gives SelectedDir(), and a blank tree
            ' click gives the root (empty). With neither control focused, nothing happens.
            If lvFileView.Focused Then
                ' ファイル一覧がフォーカスを持っている状態なら

                If Not _SelectionFileItem Is Nothing Then
                    ' ファイル一覧のアイテムをダブルクリックした時は
                    _SelectionFileItem.Selected = True
                    folderForPath = SelectedFile("").Replace("\", "/")
                Else
                    ' ファイル一覧の空白部分が選択された場合は
                    folderForPath = SelectedDir().Replace("\", "/")

                End If

            ElseIf tvDirBrowser.Focused Then
                ' ディレクトリ一覧がフォーカスを持っている状態なら

                If Not _isDirBlancClick Then
                    ' ファイル一覧のアイテムをダブルクリックした時は
                    folderForPath = SelectedDir().Replace("\", "/")
                Else
                    ' ディレクトリ一覧の空白部分が選択された場合は
                    ' 選択されるのは、必ずルートと同じとする
                    folderForPath = String.Empty
                End If

            Else
                Exit Sub
            End If

            ' Joins the base and the parent. For example, base "/home" plus "/docs" gives
            ' "/home/docs", and the root gives just "/home".
            Dim rtnPath As String = _Ds.dtConfig.Rows(0).Item(_Ds.dtConfig.colFtpDefPathColumn).ToString & folderForPath

            ' 追加するディレクトリ名の入力
            Dim inputString As String = String.Empty

            Try
                'フォーム作成　
                Dim frm_Folder As New frmNameInput
                frm_Folder.OptionMode = frmNameInput._OPTION.FOLDER

                ' Shows a root label when the parent is the top level, and otherwise pre-fills the
                ' parent path.
                If String.Empty.Equals(folderForPath) Then
                    frm_Folder.UmeChar = "（最上位階層）" '入力欄の初期表示
                Else
                    '入力欄に選択しているフォルダを初期表示
                    frm_Folder.UmeChar = folderForPath
                End If

                'ダイアログ表示
                frm_Folder.ShowDialog()


                ' Cancel returns before any connection. A result other than OK or Cancel leaves
                ' inputString empty.
                If frm_Folder.DialogResult = DialogResult.Cancel Then
                    frm_Folder.Dispose()
                    Return
                End If

                If frm_Folder.DialogResult = DialogResult.OK Then
                    '入力された名前を格納
                    inputString = frm_Folder.ReturnName
                    frm_Folder.Dispose()
                End If
            Catch ex As Exception
                ' Rethrows to the outer Catch, which shows E99.
                Throw
            End Try

            ProcessInfoSet("フォルダを作成しています。")
            ControlControl(False)

            Using ftp As New clsBasp21FtpRequest
                ' ロギング開始
                ftp.LoggingStart()

                With _Ds.dtConfig

                    ' サーバーへ接続
                    FtpConnect(ftp)

                    ' すでに同名のフォルダがないかチェック
                    If ftp.GetDirListForExist(rtnPath, inputString) Then
                        Call ShowMessage("E16", MsgBoxStyle.Exclamation, "")
                        Exit Sub

                    End If

                    ' Creates rtnPath & "/" & name, for example "/home/docs/new". A failure throws
                    ' the server reply as the E99 message.
                    If Not ftp.CreateDir(rtnPath & "/" & inputString) Then
                        ftp.Disconnect()
                        Throw New Exception(ftp.Reply)
                    End If

                    ProcessInfoSet("最新情報を取得しています。")
                    ' Refreshes the list for the parent folder so the new folder appears at once.
                    SetFileView(GetFtpServerList(rtnPath, True, ftp))

                    Dim selectNode As TreeNode()
                    ' Nodes.Find matches node keys (Name) in all descendants, so tree nodes must
                    ' be keyed by full server path. If nothing matches, selectNode(0) throws and
                    ' E99 is shown.
                    selectNode = tvDirBrowser.Nodes.Find(rtnPath, True)


                    ' 同じノード名の配下で作成された後、開いているフォルダが同じノードだった場合
                    ' ノードクリックイベントは発生しないので、tvDirBrowserのイベントを飛ばしておく
                    _TempNode = Nothing
                    Me.RaiseEvent_NodeClick(New TreeNodeMouseClickEventArgs(selectNode(0), Windows.Forms.MouseButtons.Left, 0, 0, 0))
                    _TempNode = selectNode(0)

                    ' The history view and file details are refreshed after the node-click handler
                    ' has updated the selection.
                    SetRirekiFileView()
                    SetFileInfo(LIST.FILE_VIEW)

                End With
            End Using


            ProcessInfoSet(String.Empty)
            Call ShowMessage("S01", MsgBoxStyle.Information, "")

        Catch ex As Exception
            Call ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
        Finally
            ProcessInfoSet(String.Empty)
            ControlControl(True)
        End Try
    End Sub

#End Region


#Region " 変換スタンドアロン "

#End Region

End Class
