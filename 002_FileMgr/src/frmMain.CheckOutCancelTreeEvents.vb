' Event handlers for the main form: cancelling a checkout for the current user or for another
' user, browsing server folders in the tree, uploading files dropped onto the tree, and the menu
' commands. The cancel handlers reload the management table from the FTP server into _Ds.dtManage
' and replace the file's current row with an unlocked copy. They then rebuild and upload
' ManagementFile.csv and refresh the list. Row 0 of _Ds.dtConfig supplies the user name and the
' FTP paths. _TempNode links the tree's MouseDown and NodeMouseClick handlers. Long operations
' show the wait cursor and call ControlControl(False), and a Finally block restores both.
Imports System.IO
Imports CommonLib
Imports CommonLib.clsFunc
Imports CommonLib.clsManage

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "メンバー変数"

    'コントロールに二重バインドするためのオブジェクト作成

    'チェックアウト中データ操作

#End Region

#Region "チェックアウト取消処理"
    ''' <summary>
    ''' チェックアウト取消処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    Private Sub tsmSousa_CheckOutCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSousa_CheckOutCancel.Click, tsbSousa_CheckOutCancel.Click
        Dim _FileName As String = String.Empty
        Dim _UserName As String
        Dim _SrvPath As String
        Dim _RegistFilePath As String
        Dim _Ftp As clsBasp21FtpRequest
        Dim _RtnFtpPath As String
        Dim _CsvFile As String
        Dim _NewManageRow As Ds.dtManageRow
        Dim _BeforeManageRow As Ds.dtManageRow

        '二重起動チェックは呼び出し元で行う。

        Try
            ' Runs only when the list has focus, an item is selected and LicenseCheck passes. An
            ' exception during these checks is shown as E99 and ends the handler before the cursor
            ' or controls are changed.
            With lvFileView

                'フォーカスのあるコントロールのみ実行可能
                If .Focused = False Then
                    ' Leaves silently without focus. The handler for another user's checkout calls
                    ' lvFileView.Focus() before it delegates here so that it gets past this check.
                    Exit Sub
                End If
                '選択項目がない場合は終了
                If .SelectedItems.Count = 0 Then
                    ShowMessage("E32", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                'ライセンスチェック
                If Not (LicenseCheck()) Then
                    ShowMessage("E39", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            End With

        Catch ex As Exception
            ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
            Exit Sub
        End Try

        ' Every Exit Sub inside this Try still runs the Finally at the end. That block clears the
        ' status text, restores the cursor and re-enables the controls.
        Try
            '選択ファイルのユーザー情報を取得
            _UserName = Me.lvFileView.SelectedItems(0).SubItems(4).Text

            '選択チェック
            If _UserName.Length = 0 Then
                'ファイルが選択されていません。
                ShowMessage("E17", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            '自分のID以外の場合は取消できない
            If Not (_UserName.Equals(_Ds.dtConfig.Rows(0)(_Ds.dtConfig.colUserNameColumn).ToString)) Then
                'チェックイン・チェックアウト取消は自分自身で行ってください。
                ShowMessage("E18", MsgBoxStyle.Exclamation)
                ' Column 4 of the list holds the user name. Only an exact, case-sensitive match
                ' with the configured user name may cancel through this handler.
                Exit Sub
            End If

            ' Controls are disabled from here on, so the early exits below depend on the outer
            ' Finally to turn them back on.
            Me.Cursor = Cursors.WaitCursor
            ControlControl(False)
            Dim _tmpLocalPath As String
            Dim _tmpKey As String
            _FileName = Me.lvFileView.SelectedItems(0).SubItems(1).Text
            ' Builds a folder name from column 5. It takes characters 0-3, 5-6, 8-9, 11-12, 14-15
            ' and 17-18, dropping the single separators between them, so "AAAA/BB/CC DD:EE:FF"
            ' becomes "AAAABBCCDDEEFF\". Text shorter than 19 characters makes Substring throw,
            ' and the outer Catch reports that as E99.
            _tmpKey = Me.lvFileView.SelectedItems(0).SubItems(5).Text.Substring(0, 4) & Me.lvFileView.SelectedItems(0).SubItems(5).Text.Substring(5, 2) & Me.lvFileView.SelectedItems(0).SubItems(5).Text.Substring(8, 2) & Me.lvFileView.SelectedItems(0).SubItems(5).Text.Substring(11, 2) & Me.lvFileView.SelectedItems(0).SubItems(5).Text.Substring(14, 2) & Me.lvFileView.SelectedItems(0).SubItems(5).Text.Substring(17, 2) & "\"
            ' Local working folder under the path returned by GetRegistry. The checked-out copy
            ' sits in the key folder below it, and the rebuilt CSV is written here.
            _tmpLocalPath = GetRegistry() & "\Temp\"
            ' The open-file check runs only when a local copy exists. If IsUseProcessDaemon
            ' reports it in use, the cancel stops with E20 so a file being edited is not
            ' discarded.
            If System.IO.File.Exists(_tmpLocalPath & _tmpKey & _FileName) Then
                '外部プロセスよりファイルオープン中のチェック
                If IsUseProcessDaemon(_FileName) Then
                    'ファイルが編集されていないかチェックしてください。
                    ShowMessage("E20", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            End If

            ' The user can still back out here, before any server work starts.
            If ShowMessage("Q09", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                Exit Sub
            End If
            'チェックアウトを取消しています。
            ProcessInfoSet("チェックアウトを取消しています。")

            'FTP情報取得(システム管理情報)
            _SrvPath = String.Empty
            ' Both paths come from config row 0. _RegistFilePath is the server target for the CSV
            ' upload and for RemoveLockFile.
            _RegistFilePath = String.Empty
            With _Ds.dtConfig
                _SrvPath = .Rows(0)(.colFtpDefPathColumn).ToString
                _RegistFilePath = .Rows(0)(.colFtpDefFilePathColumn).ToString
            End With

            ' Created before the inner Try so that its Finally can dispose it on every exit,
            ' including the Exit Sub paths.
            _Ftp = New clsBasp21FtpRequest

            Try
                'FTPログ出力設定
                _Ftp.LoggingStart()

                'FTP接続 ※config.dtFTPファイルを取得する
                With _Ds.dtConfig
                    ' Order matters: connect, then clear dtManage, then reload it with
                    ' GetDsManage. The edit below is then based on the server's current table, not
                    ' on an older local copy.
                    FtpConnect(_Ftp)
                End With

                'dsクリア
                _Ds.dtManage.Clear()

                'CSVファイルの取得
                GetDsManage(_Ftp)

                ' SelectedFile turns the list file name into the server path that is stored in the
                ' FilePath column.
                _RtnFtpPath = SelectedFile(_FileName)

                'チェックアウト取消処理
                With _Ds.dtManage

                    ' Single quotes are doubled for the DataTable filter syntax, so a path a'b.txt
                    ' is searched for as 'a''b.txt'. HistoryCode 0 limits the match to the file's
                    ' current row.
                    Dim Result As System.Data.DataRow() _
                        = .Select(.colFilePathColumn.ColumnName & " = '" + _
                            _RtnFtpPath.Replace("'", "''") + "' AND " + _
                            .colHistoryCodeColumn.ColumnName & " = 0")

                    ' Exactly one current row must match. Zero rows or duplicate rows both end
                    ' with E19 and leave the server file untouched.
                    If Result.Length = 1 Then
                        'Rowを取り出す
                        _BeforeManageRow = DirectCast(.Rows.Find(_RtnFtpPath), Ds.dtManageRow)

                        'あたらしい行を追加
                        _NewManageRow = .NewdtManageRow
                        ' Rows.Find searches by the table's primary key with the same path value.
                        ' The copy keeps the management code, history code, path and update user
                        ' from the old row.
                        _NewManageRow(.colManagementCodeColumn.ColumnName) = _BeforeManageRow(.colManagementCodeColumn.ColumnName)
                        _NewManageRow(.colHistoryCodeColumn.ColumnName) = _BeforeManageRow(.colHistoryCodeColumn.ColumnName)
                        ' Clearing the lock flag, lock user, checkout date and comment is what
                        ' cancels the checkout in the table.
                        _NewManageRow(.colLockFlagColumn.ColumnName) = "0"
                        _NewManageRow(.colFilePathColumn.ColumnName) = _BeforeManageRow(.colFilePathColumn.ColumnName)
                        _NewManageRow(.colLockUserNameColumn.ColumnName) = String.Empty
                        _NewManageRow(.colCheckOutDateColumn.ColumnName) = String.Empty
                        _NewManageRow(.colCommentColumn.ColumnName) = String.Empty
                        _NewManageRow(.colUpdateUserNameColumn.ColumnName) = _BeforeManageRow(.colUpdateUserNameColumn.ColumnName)


                        'クライアント上のデータを書き換え
                        .Rows.Remove(_BeforeManageRow)
                        ' The old row is removed before the copy is added, so the table ends with
                        ' a single row for this file.
                        .Rows.Add(_NewManageRow)

                    Else
                        ' Disconnects before the message is shown. The Exit Sub still runs the
                        ' inner Finally, which disposes _Ftp.
                        _Ftp.Disconnect()

                        'チェックアウトの取消に失敗しました。
                        ShowMessage("E19", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                End With

                'ManagementFile.CSVファイルを作成する
                CreateManageFile()

                'アップロード
                _CsvFile = _tmpLocalPath & "ManagementFile.csv"

                ' CreateManageFile writes ManagementFile.csv into the temp folder, and that file
                ' replaces the server copy at _RegistFilePath.
                If Not (_Ftp.ExecUpLoad(_RegistFilePath, _CsvFile)) Then
                    'アップロードに失敗した場合は.lockファイルを削除
                    RemoveLockFile(_Ftp, _RegistFilePath)


                    ' On a failed upload the server lock is removed and the local CSV is deleted
                    ' before E21 is shown. The in-memory table keeps the edited row.
                    System.IO.File.Delete(_CsvFile)
                    'チェックアウトの取消に失敗しました。
                    ShowMessage("E21", MsgBoxStyle.Exclamation)
                    _Ftp.Disconnect()
                    Exit Sub
                End If


                'ViewListの再表示
                SetFileView(GetFtpServerList(SelectedDir(), True, _Ftp))

                '２．ファイル情報の設定
                SetFileInfo(LIST.FILE_VIEW)

                'ファイルNoの振り分け
                ReNameDsManage()
            Finally
                ' Disposes on both success and failure. The refresh calls above reuse this
                ' connection, so they must run before this point.
                If Not (_Ftp Is Nothing) Then _Ftp.Dispose()
            End Try
            'コピー前のファイル、フォルダ削除
            If System.IO.File.Exists(_tmpLocalPath & _tmpKey & _FileName) Then
                ' Runs only after a successful upload. The local checked-out copy is discarded
                ' because the cancel has been written to the server.
                System.IO.File.Delete(_tmpLocalPath & _tmpKey & _FileName)
            End If
            ' The key folder is removed only when nothing else is left in it. Directory.Delete on
            ' a folder that still has entries would throw.
            If System.IO.Directory.Exists(_tmpLocalPath & _tmpKey) AndAlso _
                System.IO.Directory.GetFileSystemEntries(_tmpLocalPath & _tmpKey).Length = 0 Then
                System.IO.Directory.Delete(_tmpLocalPath & _tmpKey)
            End If

            'チェックアウトを取消ししました。
            ShowMessage("S01", MsgBoxStyle.Information)

        Catch ex As Exception
            ' Any unexpected error, including an FTP or file error raised inside the inner Try,
            ' ends up here as E99 after _Ftp has been disposed.
            ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)

        Finally
            ' Restores the UI on every path after the second Try began, even when the cursor had
            ' not yet been changed.
            ProcessInfoSet(String.Empty)
            Me.Cursor = Cursors.Default
            ControlControl(True)

        End Try
    End Sub

#End Region

#Region "チェックアウトを取消し - 他のユーザーのチェックアウト"
    ''' <summary>
    ''' 他のユーザーのチェックアウトを取り消し
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    Private Sub tsmSousa_CheckOutCancelAttack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSousa_CheckOutCancelAttack.Click, tsbSousa_CheckOutCancelAttack.Click
        Dim _UserName As String
        Dim _SrvPath As String
        Dim _LocalPath As String
        Dim _FileName As String
        Dim _RegistFilePath As String
        Dim _Ftp As clsBasp21FtpRequest
        Dim _RtnFtpPath As String
        Dim _CsvFile As String
        Dim _NewManageRow As Ds.dtManageRow
        Dim _BeforeManageRow As Ds.dtManageRow

        '二重起動チェックは呼び出し元で行う。

        Try
            ' Same focus, selection and license checks as the normal cancel, with the same
            ' messages.
            With lvFileView

                'フォーカスのあるコントロールのみ実行可能
                If .Focused = False Then
                    Exit Sub
                End If
                '選択項目がない場合は終了
                If .SelectedItems.Count = 0 Then
                    ShowMessage("E32", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                'ライセンスチェック
                If Not (LicenseCheck()) Then
                    ShowMessage("E39", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            End With

        Catch ex As Exception
            ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
            Exit Sub
        End Try

        Try
            '選択ファイルのユーザー情報を取得
            _UserName = Me.lvFileView.SelectedItems(0).SubItems(4).Text

            '選択チェック
            If _UserName.Length = 0 Then
                'ファイルが選択されていません。
                ShowMessage("E17", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            '自分のIDの場合は通常のチェックアウト取消を行う
            If _UserName.Equals(_Ds.dtConfig.Rows(0)(_Ds.dtConfig.colUserNameColumn).ToString) Then
                Me.lvFileView.Focus()
                ' A checkout owned by the current user goes to the normal cancel handler. Focus is
                ' set first because that handler returns immediately when the list is not focused.
                Call tsmSousa_CheckOutCancel_Click(sender, e)
                Exit Sub
            End If

            If Not (_UserName.Equals(_Ds.dtConfig.Rows(0)(_Ds.dtConfig.colUserNameColumn).ToString)) Then
                ' A checkout held by another user is cancelled only after the user confirms
                ' message E24. Cancel leaves without touching the server.
                If ShowMessage("E24", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                    Exit Sub
                End If

            End If

            Me.Cursor = Cursors.WaitCursor
            ControlControl(False)

            _FileName = Me.lvFileView.SelectedItems(0).SubItems(1).Text
            ' This handler does not build the key folder name or check for open files. It only
            ' needs the temp folder, where the CSV is written before upload.
            _LocalPath = GetRegistry() & "\Temp\"
            'FTP情報取得(システム管理情報)
            _SrvPath = String.Empty
            _RegistFilePath = String.Empty
            With _Ds.dtConfig
                _SrvPath = .Rows(0)(.colFtpDefPathColumn).ToString
                _RegistFilePath = .Rows(0)(.colFtpDefFilePathColumn).ToString
            End With

            _Ftp = New clsBasp21FtpRequest

            Try
                'FTPログ出力設定
                _Ftp.LoggingStart()

                'FTP接続 ※config.dtFTPファイルを取得する
                With _Ds.dtConfig
                    FtpConnect(_Ftp)
                End With

                'dsクリア
                _Ds.dtManage.Clear()

                'CSVファイルの取得
                GetDsManage(_Ftp)

                ' From here the server work matches the normal cancel: reload the table, find the
                ' single current row and replace it with an unlocked copy.
                _RtnFtpPath = SelectedFile(_FileName)

                'チェックアウト取消処理
                With _Ds.dtManage

                    Dim Result As System.Data.DataRow() _
                        = .Select(.colFilePathColumn.ColumnName & " = '" + _
                            _RtnFtpPath.Replace("'", "''") + "' AND " + _
                            .colHistoryCodeColumn.ColumnName & " = 0")

                    ' Exactly one row with HistoryCode 0 is required. Any other count ends with
                    ' E19 after disconnecting.
                    If Result.Length = 1 Then
                        'Rowを取り出す
                        _BeforeManageRow = DirectCast(.Rows.Find(_RtnFtpPath), Ds.dtManageRow)
                        'あたらしい行を追加
                        _NewManageRow = .NewdtManageRow
                        _NewManageRow(.colManagementCodeColumn.ColumnName) = _BeforeManageRow(.colManagementCodeColumn.ColumnName)
                        _NewManageRow(.colHistoryCodeColumn.ColumnName) = _BeforeManageRow(.colHistoryCodeColumn.ColumnName)
                        ' The lock fields are cleared whoever held the lock, which is what
                        ' releases another user's checkout.
                        _NewManageRow(.colLockFlagColumn.ColumnName) = "0"
                        _NewManageRow(.colFilePathColumn.ColumnName) = _BeforeManageRow(.colFilePathColumn.ColumnName)
                        _NewManageRow(.colLockUserNameColumn.ColumnName) = String.Empty
                        _NewManageRow(.colCheckOutDateColumn.ColumnName) = String.Empty
                        _NewManageRow(.colCommentColumn.ColumnName) = String.Empty
                        _NewManageRow(.colUpdateUserNameColumn.ColumnName) = _BeforeManageRow(.colUpdateUserNameColumn.ColumnName)
                        'クライアント上のデータを書き換え
                        .Rows.Remove(_BeforeManageRow)
                        ' The old row is removed before its unlocked copy is added, so the path
                        ' appears in only one row.
                        .Rows.Add(_NewManageRow)
                    Else
                        _Ftp.Disconnect()
                        'チェックアウトの取消しに失敗しました
                        ShowMessage("E19", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                End With

                'ManagementFile.CSVファイルを作成する
                CreateManageFile()

                'アップロード
                _CsvFile = _LocalPath & "ManagementFile.csv"


                ' Upload failure removes the server lock, deletes the local CSV and shows E21. No
                ' local checked-out files are cleaned up in this handler.
                If Not (_Ftp.ExecUpLoad(_RegistFilePath, _CsvFile)) Then
                    'アップロードに失敗した場合は、.lockファイルを削除
                    RemoveLockFile(_Ftp, _RegistFilePath)
                    System.IO.File.Delete(_CsvFile)
                    'チェックアウトの取消に失敗しました。
                    ShowMessage("E21", MsgBoxStyle.Exclamation)
                    _Ftp.Disconnect()
                    Exit Sub

                End If

                'ViewListの再表示
                SetFileView(GetFtpServerList(SelectedDir(), True, _Ftp))
                'ファイル情報の設定
                SetFileInfo(LIST.FILE_VIEW)

                'ファイルNoの振り分け
                ReNameDsManage()

            Finally
                ' Releases the FTP object on every exit from the inner Try.
                If Not (_Ftp Is Nothing) Then _Ftp.Dispose()
            End Try
            'チェックアウトを取消ししました。
            ShowMessage("S01", MsgBoxStyle.Information)

        Catch ex As Exception
            ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)

        Finally
            Me.Cursor = Cursors.Default
            ' Restores the cursor and controls. This handler does not clear the status text set
            ' during the operation.
            ControlControl(True)

        End Try
    End Sub
#End Region

#Region "退避履歴くんの終了"
    ''' <summary>
    ''' 退避履歴くんの終了
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    Private Sub tsmSousa_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSousa_Exit.Click, tsbSousa_Exit.Click

        ' Closing is left to FormClose.
        FormClose()

    End Sub
#End Region


#Region "システムコンフィグ構成"
    ''' <summary>
    ''' システムコンフィグ構成
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    Private Sub tsmSettei_SysConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSettei_SysConfig.Click, tsbSettei_SysConfig.Click
        Try
            'Form表示
            Dim _SysConfig As New frmSysConfig(Me)
            ' Opened as a modal dialog, so this handler waits until the settings window closes.
            _SysConfig.ShowDialog()

        Catch ex As Exception
            ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)

        End Try
    End Sub
#End Region


#Region "ＴＤ履歴くんの使い方"
    ''' <summary>
    ''' ＴＤ履歴くんの使い方
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    Private Sub tsmHelp_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmHelp_Help.Click, tsbHelp_Help.Click

        Try
            ' Opens the help page with the system's default handler. A failure goes to the status
            ' area instead of a message box.
            System.Diagnostics.Process.Start("http://www.support-site.example/help/index.html")
        Catch ex As Exception
            ProcessInfoSet(ex.Message)
        End Try

    End Sub
#End Region

#Region "ＴＤ履歴くん不具合、要望等の申し込み"
    ''' <summary>
    ''' ＴＤ履歴くん不具合、要望等の申し込み
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    Private Sub tsmHelp_Report_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmHelp_Report.Click

        Try
            ' Opens the report page the same way. Errors are shown only as status text.
            System.Diagnostics.Process.Start("http://www.support-site.example/report01.html")
        Catch ex As Exception
            ProcessInfoSet(ex.Message)
        End Try

    End Sub
#End Region

#Region "バージョン情報"
    ''' <summary>
    ''' バージョン情報
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    Private Sub tsmHelp_VersionInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmHelp_VersionInfo.Click
        Try
            'コントロールに二重バインドされないようにする
            If _myMutex = False Then
                ' A new window opens only while _myMutex is False. The flag is set after Show, so
                ' later clicks open nothing while it stays True.
                Dim _dspVerInfo As New frmVersionInfo(Me)
                _dspVerInfo.Show()
                _myMutex = True
            End If
        Catch ex As Exception
            ProcessInfoSet(ex.Message)
        End Try
    End Sub
#End Region


#Region "ディレクトリマウスダウン"
    ''' <summary>
    ''' TreeViewコントロールMouseDown処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    Private Sub tvDirBrowser_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvDirBrowser.MouseDown

        Try
            With Me.tvDirBrowser
                ' Keeps the node that was selected before this click. NodeMouseClick compares
                ' against it to skip reloading the folder already shown.
                _TempNode = .SelectedNode

                Dim _pointTv As New Point
                _pointTv = .PointToClient(Cursor.Position)
                ' Hit-tests the cursor position, because the node under the mouse is not yet
                ' selected when MouseDown fires.
                .SelectedNode = .GetNodeAt(_pointTv.X, _pointTv.Y)

                ' A click on empty space switches to _CtxMenu5, puts the previous selection back
                ' and records the blank click in _isDirBlancClick.
                If .SelectedNode Is Nothing Then
                    .ContextMenuStrip = _CtxMenu5
                    .SelectedNode = _TempNode
                    '空のClick時にtrue
                    _isDirBlancClick = True
                    Exit Sub
                Else
                    _isDirBlancClick = False
                End If

                Dim nodeSelected As String
                nodeSelected = _TempNode.FullPath
                ' The previous node's path is turned into server form, with a slash in front and
                ' backslashes replaced, so "a\b" becomes "/a/b". When it differs from
                ' SelectedDir(), the file selection and its status text are cleared.
                If ("/" & nodeSelected.Replace("\", "/") <> SelectedDir()) Then
                    _SelectFile = String.Empty
                    ProcessInfoSet(_SelectFile)
                End If
                If e.Button = MouseButtons.Right Then
                    ' Right-clicking a node shows the folder context menu. Left clicks keep
                    ' whichever menu was set before.
                    .ContextMenuStrip = _CtxMenu2
                End If
                ' The window title tracks the selected folder on every click on a node.
                Me.Text = "ＴＤ履歴くん  " + SelectedDir()
            End With
        Catch ex As Exception
            ProcessInfoSet(ex.Message)
        End Try

    End Sub
#End Region

#Region "ディレクトリKeyUP"
    Private Sub tvDirBrowser_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tvDirBrowser.KeyUp

        Try
            If e.KeyCode = Keys.Enter Then

                ' Layout is suspended while the list reloads. The Catch also calls ResumeLayout so
                ' layout is not left suspended after an error.
                SuspendLayout()

                ProcessInfoSet(String.Empty)


                Me.Cursor = Cursors.WaitCursor
                ControlControl(False)

                'ファイル情報消去
                Me.lblFileInfo.Text = String.Empty

                '選択項目リストを取得しています。
                ProcessInfoSet("選択項目のリストを取得しています。")

                ' Pressing Enter reloads the file list for the selected folder. Nothing is passed
                ' for the connection, unlike handlers that already hold one.
                SetFileView(GetFtpServerList(SelectedDir(), True, Nothing))

                '交差するイベントを占拠するため Refresh
                Me.Refresh()
                ' Refresh paints the list before the history view loads, and DoEvents afterwards
                ' lets pending events run before layout resumes.
                SetRirekiFileView()
                '別のイベントとの交差を解消
                Application.DoEvents()

                ResumeLayout(False)
            End If

        Catch ex As Exception
            ResumeLayout(False)
            ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)

        Finally

            Me.Cursor = Cursors.Default
            ControlControl(True)

            'プログレスバー消去
            ProcessInfoSet(String.Empty)

        End Try

    End Sub


#End Region


#Region "ディレクトリ　ノードクリック"
    ''' <summary>
    ''' TreeViewコントロールノードをクリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    Private Sub tvDirBrowser_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvDirBrowser.NodeMouseClick
        ' Only left clicks load a folder. Other buttons just select the node so the right-click
        ' menu works on it.
        Try
            '左クリック以外はここで終了
            If e.Button <> MouseButtons.Left Then
                '右クリックしたとき正常動作するためにノードを選択
                Me.tvDirBrowser.SelectedNode = e.Node
                Exit Sub
            End If

            ' Clicking the node that was already selected before MouseDown does nothing, which
            ' avoids reloading the same folder.
            If Not (_TempNode Is Nothing) AndAlso _TempNode.Equals(e.Node) Then
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor
            ControlControl(False)

            '選択フォーカス　ツリービュー
            Me.tvDirBrowser.SelectedNode = e.Node
            Me.tvDirBrowser.Focus()

            'ファイル情報の消去
            Me.lvFileView.Items.Clear()
            Me.lvRirekiFileView.Items.Clear()
            'ファイル情報
            Me.lblFileInfo.Text = String.Empty

            '選択項目リストを取得しています。
            ProcessInfoSet("選択項目のリストを取得しています。")

            Dim _sflist As String
            ' The file list and history view are filled only when the server returns a non-empty
            ' list. Otherwise both stay cleared.
            _sflist = GetFtpServerList(SelectedDir(), True, Nothing)

            If Not (String.Empty.Equals(_sflist)) Then
                SetFileView(_sflist)
                SetRirekiFileView()
            End If

            ' Records the selected node's tree path in _SelectNodeFile.
            _SelectNodeFile = tvDirBrowser.SelectedNode.FullPath.ToString

            Dim _DirPath As String = SelectedDir()
            '選択項目のサブフォルダー一覧を取得します
            Dim _DirNode As TreeNode = tvDirBrowser.SelectedNode

            ' Using disposes the connection even when GetSubFolders throws.
            Using _Ftp As New clsBasp21FtpRequest

                'FTPログ出力設定
                _Ftp.LoggingStart()

                'FTP接続 ※config.dtFTPファイルを取得する
                With _Ds.dtConfig
                    ' The child nodes are cleared and rebuilt from the server on each click, so
                    ' the tree reflects the folders on the server at that moment.
                    FtpConnect(_Ftp)
                End With

                '子nodeをクリアする
                _DirNode.Nodes.Clear()

                'アイコン設定
                _DirNode.ImageIndex = 0

                'サブフォルダ表示
                GetSubFolders(_DirPath, _DirNode, _Ftp, 1)

                ' Disconnects on success. On an exception the Using block still disposes the
                ' connection and the Catch shows E99.
                _Ftp.Disconnect()

            End Using
            Me.Cursor = Cursors.Default
            ControlControl(True)


        Catch ex As Exception
            ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
        Finally

            Me.Cursor = Cursors.Default
            ControlControl(True)

            'プログレスバー消去
            ProcessInfoSet(String.Empty)

        End Try
    End Sub
#End Region

#Region "ディレクトリ ファイルドレックエンター"

    ''' <summary>
    ''' ファイルドレッグエンター
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    Private Sub tvDirBrowser_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvDirBrowser.DragEnter
        Try
            ' Only Explorer-style file drops get the Copy effect, so the plain text started by
            ' lvFileView_ItemDrag is not given one here.
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                ' Form にファイルのドラッグアンドドロップが行われる時
                e.Effect = DragDropEffects.Copy
            End If

        Catch ex As Exception
            ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
        End Try

    End Sub
#End Region

#Region "ディレクトリオーバープ処理"
    ''' <summary>
    '''  ファイルドレッグオーバー処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    Private Sub tvDirBrowser_DragOver(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvDirBrowser.DragOver
        Try

            Dim _pointTv As System.Drawing.Point
            _pointTv = Me.tvDirBrowser.PointToClient(Cursor.Position)

            '移動先ノードを取得
            If Not (IsNothing(Me.tvDirBrowser.GetNodeAt(_pointTv.X, _pointTv.Y))) Then
                ' Selects the node under the cursor while dragging. SelectedDir() at drop time
                ' therefore names the folder the files were released over.
                Me.tvDirBrowser.SelectedNode = Me.tvDirBrowser.GetNodeAt(_pointTv.X, _pointTv.Y)
            End If

            If Not (Me.tvDirBrowser.SelectedNode Is Nothing) Then
                ' Expands the hovered folder so the user can drag deeper into the tree.
                Me.tvDirBrowser.SelectedNode.Expand() 'フォルダを開く
            End If

        Catch ex As Exception
            ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
        End Try
    End Sub
#End Region

#Region "ディレクトリドレッグドロップ処理"

    ''' <summary>
    ''' ファイルドレッグドロップ処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    Private Sub tvDirBrowser_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvDirBrowser.DragDrop

        ' Declared outside the Try so the Finally can delete the local lock copy on every exit
        ' path.
        Dim _upLockFilePath As String = String.Empty

        Try
            '処理中のカーソル表示
            Me.Cursor = Cursors.WaitCursor
            ControlControl(False)

            Dim _inheritPath As String
            Dim _RegistFilePath As String
            Dim _i As Integer
            Dim _distPath As String

            Dim _UpLoadCount As Integer
            Dim _Ftp As clsBasp21FtpRequest
            Dim _alExtDirList As ArrayList

            ' Rejects drops that carry no file list with E25, before the license check.
            If Not (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
                ShowMessage("E25", MsgBoxStyle.Information)
                Exit Sub
            End If
            'ライセンスチェック
            If Not (LicenseCheck()) Then
                ShowMessage("E39", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            '複数ファイルをアップロード可能にする
            Dim _fileNames() As String = DirectCast(e.Data.GetData(DataFormats.FileDrop), String())

            '選択したファイルが存在しない場合は中止
            For _i = 0 To _fileNames.Length - 1
                ' All dropped paths must exist locally. A single missing path cancels the whole
                ' drop, and a dropped folder counts as missing for File.Exists.
                If System.IO.File.Exists(_fileNames(_i)) = False Then
                    'アップロードしようとしたファイルが存在しません。
                    ShowMessage("E26", MsgBoxStyle.Information)
                    Exit Sub
                End If
            Next

            'Config情報セット
            _inheritPath = _Ds.dtConfig.Rows(0).Item(_Ds.dtConfig.colFtpDefPathColumn).ToString   '規定継承パス
            _RegistFilePath = _Ds.dtConfig.Rows(0).Item(_Ds.dtConfig.colFtpDefFilePathColumn).ToString '登録用ファイルパス

            '配置先表示フォルダーパス
            Dim _beforePath As String
            ' The server target is the configured base path plus the selected folder. For a base
            ' of "/base" and a selected folder of "/docs", the target is "/base/docs".
            _distPath = _inheritPath & SelectedDir()
            If _inheritPath = "" Then
                _beforePath = _distPath
            Else
                ' The confirmation shows the path without the base prefix, so the example above
                ' shows "/docs".
                _beforePath = _distPath.Substring(_inheritPath.Length)
            End If

            'アップロードしますか
            If ShowMessage("Q04", MsgBoxStyle.OkCancel, _beforePath) = MsgBoxResult.Cancel Then
                Exit Sub
            End If

            _UpLoadCount = 0

            _Ftp = New clsBasp21FtpRequest

            Try
                'FTPログ出力設定
                _Ftp.LoggingStart()

                'FTPサーバーに接続します
                ProcessInfoSet("サーバーに接続しています。")
                Me.Refresh()

                'FTP接続 ※config.dtFTPファイルを取得する
                With _Ds.dtConfig
                    FtpConnect(_Ftp)
                End With

                'NewUploadLock.txtを作成
                _upLockFilePath = GetRegistry() & "\Temp\NewUploadLock.txt"
                Dim _LockUserName As String = String.Empty

                ' Another client's NewUploadLock file on the server blocks the upload with E34.
                ' Only one drop upload runs at a time.
                If IsExistUpLockFile(_Ftp, _RegistFilePath, _upLockFilePath, _LockUserName) Then
                    _Ftp.Disconnect()
                    'アップロード対象の選択ファイルのうち既に更新作業が開始されています。
                    ShowMessage("E34", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                'アップロードロックファイルをサーバーに配置
                CreateUpLockFile(_upLockFilePath)
                ' The lock is placed on the server before any file is sent. Every exit after this
                ' point calls RemoveUpLockFile, except a failure of this upload itself.
                If Not (_Ftp.ExecUpLoad(_RegistFilePath, _upLockFilePath)) Then
                    _Ftp.Disconnect()
                    'アップロード処理に失敗しました
                    Throw New Exception("アップロード処理に失敗しました。(NewUploadLock)")
                End If

                'アップロード可能かを再チェック
                _alExtDirList = _Ftp.GetDirListForAllExist(_distPath, _fileNames)

                ' Files already on the server are listed for the user. Any answer other than Yes
                ' removes the lock and stops without uploading.
                If _alExtDirList.Count > 0 Then
                    Dim _frmArrayShow As New frmDDNotUpList(_alExtDirList)

                    If _frmArrayShow.ShowDialog <> Windows.Forms.DialogResult.Yes Then
                        _frmArrayShow.Dispose()
                        RemoveUpLockFile(_Ftp, _RegistFilePath)
                        _Ftp.Disconnect()
                        Exit Sub
                    End If
                    _frmArrayShow.Dispose()

                    ' A file is skipped only when a returned entry equals its dropped path
                    ' exactly. Skipped files are blanked rather than removed, and the loop below
                    ' passes over empty entries.
                    For _ix = 0 To UBound(_fileNames, 1)
                        For _iy = 0 To _alExtDirList.Count - 1
                            If _fileNames(_ix).Equals(_alExtDirList(_iy)) Then
                                _fileNames(_ix) = String.Empty
                            End If
                        Next
                    Next
                End If

                ' Files upload one at a time with progress shown in the status text.
                For Each _val In _fileNames
                    If String.Empty.Equals(_val) Then
                        Continue For
                    End If

                    ProcessInfoSet("アップロード中...　" & _val)

                    'アップロード
                    If Not (_Ftp.ExecUpLoad(_distPath, _val)) Then
                        ' The first failed upload releases the lock and throws. Files already
                        ' uploaded stay on the server, and the outer Catch shows the error as E99.
                        RemoveUpLockFile(_Ftp, _RegistFilePath)
                        _Ftp.Disconnect()
                        'アップロードに失敗しました。
                        Throw New Exception("アップロード処理に失敗しました。")
                    End If

                    '成功アップロード数+1
                    _UpLoadCount = _UpLoadCount + 1
                Next

                ProcessInfoSet("サーバーに最後の処理を行っています。")

                'アップロード成功時に.Lockファイルを削除
                RemoveUpLockFile(_Ftp, _RegistFilePath)

                ' When every file was skipped, the list is not refreshed and E28 asks the user to
                ' rename and upload again.
                If _UpLoadCount > 0 Then
                    SetFileView(GetFtpServerList(SelectedDir(), True, _Ftp))
                    _SelectNodeFile = SelectedDir()
                Else
                    ShowMessage("E28", MsgBoxStyle.Exclamation, "ファイル名を変更するなどしてもう一度アップロードしてください。")
                End If

                _Ftp.Disconnect()

            Finally
                ' Disposes the FTP object whether the loop finished or threw.
                If Not (_Ftp Is Nothing) Then _Ftp.Dispose()
            End Try

            ProcessInfoSet(String.Empty)

            Me.Cursor = Cursors.Default
            'アップロードを完了しました。
            If _UpLoadCount > 0 Then
                ShowMessage("S01", MsgBoxStyle.Information)
            End If

        Catch ex As Exception
            ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)

        Finally
            ' The local lock copy is deleted even when the upload failed, so the next drop starts
            ' with a new one.
            If System.IO.File.Exists(_upLockFilePath) Then
                System.IO.File.Delete(_upLockFilePath)
            End If

            'プログレスバー消去
            ProcessInfoSet(String.Empty)

            Me.Cursor = Cursors.Default
            ControlControl(True)

        End Try
    End Sub
#End Region

#Region "ディレクトリTVwBeforeExpand"

    ''' <summary>
    ''' TVwBeforeExpand
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    Private Sub tvDirBrowser_BeforeExpand(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvDirBrowser.BeforeExpand
    End Sub
#End Region


#Region "ディレクトリドレッグ"

    ''' <summary>
    ''' ファイルのドラッグ開始
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    Private Sub lvFileView_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lvFileView.ItemDrag
        ' ドラッグの種類を引数で指定する

        Dim _TestString As String = "Test"
        ' Starts a Copy drag carrying a fixed text value instead of file data.
        DoDragDrop(_TestString, DragDropEffects.Copy)

    End Sub
#End Region

#Region "ディレクトリドレッグマウスダウン"
    Private Sub lvFileView_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvFileView.MouseDown

        Try
            Dim _PointFile As New Point
            _PointFile = lvFileView.PointToClient(Cursor.Position)

            Dim _SelectedFile As ListViewItem
            _SelectedFile = lvFileView.GetItemAt(_PointFile.X, _PointFile.Y)
            ' Both lookups hit-test the same point, one from the cursor position and one from the
            ' event coordinates. _SelectionFileItem keeps the item for other handlers.
            _SelectionFileItem = lvFileView.GetItemAt(e.X, e.Y)
            '空のクリック時の処理
            If IsNothing(_SelectedFile) Then
                'ファイルがNothing = 空をクリック

                'ContextMenuStripの管理
                lvFileView.ContextMenuStrip = _CtxMenu5
                ' On a blank click the first item is reselected when the list has any items, and
                ' the file selection is cleared.
                If lvFileView.Items.Count > 0 Then
                    lvFileView.Items(0).Selected = True
                    lvFileView.Select()
                End If

                _SelectFile = String.Empty
                ProcessInfoSet(_SelectFile)
                Exit Sub


            End If


            '選択
            _SelectedFile.Selected = True
            ' On a right click, an empty column 2 selects _CtxMenu2 and any other value selects
            ' _CtxMenu3.
            If e.Button = MouseButtons.Right Then
                '選択項目のキーを読む
                If _SelectedFile.SubItems(2).Text.Equals(String.Empty) Then
                    'ContextMenuStripの管理
                    lvFileView.ContextMenuStrip = _CtxMenu2
                Else
                    lvFileView.ContextMenuStrip = _CtxMenu3
                End If
            End If


        Catch ex As Exception
            ShowMessage("E99", MsgBoxStyle.Exclamation, "[MouseDown]" & ex.Message)
        End Try
    End Sub
#End Region

End Class
