' Builds and refreshes the main window's FTP file browser: a folder tree, a file list and a
' history list, plus the local temporary files used for the shared management file and the lock
' files. DispRemake runs a refresh in a fixed order: it disables the controls, resets both list
' views and opens one FTP connection. It then loads the management rows into _Ds.dtManage through
' GetDsManage, fills the tree with SetDirBrowser and lists the selected folder's files with
' SetFileView, re-enabling the controls in its Finally. All server paths come from the first row
' of _Ds.dtConfig, and every local temporary file lives in the Temp folder under the path
' clsFunc.GetRegistry returns. Folder listings arrive as one tab-separated string from
' GetFtpServerList, and tree paths use backslashes that SelectedDir and SelectedFile turn into
' slash-separated server paths.
Imports CommonLib
Imports System.IO
Imports System.Text

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '-------------------------------------------------
    '----- フォーム変数宣言
    '-------------------------------------------------
    '----- DataSet

    '-------------------------------------------------
    '----- Private変数宣言
    '-------------------------------------------------
    '----- クローズ処理中かどうか

    '----- コンテキストメニュー

    '-------------------------------------------------
    '----- Private関数定義
    '-------------------------------------------------
    ''' <summary>
    ''' 機能　：ファイルビューヘッダの初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitFileView()
        '---------------------------------------------
        '----- 変数定義(S)
        Dim columnHeader1 As System.Windows.Forms.ColumnHeader
        Dim columnHeader2 As System.Windows.Forms.ColumnHeader
        Dim columnHeader3 As System.Windows.Forms.ColumnHeader
        Dim columnHeader4 As System.Windows.Forms.ColumnHeader
        Dim columnHeader5 As System.Windows.Forms.ColumnHeader
        Dim columnHeader6 As System.Windows.Forms.ColumnHeader
        Dim columnHeader7 As System.Windows.Forms.ColumnHeader
        Dim columnHeader8 As System.Windows.Forms.ColumnHeader
        '変数定義(E)
        '---------------------------------------------

        With Me.lvFileView
            '-----------------------------------------
            '----- プロパティ設定(S)
            '----- リストビュー行全体選択
            .FullRowSelect = True
            '----- 複数選択
            .MultiSelect = False
            '----- 枠線制御
            .GridLines = False
            '----- ソート制御
            .Sorting = Windows.Forms.SortOrder.None
            '----- 表示型設定
            .View = View.Details
            '----- 選択状態保持制御

            .HideSelection = False
            '----- ドラッグアンドドロップを許可します。
            .AllowDrop = True

            '----- コンテキストメニュー
            .ContextMenuStrip = _CtxMenu3
            'プロパティ設定(E)
            '-----------------------------------------

            '-----------------------------------------
            '----- ヘッダ定義(S)
            columnHeader1 = New System.Windows.Forms.ColumnHeader
            columnHeader2 = New System.Windows.Forms.ColumnHeader
            columnHeader3 = New System.Windows.Forms.ColumnHeader
            columnHeader4 = New System.Windows.Forms.ColumnHeader
            columnHeader5 = New System.Windows.Forms.ColumnHeader
            columnHeader6 = New System.Windows.Forms.ColumnHeader
            columnHeader7 = New System.Windows.Forms.ColumnHeader
            columnHeader8 = New System.Windows.Forms.ColumnHeader

            '----- アイコン表示サイズ
            columnHeader1.Text = ""
            columnHeader1.Width = 23
            '----- ファイル名
            columnHeader2.Text = "ファイル名"
            columnHeader2.Width = 320
            '----- 更新日時
            columnHeader3.Text = "更新日時"
            columnHeader3.Width = 152
            '----- チェックアウトユーザー
            columnHeader4.Text = "編集中ユーザー名"
            columnHeader4.Width = 70
            '----- ロック日時
            columnHeader5.Text = "チェックアウト日時"
            columnHeader5.Width = 152
            '----- コメント
            columnHeader6.Text = "コメント"
            ' A width of 0 keeps the comment column, so subitem index 6 still exists for every
            ' row, but hides it from the user.
            columnHeader6.Width = 0
            '----- 最終更新者
            columnHeader7.Text = "最終更新者"
            columnHeader7.Width = 90
            '----- サイズ
            columnHeader8.Text = "サイズ"
            columnHeader8.Width = 80
            columnHeader8.TextAlign = HorizontalAlignment.Right

            ' Columns are added in this order, not in header-number order: icon, file name, size,
            ' update time, editing user, checkout time, comment, last updater. SetFileView fills
            ' subitems by position, so index 2 is the size column and index 7 the last updater;
            ' reordering this array shifts the data in every row.
            Dim colHead() As System.Windows.Forms.ColumnHeader = New ColumnHeader(7) {columnHeader1, _
                            columnHeader2, columnHeader8, columnHeader3, columnHeader4, _
                           columnHeader5, columnHeader6, columnHeader7}
            ' Clearing first matters because DispRemake calls this on every refresh; without it
            ' the headers would be appended again each time.
            .Columns.Clear()
            .Columns.AddRange(colHead)
            'ヘッダ定義(E)
            '-----------------------------------------
        End With
    End Sub

    ''' <summary>
    ''' 機能　：履歴ファイルビューヘッダの初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitRirekiFileView()
        '---------------------------------------------
        '----- 変数定義(S)
        Dim columnHeader1 As System.Windows.Forms.ColumnHeader
        Dim columnHeader2 As System.Windows.Forms.ColumnHeader
        Dim columnHeader3 As System.Windows.Forms.ColumnHeader
        Dim columnHeader4 As System.Windows.Forms.ColumnHeader
        Dim columnHeader5 As System.Windows.Forms.ColumnHeader
        Dim columnHeader6 As System.Windows.Forms.ColumnHeader
        '変数定義(E)
        '---------------------------------------------

        With Me.lvRirekiFileView
            '-----------------------------------------
            '----- プロパティ設定(S)
            '----- リストビュー行全体選択
            .FullRowSelect = True
            '----- 複数選択
            .MultiSelect = False
            '----- 枠線制御
            .GridLines = False
            '----- ソート制御
            .Sorting = Windows.Forms.SortOrder.None
            '----- 表示型設定
            .View = View.Details

            '----- コンテキストメニュー
            .ContextMenuStrip = _CtxMenu4
            'プロパティ設定(E)
            '-----------------------------------------

            '-----------------------------------------
            '----- ヘッダ定義(S)
            columnHeader1 = New System.Windows.Forms.ColumnHeader
            columnHeader2 = New System.Windows.Forms.ColumnHeader
            columnHeader3 = New System.Windows.Forms.ColumnHeader
            columnHeader4 = New System.Windows.Forms.ColumnHeader
            columnHeader5 = New System.Windows.Forms.ColumnHeader
            columnHeader6 = New System.Windows.Forms.ColumnHeader

            '----- アイコン表示サイズ
            columnHeader1.Text = ""
            columnHeader1.Width = 23
            '----- ファイル名
            columnHeader2.Text = "ファイル名"
            columnHeader2.Width = 320
            '----- 更新日時
            columnHeader3.Text = "更新日時"
            columnHeader3.Width = 152
            '----- コメント
            columnHeader4.Text = "コメント"
            columnHeader4.Width = 170
            '----- 最終更新者
            columnHeader5.Text = "最終更新者"
            columnHeader5.Width = 90
            '----- サイズ
            columnHeader6.Text = "サイズ"
            columnHeader6.Width = 80
            columnHeader6.TextAlign = HorizontalAlignment.Right

            ' The final order is icon, file name, size, update time, comment, last updater, so the
            ' size header sits third even though it is created last.
            Dim colHead() As System.Windows.Forms.ColumnHeader = New ColumnHeader(5) {columnHeader1, _
                            columnHeader2, columnHeader6, columnHeader3, columnHeader4, columnHeader5}
            ' As in InitFileView, clearing keeps repeated refreshes from duplicating the headers.
            .Columns.Clear()
            .Columns.AddRange(colHead)
            'ヘッダ定義(E)
            '-----------------------------------------
        End With
    End Sub

    '-------------------------------------------------
    '----- Public関数定義
    '-------------------------------------------------
    '------------------------------------------------------------------------
    '機能     : 画面のコントロール制御
    '
    '返り値   : なし
    '
    '機能説明 : 画面上のコントロールの使用可・不可制御を行う。
    '　　　　　： 
    '
    '備考     : なし
    '------------------------------------------------------------------------
    Public Sub ControlControl(ByVal isEnable As Boolean)
        Try
            ' _isClose simply mirrors the enabled state, so it is False while DispRemake holds the
            ' controls disabled and True again after its Finally.
            _isClose = isEnable

            '----- メニューバー
            Me.msMenuBar.Enabled = isEnable
            '----- ツールバー
            Me.tsToolBar.Enabled = isEnable
            '----- ディレクトリ選択
            Me.tvDirBrowser.Enabled = isEnable
            '----- ファイルビュー
            Me.lvFileView.Enabled = isEnable
            '----- 履歴ファイルビュー
            Me.lvRirekiFileView.Enabled = isEnable

            ' The tree is also greyed to RGB 229,229,229 while disabled and set back to white when
            ' enabled, a visible cue beyond the Enabled flag.
            If isEnable = False Then
                Me.tvDirBrowser.BackColor = Color.FromArgb(229, 229, 229)
            Else
                Me.tvDirBrowser.BackColor = Color.White
            End If
        Catch ex As Exception
            ' A failure is only shown in the status text, so a caller such as DispRemake's Finally
            ' never receives an exception from here.
            Call ProcessInfoSet(ex.Message)
        End Try
    End Sub

    '------------------------------------------------------------------------
    '機能     : アプリケーション終了
    '
    '返り値   : なし
    '
    '機能説明 : アプリケーションを終了する。
    '　　　　　： 
    '
    '備考     : なし
    '------------------------------------------------------------------------
    Private Sub FormClose()
        Try
            ' Errors raised while closing are shown in the status text rather than passed to the
            ' caller.
            Me.Close()
        Catch ex As Exception
            Call ProcessInfoSet(ex.Message)
        End Try
    End Sub

    '------------------------------------------------------------------------
    '機能     : 表示情報の再作成
    '
    '返り値   : なし
    '
    '機能説明 : 画面の表示情報を全て取得する。
    '　　　　　： 
    '
    '備考     : なし
    '------------------------------------------------------------------------
    Public Sub DispRemake()
        Try
            ' Status text and the wait cursor are set first so the user sees progress through the
            ' long FTP round trips that follow.
            Call Me.ProcessInfoSet("最新情報を取得しています。しばらくお待ちください。")
            Me.Cursor = Cursors.WaitCursor

            '----- 画面のコントロール制御
            Call Me.ControlControl(False)

            '----- ファイルビューの情報を削除
            Call Me.lvFileView.Items.Clear()
            '----- 履歴ビューの情報を削除
            Call Me.lvRirekiFileView.Items.Clear()
            '----- ファイル情報を削除
            Me.lblFileInfo.Text = String.Empty

            '----- ディレクトリビューの初期化
            Call Me.InitDirBrowser()
            '----- ファイルビューの初期化
            Call Me.InitFileView()
            '----- 履歴ファイルビューの初期化
            Call Me.InitRirekiFileView()

            '----- 描画停止
            Call Me.SuspendLayout()

            ' One connection is opened here and passed to every listing call below, so
            ' GetFtpServerList reuses it instead of connecting once per folder; Using disposes it
            ' when the block ends, including on error.
            Using objFtp As New clsBasp21FtpRequest
                With _Ds.dtConfig
                    '----- ロギング開始
                    Call objFtp.LoggingStart()

                    '----- FTPサーバーに接続
                    Call Me.FtpConnect(objFtp)
                End With

                '----- 管理ファイルの取得
                Call _Ds.dtManage.Clear()
                ' dtManage is cleared just before this call, so the management rows are rebuilt
                ' from the server file on each refresh; if GetDsManage has to create a new file,
                ' CreateManageFile writes it from this now-empty table, giving a file with no
                ' lines.
                Call Me.GetDsManage(objFtp)

                '----- 選択ディレクトリの設定
                Me._SelectNodeFile = _Ds.dtConfig.Rows(0).Item(_Ds.dtConfig.colFtpDefFilePathColumn).ToString

                '----- ディレクトリ階層ビューへのデータセット
                Call Me.ProcessInfoSet("フォルダーツリーの情報を取得しています。")
                ' An empty subfolder lists the top-level folders under the configured default
                ' path; SetDirBrowser then selects the first node, and that node is what
                ' SelectedDir returns on the next line.
                Call Me.SetDirBrowser(GetFtpServerList(String.Empty, False, objFtp), objFtp)

                '----- ファイルビューへのデータセット
                Call Me.ProcessInfoSet("ファイルビュー情報を取得しています。")
                ' This must run after SetDirBrowser, because SelectedDir reads the tree's selected
                ' node and would fail if no node were selected.
                Call Me.SetFileView(Me.GetFtpServerList(Me.SelectedDir, True, objFtp))

                '----- 履歴ビューへのデータセット
                Call Me.ProcessInfoSet("履歴情報を取得しています。")
                Call Me.SetRirekiFileView()

                ' The folder is stored without its leading slash, e.g. SelectedDir "/docs/sub"
                ' becomes "docs/sub".
                If SelectedDir().StartsWith("/") Then
                    Me._SelectNodeFile = SelectedDir().Substring(1)
                Else
                    Me._SelectNodeFile = SelectedDir()
                End If
            End Using

            Call Me.ProcessInfoSet("画面を更新しています。")
            ' DoEvents lets pending paint and input messages run before layout resumes.
            Application.DoEvents()

            '----- 描画再開
            Call Me.ResumeLayout(False)

            Call Me.ProcessInfoSet("最新情報に更新しました。")
        Catch ex As Exception
            Call Me.ResumeLayout(False)
            ' Layout is resumed here too, then the error is rethrown wrapped in a refresh message;
            ' the Finally still restores the cursor and re-enables the controls.
            Throw New Exception("最新情報取得中にエラーが発生しました。" & vbCrLf & ex.Message)
        Finally
            '----- マウス・・・
            Me.Cursor = Cursors.Default

            '----- 画面のコントロール制御
            Call Me.ControlControl(True)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the shared management file from the server into _Ds.dtManage. When it cannot be read
    ''' and is not on the server, the user may create it: an empty file is written locally, uploaded
    ''' with a .bak copy and read back. Cancelling or a failed upload ends with the original
    ''' exception rethrown.
    ''' </summary>
    Private Sub GetDsManage(ByVal objFtp As clsBasp21FtpRequest)
        Try
            Dim dt As DataTable = Nothing
            ' Example: a default file path of /share gives /share/ManagementFile.csv on the
            ' server, with a local working copy of the same name in the Temp folder.
            Dim FtpFilePath As String = _Ds.dtConfig.Rows(0).Item(_Ds.dtConfig.colFtpDefFilePathColumn).ToString() & "/ManagementFile.csv"
            Dim LocalFile As String = clsFunc.GetRegistry() & "\Temp\ManagementFile.csv"

            Try
                ' A failure here leads to the create prompt only when the file is not on the
                ' server; a file that is there but could not be read is not replaced, and the
                ' error is rethrown.
                dt = clsManage.GetManagementFile(objFtp, FtpFilePath, LocalFile)

            Catch ex As Exception
                '----- 管理ファイルが存在しない場合
                ex = Nothing
                If objFtp.GetDirListForExist(_Ds.dtConfig.Rows(0).Item(_Ds.dtConfig.colFtpDefFilePathColumn).ToString(), "ManagementFile.csv") Then Throw
                ' Q16 asks whether to create the file; Cancel shows S04 and leaves through the
                ' same rethrow, so DispRemake reports the refresh as failed.
                If clsFunc.ShowMessage("Q16", MsgBoxStyle.OkCancel, "") = MsgBoxResult.Cancel Then
                    Call clsFunc.ShowMessage("S04", MsgBoxStyle.OkOnly, "")
                    Throw
                End If
                Call CreateManageFile()
                ' The .bak copy is taken before the upload; File.Copy here does not overwrite, so
                ' a .bak left by an earlier run must already be gone, and ClearLocalTemp is what
                ' deletes it.
                File.Copy(LocalFile, LocalFile & ".bak")

                '----- アップロード処理
                If objFtp.ExecUpLoad(_Ds.dtConfig.Rows(0).Item(_Ds.dtConfig.colFtpDefFilePathColumn).ToString(), LocalFile) = True Then
                    Call clsFunc.ShowMessage("S03", MsgBoxStyle.OkOnly, "")
                    ' The newly uploaded file is read back through the same call as a normal load,
                    ' so dt is filled the same way in both cases; the .bak copy is uploaded only
                    ' after that.
                    dt = clsManage.GetManagementFile(objFtp, FtpFilePath, LocalFile)
                    objFtp.ExecUpLoad(_Ds.dtConfig.Rows(0).Item(_Ds.dtConfig.colFtpDefFilePathColumn).ToString(), LocalFile & ".bak")
                Else
                    ' On a failed upload both local copies are removed before rethrowing, so no
                    ' partial working files are left.
                    Call clsFunc.ShowMessage("E48", Microsoft.VisualBasic.MsgBoxStyle.Exclamation, "")
                    '----- ローカルファイルの削除
                    File.Delete(LocalFile)
                    File.Delete(LocalFile & ".bak")
                    Throw
                End If

                '----- ローカルファイルの削除
                File.Delete(LocalFile)
                ' The local working copies are deleted once the new file has been read back into
                ' dt.
                File.Delete(LocalFile & ".bak")
            End Try

            ' ImportRow copies each row, with its values and row state, into the form's table, so
            ' dt itself is not kept.
            If dt.Rows.Count > 0 Then
                For Each row As DataRow In dt.Rows
                    _Ds.dtManage.ImportRow(row)
                Next
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Writes the current _Ds.dtManage rows to the local management file, one line per row with
    ''' eight tab-separated fields despite the .csv name. File.Create first empties any existing
    ''' file and the writer then appends, so the file holds only this call's rows.
    ''' </summary>
    Private Sub CreateManageFile()
        Dim fs As FileStream = Nothing
        Dim sw As StreamWriter = Nothing

        Try
            Dim LocalManagementFile As String = clsFunc.GetRegistry() & "\Temp\ManagementFile.csv"

            Try
                fs = File.Create(LocalManagementFile)
            Finally
                If fs IsNot Nothing Then
                    fs.Close()
                End If
            End Try

            ' The file is written in code page 932; a table with zero rows leaves the file empty.
            sw = New StreamWriter(LocalManagementFile, True, Encoding.GetEncoding(932))
            Dim dtManage As Ds.dtManageDataTable = _Ds.dtManage

            For Each row As DataRow In dtManage.Rows
                Dim sb As New Text.StringBuilder
                ' Field order is management code, history code, lock flag, file path, lock user,
                ' checkout time, comment, last updater; the last field has no trailing tab, so a
                ' row reads A<TAB>B<TAB>…<TAB>H.
                sb.Append(row.Item(dtManage.colManagementCodeColumn.ColumnName).ToString()).Append(vbTab)
                sb.Append(row.Item(dtManage.colHistoryCodeColumn.ColumnName).ToString()).Append(vbTab)
                sb.Append(row.Item(dtManage.colLockFlagColumn.ColumnName).ToString()).Append(vbTab)
                sb.Append(row.Item(dtManage.colFilePathColumn.ColumnName).ToString()).Append(vbTab)
                sb.Append(row.Item(dtManage.colLockUserNameColumn.ColumnName).ToString()).Append(vbTab)
                sb.Append(row.Item(dtManage.colCheckOutDateColumn.ColumnName).ToString()).Append(vbTab)
                sb.Append(row.Item(dtManage.colCommentColumn.ColumnName).ToString()).Append(vbTab)
                sb.Append(row.Item(dtManage.colUpdateUserNameColumn.ColumnName).ToString())
                sw.WriteLine(sb.ToString())
                sb = Nothing
            Next

            sw.Close()
        Catch ex As Exception
            Throw
        Finally
            ' Disposing after the earlier Close does no harm, and it still closes the streams when
            ' an exception skipped the Close calls.
            If fs IsNot Nothing Then fs.Dispose()
            If sw IsNot Nothing Then sw.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Removes the server's management lock and new-upload lock, each only when it records the
    ''' configured user name, so another user's lock is left in place.
    ''' </summary>
    Private Sub ClearLockFile(ByVal objFtp As clsBasp21FtpRequest)
        Try
            With _Ds.dtConfig
                Dim FtpFilePath As String = .Rows(0).Item(.colFtpDefFilePathColumn).ToString()
                Dim LocalLockFile As String = clsFunc.GetRegistry() & "\Temp\ManagementFileLock.txt"
                Dim LockFileUser As String = String.Empty

                If clsManage.IsExistLockFile(objFtp, FtpFilePath, LocalLockFile, LockFileUser) Then
                    ' Equals is an exact, case-sensitive comparison, so the stored name must match
                    ' the configured one character for character.
                    If .Rows(0).Item(.colUserNameColumn).ToString().Equals(LockFileUser) Then
                        clsManage.RemoveLockFile(objFtp, FtpFilePath)
                    End If
                End If

                ' The local copy is deleted whether or not a lock existed; File.Delete does
                ' nothing when the file is absent.
                File.Delete(LocalLockFile)

                ' The same variables are reused for the second lock file, with LockFileUser reset
                ' so the name found in the first check cannot carry over.
                LocalLockFile = clsFunc.GetRegistry() & "\Temp\NewUploadLock.txt"
                LockFileUser = String.Empty

                If clsManage.IsExistUpLockFile(objFtp, FtpFilePath, LocalLockFile, LockFileUser) Then
                    If .Rows(0).Item(.colUserNameColumn).ToString().Equals(LockFileUser) Then
                        clsManage.RemoveUpLockFile(objFtp, FtpFilePath)
                    End If
                End If

                File.Delete(LocalLockFile)
            End With

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the known temporary files in the Temp folder, then removes its direct subfolders
    ''' that contain no files.
    ''' </summary>
    Private Sub ClearLocalTemp()
        Try
            '----- 一時ファイルの削除
            With _Ds.dtConfig
                Dim thisFile As String = clsFunc.GetRegistry() & "\Temp\ManagementFileLock.txt"

                If File.Exists(thisFile) Then File.Delete(thisFile)

                thisFile = clsFunc.GetRegistry() & "\Temp\ManagementFile.csv"

                If File.Exists(thisFile) Then File.Delete(thisFile)

                thisFile = clsFunc.GetRegistry() & "\Temp\ManagementFile.csv.bak"

                If File.Exists(thisFile) Then File.Delete(thisFile)

                thisFile = clsFunc.GetRegistry() & "\Temp\NewUploadLock.txt"

                If File.Exists(thisFile) Then File.Delete(thisFile)

                thisFile = clsFunc.GetRegistry() & "\Temp\ManagementFileLockBk.txt"

                If File.Exists(thisFile) Then File.Delete(thisFile)

                '----- TEMPフォルダ直下にフォルダがあればそれを消す。
                Dim isExistFile As Boolean = False

                ' Only files directly inside each subfolder are checked, and the inner loop stops
                ' at the first file found; Directory.Delete is called without recursion, so it is
                ' attempted only on a folder with no files directly in it.
                For Each DirFolder As String In Directory.GetDirectories(clsFunc.GetRegistry() & "\Temp\")
                    isExistFile = False

                    For Each Direcotry As String In Directory.GetFiles(DirFolder)
                        isExistFile = True
                        Exit For
                    Next

                    If isExistFile = False Then
                        Directory.Delete(DirFolder)
                    End If
                Next

            End With
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Writes the configured user name as the single line of the local ManagementFileLock.txt; this
    ''' is the same configured name that ClearLockFile compares against before removing a server
    ''' lock.
    ''' </summary>
    Private Sub CreateLockFile()
        Dim fs As FileStream = Nothing
        Dim sw As StreamWriter = Nothing

        Try
            Dim LocalLockFile As String = clsFunc.GetRegistry() & "\Temp\ManagementFileLock.txt"

            Try
                ' Creating and closing first truncates any old content, because the writer below
                ' opens in append mode.
                fs = File.Create(LocalLockFile)
            Finally
                If fs IsNot Nothing Then
                    fs.Close()
                End If
            End Try

            Dim UserName As String = _Ds.dtConfig.Rows(0).Item(_Ds.dtConfig.colUserNameColumn.ColumnName).ToString()
            sw = New StreamWriter(LocalLockFile, True, Encoding.GetEncoding(932))
            sw.WriteLine(UserName)
            sw.Close()

        Catch ex As Exception
            Throw
        Finally
            If fs IsNot Nothing Then fs.Dispose()
            If sw IsNot Nothing Then sw.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Same as CreateLockFile but writes to ManagementFileLockBk.txt, one of the files
    ''' ClearLocalTemp deletes.
    ''' </summary>
    Private Sub CreateBkLockFile()
        Dim fs As FileStream = Nothing
        Dim sw As StreamWriter = Nothing

        Try
            Dim LocalLockFile As String = clsFunc.GetRegistry() & "\Temp\ManagementFileLockBk.txt"

            Try
                fs = File.Create(LocalLockFile)
            Finally
                If fs IsNot Nothing Then
                    fs.Close()
                End If
            End Try

            Dim UserName As String = _Ds.dtConfig.Rows(0).Item(_Ds.dtConfig.colUserNameColumn.ColumnName).ToString()
            sw = New StreamWriter(LocalLockFile, True, Encoding.GetEncoding(932))
            sw.WriteLine(UserName)
            sw.Close()

        Catch ex As Exception
            Throw
        Finally
            If fs IsNot Nothing Then fs.Dispose()
            If sw IsNot Nothing Then sw.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Same content as CreateLockFile, written to a path chosen by the caller, with the same
    ''' truncate-then-append sequence.
    ''' </summary>
    Private Sub CreateUpLockFile(ByVal LocalPath As String)
        Dim fs As FileStream = Nothing
        Dim sw As StreamWriter = Nothing

        Try
            Try
                fs = File.Create(LocalPath)
            Finally
                If fs IsNot Nothing Then
                    fs.Close()
                End If
            End Try

            Dim UserName As String = _Ds.dtConfig.Rows(0).Item(_Ds.dtConfig.colUserNameColumn.ColumnName).ToString()
            sw = New StreamWriter(LocalPath, True, Encoding.GetEncoding(932))
            sw.WriteLine(UserName)
            sw.Close()

        Catch ex As Exception
            Throw
        Finally
            If fs IsNot Nothing Then fs.Dispose()
            If sw IsNot Nothing Then sw.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Lists folders or files on the server as a tab-separated string. IsFiles picks LT_FILE or
    ''' LT_DIR, and the server path is the configured default path followed by subFolder. With a
    ''' connection supplied it reuses that one; otherwise it opens, logs, connects and disconnects
    ''' its own.
    ''' </summary>
    Private Function GetFtpServerList(Optional ByVal subFolder As String = "", _
        Optional ByVal IsFiles As Boolean = False, _
        Optional ByVal objFtpWrap As clsBasp21FtpRequest = Nothing) As String

        Dim strList As String = String.Empty
        Try
            With _Ds.dtConfig
                If objFtpWrap IsNot Nothing Then
                    If IsFiles = True Then
                        If subFolder = "" Then
                            ' Only an empty subFolder passes the default file path as GetDir's
                            ' fourth argument; any other subFolder passes an empty string, e.g. ""
                            ' lists the default path itself with that argument, while "/docs"
                            ' lists "<default path>/docs" without it.
                            strList = objFtpWrap.GetDir(clsBasp21FtpRequest.LISTTYPE.LT_FILE, .Rows(0).Item(.colFtpDefPathColumn).ToString & subFolder, IsFiles, .Rows(0).Item(.colFtpDefFilePathColumn).ToString, CType(.Rows(0).Item(.colTimeZoneColumn), Integer))
                        Else
                            strList = objFtpWrap.GetDir(clsBasp21FtpRequest.LISTTYPE.LT_FILE, .Rows(0).Item(.colFtpDefPathColumn).ToString & subFolder, IsFiles, "", CType(.Rows(0).Item(.colTimeZoneColumn), Integer))
                        End If
                    Else
                        If subFolder = "" Then
                            strList = objFtpWrap.GetDir(clsBasp21FtpRequest.LISTTYPE.LT_DIR, .Rows(0).Item(.colFtpDefPathColumn).ToString & subFolder, IsFiles, .Rows(0).Item(.colFtpDefFilePathColumn).ToString, CType(.Rows(0).Item(.colTimeZoneColumn), Integer))
                        Else
                            strList = objFtpWrap.GetDir(clsBasp21FtpRequest.LISTTYPE.LT_DIR, .Rows(0).Item(.colFtpDefPathColumn).ToString & subFolder, IsFiles, "", CType(.Rows(0).Item(.colTimeZoneColumn), Integer))
                        End If
                    End If
                Else
                    ' This branch costs a full connect and disconnect per call, which is why
                    ' DispRemake passes its open connection.
                    Using objFtp As New clsBasp21FtpRequest()
                        '----- ロギング開始
                        Call objFtp.LoggingStart()

                        Call Me.FtpConnect(objFtp)

                        If IsFiles = True Then
                            If subFolder = "" Then
                                strList = objFtp.GetDir(clsBasp21FtpRequest.LISTTYPE.LT_FILE, .Rows(0).Item(.colFtpDefPathColumn).ToString & subFolder, IsFiles, .Rows(0).Item(.colFtpDefFilePathColumn).ToString, CType(.Rows(0).Item(.colTimeZoneColumn), Integer))
                            Else
                                strList = objFtp.GetDir(clsBasp21FtpRequest.LISTTYPE.LT_FILE, .Rows(0).Item(.colFtpDefPathColumn).ToString & subFolder, IsFiles, "", CType(.Rows(0).Item(.colTimeZoneColumn), Integer))
                            End If
                        Else
                            If subFolder = "" Then
                                strList = objFtp.GetDir(clsBasp21FtpRequest.LISTTYPE.LT_DIR, .Rows(0).Item(.colFtpDefPathColumn).ToString & subFolder, IsFiles, .Rows(0).Item(.colFtpDefFilePathColumn).ToString, CType(.Rows(0).Item(.colTimeZoneColumn), Integer))
                            Else
                                strList = objFtp.GetDir(clsBasp21FtpRequest.LISTTYPE.LT_DIR, .Rows(0).Item(.colFtpDefPathColumn).ToString & subFolder, IsFiles, "", CType(.Rows(0).Item(.colTimeZoneColumn), Integer))
                            End If
                        End If

                        '----- 切断
                        Call objFtp.Disconnect()
                    End Using
                End If
            End With
        Catch ex As Exception
            ' Failures are shown in the status text and turned into an empty string, so callers
            ' must treat an empty result as no entries.
            Call ProcessInfoSet(ex.Message)
            strList = String.Empty
        End Try

        Return strList
    End Function

    '------------------------------------------------------------------------
    '機能     : ディレクトリビューへのデータセット
    '
    '返り値   : なし
    '
    '機能説明 : ディレクトリビューへFTPサーバーから取得したデータをセットする。
    '　　　　　： 
    '
    '備考     : なし
    '------------------------------------------------------------------------
    Private Sub SetDirBrowser(ByVal strList As String, ByVal objFtp As clsBasp21FtpRequest)
        Try
            Call Me.tvDirBrowser.Nodes.Clear()

            ' Each tab-separated entry becomes a top-level node keyed by the default path, "/" and
            ' its name; an empty list still splits into one empty entry, so one node is always
            ' added.
            Dim strFolders() As String = strList.Split(New Char() {vbTab})

            ' Each top-level node gets one level of children through GetSubFolders, over the same
            ' connection.
            For intLoop As Integer = 0 To UBound(strFolders)
                '----- パス
                Dim thisPath As String = Me._Ds.dtConfig.Rows(0).Item(Me._Ds.dtConfig.colFtpDefPathColumn).ToString() & "/" & strFolders(intLoop)
                '----- サブディレクトリの取得
                Call Me.GetSubFolders(strFolders(intLoop), Me.tvDirBrowser.Nodes.Add(thisPath, strFolders(intLoop)), objFtp, 0)
            Next

            ' Because the split yields at least one entry, Nodes(0) exists; SelectedDir,
            ' SetFileView and SelectedFile all depend on this selection.
            Me.tvDirBrowser.SelectedNode = Me.tvDirBrowser.Nodes(0)
            Me.tvDirBrowser.Focus()
            '-----
            Me.Text = "ＴＤ履歴くん  " & Me.SelectedDir()
        Catch ex As Exception
            ' Errors are shown as E99 and not rethrown, so DispRemake goes on to fill the file
            ' view.
            Call clsFunc.ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
        End Try
    End Sub

    '------------------------------------------------------------------------
    '機能     : サブディレクトリを取得する
    '
    '返り値   : なし
    '
    '機能説明 : ディレクトリビューへサブディレクトリを取得する。
    '　　　　　： 
    '
    '備考     : なし
    '------------------------------------------------------------------------
    Private Sub GetSubFolders(ByVal subDir As String, ByVal node As TreeNode, _
                  ByVal objFtp As clsBasp21FtpRequest, _
                  ByVal Count As Integer)
        '----------------------------------------------------
        '----- 変数宣言(S)
        Dim path As String          '----- パス
        Dim strList As String       '----- サブディレクトリ一覧
        Dim strFolders() As String  '----- ディレクトリ毎
        Dim wNode As TreeNode       '----- ツリーノード
        Dim thisPath As String      '----- パス
        '変数宣言(E)
        '----------------------------------------------------

        Try
            ' subDir is turned into a slash-led path with doubled slashes collapsed, e.g. "docs"
            ' becomes "/docs"; an empty subDir gives "/" and the method returns without listing
            ' anything.
            path = String.Empty

            '----- subDirの先頭がスラッシュで始まっているか？
            If Microsoft.VisualBasic.Left(subDir, 1).Equals("/") Then
                '----- YES
                path = subDir
            Else
                '----- NO
                path = "/" & subDir
            End If

            path = path.Replace("//", "/")

            If path.Equals("/") Then Exit Sub

            '----- ftpサーバーよりサブディレクトリのリストを取得
            strList = Me.GetFtpServerList(path, False, objFtp)
            ' path is cleared so each child below rebuilds it from subDir.
            path = String.Empty

            If strList.Length > 0 Then
                ' Children are added only one level deep; this method does not call itself, so
                ' grandchild folders are never listed here.
                strFolders = strList.Split(vbTab)

                For intLoop As Integer = 0 To UBound(strFolders)
                    '----- パスを作成
                    If Microsoft.VisualBasic.Left(subDir, 1).Equals("/") Then
                        '----- YES
                        path = subDir
                    Else
                        '----- NO
                        path = "/" & subDir
                    End If

                    If Microsoft.VisualBasic.Left(strFolders(intLoop), 1).Equals("/") Then
                        '----- YES
                        path &= strFolders(intLoop)
                    Else
                        '----- NO
                        path &= "/" & strFolders(intLoop)
                    End If

                    path = path.Replace("//", "/")

                    If path.Equals("/") Then Exit Sub

                    '----- 登録
                    thisPath = Me._Ds.dtConfig.Rows(0).Item(Me._Ds.dtConfig.colFtpDefPathColumn).ToString() & "/" & node.FullPath.Replace("\", "/") & "/" & strFolders(intLoop)
                    ' The key is the default path, "/", the parent's tree path in slash form, "/"
                    ' and the child name, e.g. default path "/data", parent "docs" and child "sub"
                    ' give "/data/docs/sub"; image index 2 marks a subfolder.
                    wNode = node.Nodes.Add(thisPath, strFolders(intLoop), 2)
                Next

            End If
        Catch ex As Exception
            Call clsFunc.ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the selected tree node's backslash path into a slash-led server path, e.g. "docs\sub"
    ''' becomes "/docs/sub", while an empty path stays empty. It needs a selected node, and any
    ''' error is passed to the caller.
    ''' </summary>
    Public Function SelectedDir() As String
        Dim WkDir As String = String.Empty

        Try
            WkDir = Me.tvDirBrowser.SelectedNode.FullPath
            If WkDir.Equals(String.Empty) = False Then
                WkDir = "/" & WkDir.Replace("\", "/")
            End If
        Catch ex As Exception
            Throw
        End Try

        Return WkDir
    End Function

    ''------------------------------------------------------------------------
    ''機能     : ファイルビューへのデータセット
    ''
    ''返り値   : なし
    ''
    ''機能説明 : ファイルビューへFTPサーバーから取得したデータをセットする。
    ''　　　　　： 
    ''
    ''備考     : なし
    ''------------------------------------------------------------------------
    Private Sub SetFileView(ByVal strList As String)
        '----------------------------------------------------
        '----- 変数宣言(S)
        Dim strFiles() As String    '----- ファイル一覧
        Dim FilePath As String      '----- ファイルパス
        Dim SelectDir As String     '----- 格納フォルダー
        Dim FileDir As String       '----- ファイル格納ディレクトリ
        Dim CurrentDir As String    '----- サーバーの格納フォルダ
        Dim RirekiInfo As String    '----- 履歴情報
        Dim UpdateUserName As String '----- 最終更新者
        Dim FileName As String      '----- ファイル名
        Dim FileInfo As String      '----- ファイル情報
        '変数宣言(E)
        '----------------------------------------------------

        Try
            ' Rows are rebuilt from scratch on every call, so an earlier listing never mixes with
            ' this one.
            Me.lvFileView.Items.Clear()
            strFiles = strList.Split(vbTab)
            FilePath = String.Empty
            FileInfo = String.Empty
            SelectDir = String.Empty
            FileName = String.Empty
            RirekiInfo = String.Empty
            UpdateUserName = String.Empty
            FileDir = String.Empty

            Dim Info As String() = Nothing
            Dim wk As String()

            For intLoop As Integer = 0 To UBound(strFiles)
                If strFiles(intLoop).Length > 0 Then
                    '----- ファイル名
                    If strFiles(intLoop).LastIndexOf("\") > -1 Then
                        ' Each entry is split on backslashes: with "A\B\C", FileInfo is "A"
                        ' (everything before the last two parts), SelectDir is "B" and FileName is
                        ' "C". These values land in subitems 1, 3 and 2, following the column
                        ' order set in InitFileView.
                        FileName = strFiles(intLoop).Substring(strFiles(intLoop).LastIndexOf("\") + 1)
                        '----- フォルダーパス
                        FileDir = strFiles(intLoop).Substring(0, strFiles(intLoop).LastIndexOf("\"))
                        '----- フォルダー
                        FileInfo = FileDir.Substring(0, FileDir.LastIndexOf("\"))
                        '----- 格納フォルダー
                        SelectDir = FileDir.Substring(FileDir.LastIndexOf("\") + 1)
                    Else
                        ' An entry without a backslash keeps SelectDir empty and is added below as
                        ' a plain row with image 0 and only its text in subitem 1.
                        FileInfo = strFiles(intLoop)
                    End If

                    ' SelectDir is cleared at the end of every pass, so no value from the previous
                    ' entry reaches this test.
                    If SelectDir.Length > 0 Then
                        ' The full server path is built from the selected folder and FileInfo,
                        ' e.g. folder "docs" and "a.xls" give "/docs/a.xls"; it feeds the updater
                        ' lookup and the history check.
                        FilePath = Me.SelectedFile(FileInfo)

                        '----- 最終更新者
                        UpdateUserName = Me.GetLastUpdateUserName(FilePath)

                        ' Entries that IsRireki reports as history files go to AddRirekiFile
                        ' instead of this list.
                        If Not Me.IsRireki(FilePath, RirekiInfo) Then
                            '----- チェックアウトされているか
                            Info = Nothing
                            If Me.IsCheckOut(FileInfo, Info) Then
                                ' For a checked-out file, Info elements 4 to 7 fill the editing
                                ' user, checkout time, comment and last updater columns, and image
                                ' 1 marks the row; otherwise those columns stay empty except the
                                ' last updater.
                                wk = New String() {"", FileInfo, FileName, SelectDir, Info(4), Info(5), Info(6), Info(7)}
                                lvFileView.Items.Add(New ListViewItem(wk, 1))
                            Else
                                wk = New String() {"", FileInfo, FileName, SelectDir, String.Empty, String.Empty, String.Empty, UpdateUserName}
                                lvFileView.Items.Add(New ListViewItem(wk))
                            End If
                        Else
                            '----- 履歴用ファイルの場合
                            Call Me.AddRirekiFile(FilePath, FileInfo, SelectDir, RirekiInfo, UpdateUserName)
                        End If
                    Else
                        ' This row has seven values, one fewer than there are columns, so no last
                        ' updater cell is created.
                        wk = New String() {" ", FileInfo, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty}
                        Me.lvFileView.Items.Add(New ListViewItem(wk, 0))
                    End If
                    FilePath = String.Empty
                    FileInfo = String.Empty
                    SelectDir = String.Empty
                    RirekiInfo = String.Empty
                    UpdateUserName = String.Empty
                End If
            Next

            ' Selecting the top row gives SelectedFile a selection to read below.
            If Me.lvFileView.Items.Count > 0 Then
                Me.lvFileView.TopItem.Selected = True
            End If

            CurrentDir = Me.SelectedFile()
            ' _SelectFile keeps the part after the last slash, e.g. "/docs/a.xls" gives "a.xls";
            ' with no rows SelectedFile returns empty, and so _SelectFile becomes empty.
            _SelectFile = CurrentDir.Substring(CurrentDir.LastIndexOf("/") + 1)

            Call Me.ProcessInfoSet(_SelectFile)

        Catch ex As Exception
            ' Errors are shown as E99 and swallowed, leaving whatever rows were added so far.
            Call clsFunc.ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a server path from the selected tree folder and a file entry: the given name, or,
    ''' when none is given, subitem 1 of the selected row. With no rows or an empty name it returns
    ''' an empty string.
    ''' </summary>
    Private Function SelectedFile(Optional ByVal thisFile As String = "") As String
        Dim WkFile As String = String.Empty
        Dim WkFileData As String = String.Empty

        Try
            If String.Empty.Equals(thisFile) Then
                With Me.lvFileView
                    If .Items.Count > 0 Then
                        WkFileData = .Items(.SelectedItems(0).Index).SubItems(1).Text
                    End If
                End With
            Else
                WkFileData = thisFile
            End If

            If WkFileData.Equals(String.Empty) = False Then
                ' e.g. tree path "docs\sub" and entry "a.xls" give "/docs/sub/a.xls".
                WkFile = "/" & Me.tvDirBrowser.SelectedNode.FullPath.Replace("\", "/") & "/" & WkFileData
            End If
        Catch ex As Exception
            Throw
        End Try

        Return WkFile
    End Function

End Class
