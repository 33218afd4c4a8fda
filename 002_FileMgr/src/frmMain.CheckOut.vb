' Handles the check-out command for the file selected in the list view. It first checks the
' selection, the excluded extensions, the local path length and the license, then asks for
' confirmation. It then connects over FTP, reloads the management table and the list view, and
' finds the file again by its name. If someone already holds the file, only a reference copy is
' downloaded. Otherwise a server-side lock file is acquired, the management table gets a locked
' row for the file, the file is downloaded into a Temp folder named from the check-out time, and
' the updated management file is uploaded before the lock is released and the file is opened with
' its associated application.
Option Explicit On 

Imports CommonLib

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "機能メニュー"

#Region "チェックアウト処理"

    '--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*
    ' 処理      :[チェックアウト]メニュー／ボタンがクリックされた際の処理を定義します
    ' 処理概要  :選択ファイルをチェックアウトし、ダウンロードして関連付けアプリケーションで開く
    ' 戻り値    :Nothing
    ' 備考      :
    '--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*--*
    Private Sub tsmSousa_CheckOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSousa_CheckOut.Click, tsbSousa_CheckOut.Click

        ' Passed to LicenseCheck and not used anywhere else in this handler.
        Dim licenseinfo As CommonLib.clsBasp21FtpRequest = Nothing
        Dim ext As String() = Nothing
        Dim extbuf As String = Nothing

        Try
            With Me.lvFileView
                'リストビューにフォーカスが乗ってなければ
                If Not .Focused Then
                    Exit Sub
                End If
                If .SelectedItems.Count = 0 Then
                    '対象ファイル選択チェック
                    CommonLib.clsFunc.ShowMessage("E30", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                ' Any text in the first column of the selected row ends the handler without a
                ' message.
                If .Items(.SelectedItems(0).Index).SubItems(0).Text.Length > 0 Then
                    Exit Sub
                End If

                '選択ファイルの参照ロック状態を判定
                If Me.lvFileView.Items(.SelectedItems(0).Index).SubItems(4).Text.Equals(_Ds.dtConfig.Rows(0).Item(_Ds.dtConfig.colUserNameColumn.ColumnName).ToString) Then

                    '選択ファイルを自分でチェックアウトしていればエラーメッセージ表示
                    CommonLib.clsFunc.ShowMessage("E35", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                'コンフィグエリアの登録除外拡張子を取得
                extbuf = _Ds.dtConfig.Rows(0).Item(_Ds.dtConfig.colExtensionColumn.ColumnName).ToString.Replace(".", "")
                ' Dots are stripped before splitting, so a setting of ".exe;.dll" becomes {"exe",
                ' "dll"}, and a trailing ";" adds an empty entry.
                ext = extbuf.Split(";")

                '選択したファイルが除外拡張子かチェック
                Dim chkFileName = Me.lvFileView.Items(.SelectedItems(0).Index).SubItems(1).Text

                For i As Integer = 0 To UBound(ext) Step 1

                    ' Compares the last characters of the name with each extension. Empty entries
                    ' are skipped. Answering No aborts the check-out, while Yes moves on to the
                    ' next extension.
                    If chkFileName.Length >= ext(i).Length AndAlso ext(i) = chkFileName.Substring(chkFileName.Length - ext(i).Length) And Not ext(i) = "" Then
                        If CommonLib.clsFunc.ShowMessage("S05", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Critical) = MsgBoxResult.No Then
                            Exit Sub
                        End If
                    End If

                Next i


                'アップロードするファイルパスをセット（[ホームフォルダ]／[NOW日付]の[選択ファイル]）
                If chkFileName.Substring(0, 1) = "." Or chkFileName.Substring(chkFileName.Length - 1, 1) = "." Then
                    ' Names that start or end with a dot are rejected before any path is built
                    ' from them.
                    CommonLib.clsFunc.ShowMessage("E40", MsgBoxStyle.Critical, chkFileName)
                    Exit Sub
                End If

                ' This Temp path is built only to test its length against 255 characters. The
                ' download path used later is built again from the stored check-out time.
                extbuf = clsFunc.GetRegistry & "\Temp\" & Format(Now, "yyyyMMddhhmmss") & "\" & chkFileName

                'アップロードするファイルパスの長さをチェック
                'ファイルパス長さがOSMAX(255Byte)を超えていれば終了
                If extbuf.Length > 255 Then
                    CommonLib.clsFunc.ShowMessage("E41", MsgBoxStyle.Critical, extbuf)
                    Exit Sub
                End If

                'ライセンスが有効かチェック
                If Not Me.LicenseCheck(licenseinfo) Then
                    '有効でなければ、エラーメッセージ表示
                    CommonLib.clsFunc.ShowMessage("E39", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            End With
        Catch ex As Exception
            ' Any exception during validation ends the handler before the confirmation, the cursor
            ' change or the FTP connection.
            CommonLib.clsFunc.ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
            Exit Sub
        End Try

        ' The confirmation comes only after every local check has passed.
        If CommonLib.clsFunc.ShowMessage("Q01", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        ' udFlg selects the reference-only download for a file that is already held. udManageFlg
        ' marks that this client's lock file was uploaded. LockManageFile marks that the
        ' management table changed and must be transferred.
        Dim udFlg As Boolean = False
        Dim udManageFlg As Boolean = False
        Dim LockManageFile As Boolean = False
        Dim ftpDefPath As String = String.Empty
        Dim ftpManageFile As String = String.Empty
        Dim zipTemp As String = String.Empty
        Dim ftpDefFilePath As String = String.Empty

        Try
            ' The Finally block restores the cursor and the controls on every path, including each
            ' Exit Sub inside this Try.
            Me.Cursor = Cursors.WaitCursor
            '処理中コントロール制御
            Me.ControlControl(False)

            With _Ds.dtConfig
                ftpDefPath = .Rows(0).Item(.colFtpDefPathColumn.ColumnName).ToString
                ftpDefFilePath = .Rows(0).Item(.colFtpDefFilePathColumn.ColumnName).ToString
            End With

            ' The Using block disposes the FTP object on every exit, including the early Exit Sub
            ' branches, which call Disconnect themselves first.
            Using ftpLog As New CommonLib.clsBasp21FtpRequest
                '機能開始ログ出力
                ftpLog.LoggingStart()

                With _Ds.dtConfig
                    'ＦＴＰへ接続
                    Me.FtpConnect(ftpLog)
                End With

                '処理状況表示
                ProcessInfoSet("管理ファイルをチェックしています。")
                Me.Refresh()

                '再表示用に選択ファイルの名前を保持しておく
                Dim strSelectName As String = Me.lvFileView.SelectedItems(0).SubItems(1).Text

                ' The management table is emptied before it is reloaded, so GetDsManage fills it
                ' from an empty state.
                _Ds.dtManage.Clear()

                '管理ファイルの最新化
                Me.GetDsManage(ftpLog)

                'リストビュー表示更新
                Me.SetFileView(Me.GetFtpServerList(Me.SelectedDir, True, ftpLog))

                '履歴リストビュー表示更新
                Me.SetRirekiFileView()

                Dim constLockUserName As String = String.Empty
                Dim selectedFileName As String = String.Empty
                ' The refreshed list may have gained or lost rows, so the file is found again by
                ' its name.
                Dim index As Integer = -1
                For Each item As ListViewItem In Me.lvFileView.Items
                    ' If several rows share the name, the last one wins. If none matches, index
                    ' stays -1 and the item lookup below throws, which the outer Catch reports as
                    ' E99.
                    If item.SubItems(1).Text = strSelectName Then index = item.Index
                Next
                With Me.lvFileView
                    ' The lock user is taken from the refreshed list, not from the value checked
                    ' before the refresh, which may be stale.
                    constLockUserName = .Items(index).SubItems(4).Text
                    selectedFileName = .Items(index).SubItems(1).Text
                End With

                'チェックアウト済みのファイルを選択していればメッセージ出力
                If Not String.Empty.Equals(constLockUserName.Trim) Then

                    ' Cancel disconnects and ends the handler. OK continues with the
                    ' reference-only download.
                    If CommonLib.clsFunc.ShowMessage("Q03", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                        '機能終了ログ出力
                        ftpLog.Disconnect()
                        Exit Sub
                    Else
                        udFlg = True
                    End If

                End If

                If udFlg Then
                    ProcessInfoSet("ファイルをダウンロードしています。")
                    Me.Refresh()
                    ' This branch exits before any lock file is created or the management table is
                    ' edited.
                    Me.ReferenceDownLoad(ftpLog)
                    ProcessInfoSet(String.Empty)
                    Me.Refresh()
                    ftpLog.Disconnect()
                    Exit Sub

                Else
                    ' Local path of the lock file that is created, checked, uploaded and deleted
                    ' below.
                    ftpManageFile = CommonLib.clsFunc.GetRegistry & "\Temp\ManagementFileLock.txt"
                    Dim lockuser As String = String.Empty

                    ' An existing server lock means another client is working on the management
                    ' file, so the handler stops with E04 and deletes the local file at this path.
                    If CommonLib.clsManage.IsExistLockFile(ftpLog, ftpDefFilePath, ftpManageFile, lockuser) Then
                        CommonLib.clsFunc.ShowMessage("E04", MsgBoxStyle.Exclamation)

                        '無効なlockファイルを削除する
                        IO.File.Delete(ftpManageFile)
                        '機能終了ログ出力
                        ftpLog.Disconnect()
                        Exit Sub
                    Else
                        Me.CreateLockFile()

                        ' The check is repeated after CreateLockFile and before the upload, so a
                        ' lock that appears on the server in between also stops the process.
                        If CommonLib.clsManage.IsExistLockFile(ftpLog, ftpDefFilePath, ftpManageFile, lockuser) Then
                            CommonLib.clsFunc.ShowMessage("E04", MsgBoxStyle.Exclamation)

                            '無効なlockファイルを削除する
                            IO.File.Delete(ftpManageFile)
                            '機能終了ログ出力
                            ftpLog.Disconnect()
                            Exit Sub
                        Else
                            'lockファイルをＵＰ
                            If ftpLog.ExecUpLoad(ftpDefFilePath, ftpManageFile) Then
                                'ローカルのlockファイルを削除する
                                IO.File.Delete(ftpManageFile)
                            Else
                                '機能終了ログ出力
                                ftpLog.Disconnect()
                                ' A failed upload becomes an exception whose message is the FTP
                                ' reply. The outer Catch shows it as E99.
                                Throw New Exception(ftpLog.Reply)
                            End If
                        End If
                    End If

                    udManageFlg = True

                End If

                '■管理ファイルダウンロード
                If udManageFlg Then
                    ProcessInfoSet("チェックアウト処理中です。")
                    Me.Refresh()

                    ' The table is reloaded again now that this client holds the lock, so the
                    ' decisions below use the server's latest data.
                    _Ds.dtManage.Clear()
                    '管理ファイルの最新化
                    Me.GetDsManage(ftpLog)

                    Dim filePathColumn As String = _Ds.dtManage.colFilePathColumn.ColumnName
                    Dim managementCodeColumn As String = _Ds.dtManage.colManagementCodeColumn.ColumnName
                    Dim historyCodeColumn As String = _Ds.dtManage.colHistoryCodeColumn.ColumnName
                    Dim filename As String = SelectedFile(selectedFileName)

                    With _Ds.dtManage
                        ' Single quotes in the name are doubled to escape them in the DataTable
                        ' filter. History code 0 selects the file's current row.
                        Dim select1 As Ds.dtManageRow() = .Select(filePathColumn & " = '" & filename.Replace("'", "''") & "'" _
                                                                  & " AND " & historyCodeColumn & " = 0")


                        ' Exactly one current row means the file is already managed. Zero or
                        ' several matching rows fall through to the branch that creates a new
                        ' managed file.
                        If select1.Length = 1 Then
                            Dim oldrow As Ds.dtManageRow = select1(0)
                            ' A lock flag of "1" means another user checked the file out after the
                            ' list was refreshed. Our lock is released, E05 names that user, and
                            ' the list is redrawn.
                            If oldrow(.colLockFlagColumn.ColumnName).ToString.Equals("1") Then
                                '既にチェックアウトしていたら
                                'lockファイルを外す
                                CommonLib.clsManage.RemoveLockFile(ftpLog, ftpDefFilePath)
                                CommonLib.clsFunc.ShowMessage("E05", MsgBoxStyle.Exclamation, oldrow(.colLockUserNameColumn.ColumnName).ToString & "さん")
                                'リストビュー表示更新
                                Me.SetFileView(Me.GetFtpServerList(Me.SelectedDir, True, ftpLog))
                                '機能終了ログ出力
                                ftpLog.Disconnect()
                                Exit Sub
                            End If

                            Dim newrow As Ds.dtManageRow
                            ' Find looks the row up by the table's primary key using the same
                            ' path. The new row copies the management code, the history code, the
                            ' path and the update user from it.
                            Dim findrow As Ds.dtManageRow = CType(.Rows.Find(filename), Ds.dtManageRow)
                            'チェックアウト（新履歴レコードを作成）
                            newrow = .NewdtManageRow
                            newrow(managementCodeColumn) = findrow(managementCodeColumn)
                            newrow(historyCodeColumn) = findrow(historyCodeColumn)
                            newrow(.colLockFlagColumn.ColumnName) = "1"
                            newrow(filePathColumn) = findrow(filePathColumn)
                            newrow(.colLockUserNameColumn.ColumnName) = _Ds.dtConfig.Rows(0).Item(_Ds.dtConfig.colUserNameColumn.ColumnName).ToString
                            newrow(.colCheckOutDateColumn.ColumnName) = System.DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss")
                            newrow(.colCommentColumn.ColumnName) = String.Empty
                            newrow(.colUpdateUserNameColumn.ColumnName) = findrow(.colUpdateUserNameColumn.ColumnName)

                            ' The old row is removed before the new one is added, so the table
                            ' keeps a single row for this path, now locked by the configured user
                            ' with the current time.
                            .Rows.Remove(findrow)
                            .Rows.Add(newrow)

                            'リストビュー表示更新
                            Me.SetFileView(Me.GetFtpServerList(Me.SelectedDir, True, ftpLog))
                            '機能元ダウンロード
                            LockManageFile = True

                        Else
                            'データセットに存在しなければ、チェックインの一番最初の状態と同じ
                            Dim newManagementCode As Long = 1
                            ' The filter expression with MAX returns the rows that hold the
                            ' highest management code. With codes 1, 2 and 5 the new code is 6,
                            ' and an empty table keeps 1.
                            Dim select2 As Ds.dtManageRow() = .Select(managementCodeColumn & " = MAX(" & managementCodeColumn & ")")

                            If select2.Length > 0 Then newManagementCode = CLng(select2(0)(managementCodeColumn)) + 1

                            Dim Username As String = _Ds.dtConfig.Rows(0).Item(_Ds.dtConfig.colUserNameColumn.ColumnName).ToString
                            Dim newrow As Ds.dtManageRow
                            'チェックアウト（新履歴レコードを作成）
                            newrow = .NewdtManageRow
                            newrow(managementCodeColumn) = newManagementCode
                            newrow(historyCodeColumn) = 0
                            newrow(.colLockFlagColumn.ColumnName) = 1
                            newrow(filePathColumn) = filename
                            newrow(.colLockUserNameColumn.ColumnName) = Username
                            newrow(.colCheckOutDateColumn.ColumnName) = System.DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss")
                            newrow(.colCommentColumn.ColumnName) = String.Empty
                            newrow(.colUpdateUserNameColumn.ColumnName) = String.Empty
                            .Rows.Add(newrow)
                            LockManageFile = True
                        End If
                        ' Takes characters 0–3, 5–6, 8–9, 11–12, 14–15 and 17–18 of a "yyyy/MM/dd
                        ' HH:mm:ss" value, giving a 14-digit yyyyMMddHHmmss folder name. The row
                        ' must be findable as SelectedDir & "/" & the file name, or this lookup
                        ' fails.
                        zipTemp = .Rows.Find(Me.SelectedDir & "/" & selectedFileName)(_Ds.dtManage.colCheckOutDateColumn.ColumnName).ToString.Substring(0, 4) _
                          & .Rows.Find(Me.SelectedDir & "/" & selectedFileName)(_Ds.dtManage.colCheckOutDateColumn.ColumnName).ToString.Substring(5, 2) _
                          & .Rows.Find(Me.SelectedDir & "/" & selectedFileName)(_Ds.dtManage.colCheckOutDateColumn.ColumnName).ToString.Substring(8, 2) _
                          & .Rows.Find(Me.SelectedDir & "/" & selectedFileName)(_Ds.dtManage.colCheckOutDateColumn.ColumnName).ToString.Substring(11, 2) _
                          & .Rows.Find(Me.SelectedDir & "/" & selectedFileName)(_Ds.dtManage.colCheckOutDateColumn.ColumnName).ToString.Substring(14, 2) _
                          & .Rows.Find(Me.SelectedDir & "/" & selectedFileName)(_Ds.dtManage.colCheckOutDateColumn.ColumnName).ToString.Substring(17, 2)

                    End With

                End If

                If LockManageFile Then
                    ProcessInfoSet("ファイルをダウンロードしています。")
                    Me.Refresh()
                    ' Writes the changed table to the local ManagementFile.csv, which is uploaded
                    ' below and deleted if either transfer fails.
                    Me.CreateManageFile()

                    Dim ManagementFile As String = CommonLib.clsFunc.GetRegistry & "\Temp\ManagementFile.csv"

                    IO.Directory.CreateDirectory(CommonLib.clsFunc.GetRegistry & "\Temp\" & zipTemp)
                    'ダウンロードするファイルパスをセット（[ホームフォルダ]／[チェックアウト日時]の[選択ファイル]）
                    Dim DownLoadFilePath As String = CommonLib.clsFunc.GetRegistry & "\Temp\" & zipTemp & "\" & selectedFileName

                    ' Only the failure branch acts. It releases the server lock, deletes the local
                    ' management CSV and stops, leaving the server's management file unchanged.
                    If ftpLog.ExecDownLoad(ftpDefPath & SelectedFile(selectedFileName), DownLoadFilePath) Then
                    Else
                        CommonLib.clsManage.RemoveLockFile(ftpLog, ftpDefFilePath)
                        IO.File.Delete(ManagementFile)
                        CommonLib.clsFunc.ShowMessage("E06", MsgBoxStyle.Exclamation)
                        '機能終了ログ出力
                        ftpLog.Disconnect()
                        Exit Sub
                    End If

                    ' The management file is uploaded only after the file itself has downloaded,
                    ' so a failed download never publishes the locked row.
                    If ftpLog.ExecUpLoad(ftpDefFilePath, ManagementFile) Then
                    Else
                        CommonLib.clsManage.RemoveLockFile(ftpLog, ftpDefFilePath)
                        IO.File.Delete(ManagementFile)
                        CommonLib.clsFunc.ShowMessage("E06", MsgBoxStyle.Exclamation)
                        '機能終了ログ出力
                        ftpLog.Disconnect()
                        Exit Sub
                    End If

                    ' Called after both transfers succeed and before the server lock is released.
                    Me.ReNameDsManage()

                    'チェックアウト処理完了後 LOCKファイル解放
                    CommonLib.clsManage.RemoveLockFile(ftpLog, ftpDefFilePath)

                    'OSの関連付けアプリケーションで選択ファイルを開く
                    Try
                        ' Starting a document path opens it with the application associated with
                        ' it. A failure here only shows E23, and the check-out stays complete.
                        System.Diagnostics.Process.Start(DownLoadFilePath)
                    Catch ex As Exception
                        CommonLib.clsFunc.ShowMessage("E23", MsgBoxStyle.Information)
                    End Try

                    'リストビュー表示更新
                    Me.SetFileView(Me.GetFtpServerList(Me.SelectedDir, True, ftpLog))

                    ProcessInfoSet("チェックアウトが正常に終了しました。")
                    Me.Refresh()

                End If

            End Using

        Catch ex As Exception
            CommonLib.clsFunc.ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
            ProcessInfoSet("チェックアウトが異常終了しました。")
            Me.Refresh()

        Finally
            Me.Cursor = Cursors.Default
            '処理中コントロール制御
            Me.ControlControl(True)
            ' The final success and failure texts are left in the status bar. Any intermediate
            ' progress text is cleared.
            If Not tssProcessInfo.Text.Equals("チェックアウトが正常に終了しました。") AndAlso _
                Not tssProcessInfo.Text.Equals("チェックアウトが異常終了しました。") Then

                ProcessInfoSet(String.Empty)
            End If

        End Try

    End Sub

#End Region

#End Region

End Class
