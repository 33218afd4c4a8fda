' Checks the FTP license and keeps a control file on the server, connects to the FTP server using
' the first row of the configuration table, and restores a directory tree selection from a path
' saved in a file. LicenseCheck either reuses a connected FTP object from the caller or opens its
' own through FtpConnect, then runs the control-file steps and reports whether they succeeded.
' InitialDar splits the path that getInitialDarPath reads from Temp\darPath, selects the matching
' tree nodes and raises the node and list click handlers. setInitialDarPath writes that path back
' in the slash-prefixed form InitialDar expects. The shared state is the _Ds configuration table
' and the _SelectNodeFile and _SelectFile fields.
Imports CommonLib
Imports System.Windows.Forms
Imports System.Drawing
Imports Microsoft.Win32
Imports System.IO
Imports System.IO.Stream
Imports System.Text
Imports System.Net
Imports System.Collections

''' <summary>
''' [機能     ]メイン画面
''' [関数一覧 ]
''' 
''' [変更履歴 ]
''' -----------------------------------------------------------------------
''' | 日付     |修正内容                                           |修正者|
''' -----------------------------------------------------------------------
''' | XX.XX.XX |                                                   |      |
''' -----------------------------------------------------------------------
'''</summary>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'ディレクトリブラウザ・ファイル一覧の列情報
    Private Enum LIST As Integer
        FILE_VIEW = 0
        RIREKI_VIEW = 1
    End Enum

    ''' <summary>
    ''' Handler signatures for a plain click and a tree node mouse click, the same shapes used when
    ''' the list click and node click handlers are raised below.
    ''' </summary>
    Public Delegate Sub ListClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub NodeClickEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs)

    'Dsファイル(2013/03/27)
    '2013/08/02
    '再度起動時に以前のバックアップ元を認識させる

    'FTPライセンスをチェックする
    Private Function LicenseCheck(Optional ByRef objFtpWrap As clsBasp21FtpRequest = Nothing) As Boolean

        ' Returns True only after a control file is made and uploaded. When ControlFileCheck
        ' reports an existing control file, ExecRemove first deletes the remote one. When
        ' ControlFilelicenseCheck fails and no control file is found, the result stays False and
        ' nothing is uploaded. Any exception is rethrown to the caller.
        Dim blnReturn As Boolean = False                    'メソッド復帰値
        Dim strControlFileName As String = ""               'コントロールファイル名称
        Dim strControlDataFileName As String = ""           'コントロールデータファイル
        Dim strDefaultPath As String = String.Empty             'ＦＴＰデフォルトパス
        Dim strConfigDefaultFilePath As String = String.Empty   'Configデフォルトパス


        ' Reads row 0 of the configuration table, so the table must hold at least one row before
        ' this is called.
        With _Ds.dtConfig       'Configモジュール
            strDefaultPath = .Rows(0).Item(.colFtpDefPathColumn).ToString       'ＦＴＰデフォルトパス
            strConfigDefaultFilePath = .Rows(0).Item(.colFtpDefFilePathColumn).ToString 'Configファイルデフォルトのパス取得
        End With

        Try
            '2013/04/03
            '参考元clsBasp21ExcelFunc
            'FTPに接続している場合
            If objFtpWrap IsNot Nothing Then
                'コントロールファイルのライセンスをチェックする
                If ControlFilelicenseCheck(objFtpWrap) = True Then
                    'コントロールファイルがFTP上にある場合(fKey=0、ftpKey=1)
                    If ControlFileCheck(strControlDataFileName, objFtpWrap) = True Then
                        '同一フォルダにある削除後アップロード
                        objFtpWrap.ExecRemove(strConfigDefaultFilePath + "/" + strControlDataFileName)

                        'コントロールファイルを作成した上でアップロード登録を行う
                        If ControlFileMake(strControlFileName) = False Then
                            ' A failed ControlFileMake jumps past the upload to FUNCTION_END and
                            ' leaves the result False.
                            GoTo FUNCTION_END
                        End If

                        If ControlFileUpLoad(strControlFileName, objFtpWrap) = True Then
                            'ライセンスチェック完了
                            blnReturn = True
                        End If
                    Else
                        'コントロールファイルを作成した上でアップロード登録を行う
                        If ControlFileMake(strControlFileName) = True Then
                            If ControlFileUpLoad(strControlFileName, objFtpWrap) = True Then
                                'ライセンスチェック完了
                                blnReturn = True
                            End If
                        End If
FUNCTION_END:
                    End If
                Else
                    'コントロールファイルがFTP上にある場合(fKey=0、ftpKey=1)(制限360日)
                    If ControlFileCheck(strControlDataFileName, objFtpWrap) = True Then
                        '同一フォルダにある削除後アップロード
                        objFtpWrap.ExecRemove(strConfigDefaultFilePath + "/" + strControlDataFileName)

                        'コントロールファイルを作成した上でアップロード登録を(残り1年間)行う
                        If ControlFileMake(strControlFileName) = True Then
                            If ControlFileUpLoad(strControlFileName, objFtpWrap) = True Then
                                'ライセンスチェック完了
                                blnReturn = True
                            End If
                        End If
                    Else
                        blnReturn = False
                    End If
                End If
            Else

                'コントロールファイルのライセンスをチェックする
                Using objFtp = New clsBasp21FtpRequest
                    ' With no object passed in, a private FTP object is created, logged, connected
                    ' through FtpConnect and disconnected at the end. FtpConnect throws after
                    ' three failed attempts, and that exception leaves through the rethrow below.
                    Call objFtp.LoggingStart()

                    With _Ds.dtConfig
                        '新規接続
                        Call FtpConnect(objFtp)

                    End With
                    ' Runs the same four branches as the caller-object path above, this time on
                    ' the private connection.
                    If ControlFilelicenseCheck(objFtp) = True Then
                        'コントロールファイルがFTP上にある場合(fKey=0、ftpKey=1)
                        If ControlFileCheck(strControlDataFileName, objFtp) = True Then
                            '同一フォルダにある削除後アップロード
                            objFtp.ExecRemove(strConfigDefaultFilePath + "/" + strControlDataFileName)

                            'コントロールファイルを作成した上でアップロード登録を行う
                            If ControlFileMake(strControlFileName) = True Then
                                If ControlFileUpLoad(strControlFileName, objFtp) = True Then
                                    'ライセンスチェック完了
                                    blnReturn = True
                                End If
                            End If
                        Else
                            'コントロールファイルを作成した上でアップロード登録を行う
                            If ControlFileMake(strControlFileName) = True Then
                                If ControlFileUpLoad(strControlFileName, objFtp) = True Then
                                    'ライセンスチェック完了
                                    blnReturn = True
                                End If
                            End If
                        End If
                    Else
                        'コントロールファイルがFTP上にある場合(fKey=0、ftpKey=1)
                        If ControlFileCheck(strControlDataFileName, objFtp) = True Then
                            '同一フォルダにある削除後アップロード
                            objFtp.ExecRemove(strConfigDefaultFilePath + "/" + strControlDataFileName)

                            'コントロールファイルを作成した上でアップロード登録を(残り1年間)行う
                            If ControlFileMake(strControlFileName) = True Then
                                If ControlFileUpLoad(strControlFileName, objFtp) = True Then
                                    'ライセンスチェック完了
                                    blnReturn = True
                                End If
                            End If
                        Else
                            blnReturn = False
                        End If
                    End If

                    ' Only the private connection is disconnected here; an object passed in by the
                    ' caller stays connected for that caller.
                    Call objFtp.Disconnect()
                End Using
            End If
            Return blnReturn

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Offers the update page when the published stamp is ahead of the running version. Any failure
    ''' is swallowed, so a missing network only skips the check. Such failures include a download
    ''' error or a stamp that is not a dotted version number.
    ''' </summary>
    Private Sub VersionCheck()
        '2010.10.07!!
        Try
            ' The stamp is saved under the bin folder of the directory clsFunc.GetRegistry
            ' returns, and the download replaces any earlier copy.
            Dim strDToFilePath As String = clsFunc.GetRegistry & "\bin\TDRireki_VersionStamp.txt"
            Dim _sr As System.IO.StreamReader = Nothing
            Dim wc As New WebClient()
            wc.DownloadFile("http://www.rireki-update.example/products/tdrireki//TDRireki_VersionStamp.txt", strDToFilePath)
            wc.Dispose()
            ' The stamp is read as Shift-JIS (code page 932) and its CRLF breaks are removed, so a
            ' one-line file yields a single version string.
            _sr = New System.IO.StreamReader(strDToFilePath, System.Text.Encoding.GetEncoding(932))
            Dim currentVersionFromFTPStr As String = _sr.ReadToEnd.Replace(vbCrLf, "")
            _sr.Close()
            _sr.Dispose()

            Dim currentVersionStr As String = My.Application.Info.Version.ToString

            ' The parts are compared as numbers, the major part first.
            If New Version(currentVersionFromFTPStr.Trim) > New Version(currentVersionStr) Then
                If clsFunc.ShowMessage("Q17", MsgBoxStyle.OkCancel, "") = MsgBoxResult.Ok Then
                    Dim str As String = "http://www.rireki-update.example/products/tdrireki/update_info.html"
                    System.Diagnostics.Process.Start(str)
                End If
            End If

        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' FTPに接続する
    ''' </summary>
    ''' <param name="objFtp">FTPオブジェクト</param>
    ''' <returns>接続結果</returns>
    ''' <remarks></remarks>
    Public Function FtpConnect(ByVal objFtp As clsBasp21FtpRequest) As Boolean

        Dim blnReturn As Boolean = False                'メソッド復帰値
        Dim interror As Integer
        Dim ex As Exception

        ' Address, user, password and passive flag all come from row 0 of the configuration table.
        With _Ds.dtConfig

            interror = 0
            ' Any return value from Connect other than 0 counts as a failure, and each failure
            ' disconnects before the next attempt. Example: fail, fail, success leaves interror at
            ' 2 and stays connected; three failures raise interror to 3 and end the loop.
            While objFtp.Connect _
              (.Rows(0).Item(.colFtpAddrColumn).ToString, _
               .Rows(0).Item(.colFtpUserColumn).ToString, _
               .Rows(0).Item(.colFtpPwdColumn).ToString, _
               .Rows(0).Item(.colFtpPasvFlgColumn).ToString) <> 0
                objFtp.Disconnect()
                interror += 1
                If (interror > 2) Then
                    Exit While
                End If
                ' The caller's object connects again, so the caller holds the connection.
            End While

            ' After three failures the exception carries the server's last reply, so callers such
            ' as LicenseCheck can see why the login failed.
            If (interror > 2) Then
                Throw New Exception("FTPサーバーへの接続に失敗しました。" & vbCrLf & "ネットワーク環境・FTPサーバー設定情報の確認をお願いします。" & vbCrLf & vbCrLf & objFtp.Reply)
            End If
        End With

        Try
            blnReturn = True
        Catch ex
            Call clsFunc.ShowMessage("E02", MsgBoxStyle.Exclamation, "ネットワーク環境・FTPサーバー設定情報の確認をお願いします。")
            blnReturn = False
        End Try

        ' Returns True whenever no exception was thrown; a failed connection is reported only by
        ' the exception above.
        Return blnReturn
    End Function

    Public Sub TimeZone()

        Try

        Catch ex As Exception

        End Try

    End Sub

    'ディレクトリツリーノードの全てのノードを返す
    '2013/04/02
    Private Function GetAllNodes(ByVal Nodes As TreeNodeCollection) As ArrayList
        ' Walks the tree depth first, each node before its children. Example: roots A and D, with
        ' B under A and C under B, give A, B, C, D. An empty collection gives an empty list.
        Dim AllNodes As New ArrayList '全てのノードを入れる配列
        Dim myNode As TreeNode '作業用のノード
        'すべてのノードを取得する
        For Each myNode In Nodes
            AllNodes.Add(myNode)        '自身のノードを格納

            '子ノードも取得
            If myNode.GetNodeCount(False) > 0 Then
                AllNodes.AddRange(GetAllNodes(myNode.Nodes))
            End If

        Next

        Return AllNodes
    End Function

    'ノード情報の表示
    '2013/04/02
    Private Sub ProcessInfoSet(ByVal strInfo As String)
        ' An empty string shows the current _SelectFile in the status strip instead of the given
        ' text.
        If strInfo = String.Empty Then
            'NodeClickイベント時に初期設定 2013/03/27
            'カレントディレクトリ(変数)格納
            tssProcessInfo.Text = _SelectFile
        Else
            'NodeClickイベント
            tssProcessInfo.Text = strInfo
        End If
    End Sub

#Region "dar用 TreeView 処理"
    ''' <summary>
    ''' TreeView初期化処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitialDar(ByVal strPath As String)
        ' Selection starts at the prefix that equals the configured default file path and
        ' continues down every deeper prefix. Each selected prefix expands its node and raises the
        ' node click handler.
        Dim SelectFilebln As Boolean = False
        Try
            tvDirBrowser.CollapseAll()
            Dim constFtpPath As String = _Ds.dtConfig.Rows(0).Item(_Ds.dtConfig.colFtpDefPathColumn).ToString
            Dim strConfigDefaultFilePath As String = _Ds.dtConfig.Rows(0).Item(_Ds.dtConfig.colFtpDefFilePathColumn).ToString 'Configファイルデフォルトのパス取得

            Dim strSelectFile As String = ""
            Dim tvNodes() As TreeNode
            Dim idx As Integer

            Dim strApliSelectNode As String = strPath       'アプリが持つセレクトノードファイル取得

            ' A leading slash makes element 0 empty, so element 1 is the first folder. A path with
            ' no slash has no element 1, and the resulting exception is rethrown.
            Dim strBackup_paths() As String = strApliSelectNode.Split("/")

            ' Example: strPath "/a/b/c" with FTP default path "/root" builds "/root/a" here, then
            ' "/root/a/b" and "/root/a/b/c" in the loop.
            Dim strBackup_path = constFtpPath + "/" + strBackup_paths(1)
            Dim blnFlag2 As Boolean = False                                 'メソッドフラグ(因子)
            ' This first prefix is compared before the loop starts; when it already equals the
            ' configured default file path, every deeper prefix is selected.
            If strConfigDefaultFilePath = strBackup_path Then               'configファイルデフォルトのバックアップ元とのファイルパスと実行されているファイルパスが同じかどうか
                blnFlag2 = True
            End If
            
            For idx = 2 To UBound(strBackup_paths)
                strBackup_path = strBackup_path + "/" + strBackup_paths(idx)
          
                ' Continuing the example with a configured default file path of "/root/a/b": idx 2
                ' matches and sets the flag, so idx 3 selects "/root/a/b/c" as well. Each prefix
                ' selected here must exist as a node key, because element 0 of the Find result is
                ' used without a length check.
                If strConfigDefaultFilePath = strBackup_path Or blnFlag2 Then

                        blnFlag2 = True
                        tvNodes = tvDirBrowser.Nodes.Find(strBackup_path, True)

                        'アクティブ
                        tvDirBrowser.SelectedNode = tvNodes(0)
                        tvDirBrowser.SelectedNode.Expand()
                        Call RaiseEvent_NodeClick(New TreeNodeMouseClickEventArgs(tvNodes(0), MouseButtons.Left, 0, 0, 0))
                        SelectFilebln = True
                End If
            Next

            ' Start 20130729
            'スピード改善バックアップ元設定
            tvNodes = tvDirBrowser.Nodes.Find(strApliSelectNode, True)
            ' The full saved path is then looked up directly as a node key. It is selected only
            ' when exactly one node has that key; zero or several matches keep the selection made
            ' in the loop.
            If tvNodes.Length = 1 Then
                'アクティブ
                tvDirBrowser.SelectedNode = tvNodes(0)
                tvDirBrowser.SelectedNode.Expand()
                Call RaiseEvent_NodeClick(New TreeNodeMouseClickEventArgs(tvNodes(0), MouseButtons.Left, 0, 0, 0))
                SelectFilebln = True
            End If
            ' End 20130729

            If SelectFilebln = True Then
                'ノードアクティベート対応 2013/03/28
                Dim findList As ListViewItem = lvFileView.FindItemWithText(strSelectFile)
                ' When a node was selected and a list item matches strSelectFile, that item is
                ' selected, scrolled into view and handled as a list click before focus moves to
                ' the list.
                If Not findList Is Nothing Then
                    lvFileView.Items(findList.Index).Selected = True
                    lvFileView.EnsureVisible(lvFileView.SelectedItems.Item(0).Index)
                    Call RaiseEvent_ListClick()
                    lvFileView.Focus()
                End If
            End If

            'タイトル設定
            Me.Text = "ＴＤ履歴くん  " & _SelectNodeFile


        Catch ex As Exception
            Throw
        End Try
    End Sub


    '2014/09/04
    '目的 : ファイルパスのファイル保存
    '処理 : レジストリパス\Temp内のdarPathに記録
    'dar機能をフォルダ選択(バックアップ元)機能にした場合でも値がレジストリに保存されているため時は同じように動作
    Private Function getInitialDarPath() As String
        ' Returns the saved tree path from Temp\darPath under the GetRegistry directory, read as
        ' Shift-JIS with CRLF removed. A missing file gives an empty string.
        Dim ostrSelectNode As String = ""
        Try

            'SelectNodeの記録
            Dim strParDarFilePath As String = String.Empty
            Dim sr As System.IO.StreamReader = Nothing

            'ファイルが存在している場合は読み込む
            strParDarFilePath = clsFunc.GetRegistry & "\Temp\darPath"
            Dim oInfo As New FileInfo(strParDarFilePath)
            If (oInfo.Exists) Then
                sr = New System.IO.StreamReader(strParDarFilePath, System.Text.Encoding.GetEncoding(932))
                ostrSelectNode = sr.ReadToEnd.Replace(vbCrLf, "")
                sr.Close()
                sr.Dispose()
            End If

            Return ostrSelectNode

        Catch ex As Exception
            Throw
        End Try
    End Function

    '2014/09/04
    ' --- 目的 : SelectFilePathの記録
    ' --- 処理 : レジストリTemp内にdarPathに
    ' --- dar機能をフォルダ選択(バックアップ元)機能にした場合でも値がレジストリに保存されているため時は同じように動作
    Private Function setInitialDarPath() As String
        Try
            'SelectNodeの記録
            Dim strParDarFilePath As String = String.Empty

            strParDarFilePath = clsFunc.GetRegistry & "\Temp\darPath"
            ' The file is overwritten, not appended, so an empty _SelectNodeFile leaves it empty
            ' and the next getInitialDarPath returns an empty string.
            Dim sw As New StreamWriter(strParDarFilePath, False, System.Text.Encoding.GetEncoding("shift_jis"))

            If (_SelectNodeFile = "") Then
            Else
                ' Example: "a\b" is written as "/a/b", the leading-slash form that InitialDar
                ' splits.
                sw.Write("/" + _SelectNodeFile.Replace("\", "/"))
            End If

            sw.Close()

            ' Always returns an empty string; failures surface only as rethrown exceptions.
            Return ""

        Catch ex As Exception
            Throw
        End Try
    End Function

    '2014/10/10
    '目的 : dsManageのファイル名変更
    '処理 : dsManageをdsManage="__re__dsManage.csv"にして遷移（そのまま消せなかった）
    Private Sub ReNameDsManage()
        Try
            Dim strParDefFilePath As String = String.Empty
            Dim strParNewFilePath As String = String.Empty

            strParDefFilePath = clsFunc.GetRegistry & "\Temp\ManagementFile.csv"
            strParNewFilePath = clsFunc.GetRegistry & "\Temp\__re__ManagementFile.csv"

            ' Any earlier renamed copy is deleted first because File.Move throws when the target
            ' already exists.
            Dim aInfoRe As New FileInfo(strParNewFilePath)
            If (aInfoRe.Exists) Then
                File.Delete(strParNewFilePath)
            End If

            Dim aInfo As New FileInfo(strParDefFilePath)
            ' When ManagementFile.csv is missing, nothing is moved and the call has no effect.
            If (aInfo.Exists) Then
                File.Move(strParDefFilePath, strParNewFilePath)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

        '2010.09.10
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        'NOP
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' F11 moves focus to the menu bar, and the key is still passed on to the base handling.
        If keyData = Keys.F11 Then
            Me.msMenuBar.Select()
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function


End Class
