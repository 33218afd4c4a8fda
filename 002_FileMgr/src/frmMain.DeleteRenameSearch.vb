' Handles the Delete, Rename, Refresh and Search commands on the main form for files kept on an
' FTP server. Delete and Rename follow the same order: check that the file list has focus and a
' selection, read connection settings from row 0 of dtConfig, and connect. They then check the
' server for a management lock, upload a lock of their own and reload dtManage from the server.
' Next they change the matching management rows and the server files, write a new management CSV
' locally and upload it, release the lock and refresh the file and history views. Failures are
' thrown with the FTP reply text and shown as E99 by the outer Catch. The Finally block restores
' the cursor and re-enables controls to match the ControlControl(False) call at the start.
Option Explicit On

Imports CommonLib
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '専用データセット

    '=========================================================
    '機能：          Deleteメニュー選択処理
    '引数：          sender   :（呼び元コントロールオブジェクト）
    '                e        :（イベントオブジェクト）
    '戻り値 ：      なし
    '機能説明：      Deleteメニューをクリックした場合に呼ばれます。
    '=========================================================
    Private Sub tsmFile_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmFile_Delete.Click, tsbFile_Delete.Click
        Dim strFtpAddr As String                            'FTPアドレスバッファ
        Dim strFtpStartPath As String                       'FTP起動パスバッファ
        Dim strFtpKanriFilePath As String                   'FTP管理ファイル格納先パス
        Dim strFtpUserName As String                        'FTPユーザ名バッファ
        Dim strFtpPassWord As String                        'FTPパスワードバッファ
        Dim strFtpPasvMode As String                        'FTPバッファ
        Dim strLocalFilePath As String                      '選択されているファイル名(パス付)
        Dim strLocalFileName As String                      '選択されているファイル　動的プロパティ(ファイル名)
        Dim strLocalDirPath As String                       '選択されているフォルダ　動的プロパティ
        Dim strKeyFilePath As String                        '選択されているファイル名(前にスラッシュはなしのパス付)
        Dim strLockFileNmae As String                       '管理ファイルのロックファイル用バッファ
        ' Index into strArgumentPath. It relies on the language default of 0 because it is never
        ' assigned before the row loop.
        Dim intCnt As Integer                               '配列添字用ワーク
        ' An Exit Sub inside this Try still runs the Finally block, so the cursor reset and
        ' ControlControl(True) also happen on the early focus and selection exits, before the
        ' controls were ever disabled.
        Try
            '選択されているグリッドのViewにより処理を分岐させる
            If Me.lvFileView.Focused Then
                'ローカルフレームの場合はそのまま続行
            ElseIf Me.tvDirBrowser.Focused Then
                '選択されているのがディレクトリツリービューの場合は何もしない
                clsFunc.ShowMessage("E22", MsgBoxStyle.Information, "")
                Exit Sub
            ElseIf Me.lvRirekiFileView.Focused Then
                ' Only the file list proceeds, because the command acts on its selection. The
                ' history list gets its own message, E29.
                clsFunc.ShowMessage("E29", MsgBoxStyle.Information, "")
                Exit Sub
            Else
                'それ以外の場合は何もしない
                Exit Sub
            End If

            'アイテムが選択されているかどうか
            If Me.lvFileView.SelectedItems.Count = 0 Then Exit Sub

            '実行制御チェック
            If Not LicenseCheck(Nothing) Then
                ' A failed LicenseCheck stops with E39 before any connection is made.
                clsFunc.ShowMessage("E39", MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If

            'ウェイトカーソル表示
            Me.Cursor = Cursors.WaitCursor

            ' Disables the form's controls for the whole operation. The Finally block turns them
            ' back on whatever the outcome.
            Call ControlControl(False)

            '文字変数初期化
            strFtpAddr = String.Empty               'FTPアドレスワーク
            strFtpStartPath = String.Empty          'FTP起動パスバッファ
            strFtpUserName = String.Empty           'FTPユーザ名バッファ
            strFtpPassWord = String.Empty           'FTPパスワードバッファ
            strFtpPasvMode = String.Empty           'FTPパッシブモード
            strFtpKanriFilePath = String.Empty      'FTP管理ファイル格納先パス

            '環境設定のデータを取得
            With _Ds.dtConfig
                ' Settings come from the first config row only. An empty dtConfig throws here, and
                ' the outer Catch reports it as E99.
                strFtpAddr = .Rows(0).Item(.colFtpAddrColumn).ToString      'FTPアドレス
                strFtpStartPath = .Rows(0).Item(.colFtpDefPathColumn).ToString       'FTP起動パス
                strFtpUserName = .Rows(0).Item(.colFtpUserColumn).ToString  'FTPユーザ名
                strFtpPassWord = .Rows(0).Item(.colFtpPwdColumn).ToString   'FTPパスワード
                strFtpPasvMode = .Rows(0).Item(.colFtpPasvFlgColumn).ToString 'PASVモード
                strFtpKanriFilePath = .Rows(0).Item(.colFtpDefFilePathColumn).ToString     'FTP管理ファイル格納先パス
            End With

            '文字変数初期化
            strLocalFilePath = String.Empty         '選択されているファイル名(パス付)バッファ
            strLocalFileName = String.Empty         '選択されているファイル名(拡張子付)バッファ
            strLocalDirPath = String.Empty          '選択されているフォルダ名バッファ
            strKeyFilePath = String.Empty           '選択されているファイル名(前にスラッシュはなしのパス付)バッファ
            '選択されているファイル名の取得
            With Me.lvFileView
                ' Only the first selected item is used, even when several are selected. Sub-item 1
                ' holds the displayed name and sub-item 3 holds the key path checked below.
                strLocalFilePath = Me.SelectedFile(.Items(.SelectedItems(0).Index).SubItems(1).Text)
                '動的プロパティに格納
                strLocalFileName = .Items(.SelectedItems(0).Index).SubItems(1).Text   '選択されているファイル名(拡張子付)
                '選択されているフォルダ名の取得
                ' The tree path is already relative to the FTP start path, as the paths stored in
                ' the management list are. For example, start "/share" and node "docs" give "/docs".
                strLocalDirPath = Me.SelectedDir()  '選択されているフォルダ名
                '選択されている行のファイルパスを取得
                strKeyFilePath = .Items(.SelectedItems(0).Index).SubItems(3).Text
            End With

            'ディレクトリは亡くなったので処理中止
            If strKeyFilePath.Equals(String.Empty) Then
                ' An empty key path ends the command with E22 before any FTP work starts.
                clsFunc.ShowMessage("E22", MsgBoxStyle.Information, "")
                Exit Sub
            End If
            'ロックファイルの作成
            strLockFileNmae = clsFunc.GetRegistry() & "\Temp\ManagementFileLock.txt"

            'FTPオブジェクトの作成
            Using clsFTP As New clsBasp21FtpRequest

#Region "ロックチェック処理"
                'ログを開始する
                clsFTP.LoggingStart()

                'FTP接続する
                Call FtpConnect(clsFTP)

                '文字変数初期化
                Dim StrErrMsg As String = String.Empty

                ' If another client holds the management lock, the command shows E04, deletes the
                ' local lock file path and disconnects. It returns without reading or changing the
                ' management data.
                If clsManage.IsExistLockFile(clsFTP, strFtpKanriFilePath, strLockFileNmae, StrErrMsg) Then
                    clsFunc.ShowMessage("E04", MsgBoxStyle.Exclamation, "")

                    'ロックファイルの削除
                    File.Delete(strLockFileNmae)

                    'FTPの切断
                    clsFTP.Disconnect()

                    Exit Sub
                End If

                'ロックファイルの作成
                Call CreateLockFile()

                'ロックファイルの転送
                If clsFTP.ExecUpLoad(strFtpKanriFilePath, strLockFileNmae) Then
                    'ロックファイルの削除
                    File.Delete(strLockFileNmae)
                Else
                    'ロックファイルの削除
                    File.Delete(strLockFileNmae)

                    'FTPの切断
                    clsFTP.Disconnect()

                    ' The local lock file is deleted on both outcomes. On a failed upload
                    ' RemoveLockFile is not called, and the reply text goes into the exception
                    ' before the outer Catch shows E99.
                    Throw New Exception("［ 管理情報ロックファイルアップロード処理 ］" & vbCrLf & clsFTP.Reply)
                End If
#End Region

                'データセットのクリア
                _Ds.dtManage.Clear()

                'DSに情報を持つ
                GetDsManage(clsFTP)

                '存在チェック用処理
                Dim selectrow() As DataRow
                ' Holds the row found by primary key for each matched file while it is removed
                ' from dtManage.
                Dim nRow As Ds.dtManageRow

                ' dtManage has just been reloaded from the server. The changes below are made to
                ' this in-memory copy, which CreateManageFile later writes out.
                With Me._Ds.dtManage

                    ' Single quotes are doubled because the name is placed inside a quoted
                    ' DataTable filter expression.
                    strLocalFileName = strLocalFileName.Replace("'", "''")

                    ' The selected file's row gives its management code, and every row with that
                    ' code is taken: the file and its history copies. For example "/docs/report.txt"
                    ' brings "/docs/report_001.txt" but not "/docs/myreport.txt".
                    selectrow = _Ds.dtManage.Select(.colFilePathColumn.ColumnName & " = '" & strLocalDirPath.Replace("'", "''") & "/" & strLocalFileName & "'")
                    ' The management code is placed in the filter without quotes. For example, if
                    ' the path row has code 12, the second Select returns every row whose code
                    ' equals 12.
                    If selectrow.Length > 0 Then selectrow = _Ds.dtManage.Select(.colManagementCodeColumn.ColumnName & " = " & selectrow(0).Item(.colManagementCodeColumn).ToString)

                    'レコードが存在する場合
                    If selectrow.Length > 0 Then
                        ' Becomes True as soon as any matched row has a history code other than
                        ' "0". It chooses between confirmation Q06 (with history) and Q14
                        ' (without).
                        Dim blnHistory As Boolean = False

                        For Each workrow As Ds.dtManageRow In selectrow

                            '履歴を持っている場合
                            If Not workrow.Item(.colHistoryCodeColumn).ToString.Equals("0") Then
                                blnHistory = True
                                Exit For
                            End If
                        Next

                        ' A cancel at either confirmation releases the server lock and
                        ' disconnects, so the management data on the server stays unchanged.
                        If blnHistory Then
                            '削除してもよいかの確認メッセージ
                            If clsFunc.ShowMessage("Q06", MsgBoxStyle.OkCancel, "") = MsgBoxResult.Cancel Then
                                'ロックファイルの削除
                                clsManage.RemoveLockFile(clsFTP, strFtpKanriFilePath)
                                clsFTP.Disconnect()
                                Exit Sub
                            End If

                        Else

                            '削除してもよいかの確認メッセージ
                            If clsFunc.ShowMessage("Q14", MsgBoxStyle.OkCancel, "") = MsgBoxResult.Cancel Then
                                'ロックファイルの削除
                                clsManage.RemoveLockFile(clsFTP, strFtpKanriFilePath)
                                clsFTP.Disconnect()
                                Exit Sub
                            End If

                        End If

                    Else

                        '削除してもよいかの確認メッセージ
                        If clsFunc.ShowMessage("Q14", MsgBoxStyle.OkCancel, "") = MsgBoxResult.Cancel Then
                            'ロックファイルの削除
                            clsManage.RemoveLockFile(clsFTP, strFtpKanriFilePath)
                            ' A file with no management row is removed directly, without rewriting
                            ' the management file. A cancel here also releases the lock first.
                            clsFTP.Disconnect()
                            Exit Sub
                        End If

                        'ターゲットフォルダをrmする
                        If clsFTP.ExecRemove(strFtpStartPath & "/" & strLocalFilePath) Then
                            'ロックファイルの削除
                            clsManage.RemoveLockFile(clsFTP, strFtpKanriFilePath)

                            '正常終了メッセージ
                            clsFunc.ShowMessage("S01", MsgBoxStyle.Information, "")
                            'ファイルビューのリモートサイドを表示する
                            Call Me.SetFileView(Me.GetFtpServerList(Me.SelectedDir(), True, clsFTP))
                            '履歴フォームの設定
                            Call Me.SetRirekiFileView()
                            'FTPの切断
                            clsFTP.Disconnect()
                            ' The unmanaged success path shows S01 and refreshes the views itself,
                            ' then leaves with Exit Sub so the S01 after End Using is not shown a
                            ' second time.
                            Exit Sub
                        End If

                        'ロックファイルの削除
                        clsManage.RemoveLockFile(clsFTP, strFtpKanriFilePath)
                        'FTPの切断
                        clsFTP.Disconnect()

                        ' A failed direct removal releases the lock and disconnects before
                        ' throwing. The reply text is read after Disconnect.
                        Throw New Exception(clsFTP.Reply)
                    End If
                End With

                '作業データの作成
                Dim strArgumentPath(selectrow.Length - 1) As String  '日付一覧用配列

                '履歴,ロック情報に存在する場合選択されているファイルのデータを削除する
                With Me._Ds.dtManage
                    ' Rows.Find looks up the primary key with the stored file path. Each found row
                    ' is removed from the in-memory table and its path is kept, so the rewritten
                    ' management file and the server deletions cover the same files.
                    For Each workrow As Ds.dtManageRow In selectrow
                        nRow = CType(.Rows.Find(workrow.Item(.colFilePathColumn).ToString()), Ds.dtManageRow)
                        If Not nRow.Item(.colFilePathColumn) Is Nothing Then
                            ' Stored paths begin with "/" and are relative to the FTP start path.
                            ' For example, start "/share" and stored "/docs/report_001.txt" are
                            ' removed later as "/share/docs/report_001.txt".
                            strArgumentPath(intCnt) = nRow.Item(.colFilePathColumn).ToString
                            '削除データの取得
                            .Rows.Remove(nRow)
                            intCnt += 1
                        End If
                        ' Cleared so the next iteration starts with no stale row.
                        nRow = Nothing
                    Next
                End With

                'FTPサーバーーに管理用ファイルが作成されているかどうか
                '----ローカル上に管理ファイルを作成する
                Call CreateManageFile()

                'ファイルパス作成
                Dim strManageFilePath As String = clsFunc.GetRegistry() & "\Temp\ManagementFile.csv"

#Region "削除処理"
                ' Each file is removed before the management CSV is uploaded. If one removal
                ' fails, the files already removed stay removed and the server's management file
                ' is not replaced.
                Dim intLoop As Integer                      'ループ用ワーク
                '選択されているファイル情報の削除
                For intLoop = 0 To UBound(strArgumentPath)
                    'ターゲットファイルをrmする
                    If Not clsFTP.ExecRemove(strFtpStartPath & strArgumentPath(intLoop)) Then
                        'ロックファイルの削除
                        clsManage.RemoveLockFile(clsFTP, strFtpKanriFilePath)
                        ' The local CSV written by CreateManageFile is deleted here on failure. On
                        ' success it is deleted after the upload.
                        File.Delete(strManageFilePath)
                        'FTPの切断
                        clsFTP.Disconnect()
                        Throw New Exception(clsFTP.Reply)
                    End If
                Next intLoop

                '管理ファイルのアップロード
                If Not clsFTP.ExecUpLoad(strFtpKanriFilePath, strManageFilePath) Then
                    ' The server files are already gone at this point. A failed upload deletes the
                    ' local CSV, releases the lock and throws the reply.
                    File.Delete(strManageFilePath)
                    'ロックファイルの削除
                    clsManage.RemoveLockFile(clsFTP, strFtpKanriFilePath)
                    'FTPの切断
                    clsFTP.Disconnect()
                    ' The reply text is read after Disconnect, as in the other failure paths.
                    Throw New Exception(clsFTP.Reply)
                End If

                'ロックファイルの削除
                clsManage.RemoveLockFile(clsFTP, strFtpKanriFilePath)

                'ローカル上のデータを削除する
                File.Delete(strManageFilePath)

                'ファイルビューのリモートサイドを表示する
                Call Me.SetFileView(Me.GetFtpServerList(Me.SelectedDir(), True, clsFTP))

                '履歴フォームの設定
                Call Me.SetRirekiFileView()
#End Region

            End Using

            '正常終了メッセージ
            clsFunc.ShowMessage("S01", MsgBoxStyle.Information, "")

        Catch ex As Exception
            '予期しないエラー
            clsFunc.ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)

        Finally
            'デフォルトカーソルにする
            Me.Cursor = Cursors.Default
            ' Runs on every exit, including errors, so the form never stays disabled.
            Call ControlControl(True)
        End Try

    End Sub

    '=========================================================
    '機能：          ReNameメニュー選択処理
    '引数：          sender   :（呼び元コントロールオブジェクト）
    '                e        :（イベントオブジェクト）
    '戻り値 ：      なし
    '機能説明：      ReNameメニューをクリックした場合に呼ばれます。
    '=========================================================
    Private Sub tsmFile_ReName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmFile_ReName.Click, tsbFile_ReName.Click
        Dim strLocalFileName As String                      '選択されているファイル名
        Dim strLocalDirPath As String                       '選択されているフォルダ名
        Dim strLocalExtension As String                     'ファイル拡張子
        Dim strAfterName As String                          '変更後フォルダ名
        Dim strFtpAddr As String                            'FTPアドレスバッファ
        Dim strFtpDefaultPath As String                     'FTP起動パスバッファ
        Dim strFtpUserName As String                        'FTPユーザ名バッファ
        Dim strFtpPassWord As String                        'FTPパスワードバッファ
        Dim strFtpPasvMode As String                        'FTPバッファ
        Dim strFtpKanriFilePath As String                   'FTP管理ファイル格納先パス
        Dim strManagementLockFilePath As String             '管理ファイルロック用一時ファイルパス
        Dim strManageFilePath As String                     '管理ファイルパス
        Dim strArgumentPathBefore() As String               '変更前ファイルパス配列
        Dim strArgumentPathAfter() As String                '変更後ファイルパス配列
        ' Shared index for strArgumentPathBefore and strArgumentPathAfter. It starts at the
        ' language default of 0.
        Dim intCnt As Integer                               '配列添字用ワーク
        Try
            '選択されているグリッドのViewにより処理を分岐させる
            If Me.lvFileView.Focused Then
                'ローカルフレームの場合はそのまま続行
            ElseIf Me.tvDirBrowser.Focused Then
                '選択されているのがディレクトリツリービューの場合は何もしない
                clsFunc.ShowMessage("E22", MsgBoxStyle.Information, "")
                Exit Sub
            ElseIf Me.lvRirekiFileView.Focused Then
                clsFunc.ShowMessage("E29", MsgBoxStyle.Information, "")
                Exit Sub
            Else
                'それ以外の場合は何もしない
                Exit Sub
            End If

            'アイテムが選択されているかどうか
            If Me.lvFileView.SelectedItems.Count = 0 Then Exit Sub

            'ウェイトカーソル表示
            Me.Cursor = Cursors.WaitCursor

            ' Controls stay disabled until the Finally block at the end of the handler.
            Call ControlControl(False)

            '選択されているファイル名の取得
            With Me.lvFileView
                ' Sub-item 1 holds the file name as shown in the list. It is used both as the
                ' rename source and as the dialog default.
                strLocalFileName = .Items(.SelectedItems(0).Index).SubItems(1).Text	    '選択されているファイル名
                '選択されているフォルダ名の取得
                strLocalDirPath = Me.SelectedDir()	    '選択されているフォルダ名
                ' The extension is the text after the last "." when there is one. For example,
                ' "report.txt" gives "txt", "archive.tar.gz" gives "gz", ".profile" gives
                ' "profile", and "notes" keeps an empty string.
                strLocalExtension = String.Empty

                If InStrRev(strLocalFileName, ".") <> 0 Then '区切り位置(末尾一致)よりも前に１文字以上入っている場合
                    strLocalExtension = strLocalFileName.Substring(strLocalFileName.LastIndexOf(".") + 1)
                End If

                'ファイルが選択されているかどうか
                If .Items(.SelectedItems(0).Index).SubItems(4).Text <> "" Then
                    ' A non-empty sub-item 4 stops the rename with E38 before any confirmation or
                    ' connection.
                    clsFunc.ShowMessage("E38", MsgBoxStyle.Information, "")
                    Exit Sub
                End If

                'ディレクトリは亡くなったので処理中止
                If .Items(.SelectedItems(0).Index).SubItems(3).Text.Equals(String.Empty) Then
                    ' As in Delete, an empty key path in sub-item 3 ends with E22.
                    clsFunc.ShowMessage("E22", MsgBoxStyle.Information, "")
                    Exit Sub
                End If

                '変更してもよいかの確認メッセージ
                If clsFunc.ShowMessage("Q10", MsgBoxStyle.OkCancel, "") = MsgBoxResult.Cancel Then Exit Sub

                ' Stays empty if the dialog closes with a result other than OK or Cancel.
                strAfterName = String.Empty

                '作成画面の起動
                Try
                    ' The name dialog opens in FILE mode, prefilled with the current name. A
                    ' Cancel disposes it and ends the command before any connection.
                    Dim frm As New frmNameInput
                    '画面表示モードの設定
                    frm.OptionMode = FileMgr.frmNameInput._OPTION.FILE
                    'デフォルト名の設定
                    frm.UmeChar = .Items(.SelectedItems(0).Index).SubItems(1).Text
                    frm.DefaultName = .Items(.SelectedItems(0).Index).SubItems(1).Text
                    'ダイアログボックスの表示
                    frm.ShowDialog()
                    'キャンセルボタン押下時
                    If frm.DialogResult = Windows.Forms.DialogResult.Cancel Then
                        '後処理
                        frm.Dispose()
                        Exit Sub
                    End If

                    'OKボタン押下時
                    If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                        '入力データの取得
                        strAfterName = frm.ReturnName
                        'バッファ開放
                        frm.Dispose()
                    End If

                Catch exp As Exception
                    ' Rethrows with the original stack so the outer Catch reports E99.
                    Throw
                End Try

                ' A new name with a different extension needs Q11 confirmation. A name without a
                ' "." gets the original extension appended: "summary" becomes "summary.txt", and
                ' stays "summary" when the original had no extension.
                If InStrRev(strAfterName, ".") <> 0 Then
                    ' The extension comparison is an exact string match. For example, renaming
                    ' "report.txt" to "report.TXT" still asks for Q11 confirmation.
                    If Not strAfterName.Substring(strAfterName.LastIndexOf(".") + 1).Equals(strLocalExtension) Then
                        '続けてよいかのチェック
                        If clsFunc.ShowMessage("Q11", MsgBoxStyle.OkCancel, "") = MsgBoxResult.Cancel Then
                            Exit Sub
                        End If
                    End If
                Else
                    If strLocalExtension <> "" Then strAfterName = strAfterName & "." & strLocalExtension
                End If

                ' The check comes after the extension is appended. For example, entering "report"
                ' for "report.txt" gives "report.txt" and stops with E44.
                If strAfterName = strLocalFileName Then
                    clsFunc.ShowMessage("E44", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If

                '待ち受け画面の表示
                ProcessInfoSet("ファイル名を変更します。")

                'Ftp接続用変数定義
                strFtpAddr = String.Empty               'FTPアドレスワーク
                strFtpDefaultPath = String.Empty        'FTP起動パスバッファ
                strFtpUserName = String.Empty           'FTPユーザ名バッファ
                strFtpPassWord = String.Empty           'FTPパスワードバッファ
                strFtpKanriFilePath = String.Empty      'FTP管理ファイル格納先パス
                strFtpPasvMode = String.Empty           'FTPパッシブモード

                ' Connection settings come from dtConfig row 0, as in Delete.
                With _Ds.dtConfig
                    strFtpAddr = .Rows(0).Item(.colFtpAddrColumn).ToString      'FTPアドレス
                    strFtpDefaultPath = .Rows(0).Item(.colFtpDefPathColumn).ToString 'FTP起動パス
                    strFtpKanriFilePath = .Rows(0).Item(.colFtpDefFilePathColumn).ToString     'FTP管理ファイル格納先パス
                    strFtpUserName = .Rows(0).Item(.colFtpUserColumn).ToString  'FTPユーザ名
                    strFtpPassWord = .Rows(0).Item(.colFtpPwdColumn).ToString   'FTPパスワード
                    strFtpPasvMode = .Rows(0).Item(.colFtpPasvFlgColumn).ToString 'PASVモード
                End With

                'ロックファイルの作成
                strManagementLockFilePath = clsFunc.GetRegistry() & "\Temp\ManagementFileLock.txt"

                'FTPオブジェクトの作成
                Using clsFTP As New clsBasp21FtpRequest

#Region "事前チェック処理"
                    'ログを開始する
                    clsFTP.LoggingStart()

                    'FTP接続する
                    Call FtpConnect(clsFTP)

                    'リネームしようとしているファイル名に該当するファイルが存在するかどうか
                    If clsFTP.GetDirListForExist(strFtpDefaultPath & strLocalDirPath, strAfterName) Then
                        ' If a file with the new name already exists in the current server folder,
                        ' the command shows E47 and disconnects. This happens before the lock is
                        ' taken, so nothing needs releasing.
                        clsFunc.ShowMessage("E47", MsgBoxStyle.Information, "")
                        Call clsFTP.Disconnect()
                        Exit Sub
                    End If

                    'ロックファイル用文字列の初期化
                    Dim StrErrMsg As String = String.Empty

                    ' Same lock check as in Delete: a held lock ends the command with E04 and no
                    ' changes.
                    If clsManage.IsExistLockFile(clsFTP, strFtpKanriFilePath, strManagementLockFilePath, StrErrMsg) Then
                        clsFunc.ShowMessage("E04", MsgBoxStyle.Exclamation, "")

                        'ロックファイルの削除
                        File.Delete(strManagementLockFilePath)

                        'FTPの切断
                        clsFTP.Disconnect()

                        Exit Sub
                    End If

                    'ロックファイルの作成
                    Call CreateLockFile()

                    'ロックファイルの転送
                    If clsFTP.ExecUpLoad(strFtpKanriFilePath, strManagementLockFilePath) Then
                        'ロックファイルの削除
                        File.Delete(strManagementLockFilePath)
                    Else
                        'ロックファイルの削除
                        File.Delete(strManagementLockFilePath)

                        'FTPの切断
                        clsFTP.Disconnect()

                        ' The local lock file is deleted on both outcomes. On this failure
                        ' RemoveLockFile is not called.
                        Throw New Exception("［管理情報ロックファイルアップロード処理］" & vbCrLf & clsFTP.Reply)
                    End If
#End Region

#Region "データセットの処理"
                    '待ち受け画面の表示
                    ProcessInfoSet("システム情報を書き換えています。")

                    'データセットのクリア
                    _Ds.dtManage.Clear()

                    'DSに情報を持つ
                    Me.GetDsManage(clsFTP)

                    ' Both arrays are reset to Nothing. If no management row matches, they stay
                    ' Nothing, but that branch always exits or throws before the server rename
                    ' loop uses UBound.
                    Erase strArgumentPathBefore
                    Erase strArgumentPathAfter
                    'バイナリファイルか管理外ファイルの場合
                    Dim selectrow() As DataRow

                    With Me._Ds.dtManage

                        ' Quotes are doubled only for the DataTable filter. The change is undone
                        ' below so the real name is used in the FTP paths.
                        strLocalFileName = strLocalFileName.Replace("'", "''")

                        ' Same selection as in Delete: the file and the history copies that share
                        ' its management code.
                        selectrow = _Ds.dtManage.Select(.colFilePathColumn.ColumnName & " = '" & strLocalDirPath.Replace("'", "''") & "/" & strLocalFileName & "'")
                        ' Takes every row that shares the found row's management code, as in
                        ' Delete.
                        If selectrow.Length > 0 Then selectrow = _Ds.dtManage.Select(.colManagementCodeColumn.ColumnName & " = " & selectrow(0).Item(.colManagementCodeColumn).ToString)

                        ' Restores the plain name for the direct FTP rename in the unmanaged
                        ' branch.
                        strLocalFileName = strLocalFileName.Replace("''", "'")

                        'レコードが存在する場合
                        If selectrow.Length > 0 Then
                            Dim nRow As Ds.dtManageRow
                            Dim strName As String
                            Dim datRow As Ds.dtManageRow
                            Dim strResultFlName As String

                            ' One slot for each matched row: the file and its history files.
                            ReDim strArgumentPathBefore(selectrow.Length - 1)
                            ReDim strArgumentPathAfter(selectrow.Length - 1)

                            '履歴等レコードが存在する場合
                            ' A name that cannot be built releases the server lock before the
                            ' error goes on to the outer Catch.
                            Try
                                ' Each matched row gets a server source path, which is the start
                                ' path plus the stored path. It also gets a target path and a
                                ' replacement management row.
                                For Each workrow As Ds.dtManageRow In selectrow
                                    '既存あり
                                    strName = workrow.Item(.colFilePathColumn).ToString
                                    ' No "/" is added because stored paths already begin with one.
                                    strArgumentPathBefore(intCnt) = strFtpDefaultPath & strName

                                    strResultFlName = String.Empty
                                    '履歴を持っていない場合
                                    If workrow.Item(.colHistoryCodeColumn).ToString.Equals("0") Then
                                        ' A row without history keeps its folder part, up to and
                                        ' including the last "/", and takes the whole new name.
                                        ' For example, "/docs/report.txt" becomes
                                        ' "/docs/summary.txt".
                                        strResultFlName = strName.Substring(0, strName.LastIndexOf("/") + 1) & _
                                                          strAfterName
                                    Else
                                        ' A row with history keeps its directory and its "_" suffix
                                        ' and takes the new base name and extension. For example
                                        ' "/docs/report_3.txt" renamed to "summary.txt" becomes
                                        ' "/docs/summary_3.txt", and "/docs/README_001" renamed to
                                        ' "NOTES" becomes "/docs/NOTES_001". A stored name without
                                        ' "_" makes Substring throw; the lock is released and the
                                        ' outer Catch shows E99.
                                        strResultFlName = strName.Substring(0, strName.LastIndexOf("/") + 1) & _
                                                          Path.GetFileNameWithoutExtension(strAfterName) & _
                                                          Path.GetFileNameWithoutExtension(strName).Substring(Path.GetFileNameWithoutExtension(strName).LastIndexOf("_")) & _
                                                          Path.GetExtension(strAfterName)
                                    End If

                                    ' The server target uses the same start-path prefix as the
                                    ' source, so before and after entries at the same index refer
                                    ' to one file.
                                    strArgumentPathAfter(intCnt) = strFtpDefaultPath & strResultFlName

                                    'データの更新
                                    nRow = CType(.Rows.Find(workrow.Item(.colFilePathColumn).ToString), Ds.dtManageRow)
                                    ' The new row copies every column except the file path, which
                                    ' takes the renamed value. The old row is then removed so the
                                    ' table has one row per file.
                                    datRow = .NewdtManageRow
                                    datRow.Item(.colManagementCodeColumn) = nRow.Item(.colManagementCodeColumn)
                                    datRow.Item(.colHistoryCodeColumn) = nRow.Item(.colHistoryCodeColumn)
                                    datRow.Item(.colLockFlagColumn) = nRow.Item(.colLockFlagColumn)
                                    datRow.Item(.colFilePathColumn) = strResultFlName
                                    datRow.Item(.colLockUserNameColumn) = nRow.Item(.colLockUserNameColumn)
                                    datRow.Item(.colCheckOutDateColumn) = nRow.Item(.colCheckOutDateColumn)
                                    datRow.Item(.colCommentColumn) = nRow.Item(.colCommentColumn)
                                    datRow.Item(.colUpdateUserNameColumn) = nRow.Item(.colUpdateUserNameColumn)

                                    .Rows.Remove(nRow)
                                    .Rows.Add(datRow)
                                    datRow = Nothing
                                    ' Advances the shared index so the next row's paths go into
                                    ' the next slots of both arrays.
                                    intCnt += 1
                                Next
                            Catch ex As Exception
                                ' Releases the server lock and disconnects before the error goes
                                ' on.
                                clsManage.RemoveLockFile(clsFTP, strFtpKanriFilePath)
                                clsFTP.Disconnect()
                                Throw
                            End Try

                        Else

                            'ファイル名リネーム処理
                            If clsFTP.RenameFile(strFtpDefaultPath & strLocalDirPath & "/" & strLocalFileName, strFtpDefaultPath & strLocalDirPath & "/" & strAfterName) Then
                                'ロックファイルの削除
                                clsManage.RemoveLockFile(clsFTP, strFtpKanriFilePath)

                                'ファイルビューのリモートサイドを表示する
                                Call Me.SetFileView(Me.GetFtpServerList(Me.SelectedDir(), True, clsFTP))

                                '履歴フォームの設定
                                Call Me.SetRirekiFileView()

                                '正常終了メッセージ
                                clsFunc.ShowMessage("S01", MsgBoxStyle.Information, "")

                                'FTPの切断
                                clsFTP.Disconnect()
                                ' The unmanaged rename shows S01 and refreshes the views itself,
                                ' then leaves so the closing message is not repeated.
                                Exit Sub
                            End If

                            'ロックファイルの削除
                            clsManage.RemoveLockFile(clsFTP, strFtpKanriFilePath)

                            'FTPの切断
                            clsFTP.Disconnect()

                            ' A failed direct rename releases the lock and disconnects before
                            ' throwing the reply.
                            Throw New Exception(clsFTP.Reply)

                        End If

                    End With

                    'ファイル情報の作成
                    Call CreateManageFile()
                    'ファイル情報のファイル格納パス
                    strManageFilePath = clsFunc.GetRegistry() & "\Temp\ManagementFile.csv"
#End Region

#Region "FTPサーバーに置いてある該当ファイルをリネームする"
                    '待ち受け画面の表示
                    ProcessInfoSet("サーバーに置いてあるファイルの名前を変更しています。")

                    ' The server files are renamed in array order. If one rename fails, the
                    ' earlier renames stay in place and the server's management file is not
                    ' replaced.
                    Dim intLoop As Integer                  'ループ用ワーク
                    For intLoop = 0 To UBound(strArgumentPathBefore)
                        'サーバーに置いてあるファイルをリネームする
                        If Not clsFTP.RenameFile(strArgumentPathBefore(intLoop), strArgumentPathAfter(intLoop)) Then
                            'ロックファイルの削除
                            clsManage.RemoveLockFile(clsFTP, strFtpKanriFilePath)

                            ' The local CSV is deleted after the lock is released when a rename
                            ' fails.
                            File.Delete(strManageFilePath)

                            'FTPの切断
                            clsFTP.Disconnect()
                            ' The reply text is read after Disconnect.
                            Throw New Exception(clsFTP.Reply)
                        End If
                    Next intLoop

                    '管理ファイルのアップロード
                    If Not clsFTP.ExecUpLoad(strFtpKanriFilePath, strManageFilePath) Then
                        ' The renames are already done at this point. A failed upload deletes the
                        ' local CSV, releases the lock and throws.
                        File.Delete(strManageFilePath)
                        'ロックファイルの削除
                        clsManage.RemoveLockFile(clsFTP, strFtpKanriFilePath)
                        'FTPの切断
                        clsFTP.Disconnect()
                        Throw New Exception(clsFTP.Reply)
                    End If

                    'ロックファイルの削除
                    clsManage.RemoveLockFile(clsFTP, strFtpKanriFilePath)

                    ' The local CSV is only a transfer copy and is removed once uploaded.
                    File.Delete(strManageFilePath)

                    'ファイルビューのリモートサイドを表示する
                    Call Me.SetFileView(Me.GetFtpServerList(Me.SelectedDir(), True, clsFTP))

                    '履歴フォームの設定
                    Call Me.SetRirekiFileView()

#End Region

                End Using

            End With

            '待ち受け画面の非表示
            ProcessInfoSet(String.Empty)
            '正常終了メッセージ
            clsFunc.ShowMessage("S01", MsgBoxStyle.Information, "")
            ' Repaints the form after the success message.
            Call Me.Refresh()

        Catch ex As Exception
            '予期しないエラー
            clsFunc.ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)

        Finally
            '待ち受け画面の非表示
            ProcessInfoSet(String.Empty)
            'デフォルトカーソルにする
            Me.Cursor = Cursors.Default
            ' Runs on every exit and pairs with the ControlControl(False) call made after the
            ' selection checks.
            Call ControlControl(True)
        End Try

    End Sub

    '=========================================================
    '機能：          メニューバー「Refresh」選択処理
    '引数：          sender   :（呼び元コントロールオブジェクト）
    '                e        :（イベントオブジェクト）
    '戻り値 ：      なし
    '機能説明：      メニューバー「Refresh」を選択した時に呼ばれます。
    '=========================================================
    Private Sub tsmFile_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmFile_Refresh.Click, tsbFile_Refresh.Click
        Try

            ' Any error from rebuilding the display is shown as E99.
            Call DispRemake()

        Catch ex As Exception
            'エラーメッセージ
            clsFunc.ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
        End Try

    End Sub

    '=========================================================
    '機能：          メニューバー「検索」選択処理
    '引数：          sender   :（呼び元コントロールオブジェクト）
    '                e        :（イベントオブジェクト）
    '戻り値 ：      なし
    '機能説明：      メニューバー「検索」を選択した時に呼ばれます。
    '=========================================================
    Private Sub tsmSousa_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSousa_Search.Click, tsbSousa_Search.Click
        Try
            ' Opens the search window only while _myMutex is False. Once set, this handler opens
            ' no further window until the flag is False again.
            If _myMutex = False Then

                'メモリの確保
                Dim frm As New frmFileSearch(Me)

                'オーナーフォームの設定
                frm.Owner = Me

                'フォーム最前面の設定
                frm.TopMost = False

                'フォームのショウ
                frm.Show()

                ' Set after Show succeeds, so a failure while creating or showing the window
                ' leaves the flag unchanged.
                _myMutex = True

            End If
        Catch ex As Exception
            'エラーメッセージ
            clsFunc.ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
        End Try
    End Sub

End Class
