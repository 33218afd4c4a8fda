' Shows and edits the FTP, user name and extension settings kept in the config file under the
' Bin\Rireki path built from clsFunc.GetRegistry, and mirrors them into the single config row of
' the main form's dataset. On load, InitForm fills the controls from the file, then SetDsConfig
' rebuilds the dataset row from those controls. HasMyCheckouts, which reads that row, then locks
' the user name and default path while that user holds any locks in the manage table. On save,
' IsInputCheck must pass before SetConfigFile writes each key, and only after a full write does
' SetDsConfig(True) rebuild the row and possibly call frmMain.DispRemake.
Option Explicit On
Imports System.Data.SqlClient
Imports System.Data
Imports CommonLib
Public Class frmSysConfig

    ''' <summary>
    ''' Main form passed to the constructor; SetDsConfig reaches the dataset through it, while
    ''' HasMyCheckouts and the redraw call go through frmMain by name.
    ''' </summary>
    Private f As FileMgr.frmMain

    Public Sub New(ByVal arg As Object)
        Call InitializeComponent()
        ' CType throws InvalidCastException when arg is not a frmMain, so the form cannot be built
        ' without one.
        f = CType(arg, frmMain)
    End Sub


    '-----------------------------------------------------------------------
    '機能：フォームロードイベント
    '引数：sender :各オブジェクトから受け取る値
    '      e :引数 
    '機能説明：基本機能設定ファイルの内容を画面に表示する
    '戻り値：True/False
    '備考：
    '-----------------------------------------------------------------------
    Private Sub frmSysConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Order matters: HasMyCheckouts reads dtConfig.Rows(0), which SetDsConfig has just added.
        ' Any failure, such as a non-numeric stored time zone, skips the later steps and ends here
        ' with an E99 message.
        Try
            '初期表示関数呼出し
            Call InitForm()
            'ds初期化
            Call SetDsConfig()

            '初期カーソルFTPアドレス選択
            txtFtpAddr.SelectAll()

            '自分のチェックアウトが存在している場合
            '使用者ユーザー名称及び初期フォルダパスを使用不可にする
            If HasMyCheckouts() Then
                txtUserName.Enabled = False
                txtDefaultPath.Enabled = False
            Else
                txtUserName.Enabled = True
                txtDefaultPath.Enabled = True
            End If
        Catch ex As Exception
            '例外が発生した時
            clsFunc.ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
        End Try
    End Sub

    '-----------------------------------------------------------------------
    '機能：保存ボタンイベント
    '引数：sender :各オブジェクトから受け取る値
    '      e :引数 
    '機能説明：入力内容を基本機能設定ファイルに書き込む
    '戻り値：True/False
    '備考：
    '-----------------------------------------------------------------------
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles btnSave.Click
        ' Three stages run in order and each stops the handler on failure: empty-field check, file
        ' write, then dataset refresh; a failed write leaves the dataset row untouched.
        Try
            '入力内容のエラー確認をする
            'エラーがある場合、処理を終了する
            If IsInputCheck() Then
                Exit Sub
            End If

            Dim ExMessage As String = String.Empty
            '基本機能設定ファイルにデータを書き込む
            If Not SetConfigFile(ExMessage) Then
                '失敗メッセージを出力する
                clsFunc.ShowMessage("E99", MsgBoxStyle.Exclamation, _
                        "「" & ExMessage & "」の書き込みに失敗しました。")
                ' Keys written before the failing one stay in the file, since SetConfigFile writes
                ' them one by one and stops at the first failure.
                Exit Sub
            End If
            'ds初期化（表示を更新する）
            Call SetDsConfig(True)
            clsFunc.ShowMessage("S01", MsgBoxStyle.Information, "")
        Catch ex As Exception
            '例外が発生した時
            clsFunc.ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
        End Try
    End Sub

    '-----------------------------------------------------------------------
    '機能：閉じるボタンイベント
    '引数：sender :各オブジェクトから受け取る値
    '      e :引数 
    '機能説明：フォームを閉じる
    '戻り値：True/False
    '備考：
    '-----------------------------------------------------------------------
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        '開いているフォームを閉じる
        Me.Close()
        '解放
        Me.Dispose()
    End Sub

    Private Function HasMyCheckouts() As Boolean
        Try
            ' Throws if dtConfig has no row; Load calls this only after SetDsConfig has added one.
            Dim UserName As String = _
                frmMain._Ds.dtConfig.Rows(0)( _
                    frmMain._Ds.dtConfig.colUserNameColumn).ToString

            With frmMain._Ds.dtManage
                ' Single quotes are doubled for the DataTable.Select filter literal, so a name
                ' like O'Neil becomes 'O''Neil' and matches instead of breaking the expression.
                Dim Rows() As DataRow = .Select(.colLockUserNameColumn.ColumnName & " = '" & UserName.Replace("'", "''") & "'")
                If Rows.Length > 0 Then Return True
            End With

            Return False

        Catch ex As Exception

            Throw

        End Try
    End Function

    '-----------------------------------------------------------------------
    '機能：基本機能設定を設定する
    '引数：なし
    '機能説明：基本機能設定ファイルの内容を設定する
    '戻り値：なし
    '備考：
    '-----------------------------------------------------------------------
    Private Sub InitForm()
        Dim FilePath As String
        Try

            ' Same path as SetConfigFile uses, so the values read here are the ones it writes.
            FilePath = clsFunc.GetRegistry & "\Bin\Rireki"
            '基本コンフィグファイルを設定する
            Me.txtFtpAddr.Text = clsFunc.GetConfig("FTP_INFO", "FTP_ADDR", FilePath)

            Me.txtFtpAcount.Text = clsFunc.GetConfig("FTP_INFO", "FTP_USER", FilePath)

            Me.txtFtpPwd.Text = clsFunc.GetConfig("FTP_INFO", "FTP_PASSWORD", FilePath)

            Me.txtDefaultPath.Text = clsFunc.GetConfig("FTP_INFO", "FTP_DEFAULT_PATH", FilePath)
            ' An empty stored path stands for the root; SetConfigFile stores "" when "/" is
            ' entered, so the pair round-trips.
            If txtDefaultPath.Text = "" Then
                txtDefaultPath.Text = "/"
            End If

            ' Only the exact value "1" checks the box; SetConfigFile writes "1" or "0".
            Me.chkPasv.Checked = (clsFunc.GetConfig("FTP_INFO", "FTP_PASV_MODE", FilePath) = "1")

            Dim strTimeZone As String = clsFunc.GetConfig("FTP_INFO", "FTP_TIMEZONE", FilePath)
            If strTimeZone = "" Then
                ' With no stored value index 21 is selected; a non-numeric or out-of-range stored
                ' value throws and reaches the Load handler's message.
                CmbTimeZone.SelectedIndex = 21
            Else
                CmbTimeZone.SelectedIndex = CInt(strTimeZone)

            End If

            Me.txtUserName.Text = clsFunc.GetConfig("USER_INFO", "USER_NAME", FilePath)

            Me.txtExtension.Text = clsFunc.GetConfig("EXTENSION_INFO", "EXTENSION", FilePath)

        Catch ex As Exception
            Throw
        End Try
    End Sub

    '-----------------------------------------------------------------------
    '機能：基本機能設定のDatasetを設定する
    '引数：SaveFlg (省略可) True:保存ボタン押されたとき, False: デフォルト
    '機能説明：基本機能設定Dsの内容を設定する
    '戻り値：なし
    '備考：
    '-----------------------------------------------------------------------
    Private Sub SetDsConfig(Optional ByVal SaveFlg As Boolean = False)
        'データセットを設定する
        'すべての変更を受け入れる
        Dim DateChangeFlg As Boolean = False
        Try
            With f._Ds.dtConfig
                ' Committing first means the RejectChanges in the Catch undoes only this method's
                ' delete and add, not edits made before the call.
                .AcceptChanges()
                '過去の設定を削除する
                If 0 < .Rows.Count Then
                    ' Only one config row is kept: the old one is deleted and a fresh row is built
                    ' from the controls. RejectChanges in the Catch brings the old one back.
                    .Rows(0).Delete()
                End If
                'レコードを追加にする
                Dim Row As DataRow = .NewRow

                '追加されて、この追加行に保存ボタン押されたとき
                If Not Row(.colFtpDefPathColumn).ToString() = txtDefaultPath.Text And SaveFlg Then
                    ' Row has just come from NewRow, so the value compared above is the column's
                    ' value for a new row, not the deleted row's; the flag can only be set on the
                    ' save path.
                    DateChangeFlg = True
                End If


                'レコードを追加にする
                Row(.colFtpAddrColumn) = txtFtpAddr.Text
                Row(.colFtpUserColumn) = txtFtpAcount.Text
                Row(.colFtpPwdColumn) = txtFtpPwd.Text
                Row(.colFtpPasvFlgColumn) = chkPasv.Checked
                Row(.colTimeZoneColumn) = CmbTimeZone.SelectedIndex

                ' Root "/" is kept as an empty folder path, matching what SetConfigFile writes to
                ' the file.
                If Not txtDefaultPath.Text = "/" Then
                    Row(.colFtpDefPathColumn) = txtDefaultPath.Text
                Else
                    Row(.colFtpDefPathColumn) = ""
                End If

                'デフォルトパスからデフォルトフォルダパスの分かと
                'デフォルトファイルフォルダの部分を削除する
                Dim TotalCount As Integer = Row(.colFtpDefPathColumn).ToString().Length - Row(.colFtpDefPathColumn).ToString().LastIndexOf("/")

                ' TotalCount is the length of the last segment plus its slash: for
                ' "/dir/sub/file", 13 - 8 = 5, so the folder column gets "/dir/sub" and the
                ' file-path column the full "/dir/sub/file". With no "/" at all, LastIndexOf gives
                ' -1, the Substring length turns negative and throws, and the Catch rolls back.
                ' For root this block is skipped.
                If Not Row(.colFtpDefPathColumn).ToString() = "" Then
                    Row(.colFtpDefPathColumn) = Row(.colFtpDefPathColumn).ToString().Substring(0, Row(.colFtpDefPathColumn).ToString.Length - TotalCount)

                    Row(.colFtpDefFilePathColumn) = txtDefaultPath.Text
                End If

                Row(.colUserNameColumn) = txtUserName.Text

                Row(.colExtensionColumn) = txtExtension.Text


                ' Adding and then accepting leaves the new row Unchanged, so a later RejectChanges
                ' does not drop it; the deleted old row goes for good here.
                .Rows.Add(Row)
                '変更をコミットする
                .AcceptChanges()
                '保存ボタンが押された時、かつ、デフォルトパスが現行版ファイルと同じ時
                If DateChangeFlg Then
                    ' Runs only after the commit, so a failure in it leaves the new row accepted;
                    ' RejectChanges then has nothing of this call to undo.
                    frmMain.DispRemake()
                End If

            End With

        Catch ex As Exception
            '変更を元に戻す
            f._Ds.dtConfig.RejectChanges()
            ' Rethrown so the caller shows E99; the table is back to its state before the call
            ' only when the failure came before the final AcceptChanges.
            Throw
        End Try
    End Sub

    '-----------------------------------------------------------------------
    '機能：各入力エリアの入力値が正しいかチェックを実施
    '引数：なし
    '機能説明：入力されたデータをチェックする
    '戻り値：True/False
    '備考：
    '-----------------------------------------------------------------------
    Private Function IsInputCheck() As Boolean
        Dim StrValue As String = String.Empty
        Dim Index As Integer
        Dim Ctrls As Control() = New Control() { _
                                    Me.txtFtpAddr, _
                                    Me.txtFtpAcount, _
                                    Me.txtFtpPwd, _
                                    Me.txtDefaultPath, _
                                    Me.txtUserName}

        ' Ctrls and MsgID are parallel: the first empty control in this order picks the message at
        ' the same Index, e.g. an empty password with address and account filled gives Index 2 and
        ' "E09". The extension box is not checked and may stay empty.
        Dim MsgID As String() = {"E07", "E08", "E09", "E10", "E11"}
        Try
            For Each Ctrl As Control In Ctrls
                StrValue = Ctrl.Text

                If Len(StrValue) = 0 Then
                    clsFunc.ShowMessage(MsgID(Index), MsgBoxStyle.Exclamation, "")
                    ' True means an empty field was found, which makes btnSave_Click stop before
                    ' writing anything.
                    Return True
                End If
                Index += 1
            Next

        Catch ex As Exception
            Throw
        End Try
        Return False

    End Function

    '-----------------------------------------------------------------------
    '機能：基本機能設定ファイルに書き込む
    '引数：ExMsg 変更エラーリポート
    '機能説明：入力内容を基本機能設定ファイルに書き込む
    '戻り値：True/False
    '備考：
    '-----------------------------------------------------------------------
    Private Function SetConfigFile(ByRef ExMsg As String) As Boolean
        Dim FilePath As String
        Try
            FilePath = clsFunc.GetRegistry & "\Bin\Rireki"
            'FTPサーバーアドレス
            If Not clsFunc.SetConfig(Me.txtFtpAddr.Text, "FTP_INFO", "FTP_ADDR", FilePath) Then _
                Throw New Exception("FTPサーバーアドレス")

            'FTPアカウント
            If Not clsFunc.SetConfig(Me.txtFtpAcount.Text, "FTP_INFO", "FTP_USER", FilePath) Then _
                Throw New Exception("FTPアカウント")

            'FTPパスワード
            If Not clsFunc.SetConfig(Me.txtFtpPwd.Text, "FTP_INFO", "FTP_PASSWORD", FilePath) Then _
                Throw New Exception("FTPパスワード")

            'FTP初期化フォルダパス
            'キャラクターゼロから右Txtを取得する
            'RIGHT関数では先頭は"1"から始まるので　TextBoxの長さ-1
            '例　"TEST"の長さは"4"
            'RIGHTで抽出する場合、"4"になるが、
            'SubStringはZeroから抽出する、よう、1を引く必要がある。

            If txtDefaultPath.Text.Substring(txtDefaultPath.Text.Length - 1) = "/" _
                And txtDefaultPath.Text <> "/" Then
                ' Drops one trailing slash except on the bare root, so "/a/b/" becomes "/a/b"; the
                ' box itself changes, and SetDsConfig later splits this trimmed text. The
                ' Substring check cannot fail on empty text because IsInputCheck has already
                ' rejected an empty path.
                txtDefaultPath.Text = txtDefaultPath.Text.Substring(0, txtDefaultPath.Text.Length - 1)
            End If

            'デフォルトパスは"/"で入力された時　FTPを保存する
            If txtDefaultPath.Text <> "/" Then
                ' Any path other than root is written as trimmed; root is written as "" so
                ' InitForm turns it back into "/".
                If Not clsFunc.SetConfig(Me.txtDefaultPath.Text, "FTP_INFO", "FTP_DEFAULT_PATH", FilePath) Then _
                    Throw New Exception("初期フォルダパス")
            Else
                'デフォルトパスは"/"で入力された時　""を保存する
                If txtDefaultPath.Text = "/" Then
                    If Not clsFunc.SetConfig("", "FTP_INFO", "FTP_DEFAULT_PATH", FilePath) Then _
                        Throw New Exception("初期フォルダパス")

                End If
            End If

            'パッシブFTP
            If Not clsFunc.SetConfig(If(chkPasv.Checked, "1", "0"), "FTP_INFO", "FTP_PASV_MODE", FilePath) Then _
                Throw New Exception("パッシブFTP")

            'タイムゾーン
            If Not clsFunc.SetConfig(CmbTimeZone.SelectedIndex.ToString, "FTP_INFO", "FTP_TIMEZONE", FilePath) Then _
                Throw New Exception("タイムゾーン")

            '使用者ユーザー名
            If Not clsFunc.SetConfig(Me.txtUserName.Text, "USER_INFO", "USER_NAME", FilePath) Then _
                Throw New Exception("使用者ユーザー名")

            '要注意拡張子
            If Not clsFunc.SetConfig(Me.txtExtension.Text, "EXTENSION_INFO", "EXTENSION", FilePath) Then _
                Throw New Exception("要注意拡張子")

        Catch ex As Exception
            'どの設定は変更失敗を設定
            ExMsg = ex.Message
            ' The message is the label of the first key that failed, which btnSave_Click wraps in
            ' its failure text.
            Return False
        End Try

        Return True
    End Function

End Class
