' Builds the history list for the selected file from the dtRireki table plus live FTP sizes and
' timestamps, records new history rows, fills the info label from whichever list is selected, and
' answers checkout and history questions by filtering dtManage. String values placed in
' DataTable.Select filters have their single quotes doubled, and many answers require exactly one
' matching row. Download, folder navigation and external launch act on the current tree and list
' selection. The license control-file routines share the remote folder held in the config's
' colFtpDefFilePath column and a local Temp folder: one writes a timestamped file, one uploads it,
' one removes stale ones and one counts them against a limit. Each license routine that talks to
' FTP either uses a connection the caller passes in or opens, logs and closes its own through
' FtpConnect.
Imports CommonLib.clsFunc
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "変数（メンバ）"

    '**
    '* 内部データセット
    '*/
#End Region
#Region "イベント定義"
    '**
    '* NODE変更イベント
    '*/

    '**
    '* LIST変更イベント
    '*/
#End Region
#Region "関数（Private)"
#Region "表示制御"
    '**
    '* 具体的なファイルの履歴をLIST表示する。
    '*/
    Private Sub SetRirekiFileView()
        ' Rebuilds lvRirekiFileView for the selected file: history rows are fetched oldest first,
        ' file sizes come from the FTP server, and the list is written newest first, ending with
        ' the original. Any failure is shown as message E99, and the Finally block puts the cursor
        ' back.
        Try
            Me.Cursor = Cursors.WaitCursor

            ' LISTをクリア
            Me.lvRirekiFileView.Items.Clear()

            Dim thisFile As String = Me.SelectedFile("")
            Dim timestamp As String = "12"
            ' Rows are matched on the parent file path, and sorting by colTimeStamp ascending puts
            ' the oldest history copy at index 0, which the code below treats as the original.
            Dim resultRows() As DataRow = Me._Ds.dtRireki.Select(Me._Ds.dtRireki.colBossFilePathColumn.ColumnName & " = '" & thisFile.Replace("'", "''") & "'" _
                                                                 , "colTimeStamp ASC")

            ' With no history rows the list stays empty; the current file is not shown on its own.
            If resultRows.Length > 0 Then
                With Me._Ds.dtRireki
                    ' Config is read from row 0 only; the FTP root from it is prefixed to every
                    ' server path used for size and time lookups.
                    Dim strftpdefpath As String = Me._Ds.dtConfig.Rows(0).Item(Me._Ds.dtConfig.colFtpDefPathColumn.ColumnName).ToString
                    Dim CurResultRows() As String
                    Dim sizeString() As String

                    ' One connection serves every size lookup and the timestamp, and Using
                    ' disposes it even if a lookup throws.
                    Using objFtp As New CommonLib.clsBasp21FtpRequest
                        objFtp.LoggingStart()
                        With Me._Ds.dtConfig
                            Call Me.FtpConnect(objFtp)
                        End With
                        ' sizeString holds one more slot than there are rows: slot n is the live
                        ' file, slots 1 to n-1 are history rows 1 to n-1, and slot 0 is row 0.
                        ' With 3 rows, slot 3 is the live file, slots 2 and 1 come from rows 2 and
                        ' 1, and slot 0 from row 0.
                        ReDim sizeString(resultRows.Length)

                        ' Walks down from the newest row; the first pass fetches the live file's
                        ' size, and each later pass fetches the size of the row one above the
                        ' counter, so row 0 is left for the separate call below.
                        For intRowCnt As Integer = resultRows.Length - 1 To 0 Step -1
                            If intRowCnt = resultRows.Length - 1 Then
                                sizeString(resultRows.Length) = objFtp.GetFileSize(strftpdefpath & thisFile)
                            Else
                                sizeString(intRowCnt + 1) = objFtp.GetFileSize(strftpdefpath & resultRows(intRowCnt + 1).Item(Me._Ds.dtRireki.colFilePathColumn.ColumnName).ToString)
                            End If
                        Next
                        ' オリジナルファイルの場合
                        sizeString(0) = objFtp.GetFileSize(strftpdefpath & resultRows(0).Item(Me._Ds.dtRireki.colFilePathColumn.ColumnName).ToString)

                        ' Only the live file's timestamp is read from the server, converted with
                        ' the configured time zone; history lines show the stored colTimeStamp
                        ' instead. The connection is closed before the list is filled.
                        timestamp = objFtp.GetTimeStamp(strftpdefpath & thisFile, CInt(Me._Ds.dtConfig.Rows(0).Item(Me._Ds.dtConfig.colTimeZoneColumn)))
                        objFtp.Disconnect()
                    End Using

                    ' Each line shows one file version next to the comment and user of the history
                    ' row just below it. With rows r0, r1, r2 the lines are: live file with r2's
                    ' comment, r2 with r1's comment, r1 with r0's comment, then r0 as the
                    ' original, so n rows give n+1 lines.
                    For intRowCnt As Integer = resultRows.Length - 1 To 0 Step -1
                        If intRowCnt = resultRows.Length - 1 Then
                            ' Top line: the name after the last slash of the selected path, its
                            ' live size and server timestamp. The column order (blank, name, size,
                            ' time, comment, user) is what SetFileInfo reads by index for
                            ' RIREKI_VIEW.
                            CurResultRows = New String(5) {" ", thisFile.Substring(thisFile.LastIndexOf("/") + 1, thisFile.Length - thisFile.LastIndexOf("/") - 1), sizeString(resultRows.Length), timestamp, resultRows(intRowCnt).Item(.colCommentColumn.ColumnName).ToString, resultRows(intRowCnt).Item(.colUpdateUserNameColumn).ToString}
                            Me.lvRirekiFileView.Items.Add(New ListViewItem(CurResultRows))
                        Else
                            'ラインを作成
                            CurResultRows = New String(5) {" ", resultRows(intRowCnt + 1).Item(.colFileNameColumn.ColumnName).ToString, sizeString(intRowCnt + 1), resultRows(intRowCnt + 1).Item(.colTimeStampColumn.ColumnName).ToString, resultRows(intRowCnt).Item(.colCommentColumn.ColumnName).ToString, resultRows(intRowCnt).Item(.colUpdateUserNameColumn).ToString}
                            Me.lvRirekiFileView.Items.Add(New ListViewItem(CurResultRows))

                        End If
                    Next

                    ' オリジナルファイルの場合
                    CurResultRows = New String(5) {" ", resultRows(0).Item(.colFileNameColumn.ColumnName).ToString, sizeString(0), resultRows(0).Item(.colTimeStampColumn.ColumnName).ToString, "(オリジナル)", ""}
                    ' The original has no older row to borrow a comment from, so it gets a fixed
                    ' label and no user.
                    Me.lvRirekiFileView.Items.Add(New ListViewItem(CurResultRows))
                End With
            End If

        Catch ex As Exception
            Call ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region
#Region "操作"
    '**
    '* 該当のフォルダに属する「選択された」履歴ファイル（フルパス）を取得する
    '*/
    Private Function SelectedRirekiFile(Optional ByVal thisFile As String = "") As String
        ' Returns the server path of a history file in the folder selected in tvDirBrowser: with
        ' no argument the name comes from column 1 of the selected history line, otherwise the
        ' given name is used. With node path docs\spec and name a.xls the result is
        ' /docs/spec/a.xls, and an empty name gives an empty string. With no selected line,
        ' SelectedItems(0) throws and the error goes to the caller.
        Dim buff As String = String.Empty
        Dim retString As String = String.Empty

        Try
            If String.Empty.Equals(thisFile) Then
                With Me.lvRirekiFileView
                    buff = .Items(.SelectedItems(0).Index).SubItems(1).Text
                End With
            Else
                buff = thisFile
            End If

            If Not buff.Equals(String.Empty) Then
                ' FullPath joins node texts with the tree's path separator; backslashes are turned
                ' into slashes to form the FTP path.
                retString = "/" & Me.tvDirBrowser.SelectedNode.FullPath.Replace("\", "/") & "/" & buff
            End If

        Catch ex As Exception
            Throw
        End Try
        Return retString
    End Function
#End Region
#End Region
    ' 履歴にファイル情報を書き込む
    Private Sub AddRirekiFile(ByVal RirekiFilePath As String, ByVal RirekiFileName As String, ByVal RirekiLastTimeStamp As String, ByVal BossFilePath As String, ByVal LastUpdateUser As String)
        ' Adds one history row linking a history copy to its parent file, taking the comment from
        ' the matching dtManage row; a pair already present is left alone, so repeated calls add
        ' no duplicates.
        Try
            ' 履歴にすでにファイルが存在するか確認
            Dim resultRows() As DataRow = Me._Ds.dtRireki.Select(Me._Ds.dtRireki.colBossFilePathColumn.ColumnName & " = '" & BossFilePath.Replace("'", "''") & "' AND " & Me._Ds.dtRireki.colFilePathColumn.ColumnName & " = '" & RirekiFilePath.Replace("'", "''") & "'")
            If resultRows.Length > 0 Then
                ' すでに存在すれば終了
                Exit Sub
            Else
                ' Committing pending changes first means the RejectChanges in Catch rolls back
                ' only what this call adds.
                Call Me._Ds.dtRireki.AcceptChanges()
            End If

            ' 管理システムのコメント情報を取得する
            Dim comment As String = String.Empty
            Dim manageRows() As DataRow = Me._Ds.dtManage.Select(Me._Ds.dtManage.colFilePathColumn.ColumnName & " = '" & RirekiFilePath.Replace("'", "''") & "'")
            ' The comment is copied only when exactly one dtManage row has this path; zero or
            ' several matches leave it empty.
            If manageRows.Length = 1 Then
                Dim manageRow As DataRow = manageRows(0)
                comment = manageRow.Item(Me._Ds.dtManage.colCommentColumn.ColumnName).ToString
            End If

            ' 以下、新規
            With Me._Ds.dtRireki
                Dim rowRireki As Ds.dtRirekiRow
                rowRireki = .NewdtRirekiRow

                rowRireki.Item(.colBossFilePathColumn.ColumnName) = BossFilePath
                rowRireki.Item(.colFilePathColumn.ColumnName) = RirekiFilePath
                rowRireki.Item(.colFileNameColumn.ColumnName) = RirekiFileName
                rowRireki.Item(.colTimeStampColumn.ColumnName) = RirekiLastTimeStamp
                rowRireki.Item(.colCommentColumn.ColumnName) = comment
                rowRireki.Item(.colUpdateUserNameColumn.ColumnName) = LastUpdateUser

                .Rows.Add(DirectCast(rowRireki, System.Data.DataRow))
                ' AcceptChanges marks the new row as unchanged, so a later RejectChanges keeps it.
                .AcceptChanges()
            End With
        Catch ex As Exception
            ' Undoes everything since the last AcceptChanges before rethrowing.
            Me._Ds.dtRireki.RejectChanges()
            Throw
        End Try
    End Sub

#Region "共通処理"
    '**
    '* ファイル情報を各項目にセットする
    '*/
    Private Sub SetFileInfo(ByVal Mode As LIST)
        Const BUFF_SIZE As Integer = 1024
        Dim sb As New System.Text.StringBuilder(BUFF_SIZE)
        Dim strWork As String = String.Empty

        ' Builds the text of lblFileInfo from the selected line of the list named by Mode; the
        ' label is cleared first, so any early exit leaves it blank.
        Try
            lblFileInfo.Text = String.Empty
            Select Case Mode
                Case LIST.FILE_VIEW
                    With lvFileView
                        ' Nothing is shown when no file line is selected.
                        If lvFileView.SelectedItems.Count = 0 Then Exit Sub

                        ' マニュアルの場合は表示しない
                        strWork = .Items(.SelectedItems(0).Index).SubItems(0).Text
                        ' A non-empty column 0 marks a manual line, whose details are not shown.
                        If strWork.Length > 0 Then Exit Sub

                        ' ファイル
                        strWork = .Items(.SelectedItems(0).Index).SubItems(1).Text
                        ' File-list column indexes used here are 1 name, 7 last updater, 4
                        ' checkout user, 5 checkout time and 6 comment; each block is added only
                        ' when its column is not empty.
                        If strWork.Length > 0 Then
                            sb.AppendLine(strWork)
                        End If

                        ' 更新者
                        strWork = .Items(.SelectedItems(0).Index).SubItems(7).Text
                        If strWork.Length > 0 Then
                            sb.Append("（最終更新者名：").Append(strWork).AppendLine("）").AppendLine()
                        End If

                        ' チェックアウトユーザー
                        strWork = .Items(.SelectedItems(0).Index).SubItems(4).Text
                        If strWork.Length > 0 Then
                            sb.Append("チェックアウトユーザー：")
                            sb.AppendLine(strWork)
                        End If

                        ' チェックアウト日時
                        strWork = .Items(.SelectedItems(0).Index).SubItems(5).Text
                        If strWork.Length > 0 Then
                            sb.Append("チェックアウト日時　　：")
                            sb.AppendLine(strWork)
                        End If

                        ' コメント
                        strWork = .Items(.SelectedItems(0).Index).SubItems(6).Text
                        If strWork.Length > 0 Then
                            sb.AppendLine("コメント　　　　　　　：")
                            sb.AppendLine(strWork)
                        End If
                    End With

                ' History-list columns follow the array built in SetRirekiFileView: 1 name, 5
                ' user, 4 comment. This branch expects a selected line; with none,
                ' SelectedItems(0) throws to the caller.
                Case LIST.RIREKI_VIEW
                    With lvRirekiFileView
                        ' ファイル
                        strWork = .Items(.SelectedItems(0).Index).SubItems(1).Text
                        If strWork.Length > 0 Then
                            sb.AppendLine(strWork)
                        End If

                        ' 更新者
                        strWork = .Items(.SelectedItems(0).Index).SubItems(5).Text
                        If strWork.Length > 0 Then
                            sb.Append(" （最終更新者名：").Append(strWork).AppendLine("）").AppendLine()
                        End If

                        ' コメント
                        strWork = .Items(.SelectedItems(0).Index).SubItems(4).Text
                        If strWork.Length > 0 Then
                            sb.AppendLine("コメント：")
                            sb.AppendLine(strWork)
                        End If
                    End With
            End Select

            ' The label is set only when at least one item was gathered.
            If Not (String.Empty.Equals(sb.ToString)) Then
                Me.lblFileInfo.Text = sb.ToString
            End If

        Catch ex As Exception
            Throw
        Finally
            sb = Nothing
        End Try
    End Sub

    '**
    '* 該当のファイル名がチェックアウトされているかを確認し、された場合にはチェック情報を返す
    '* 返り値:TRUE ... チェックアウトされている　FALSE... されていない
    '*/
    Private Function IsCheckOut(ByVal strFileName As String, ByRef CheckOutInfo() As String) As Boolean
        Dim retValue As Boolean = False
        Dim strPathName As String

        Try
            ' Builds the server path from the selected directory and the file name, then looks for
            ' a dtManage row with history code 0, lock flag '1' and that path.
            strPathName = Me.SelectedDir() & "/" & strFileName

            Dim CurResultRows() As DataRow = Me._Ds.dtManage.Select(Me._Ds.dtManage.colHistoryCodeColumn.ColumnName & " =  0  AND " _
                                                                   & Me._Ds.dtManage.colLockFlagColumn.ColumnName & " = '1' AND " _
                                                                   & Me._Ds.dtManage.colFilePathColumn.ColumnName & " = '" & strPathName.Replace("'", "''") & "'")
            ' Only exactly one match counts as checked out; CheckOutInfo is then resized to the
            ' column count and filled with every column as text, in dtManage column order, and is
            ' left untouched otherwise.
            If CurResultRows.Length = 1 Then
                Dim row As DataRow = CurResultRows(0)

                ' 値を代入
                ReDim CheckOutInfo(Me._Ds.dtManage.Columns.Count - 1)
                For intCnt As Integer = 0 To UBound(CheckOutInfo)
                    CheckOutInfo(intCnt) = row.Item(intCnt).ToString
                Next

                retValue = True
            End If

        Catch ex As Exception
            Throw
        End Try

        Return retValue
    End Function

    '**
    '* 該当のファイルパスが履歴ファイルならtrueを返す
    '* 作業ディレクトリの元ファイルパスを返す
    '*/
    Public Function IsRireki(ByVal strUri As String, ByRef strReturn As String) As Boolean
        Dim retValue As Boolean = False

        Try
            ' A path counts as history when exactly one dtManage row has it with a history code
            ' above 0.
            Dim resultRows() As DataRow = Me._Ds.dtManage.Select(Me._Ds.dtManage.colHistoryCodeColumn.ColumnName & " > 0 AND " _
                                                                   & Me._Ds.dtManage.colFilePathColumn.ColumnName & " = '" & strUri.Replace("'", "''") & "'")
            If resultRows.Length = 1 Then
                Dim row As DataRow = resultRows(0)
                resultRows = Nothing

                '元ファイルのパスを取得
                resultRows = Me._Ds.dtManage.Select(Me._Ds.dtManage.colManagementCodeColumn.ColumnName & " = " & row.Item(Me._Ds.dtManage.colManagementCodeColumn.ColumnName).ToString _
                                                             & " AND " & Me._Ds.dtManage.colHistoryCodeColumn.ColumnName & " = 0")
                ' The original is the row with the same management code and history code 0; that
                ' code is inserted unquoted, so it is compared as a number. If this lookup does
                ' not find exactly one row, strReturn keeps its incoming value but the function
                ' still returns True.
                If resultRows.Length = 1 Then
                    row = Nothing
                    row = resultRows(0)
                    strReturn = row.Item(Me._Ds.dtManage.colFilePathColumn.ColumnName).ToString
                End If

                retValue = True
            End If
        Catch ex As Exception
            Throw
        End Try

        Return retValue
    End Function
#End Region

#Region "最終更新者名の取得"
    ''' <summary>
    ''' Returns the colUpdateUserName of the single dtManage row whose path equals pFilePath, or an
    ''' empty string when there are zero or several matches.
    ''' </summary>
    Private Function GetLastUpdateUserName(ByVal pFilePath As String) As String
        Dim ret As String = String.Empty

        Try
            Dim rowAry() As Ds.dtManageRow
            With Me._Ds.dtManage
                rowAry = DirectCast(.Select(.colFilePathColumn.ColumnName & " = '" & pFilePath.Replace("'", "''") & "'"), Ds.dtManageRow())

                If rowAry.Length = 1 Then
                    ret = rowAry(0).Item(.colUpdateUserNameColumn).ToString
                End If
            End With
        Catch ex As Exception
            Throw
        End Try

        Return ret
    End Function
#End Region

#Region "資料ダウンロード"
    '** 
    '*　資料ダウンロード
    '*/
    Private Sub ReferenceDownLoad(ByVal objFtp As CommonLib.clsBasp21FtpRequest)

        Dim strFilePath As String
        Dim strFileName As String

        ' Downloads the selected file through the caller's open FTP connection to a location the
        ' user picks, then opens it with its associated program; the caller handles connecting and
        ' disconnecting.
        Try
            strFileName = String.Empty
            strFilePath = String.Empty

            ' 実行確認時に使用するファイル情報を取得
            If Me.lvFileView.Focused Then
                ' The source is whichever list has focus: the current file from lvFileView or a
                ' history copy from lvRirekiFileView. If neither has focus, both values stay
                ' empty.
                With Me.lvFileView
                    strFileName = .Items(.SelectedItems(0).Index).SubItems(1).Text
                    strFilePath = Me.SelectedFile("")
                End With
            ElseIf Me.lvRirekiFileView.Focused Then
                With Me.lvRirekiFileView
                    strFileName = .Items(.SelectedItems(0).Index).SubItems(1).Text
                    strFilePath = Me.SelectedRirekiFile("")
                End With
            End If

            With New SaveFileDialog
                .FileName = strFileName                                     ' デフォルトファイル名
                .InitialDirectory = "C:\"                                   ' デフォルトフォルダ
                .Filter = "すべてのファイル(*.*)|*.*"                       ' ファイルフィルタ
                .FilterIndex = 2
                .Title = "ダウンロード先を選択してください。"              ' タイトル
                .RestoreDirectory = True                                    ' ファイルフォルダ階層を復元するかどうか
                .OverwritePrompt = True                                     ' 上書き確認ダイアログを表示するかどうか
                .CheckPathExists = True                                     ' 無効なパスを指定された時に警告を表示するかどうか
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' パス作成
                    Dim FolderPath As String

                    ProcessInfoSet("ファイルをダウンロードしています。")
                    FolderPath = String.Empty

                    With Me._Ds.dtConfig
                        ' The remote path is the configured FTP root, a slash, and the path built
                        ' by SelectedFile or SelectedRirekiFile.
                        FolderPath = .Rows(0).Item(.colFtpDefPathColumn).ToString & "/" & strFilePath
                    End With
                    Dim LocalFile As String = .FileName
                    ' A failed download raises the FTP server reply as the error text, and nothing
                    ' is opened.
                    If objFtp.ExecDownLoad(FolderPath, LocalFile) Then
                        'ＤＬに成功した場合には、そのファイルを開く
                        System.Diagnostics.Process.Start(LocalFile)
                    Else
                        'ＤＬに失敗した場合
                        Throw New Exception(objFtp.Reply)
                    End If
                End If
            End With
            ' 戻る

        Catch ex As Exception
            Throw
        Finally
            ' The status message is cleared whether the download worked, failed or was cancelled.
            Call ProcessInfoSet(String.Empty)
        End Try
    End Sub
#End Region

#Region "外部アプリケーション実行"
    ''' <summary>
    ''' Opens a file or program without waiting for it; p_Exited is called when that process ends.
    ''' </summary>
    Private Sub ApplicationExecute(ByVal AppFilePath As String)
        Try
            Dim p As New System.Diagnostics.Process()
            AddHandler p.Exited, AddressOf p_Exited

            ' EnableRaisingEvents is needed for Exited to fire, and SynchronizingObject = Me runs
            ' the handler on the form's UI thread, so it may touch controls.
            p.EnableRaisingEvents = True
            p.SynchronizingObject = Me

            p.StartInfo.FileName = AppFilePath
            p.Start()

        Catch ex As System.ComponentModel.Win32Exception
            ' A Win32Exception, raised when the process cannot be started, is shown in the status
            ' area rather than a dialog; other errors go to a message box, and neither is
            ' rethrown.
            Me.ProcessInfoSet(ex.Message)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
#End Region
#Region "イベントをコントロール外から発生させる"
    'イベントを発生させるメソッド
    Public Sub RaiseEvent_NodeClick(ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs)
        ' Raises NodeClick with no sender, so handlers must get what they need from e.
        RaiseEvent NodeClick(Nothing, e)
    End Sub
    'イベントを発生させるメソッド
    Public Sub RaiseEvent_ListClick()
        RaiseEvent ListClick(Nothing, Nothing)
    End Sub

#End Region

#Region "ユーザー定義イベント"
    '*********************************
    '* 概要
    '*********************************
    ' 指定されたファイルのフォルダをツリー上で選択する

    '*********************************
    '* 処理
    '*********************************
    ' 該当ノードを展開し、NODE変更イベントを発生させる
    Private Sub FolderDoubleClick(ByVal NodeFolderName As String)
        Dim parentNodes() As TreeNode
        Try
            ' Nodes.Find matches node Name keys across all levels, so this key (the FTP root plus
            ' the path from SelectedFile) only hits when tree nodes are named with that same full
            ' path.
            Dim ParentNodeName As String = Me._Ds.dtConfig.Rows(0).Item(Me._Ds.dtConfig.colFtpDefPathColumn).ToString & SelectedFile(NodeFolderName)

            ' FolderPath
            parentNodes = Me.tvDirBrowser.Nodes.Find(ParentNodeName, True)

            ' Only a unique match is selected, expanded and passed to NodeClick as a left click;
            ' otherwise the selection stays as it was.
            If parentNodes.Length = 1 Then

                Me.tvDirBrowser.SelectedNode = parentNodes(0)

                Me.tvDirBrowser.SelectedNode.Expand()
                RaiseEvent_NodeClick(New TreeNodeMouseClickEventArgs(parentNodes(0), Windows.Forms.MouseButtons.Left, 0, 0, 0))

            End If
            ' The title shows the selected directory even when no node was found.
            Me.Text = "ＴＤ履歴くん  " & SelectedDir()

        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "チェックアウト情報があるか"
    Private Function HasMyCheckouts() As Boolean
        Dim ret As Boolean = False
        Try

            ' True when any dtManage row has the configured user name as lock user, whatever its
            ' lock flag or history code.
            Dim currentUserName As String = Me._Ds.dtConfig.Rows(0).Item(Me._Ds.dtConfig.colUserNameColumn).ToString
            With Me._Ds.dtManage
                Dim rows() As DataRow

                rows = .Select(.colLockUserNameColumn.ColumnName & " = '" & currentUserName.Replace("'", "''") & "'")

                If rows.Length > 0 Then
                    ret = True
                End If

            End With

        Catch ex As Exception
            Throw
        End Try

        Return ret
    End Function
#End Region

    '** ＰＣチェック
    Private Function UniqueCodeCheck() As Boolean
        Dim retValue As Boolean = False
        Try
            Dim UniqueCode As String
            ' The registry code must be exactly 13 characters, and the characters at indexes 11, 3
            ' and 6, in that order, must form a number no greater than 100. If those characters
            ' are 0, 4 and 2, the code is 042, which is 42, so the check passes.
            UniqueCode = CommonLib.clsFunc.GetRegistryCode
            If UniqueCode <> "" And UniqueCode.Length = 13 Then
                ' チェックデジットの確認
                Dim code As String
                code = UniqueCode.Substring(11, 1) & UniqueCode.Substring(3, 1) & UniqueCode.Substring(6, 1)
                ' IsNumeric guards CInt, and AndAlso skips the conversion when the text is not a
                ' number.
                If IsNumeric(code) AndAlso CInt(code) <= 100 Then
                    retValue = True
                End If
            End If

        Catch ex As Exception
            Throw
        End Try
        Return retValue

    End Function


#Region "ライセンスコントロールファイルチェック"
    '*********************************
    '* 概要
    '*********************************
    ' ライセンスコントロールファイルが存在するかどうかを確認する

    '*********************************
    '* 処理
    '*********************************
    ' 指定されたパスに対し、ライセンスチェックファイルを確認する
    ' 外部Classで使用する為OutParam
    Private Function ControlFileCheck(ByRef fileName As String, Optional ByRef objFtpWrap As CommonLib.clsBasp21FtpRequest = Nothing) As Boolean
        Dim ret As Boolean = False

        Dim strhost As String = String.Empty
        Dim strprot As String = String.Empty
        Dim strKUtoken As String = String.Empty
        Dim strftpdefpath As String = String.Empty

        Try
            strftpdefpath = String.Empty
            ' Asks clsManage.IsExistControlFile about the remote control folder, passing the
            ' registry code, and uses the passed connection or a new one. Every exception, FTP
            ' errors included, is caught here, and the result is then False.
            Dim KoyuToken As String = CommonLib.clsFunc.GetRegistryCode
            With Me._Ds.dtConfig
                strftpdefpath = .Rows(0).Item(.colFtpDefPathColumn).ToString
                ' colFtpDefFilePath holds the remote folder shared by all the control-file
                ' routines.
                strprot = .Rows(0).Item(.colFtpDefFilePathColumn).ToString
            End With

            If Not (objFtpWrap Is Nothing) Then
                If CommonLib.clsManage.IsExistControlFile(objFtpWrap, strprot, strKUtoken, KoyuToken, fileName) Then
                    ret = True
                End If
            Else
                Using objFtp As New CommonLib.clsBasp21FtpRequest
                    objFtp.LoggingStart()
                    ' FTP アカウント
                    With Me._Ds.dtConfig
                        Call Me.FtpConnect(objFtp)
                    End With
                    If CommonLib.clsManage.IsExistControlFile(objFtp, strprot, strKUtoken, KoyuToken, fileName) Then
                        ret = True
                    End If
                    objFtp.Disconnect()
                End Using
            End If

            ' 戻る
        Catch ex As Exception
            ' FTPエラーの場合にここに入る
        End Try

        Return ret
    End Function
#End Region


#Region "ライセンスコントロールファイル作成"
    '*********************************
    '* 概要
    '*********************************
    ' ライセンスコントロールファイルを作成する

    '*********************************
    '* 処理
    '*********************************
    ' 一時フォルダに作成日時を書き込んだファイルを作成する
    Private Function ControlFileMake(ByRef FilePath As String) As Boolean
        Dim retValue As Boolean = False
        Try
            Dim strFileName As String
            Dim fs As IO.FileStream = Nothing
            Dim strNow As DateTime
            Dim strKoyuToken As String
            Dim sw As IO.StreamWriter = Nothing

            strKoyuToken = CommonLib.clsFunc.GetRegistryCode
            ' The name is AC, then 8 random characters, the registry code and 5 more random
            ' characters, so each call makes a new name.
            strFileName = "AC" & CommonLib.clsFunc.CreateRandomString(8) & strKoyuToken & CommonLib.clsFunc.CreateRandomString(5)

            ' The full local path goes back through the ByRef argument so the caller can pass it
            ' on to ControlFileUpLoad.
            FilePath = CommonLib.clsFunc.GetRegistry() & "\Temp\" & strFileName
            Try
                ' Creates or truncates the file and closes it at once; the writer below then
                ' appends to an empty file.
                fs = System.IO.File.Create(FilePath)
            Finally
                If Not (fs Is Nothing) Then
                    fs.Close()
                End If
            End Try

            strNow = System.DateTime.Now

            ' Writes the current local time in code page 932 (Shift_JIS), formatted by the current
            ' culture; ControlFileTimeCheck reads this line back with IsDate and CDate.
            sw = New IO.StreamWriter(FilePath, True, System.Text.Encoding.GetEncoding(932))
            sw.WriteLine(strNow)

            sw.Close()

            retValue = True
        Catch ex As Exception
            Throw
        End Try

        Return retValue
    End Function
#End Region

#Region "ライセンスコントロールファイルUPLOAD"
    '*********************************
    '* 概要
    '*********************************
    ' ライセンスコントロールファイルをアップロードする
    '*********************************
    '* 処理
    '*********************************
    ' アップロードに成功したらローカルのファイルを削除する
    Private Function ControlFileUpLoad(ByVal FilePath As String, Optional ByRef objFtpWrap As CommonLib.clsBasp21FtpRequest = Nothing) As Boolean
        Dim retValue As Boolean = False

        Dim strhost As String = String.Empty
        Dim strprot As String = String.Empty
        Dim strfilepath As String = String.Empty
        Dim strftpdefpath As String = String.Empty

        Try
            With Me._Ds.dtConfig
                strftpdefpath = .Rows(0).Item(.colFtpDefPathColumn).ToString
                strprot = .Rows(0).Item(.colFtpDefFilePathColumn).ToString
            End With

            If Not (objFtpWrap Is Nothing) Then
                ' The local file is deleted only after a successful upload; on failure the
                ' function returns False and the file stays in Temp.
                If objFtpWrap.ExecUpLoad(strprot, FilePath) Then
                    System.IO.File.Delete(FilePath)
                    retValue = True
                Else
                    Exit Function
                End If
            Else
                Using objFtp As New CommonLib.clsBasp21FtpRequest
                    objFtp.LoggingStart()
                    ' FTP アカウント
                    With Me._Ds.dtConfig
                        Call Me.FtpConnect(objFtp)
                    End With

                    If objFtp.ExecUpLoad(strprot, FilePath) Then
                        System.IO.File.Delete(FilePath)
                        retValue = True
                    Else
                        Exit Function
                    End If
                    objFtp.Disconnect()
                End Using
            End If
        Catch ex As Exception
            Throw
        End Try
        Return retValue
    End Function
#End Region

#Region "コントロールファイル作成時間の確認"
    '*********************************
    '* 概要
    '*********************************
    ' 登録されたコントロールファイルを確認し、該当時間を超えている場合には削除する

    Private Function ControlFileTimeCheck(Optional ByRef objFtpWrap As CommonLib.clsBasp21FtpRequest = Nothing) As Boolean
        Dim retvalue As Boolean = False
        Dim sr As IO.StreamReader
        Dim strhost As String = String.Empty
        Dim strprot As String = String.Empty
        Dim strKUtoken As String = String.Empty
        Dim strftpdefpath As String = String.Empty
        Dim strLocalFile As String = String.Empty
        Dim Nowtime As DateTime

        Dim strDateString As String
        Dim CheckFiles(0) As String

        Dim tSpan As TimeSpan
        ' Now is read once, so every control file is aged against the same instant.
        Nowtime = Now


        Try
            strhost = String.Empty
            strprot = String.Empty
            strKUtoken = String.Empty
            strftpdefpath = String.Empty
            strLocalFile = String.Empty
            sr = Nothing

            ' The cursor and ControlControl are restored in Finally, even when an error is
            ' rethrown.
            Me.Cursor = Cursors.WaitCursor
            ' ファイル操作一時無効にする 
            Call ControlControl(False)

            With Me._Ds.dtConfig
                strftpdefpath = .Rows(0).Item(.colFtpDefPathColumn).ToString
                strprot = .Rows(0).Item(.colFtpDefFilePathColumn).ToString
            End With

            If Not (objFtpWrap Is Nothing) Then
                ' FTPオブジェクトの参照（MainFormより）

                objFtpWrap.GetDirListControlAllForExist(strprot, CheckFiles)

                ' ファイル情報は１から始まる
                For i As Integer = 1 To UBound(CheckFiles)
                    ' Each listed file is copied into the local Temp folder under its own name and
                    ' read whole, with CRLFs removed, to get the time written by ControlFileMake.
                    strLocalFile = CommonLib.clsFunc.GetRegistry() & "\Temp\" & CheckFiles(i)

                    ' A file whose download fails is skipped and stays on the server.
                    If objFtpWrap.ExecDownLoad(strprot & "/" & CheckFiles(i), strLocalFile) Then
                        sr = New IO.StreamReader(strLocalFile, System.Text.Encoding.GetEncoding(932))
                        strDateString = sr.ReadToEnd().Replace(vbCrLf, "")

                        ' A valid time at least two hours old, or text that is empty or not a
                        ' date, causes the remote file to be removed. A file written at 9:00 and
                        ' checked at 11:30 is 2.5 hours old, so it is removed; checked at 10:30 it
                        ' is kept.
                        If Not strDateString = "" And IsDate(strDateString) Then
                            ' 時間を確認する
                            tSpan = Nowtime.Subtract(CDate(strDateString))

                            ' 2時間を過ぎていたら、削除
                            If tSpan.TotalHours >= 2 Then
                                objFtpWrap.ExecRemove(strprot & "/" & CheckFiles(i))
                            End If

                        Else
                            objFtpWrap.ExecRemove(strprot & "/" & CheckFiles(i))
                        End If
                        sr.Close()
                        sr.Dispose()
                        ' ファイル削除
                        System.IO.File.Delete(strLocalFile)
                    End If
                Next

            Else

                Using objFtp As New CommonLib.clsBasp21FtpRequest
                    objFtp.LoggingStart()
                    ' FTP アカウント
                    With Me._Ds.dtConfig
                        Call Me.FtpConnect(objFtp)
                    End With

                    objFtp.GetDirListControlAllForExist(strprot, CheckFiles)

                    ' ファイル情報は１から始まる
                    For i As Integer = 1 To UBound(CheckFiles)
                        strLocalFile = CommonLib.clsFunc.GetRegistry() & "\Temp\" & CheckFiles(i)
                        If objFtp.ExecDownLoad(strprot & "/" & CheckFiles(i), strLocalFile) Then
                            sr = New IO.StreamReader(strLocalFile, System.Text.Encoding.GetEncoding(932))
                            strDateString = sr.ReadToEnd().Replace(vbCrLf, "")

                            If Not strDateString = "" And IsDate(strDateString) Then
                                ' 時間を確認する
                                tSpan = Nowtime.Subtract(CDate(strDateString))

                                ' 2時間を過ぎていたら、削除
                                If tSpan.TotalHours >= 2 Then
                                    objFtp.ExecRemove(strprot & "/" & CheckFiles(i))
                                End If

                            Else
                                objFtp.ExecRemove(strprot & "/" & CheckFiles(i))
                            End If

                            sr.Close()
                            sr.Dispose()
                            ' ファイル削除
                            System.IO.File.Delete(strLocalFile)
                        End If
                    Next
                    objFtp.Disconnect()
                    retvalue = True
                End Using
            End If

            ' 戻る
        Catch ex As Exception
            Throw
        Finally
            Me.Cursor = Cursors.Default
            ' ファイル操作有効にする
            Call ControlControl(True)
        End Try

        ' True only when this call opened its own connection and finished the sweep; a call with a
        ' passed connection returns False.
        Return retvalue
    End Function
#End Region

#Region "現在セットアップされたライセンス数を確認"
    '*********************************
    '* 概要
    '*********************************
    ' 登録済みのコントロールファイル数がライセンス数未満かを確認する

    '*********************************
    '* 処理
    '*********************************
    ' PCのチェック
    Private Function ControlFilelicenseCheck(Optional ByRef objFtpWrap As CommonLib.clsBasp21FtpRequest = Nothing) As Boolean
        Dim ret As Boolean = False

        Dim strhost As String = String.Empty
        Dim strprot As String = String.Empty
        Dim strftpdefpath As String = String.Empty
        Dim intCnt As Integer
        Dim sr As IO.StreamReader

        Dim strLocalFile As String = String.Empty

        Dim CheckFiles(0) As String

        Try
            strhost = String.Empty
            strprot = String.Empty
            strftpdefpath = String.Empty
            sr = Nothing

            With Me._Ds.dtConfig
                strftpdefpath = .Rows(0).Item(.colFtpDefPathColumn).ToString
                strprot = .Rows(0).Item(.colFtpDefFilePathColumn).ToString
            End With
            Dim SummaryedString As String = CommonLib.clsFunc.GetRegistryCode()
            ' The limit comes from the same three registry-code characters as in UniqueCodeCheck
            ' (indexes 11, 3 and 6). CInt throws if they are not digits, and the error is
            ' rethrown.
            intCnt = CInt(SummaryedString.Substring(11, 1) & SummaryedString.Substring(3, 1) & SummaryedString.Substring(6, 1))
            If Not (objFtpWrap Is Nothing) Then
                ' Because listed files start at index 1, UBound equals the number of control
                ' files. True means room remains: with a limit of 5 and 3 files, 5 > 3 gives True;
                ' with 5 files it gives False.
                objFtpWrap.GetDirListControlAllForExist(strprot, CheckFiles)
                'LicenseCnt
                If intCnt <= UBound(CheckFiles) Then
                Else
                    ret = True
                End If
            Else
                Using objFtp As New CommonLib.clsBasp21FtpRequest
                    objFtp.LoggingStart()
                    ' FTP アカウント
                    With Me._Ds.dtConfig
                        Call Me.FtpConnect(objFtp)
                    End With

                    objFtp.GetDirListControlAllForExist(strprot, CheckFiles)
                    'LicenseCnt
                    If intCnt > UBound(CheckFiles) Then
                        ' Same test as the passed-connection branch: True only while the limit
                        ' exceeds the file count.
                        ret = True
                    End If
                    objFtp.Disconnect()
                End Using
            End If

            ' 戻る
        Catch ex As Exception
            Throw
        End Try

        Return ret
    End Function
#End Region

#Region "画面項目"
#End Region

End Class
