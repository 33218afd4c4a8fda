' Checks a file in from the main form's file list to an FTP server, and downloads a file for
' viewing. Check-in validates the selection locally and reloads the shared management data. It
' confirms that the current user holds the checkout, asks for a comment, and takes a server lock
' file before rewriting any management rows; a client that finds the lock stops with E04. The file
' is uploaded under a temporary name and swapped in by renames, and the previous version gets a
' numbered history name. ManagementFile.csv is rotated to a .bak before the regenerated copy is
' uploaded, and failures throw into a catch block that removes only this user's lock and reloads
' the data. Viewing runs similar selection checks, asks for confirmation on configured extensions
' and hands the download to ReferenceDownLoad.
Option Explicit On

Imports CommonLib

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' チェックインボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmSousa_CheckIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSousa_CheckIn.Click, tsbSousa_CheckIn.Click

        ' 管理コード
        Dim lngManagementCode As Long
        ' サーバーのファイルパス(delete用)
        Dim strDeletePath As String = String.Empty
        'ローカル作業ディレクトリ
        Dim strLocalDirectory As String = String.Empty
        ' アップロードするファイル名
        Dim strUploadFile As String

        ' Extension and Extensions are filled from the configured extension list below, and
        ' xFileName holds the selected name used by the dot and path-length checks.
        Dim Extension As String
        Dim Extensions() As String
        Dim xFileName As String

        '排他制御予行処理
        Try
            ' This Try has no Finally, so each exit after the local usage check calls
            ' CheckInFileRenameRollBack itself. Sub-item 1 of the first selected row is the file
            ' name, and sub-item 5 holds the timestamp that names the local work directory.
            With lvFileView
                ' The command runs only while the file list has focus; a click arriving through
                ' either handled event is otherwise ignored silently.
                If Not .Focused = True Then
                    '処理中断
                    Exit Sub
                End If

                If .SelectedItems.Count = 0 Then
                    '未選択の場合
                    Call clsFunc.ShowMessage("E30", vbExclamation)
                    '処理中断
                    Exit Sub
                End If

                ' A file reported by IsUseProcessDaemon is refused with E36, the same message the
                ' local usage check shows.
                If clsFunc.IsUseProcessDaemon(.SelectedItems(0).SubItems(1).Text) Then
                    Call clsFunc.ShowMessage("E36", vbExclamation)
                    Exit Sub
                End If

                If Not .SelectedItems(0).SubItems(5).Text = "" Then
                    ' The text is read as a fixed-width timestamp shaped like "yyyy/MM/dd
                    ' HH:mm:ss". The six Substring calls take positions 0–3, 5–6, 8–9, 11–12,
                    ' 14–15 and 17–18, skipping the separators, and give a 14-digit name of the
                    ' form yyyyMMddHHmmss. Shorter text throws and is reported as E99. When the
                    ' column is empty, the directory name stays empty.
                    strLocalDirectory = .SelectedItems(0).SubItems(5).Text.Substring(0, 4) & .SelectedItems(0).SubItems(5).Text.Substring(5, 2) & .SelectedItems(0).SubItems(5).Text.Substring(8, 2) & .SelectedItems(0).SubItems(5).Text.Substring(11, 2) & .SelectedItems(0).SubItems(5).Text.Substring(14, 2) & .SelectedItems(0).SubItems(5).Text.Substring(17, 2)
                End If

                'ライセンスチェック
                If Not LicenseCheck() Then
                    ' The license check comes before CheckFileUsing, so this exit needs no rename
                    ' rollback, unlike the exits that follow it.
                    Call clsFunc.ShowMessage("E39", vbExclamation)
                    'ライセンス期限が過ぎていたら処理中断
                    Exit Sub
                End If

                'ファイル使用中か確認
                If clsFunc.CheckFileUsing(strLocalDirectory & "\" & .SelectedItems(0).SubItems(1).Text, strDeletePath) Then
                    ' The path checked is the work directory joined to the list file name.
                    ' strDeletePath goes into this call and is later used as the name of both the
                    ' local upload file and the temporary file on the server.
                    Call clsFunc.ShowMessage("E36", vbExclamation)
                    Exit Sub
                End If


                '拡張子（ドットを除去）
                Extension = _Ds.dtConfig.Rows(0)(_Ds.dtConfig.colExtensionColumn).ToString.Replace(".", "")
                '拡張子で配列化
                Extensions = Extension.Split(";")

                '更新するファイルの指定
                xFileName = lvFileView.Items(.SelectedItems(0).Index).SubItems(1).Text

                'ファイル名チェックを行う
                If xFileName.Substring(0, 1) = "." Or xFileName.Substring(xFileName.Length - 1, 1) = "." Then
                    ' A name that starts or ends with a dot is refused with E40; a one-character
                    ' name "." trips both tests. An empty name would throw in Substring and land
                    ' in the E99 handler.
                    Call clsFunc.ShowMessage("E40", vbCritical, xFileName)
                    ' From here on, each exit calls CheckInFileRenameRollBack with the list name
                    ' and work directory, which is the same call the Finally block of the main Try
                    ' makes.
                    Call clsFunc.CheckInFileRenameRollBack(.SelectedItems(0).SubItems(1).Text, strLocalDirectory)
                    Exit Sub
                End If

                'パス長255文字超えチェック
                strUploadFile = _SelectNodeFile & "\" & xFileName
                ' The limit is measured on the selected node path joined to the file name with a
                ' backslash. For example, a 250-character folder plus "\" plus a 5-character name
                ' gives 256 and is refused with E42.
                If strUploadFile.Length > 255 Then
                    Call clsFunc.ShowMessage("E42", vbCritical, strUploadFile)
                    Call clsFunc.CheckInFileRenameRollBack(.SelectedItems(0).SubItems(1).Text, strLocalDirectory)
                    Exit Sub
                End If

                'チェックインの確認を行う

                If clsFunc.ShowMessage("Q15", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                    ' Cancel at the Q15 prompt stops here; OK continues to the FTP work below.
                    Call clsFunc.CheckInFileRenameRollBack(.SelectedItems(0).SubItems(1).Text, strLocalDirectory)
                    Exit Sub
                End If

            End With

        Catch ex As Exception
            ' Any exception during the checks is shown as E99 with its message, and no FTP
            ' connection has been opened yet.
            Call clsFunc.ShowMessage("E99", vbExclamation, ex.Message)
            Exit Sub
        End Try

        '初期化
        Dim blnCheckInExec As Boolean = False
        Dim blnUpLoadExec As Boolean = False
        Dim strRemoteFile As String = String.Empty
        Dim strLocalFile As String = String.Empty
        Dim strNewRemoteFile As String = String.Empty
        Dim strManageFilePath As String = String.Empty

        ' Set to True right after an E49 message is shown, so the catch block skips its generic
        ' E99 message while its rollback still runs.
        Dim blnUpLoadErrExec As Boolean = False

        ' The selected name is kept here so that the catch and Finally blocks roll back the rename
        ' for the file chosen at the start, whatever the list shows after it is refreshed.
        Dim strRenameHead As String = lvFileView.SelectedItems(0).SubItems(1).Text

        Try
            ' An Exit Sub anywhere below still runs the Finally block, which restores the cursor,
            ' re-enables the controls and rolls back the local rename.
            Cursor = Cursors.WaitCursor

            '各画面項目の初期化
            ControlControl(False)

            'ファイルアップ指定のディレクトリ設定
            With _Ds.dtConfig
                ' These are the default remote folder for files and the folder holding
                ' ManagementFile.csv and its lock files, both read from the single config row.
                strRemoteFile = .Rows(0)(.colFtpDefPathColumn).ToString
                strManageFilePath = .Rows(0)(.colFtpDefFilePathColumn).ToString
            End With

            ' This first session only reloads dtManage and disconnects. The checkout values
            ' checked next are read from the list, and the server's values are checked again once
            ' the lock is held.
            Using Ftp As New clsBasp21FtpRequest
                'メッセージ出力
                Call Ftp.LoggingStart()

                With _Ds.dtConfig
                    'UserID / PWDチェック
                    Call FtpConnect(Ftp)
                End With

                _Ds.dtManage.Clear()

                'リモート情報取得
                Call GetDsManage(Ftp)

                Call Ftp.Disconnect()
            End Using  'Ftp

            Call ProcessInfoSet("管理ファイルをチェックしています。")
            Me.Refresh()
            Dim strLockUserName As String = String.Empty
            Dim strUploadFileName As String = String.Empty
            With lvFileView
                ' Sub-item 4 holds the checkout user. An empty value means the file is not checked
                ' out (E12), and a name other than the configured user means someone else holds it
                ' (E13). Only the list value is trimmed before the exact comparison.
                strLockUserName = .Items(.SelectedItems(0).Index).SubItems(4).Text
                strUploadFileName = .Items(.SelectedItems(0).Index).SubItems(1).Text
            End With
            Dim strUserName As String = _Ds.dtConfig.Rows(0)(_Ds.dtConfig.colUserNameColumn.ColumnName).ToString

            'チェックアウト済みファイルかチェック
            If String.Empty.Equals(strLockUserName.Trim) Then
                Call clsFunc.ShowMessage("E12", vbInformation)
                Exit Sub
            End If

            'チェックイン可能ユーザーＩＤかチェック
            If Not strUserName.Equals(strLockUserName.Trim) Then
                Call clsFunc.ShowMessage("E13", vbInformation)
                Exit Sub
            End If

            blnCheckInExec = True

            Using Ftp As New clsBasp21FtpRequest
                If blnCheckInExec = True Then

                    Call ProcessInfoSet("チェックイン処理中です。")
                    Me.Refresh()

                    'チェックインファイルのコメント入力フォームを表示
                    Dim frmCheckIn As New frmCheckIn
                    ' The comment dialog comes before the server lock is taken, so cancelling here
                    ' leaves nothing on the server to release.
                    If frmCheckIn.ShowDialog() = DialogResult.Cancel Then
                        '処理中断
                        frmCheckIn.Dispose()
                        Exit Sub
                    Else
                        Dim strTmpComment As String = String.Empty
                        If frmCheckIn.strComment.Length > 0 Then
                            strTmpComment = frmCheckIn.strComment
                        End If
                        frmCheckIn.Dispose()
                        frmCheckIn = Nothing

                        'メッセージ出力
                        Call Ftp.LoggingStart()

                        'UserID / PWDチェック
                        Call FtpConnect(Ftp)

                        'ロックファイル名設定
                        strLocalFile = clsFunc.GetRegistry & "\Temp\ManagementFileLock.txt"
                        ' ロックファイルが存在する時の更新者名
                        Dim strUpdateUserName As String = String.Empty

                        '他でアクセス中かをロックファイル存在で判断
                        If clsManage.IsExistLockFile(Ftp, strManageFilePath, strLocalFile, strUpdateUserName) Then
                            'ロックファイル存在
                            '使用中Msg出力
                            Call clsFunc.ShowMessage("E04", vbExclamation)
                            'ローカルロックファイルを削除
                            System.IO.File.Delete(strLocalFile)

                            ' A lock file on the server means another session holds the management
                            ' data. The local copy at strLocalFile is deleted and the session ends
                            ' before any row or file is changed.
                            Call Ftp.Disconnect()

                            Exit Sub
                        End If

                        'ロックファイルが存在しなかった場合は、
                        'ロックファイルを作成してアップロード
                        Call CreateLockFile()

                        'ロックファイルのアップロード処理
                        If Ftp.ExecUpLoad(strManageFilePath, strLocalFile) Then
                            '成功した場合
                            'ローカルロックファイルを削除
                            System.IO.File.Delete(strLocalFile)
                        Else
                            'ロックファイルがアップロードに失敗した時の処理
                            '  FTPサーバー上に既に存在する場合などがある
                            'ローカルロックファイルを削除
                            System.IO.File.Delete(strLocalFile)

                            Call Ftp.Disconnect()

                            ' Throwing with the server reply sends control to the catch block,
                            ' which removes a lock file only if it carries this user's name, so a
                            ' lock held by another client stays in place.
                            Throw New Exception(Ftp.Reply)
                        End If


                        'データセット初期化
                        _Ds.dtManage.Clear()

                        'FTPサーバーから.csvダウンロード
                        Call GetDsManage(Ftp)

                        'リモートのファイルパスチェック
                        strNewRemoteFile = SelectedFile(strUploadFileName)
                        ' With the lock held, dtManage is reloaded and searched by the server path
                        ' from SelectedFile. Exactly one match means the file already has records;
                        ' zero matches, or several, go to the new-file branch.
                        Dim iRow As DataRow
                        With _Ds.dtManage
                            ' Quotes in the path are doubled for the DataTable filter, so a name
                            ' such as a'b.txt becomes the literal 'a''b.txt'.
                            Dim dr() As DataRow = .Select(String.Concat(.colFilePathColumn.ColumnName, " = '", strNewRemoteFile.Replace("'", "''"), "'"))
                            If dr.Length = 1 Then
                                '既に、履歴がある場合
                                iRow = dr(0)
                                lngManagementCode = CType(iRow(.colManagementCodeColumn.ColumnName), Long)
                                ' Rows.Find looks up the same path through the table's primary key
                                ' and returns the typed row whose lock columns are rechecked
                                ' against the fresh server data.
                                Dim tmpRow As Ds.dtManageRow = .Rows.Find(strNewRemoteFile)

                                '未チェックアウトファイルか？
                                If String.Empty.Equals(tmpRow(.colLockUserNameColumn.ColumnName)) Then
                                    'ロックファイル削除
                                    Call clsManage.RemoveLockFile(Ftp, strManageFilePath)
                                    '切断
                                    Call Ftp.Disconnect()
                                    '未完了でした。
                                    Call clsFunc.ShowMessage("E45", vbInformation)
                                    ' The server data shows the file as not checked out. The lock
                                    ' is released before leaving so that other clients are not
                                    ' blocked, and E45 is shown.
                                    Exit Sub
                                End If
                                'チェックイン者チェック
                                If Not strUserName.Equals(tmpRow(.colLockUserNameColumn.ColumnName)) Then
                                    'ロックファイル削除
                                    Call clsManage.RemoveLockFile(Ftp, strManageFilePath)
                                    '切断
                                    Call Ftp.Disconnect()
                                    '未完了でした。
                                    Call clsFunc.ShowMessage("E45", vbInformation)
                                    ' The same release and E45 apply when the server data names a
                                    ' checkout user other than the configured one.
                                    Exit Sub
                                End If

                                'DataSetに書込む
                                Dim oDsNewRow As Ds.dtManageRow
                                ' The current row is rebuilt with the same management and history
                                ' codes and lock flag "0". Its lock user, checkout date and
                                ' comment are emptied, and the configured user is recorded as
                                ' updater.
                                oDsNewRow = .NewdtManageRow
                                oDsNewRow(.colManagementCodeColumn.ColumnName) = tmpRow(.colManagementCodeColumn.ColumnName)
                                oDsNewRow(.colHistoryCodeColumn.ColumnName) = tmpRow(.colHistoryCodeColumn.ColumnName)
                                oDsNewRow(.colLockFlagColumn.ColumnName) = "0"
                                oDsNewRow(.colFilePathColumn.ColumnName) = tmpRow(.colFilePathColumn.ColumnName)
                                oDsNewRow(.colLockUserNameColumn.ColumnName) = String.Empty
                                oDsNewRow(.colCheckOutDateColumn.ColumnName) = String.Empty
                                oDsNewRow(.colCommentColumn.ColumnName) = String.Empty
                                oDsNewRow(.colUpdateUserNameColumn.ColumnName) = strUserName
                                ' The old row is removed before its replacement is added, so the
                                ' key value the two rows share appears only once in the table.
                                Call .Rows.Remove(tmpRow)
                                Call .Rows.Add(oDsNewRow)


                                Dim lngNewHistoryCode As Long = 1
                                Dim newFileHistory As String = String.Empty
                                ' Rows with this management code and a history code above zero are
                                ' sorted in descending order, so the first row holds the highest
                                ' history number. The new number is that value plus one, or 1 when
                                ' no such row exists.
                                Dim dr2() As DataRow = .Select(String.Concat(.colManagementCodeColumn.ColumnName, " = ", lngManagementCode, _
                                                                   "  AND ", .colHistoryCodeColumn.ColumnName, " > 0"), _
                                                              String.Concat("", .colHistoryCodeColumn.ColumnName, " desc"))
                                If dr2.Length >= 1 Then
                                    Dim iRow2 As DataRow = dr2(0)
                                    lngNewHistoryCode = CType(iRow2(.colHistoryCodeColumn.ColumnName), Long) + 1
                                End If
                                ' The number is padded to three digits: a highest history of 7
                                ' gives 8 and the suffix "008". From 1000 on, the text is four
                                ' digits wide.
                                newFileHistory = lngNewHistoryCode.ToString.PadLeft(3, "0"c)

                                '履歴生成
                                Dim strLocalFileRe As String = String.Empty
                                ' InStrRev returns the 1-based position of the last dot, or 0 when
                                ' there is none, which VB reads as False. For example,
                                ' "/docs/plan.xlsx" with suffix "008" becomes
                                ' "/docs/plan_008.xlsx", and "/docs/README" becomes
                                ' "/docs/README_008".
                                If InStrRev(strNewRemoteFile, ".", -1) Then
                                    'ファイルに拡張子あり
                                    strLocalFileRe = String.Concat(strNewRemoteFile.Substring(0, strNewRemoteFile.LastIndexOf(".")), "_", newFileHistory, strNewRemoteFile.Substring(strNewRemoteFile.LastIndexOf(".")))
                                Else
                                    ' strLocalFileRe is still empty here, so the result is just
                                    ' the path plus the suffix.
                                    strLocalFileRe = String.Concat(strLocalFileRe, strNewRemoteFile, "_", newFileHistory)
                                End If


                                ' The history row shares the management code and takes the new
                                ' history number, the history path and the comment from the
                                ' dialog.
                                oDsNewRow = .NewdtManageRow
                                oDsNewRow(.colManagementCodeColumn.ColumnName) = lngManagementCode
                                oDsNewRow(.colHistoryCodeColumn.ColumnName) = lngNewHistoryCode
                                oDsNewRow(.colLockFlagColumn.ColumnName) = 0
                                oDsNewRow(.colFilePathColumn.ColumnName) = strLocalFileRe
                                oDsNewRow(.colLockUserNameColumn.ColumnName) = String.Empty
                                oDsNewRow(.colCheckOutDateColumn.ColumnName) = String.Empty
                                oDsNewRow(.colCommentColumn.ColumnName) = strTmpComment
                                oDsNewRow(.colUpdateUserNameColumn.ColumnName) = strUserName
                                Call .Rows.Add(oDsNewRow)

                                ' Only the part from the last slash onward is kept, slash
                                ' included, for example "/plan_008.xlsx". This becomes the history
                                ' name that the current server file is renamed to. A path without
                                ' a slash makes Substring throw, and the catch block then rolls
                                ' back.
                                strNewRemoteFile = strLocalFileRe.Substring(strLocalFileRe.LastIndexOf("/"))

                            Else
                                'データが見つからなかった場合

                                '管理コード取得
                                Dim lngNewMcode As Long = 1
                                ' The filter compares each row with the aggregate MAX of the
                                ' column and returns the row or rows holding the largest
                                ' management code. The new code is that value plus one, or 1 when
                                ' the table is empty.
                                dr = .Select(String.Concat(.colManagementCodeColumn.ColumnName, " = MAX(", .colManagementCodeColumn.ColumnName, ")"))
                                If dr.Length > 0 Then
                                    iRow = dr(0)
                                    lngNewMcode = CType(iRow(.colManagementCodeColumn.ColumnName), Long) + 1
                                End If

                                'DataSetに書込
                                Dim oDsNewRow As Ds.dtManageRow
                                ' A new file gets two rows: history 0 for the current file at its
                                ' own path, and history 1 for its first history copy.
                                oDsNewRow = .NewdtManageRow
                                oDsNewRow(.colManagementCodeColumn.ColumnName) = lngNewMcode
                                oDsNewRow(.colHistoryCodeColumn.ColumnName) = 0
                                oDsNewRow(.colLockFlagColumn.ColumnName) = 0
                                oDsNewRow(.colFilePathColumn.ColumnName) = strNewRemoteFile
                                oDsNewRow(.colLockUserNameColumn.ColumnName) = String.Empty
                                oDsNewRow(.colCheckOutDateColumn.ColumnName) = String.Empty
                                oDsNewRow(.colCommentColumn.ColumnName) = strTmpComment
                                oDsNewRow(.colUpdateUserNameColumn.ColumnName) = strUserName
                                Call .Rows.Add(oDsNewRow)


                                '履歴生成
                                Dim strLocalFileRe As String
                                ' The naming follows the existing-file branch but uses a fixed
                                ' "_001", so "/docs/plan.xlsx" becomes "/docs/plan_001.xlsx".
                                If InStrRev(strNewRemoteFile, ".", -1) Then
                                    'ファイルに拡張子あり
                                    strLocalFileRe = String.Concat(strNewRemoteFile.Substring(0, strNewRemoteFile.LastIndexOf(".")), "_001", strNewRemoteFile.Substring(strNewRemoteFile.LastIndexOf(".")))
                                Else
                                    strLocalFileRe = String.Concat(strNewRemoteFile, "_001")
                                End If


                                oDsNewRow = .NewdtManageRow
                                oDsNewRow(.colManagementCodeColumn.ColumnName) = lngNewMcode
                                oDsNewRow(.colHistoryCodeColumn.ColumnName) = 1
                                oDsNewRow(.colLockFlagColumn.ColumnName) = 0
                                oDsNewRow(.colFilePathColumn.ColumnName) = strLocalFileRe
                                oDsNewRow(.colLockUserNameColumn.ColumnName) = String.Empty
                                oDsNewRow(.colCheckOutDateColumn.ColumnName) = String.Empty
                                oDsNewRow(.colCommentColumn.ColumnName) = strTmpComment
                                oDsNewRow(.colUpdateUserNameColumn.ColumnName) = strUserName
                                Call .Rows.Add(oDsNewRow)


                                ' The tail is extracted the same way as in the existing-file
                                ' branch, and the renames below use this name.
                                strNewRemoteFile = strLocalFileRe.Substring(strLocalFileRe.LastIndexOf("/"))
                            End If
                        End With

                        ' Uploading is reached only through the comment dialog and lock steps
                        ' above; every earlier exit leaves this flag False.
                        blnUpLoadExec = True
                    End If
                End If

                'アップロード処理
                If blnUpLoadExec Then

                    Call ProcessInfoSet("チェックイン処理をしています。")
                    Me.Refresh()

                    'ファイルのアップロード処理
                    Dim strUpLoadLocalFile As String = clsFunc.GetRegistry & "\Temp\" & strLocalDirectory & "\" & strDeletePath
                    ' The server folder is the configured default path followed by the selected
                    ' directory. The local file sits under Temp, inside the work directory named
                    ' from the timestamp.
                    Dim strRemoteFileRe As String = strRemoteFile & SelectedDir()

                    '1.最初に「.lock」を付けてアップロード
                    If Ftp.ExecUpLoad(strRemoteFileRe, strUpLoadLocalFile) Then
                        '成功した場合
                    Else
                        '失敗した場合
                        'ロックファイルとバックアップファイル削除
                        blnUpLoadErrExec = clsManage.RemoveLockFile(Ftp, strManageFilePath)
                        '上記に失敗した場合
                        '管理ファイルが存在しない場合のエラーメッセージ
                        Call clsFunc.ShowMessage("E49", vbExclamation)
                        '処理中でも表示しません！
                        blnUpLoadErrExec = True

                        ' Each failure from here on shows E49, sets the flag that suppresses E99,
                        ' disconnects and throws, so the catch block runs its rollback.
                        Call Ftp.Disconnect()

                        Throw New Exception(Ftp.Reply)
                    End If

                    '2.元ファイルを履歴ファイル名にリネーム
                    If Ftp.RenameFile(strRemoteFileRe & "/" & strUploadFileName, strRemoteFileRe & "/" & strNewRemoteFile) Then
                        '     →成功した場合、本ファイルのリネーム（.lock削除）を行う
                        If Ftp.RenameFile(strRemoteFileRe & "/" & strDeletePath, strRemoteFileRe & "/" & strUploadFileName) Then
                        Else
                            '失敗した場合
                            'ロックファイル削除
                            Call clsManage.RemoveLockFile(Ftp, strManageFilePath)
                            '上記に失敗した場合
                            '管理ファイルが存在しない場合のエラーメッセージ
                            Call clsFunc.ShowMessage("E49", vbExclamation)
                            '処理中でも表示しません！
                            blnUpLoadErrExec = True

                            ' The upload went to the server under the temporary name from
                            ' strDeletePath. After the current file was renamed to its history
                            ' name, this second rename gives the uploaded file the original name.
                            ' If it fails, the lock is released and the error thrown.
                            Call Ftp.Disconnect()
                            Throw New Exception(Ftp.Reply)
                        End If
                    Else
                        '失敗した場合
                        'ロックファイルとバックアップファイル削除
                        blnUpLoadErrExec = clsManage.RemoveLockFile(Ftp, strManageFilePath)
                        '上記に失敗した場合
                        '管理ファイルが存在しない場合のエラーメッセージ
                        Call clsFunc.ShowMessage("E49", vbExclamation)
                        '処理中でも表示しません！
                        blnUpLoadErrExec = True

                        Call Ftp.Disconnect()
                        Throw New Exception(Ftp.Reply)
                    End If


                    'ロックファイル作成
                    Dim strBkLockFile As String = clsFunc.GetRegistry & "\Temp\ManagementFileLockBk.txt"
                    ' ロックファイルを作成
                    Call CreateBkLockFile()

                    'アップロード
                    If Ftp.ExecUpLoad(strManageFilePath, strBkLockFile) Then
                        '成功した場合
                        'ローカルロックファイルを削除
                        System.IO.File.Delete(strBkLockFile)
                    Else
                        'ロックファイルとバックアップファイル削除
                        blnUpLoadErrExec = clsManage.RemoveLockFile(Ftp, strManageFilePath)
                        'ローカルロックファイルを削除
                        System.IO.File.Delete(strBkLockFile)
                        '上記に失敗した場合
                        '管理ファイルが存在しない場合のエラーメッセージ
                        Call clsFunc.ShowMessage("E49", vbExclamation)
                        '処理中でも表示しません！
                        blnUpLoadErrExec = True

                        ' A backup lock file is uploaded before the CSV rotation and removed with
                        ' RemoveBkLockFile at the end. Its local copy is deleted whether the
                        ' upload succeeds or not.
                        Call Ftp.Disconnect()
                        Throw New Exception(Ftp.Reply)
                    End If


                    '3.旧バックアップ（ManagementFile.csv.bak）を削除
                    If Ftp.ExecRemove(strManageFilePath & "/ManagementFile.csv.bak") Then
                        '成功した場合
                    Else
                        'ロックファイルとバックアップファイル削除
                        blnUpLoadErrExec = clsManage.RemoveBkLockFile(Ftp, strManageFilePath)
                        '成功した場合
                        ' ロックファイルを削除する
                        blnUpLoadErrExec = clsManage.RemoveLockFile(Ftp, strManageFilePath)

                        '上記に失敗した場合
                        '管理ファイルが存在しない場合のエラーメッセージ
                        Call clsFunc.ShowMessage("E49", vbExclamation)
                        '処理中でも表示しません！
                        blnUpLoadErrExec = True

                        ' The CSV rotation deletes the old .bak, renames the current
                        ' ManagementFile.csv to .bak, and then uploads a freshly generated file.
                        ' The old .bak is removed first so that the rename's target name is free.
                        Call Ftp.Disconnect()
                        Throw New Exception(Ftp.Reply)
                    End If

                    '↑がオーケーだったらManagementFile.csvをリネーム
                    If Ftp.RenameFile(strManageFilePath & "/ManagementFile.csv", strManageFilePath & "/ManagementFile.csv.bak") Then
                        '成功した場合
                    Else
                        'ロックファイルとバックアップファイル削除
                        blnUpLoadErrExec = clsManage.RemoveBkLockFile(Ftp, strManageFilePath)

                        '成功した場合
                        ' ロックファイルを削除する
                        blnUpLoadErrExec = clsManage.RemoveLockFile(Ftp, strManageFilePath)
                        '上記に失敗した場合
                        '管理ファイルが存在しない場合のエラーメッセージ
                        Call clsFunc.ShowMessage("E49", vbExclamation)
                        '処理中でも表示しません！
                        blnUpLoadErrExec = True

                        ' A failure here releases both lock files and throws, and
                        ' ManagementFile.csv still has its own name at this point.
                        Call Ftp.Disconnect()
                        Throw New Exception(Ftp.Reply)
                    End If


                    'ファイル生成
                    Call CreateManageFile()

                    'FTP指定のローカル構成上のファイルを送信する
                    Dim strManageFile As String = clsFunc.GetRegistry & "\Temp\ManagementFile.csv"

                    ' The file generated by CreateManageFile at Temp\ManagementFile.csv is
                    ' uploaded into the management folder.
                    If Ftp.ExecUpLoad(strManageFilePath, strManageFile) Then
                        '成功した場合
                    Else
                        'ロックファイルとバックアップファイル削除
                        blnUpLoadErrExec = clsManage.RemoveBkLockFile(Ftp, strManageFilePath)

                        'ロックファイルとバックアップファイル削除
                        blnUpLoadErrExec = clsManage.RemoveLockFile(Ftp, strManageFilePath)
                        System.IO.File.Delete(strManageFile)

                        '上記に失敗した場合
                        '管理ファイルが存在しない場合のエラーメッセージ
                        Call clsFunc.ShowMessage("E49", vbExclamation)
                        '処理中でも表示しません！
                        blnUpLoadErrExec = True
                        ' Unlike the steps above, this failure returns instead of throwing, so the
                        ' catch block's lock check and reload are skipped. The Finally block still
                        ' rolls back the local rename and restores the screen.
                        Call Ftp.Disconnect()
                        Exit Sub

                    End If

                    'ローカルの作業ファイルと作業ディレクトリを削除

                    Dim Flag As Boolean = True
                    ' Deletion is repeated until File.Exists reports the file gone. An exception
                    ' from Delete ends the loop and goes to the catch block.
                    Do While Flag
                        If IO.File.Exists(strUpLoadLocalFile) Then
                            IO.File.Delete(strUpLoadLocalFile)
                        End If
                        Flag = IO.File.Exists(strUpLoadLocalFile)
                    Loop

                    Flag = True
                    ' Directory.Delete without the recursive flag needs the directory to be empty,
                    ' which the file deletion above provides when that file was its only content.
                    Do While Flag
                        If IO.Directory.Exists(clsFunc.GetRegistry & "\Temp\" & strLocalDirectory) Then
                            IO.Directory.Delete(clsFunc.GetRegistry & "\Temp\" & strLocalDirectory)
                        End If
                        Flag = IO.Directory.Exists(clsFunc.GetRegistry & "\Temp\" & strLocalDirectory)
                    Loop

                    'すべての処理が完了すると古いファイルの削除とコメント追記
                    Call ReNameDsManage()

                    'アップアップ時にDeleteを行う
                    Call clsManage.RemoveBkLockFile(Ftp, strManageFilePath)

                    'アップアップ時にDeleteを行う
                    Call clsManage.RemoveLockFile(Ftp, strManageFilePath)

                    ' リモート情報取得
                    Call SetFileView(GetFtpServerList(SelectedDir(), True, Ftp))

                    ' Once the locks are released, the file list is rebuilt from the server folder
                    ' and the history list is refreshed.
                    Call SetRirekiFileView()

                    '処理が正常に終了しました。
                    Call ProcessInfoSet("チェックインが正常に終了しました。")

                    ' This final status text is what the Finally block looks for when deciding to
                    ' leave the message on screen.
                    Me.Refresh()
                End If

                Call Ftp.Disconnect()

            End Using   'Ftp

        Catch ex As Exception

            '処理中でも表示しません！
            If blnUpLoadErrExec = False Then
                ' 不明なエラーです。
                Call clsFunc.ShowMessage("E99", vbExclamation, ex.Message)
            End If

            'Backup_Manage削除
            Call System.IO.File.Delete(clsFunc.GetRegistry & "\Temp\ManagementFile.csv")
            'ロールバック
            Using Ftp As New clsBasp21FtpRequest
                'メッセージ出力
                Call Ftp.LoggingStart()

                ' The rollback opens a fresh connection, because the earlier session may already
                ' have been disconnected.
                With _Ds.dtConfig
                    'UserID / PWDチェック
                    Call FtpConnect(Ftp)
                End With

                Dim xFile As String = String.Empty
                ' A lock file holding this user's name is removed; another user's lock stays. The
                ' dataset is then reloaded from the server copy.
                If clsManage.IsExistLockFile(Ftp, strManageFilePath, strLocalFile, xFile) AndAlso xFile.Trim().Equals(_Ds.dtConfig.Rows(0)(_Ds.dtConfig.colUserNameColumn.ColumnName).ToString) Then
                    Call clsManage.RemoveLockFile(Ftp, strManageFilePath)
                End If
                _Ds.dtManage.Clear()
                Call GetDsManage(Ftp)
            End Using   'Ftp

            ' The local rename is reversed here and again in Finally, where the call swallows any
            ' exception.
            Call clsFunc.CheckInFileRenameRollBack(strRenameHead, strLocalDirectory)

            '処理が異常終了しました。
            Call ProcessInfoSet("チェックインが異常終了しました。")
            Me.Refresh()

            Exit Sub
        Finally

            ' This block runs on success, on every Exit Sub and after the catch. A failed rollback
            ' is ignored so that the cursor and controls are still restored.
            Try
                Call clsFunc.CheckInFileRenameRollBack(strRenameHead, strLocalDirectory)
            Catch ex As Exception
            End Try

            Cursor = Cursors.Default
            '各画面項目の初期化
            ControlControl(True)
            ' The status is cleared unless it shows the final success or failure text, so progress
            ' messages from early exits do not stay on screen.
            If Not tssProcessInfo.Text.Equals("チェックインが正常に終了しました。") Then
                If Not tssProcessInfo.Text.Equals("チェックインが異常終了しました。") Then
                    '処理情報を初期化します。
                    Call ProcessInfoSet(String.Empty)
                End If
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 参照ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmSousa_View_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSousa_View.Click, tsbSousa_View.Click

        '拡張子を取得する
        Dim Extensions As String() 'ファイル
        Dim Extension As String 'ファイル
        Dim xUpdateFile As String
        Dim i As Integer

        ' The command works on whichever list has focus; when neither list is focused, the click
        ' does nothing.
        Try
            If lvFileView.Focused = False AndAlso _
               lvRirekiFileView.Focused = False Then
                Exit Sub
            End If

            If lvFileView.Focused Then
                If lvFileView.SelectedItems.Count = 0 Then
                    '未選択の場合
                    Call clsFunc.ShowMessage("E03", vbExclamation)
                    '処理中断
                    Exit Sub
                End If
            End If

            If lvRirekiFileView.Focused Then
                If lvRirekiFileView.SelectedItems.Count = 0 Then
                    '未選択の場合
                    Call clsFunc.ShowMessage("E03", vbExclamation)
                    '処理中断
                    Exit Sub
                End If

            End If

            If lvFileView.Focused Then
                ' In the file list, a non-empty first column refuses viewing with E31, and a file
                ' checked out by the configured user is refused with E33.
                If lvFileView.Items(lvFileView.SelectedItems(0).Index).SubItems(0).Text.Length > 0 Then
                    Call clsFunc.ShowMessage("E31", vbExclamation)
                    Exit Sub
                End If
            End If

            If lvFileView.Focused Then
                If lvFileView.Items(lvFileView.SelectedItems(0).Index).SubItems(4).Text.Equals(_Ds.dtConfig.Rows(0)(_Ds.dtConfig.colUserNameColumn).ToString) Then
                    Call clsFunc.ShowMessage("E33", vbExclamation)
                    Exit Sub
                End If
            End If

            'データベースに格納されている拡張子を取得
            Extension = _Ds.dtConfig.Rows(0)(_Ds.dtConfig.colExtensionColumn).ToString.Replace(".", "")
            '取得した拡張子を配列に格納
            Extensions = Extension.Split(";")

            '更新するファイルのファイルパス
            ' The name comes from the list that has focus, the history list or the file list.
            xUpdateFile = If(lvRirekiFileView.Focused, lvRirekiFileView, lvFileView).SelectedItems(0).SubItems(1).Text

            ' Each configured extension, with dots removed, is compared with the same number of
            ' trailing characters of the name. For example, ".exe;.bat" gives "exe" and "bat", and
            ' "setup.exe" matches "exe", which asks S05 with No as the default. Empty entries from
            ' a trailing ";" are skipped by the second test. VB's And evaluates both sides,
            ' though, so an entry longer than the name makes Substring throw and reports E99.
            For i = 0 To UBound(Extensions)
                '更新後のファイル名に一致する拡張子があるか
                If Extensions(i).ToString = xUpdateFile.Substring(xUpdateFile.Length - Extensions(i).Length) And Not Extensions(i).ToString = "" Then
                    'あった場合
                    If clsFunc.ShowMessage("S05", vbCritical Or vbQuestion Or vbYesNo Or vbDefaultButton2) = MsgBoxResult.No Then
                        '処理中断
                        Exit Sub
                    End If
                End If
            Next

            ' ReferenceDownLoad receives only the connected FTP object, and the Using block
            ' disposes of that object after the download.
            Using Ftp As New clsBasp21FtpRequest
                'メッセージ出力
                Call Ftp.LoggingStart()

                With _Ds.dtConfig
                    'UserID / PWDチェック
                    Call FtpConnect(Ftp)
                End With

                'ファイルのダウンロード処理
                Call ReferenceDownLoad(Ftp)

            End Using   'Ftp

        Catch ex As Exception
            ' Errors here, including connection failures, are shown as E99 with the exception
            ' message.
            Call clsFunc.ShowMessage("E99", vbExclamation, ex.Message)
            Exit Sub
        End Try

    End Sub

End Class
