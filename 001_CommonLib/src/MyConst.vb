''' <summary>
''' Holds fixed values shared across the program: registry key paths and value names, section and
''' key names for a sectioned settings file, the names of the management, lock and upload-lock files
''' kept in the FTP folder, numeric limits, status-line texts and the user messages. FTP_DIR_JOGAI
''' packs ".", ".." and those management, lock and upload-lock file names into one comma-separated
''' string. The numeric limits are CONNECT_MAX, CONNECT_TIME, MAX_FULL_PATH, CHK_IN_TIMEOUT and
''' FTP_CONT_COUNT. The messages live in the nested MsAcc structure, whose shared To_String turns a
''' three-character code such as "E04" into the matching text. Every member is a constant or shared,
''' so nothing here keeps state or needs an order of calls.
''' </summary>
Public Class MyConst

    'レジストリ
    Public Const REG_PATH As String = "SOFTWARE\GalteNex\SOLNOZO-RirekiKun"
    ''' <summary>
    ''' REG_NAME is a value name, not a path, so it is looked up inside a key such as REG_PATH
    ''' rather than joined onto it.
    ''' </summary>
    Public Const REG_NAME As String = "InstallRoot"

    Public Const REG_LIC_NAME As String = "LicenseName"

    Public Const REG_CPATH As String = "SOFTWARE\MELVARIA\MELVARIAControl"
    Public Const REG_CNAME As String = "Control"

    ''' <summary>
    ''' The Wow6432Node forms mirror REG_PATH and REG_CPATH under the subtree where 64-bit Windows
    ''' keeps the keys of 32-bit programs, so the same key can be sought in either registry view.
    ''' </summary>
    Public Const REG_WOW_PATH As String = "SOFTWARE\Wow6432Node\GalteNex\SOLNOZO-RirekiKun"
    Public Const REG_WOW_CPATH As String = "SOFTWARE\Wow6432Node\MELVARIA\MELVARIAControl"

    'アプリケーション名
    Public Const APP_NAME As String = "ＴＤ履歴くん"

    'コンフィグ情報
    Public Const CONFIG_FILE_NAME As String = "Bin\Rireki"

    ''' <summary>
    ''' Each CONFIG_KEY_ is grouped under the CONFIG_SECTION_ declared just above it, which is how a
    ''' sectioned settings file addresses a value: a section name plus a key name.
    ''' </summary>
    Public Const CONFIG_SECTION_FTP As String = "FTP_INFO"
    Public Const CONFIG_KEY_FTPADDR As String = "FTP_ADDR"
    Public Const CONFIG_KEY_FTPUSER As String = "FTP_USER"
    Public Const CONFIG_KEY_FTPPWD As String = "FTP_PASSWORD"
    Public Const CONFIG_KEY_FTPPASV As String = "FTP_PASV_MODE"
    ''' <summary>
    ''' The key text begins with FTP_ although the constant name does not, so searching the settings
    ''' file for "TIMEZONE" alone still finds it, while searching for the constant name will not.
    ''' </summary>
    Public Const CONFIG_KEY_TIMEZONE As String = "FTP_TIMEZONE"
    Public Const CONFIG_KEY_FTPDEFPATH As String = "FTP_DEFAULT_PATH"


    ''' <summary>
    ''' USER_INFO is a separate section, so the user name is kept apart from the FTP connection keys
    ''' above it.
    ''' </summary>
    Public Const CONFIG_SECTION_USER As String = "USER_INFO"
    Public Const CONFIG_KEY_USER As String = "USER_NAME"

    ''' <summary>
    ''' EXTENSION_INFO likewise has its own section holding a single key.
    ''' </summary>
    Public Const CONFIG_SECTION_EXTENSION As String = "EXTENSION_INFO"
    Public Const CONFIG_KEY_EXTENSION As String = "EXTENSION"

    'ログファイル名
    Public Const LOG_FILE_NAME As String = "SOLNOZO-RirekiKun_Ftp.log"

    'FTPリストファイル
    Public Const FTP_DIR_JOGAI As String = ".,..,ManagementFileLock.txt,ManagementFile.csv,ManagementFile.csv.bak,ManagementFileLockBk.txt,NewUploadLock.txt"

    'FTP管理ファイル名
    Public Const FTP_MANAGEFILE_NAME As String = "ManagementFile.csv"

    'FTP管理ファイルロックファイル名
    Public Const FTP_LOCKFILE_NAME As String = "ManagementFileLock.txt"

    'FTP管理ファイルロックバックアップファイル名
    Public Const FTP_BKLOCKFILE_NAME As String = "ManagementFileLockBk.txt"

    'FTPファイルアップロードロックファイル名
    Public Const FTP_UPLOADLOCKFILE_NAME As String = "NewUploadLock.txt"

    'LOCALダウンロード先フォルダパスのセクション名
    Public Const LOCAL_DARPATH_NAME As String = "darPath"

    'ファイルアップロード時のプレフィックス
    Public Const UPFILE_PREFIX As String = "__re__"

    'FILE_INFOの情報
    Public Const FILE_INFO_USER As String = "チェックアウトユーザー："
    ''' <summary>
    ''' FILE_INFO_USER, FILE_INFO_DATE and FILE_INFO_CMNT each have eleven characters before the
    ''' full-width colon, padded with full-width spaces, so the colons line up when the three labels
    ''' are printed one per line.
    ''' </summary>
    Public Const FILE_INFO_DATE As String = "チェックアウト日時　　："
    Public Const FILE_INFO_CMNT As String = "コメント　　　　　　　："
    ''' <summary>
    ''' FILE_INFO_CMN2 is the short comment label without padding, so it does not line up with the
    ''' three labels above.
    ''' </summary>
    Public Const FILE_INFO_CMN2 As String = "コメント："


    'コネクション管理数
    Public Const CONNECT_MAX As Integer = 100
    'コネクション固有名ファイル（接頭語）
    Public Const CONNECT_PREFIX As String = "AC"

    'コネクション登録・ロック確認秒数
    Public Const CONNECT_TIME As Integer = 2

    'バージョン確認URL
    Public Const VER_FILE_URL As String = "http://www.vendor.example/products/rireki/"
    'バージョン確認ファイル
    Public Const VER_FILE_NAME As String = "TDRireki_VersionStamp.txt"
    'バージョン情報URL
    Public Const VER_INFO_URL As String = "http://www.vendor.example/products/rireki/update_info.html"
    '製品情報URL
    Public Const PRODUCT_INFO_URL As String = "http://www.vendor.example/products/rireki/index.html"
    '操作説明URL
    Public Const PRODUCT_HELP_URL As String = "http://www.vendor.example/support/rireki/help/index.html"
    '不具合URL
    Public Const PRODUCT_REPORT_URL As String = "http://www.vendor.example/support/rireki/report01.html"

    '個人の管理情報の区切文字
    Public Const FILE_PAUSE As Char = ControlChars.Tab

    'FTP相対パスの最大
    Public Const MAX_FULL_PATH As Integer = 255

    'チェックインタイム
    Public Const CHK_IN_TIMEOUT As Integer = 180

    '何も操作しないとFTPが切れる時間をリセットするためのコマンド
    Public Const FTP_CONT_COUNT As Integer = 2

    'Form
    Public Const FORM_CHKIN_LBL As String = "チェックインを行います。1行（全角100文字まで）コメントをつけることができます。"
    ''' <summary>
    ''' The three minutes in this label match CHK_IN_TIMEOUT: 180 seconds divided by 60 is 3, so
    ''' changing either value should change the other.
    ''' </summary>
    Public Const FORM_CHKIN_LBL2 As String = "※３分でこの処理はタイムアウトとなり取り消されます"
    ''' <summary>
    ''' The four forbidden characters are separated by "/": splitting on "/" gives comma, single
    ''' quote, double quote (written as a doubled quote inside a VB string) and backslash, the same
    ''' four that E15 lists for the user.
    ''' </summary>
    Public Const FORM_CHKIN_TABUUS As String = ",/'/""/\"

    '開始画面読み込み状態のメッセージ
    Public Const STS_SPLSH_1 As String = "サーバーへ接続しています。"
    Public Const STS_SPLSH_2 As String = "アプリケーションを初期化中です。しばらくお待ちください・・・"
    Public Const STS_SPLSH_3 As String = "準備ができました。画面を起動します。"
    ''' <summary>
    ''' This text tells the user that no information is sent while version information is fetched.
    ''' </summary>
    Public Const STS_SPLSH_4 As String = "バージョンアップ情報を取得しています。こちらから情報を送信することはありません。"

    '更新処理
    Public Const STS_REF_1 As String = "最新情報を取得しています。しばらくお待ちください。"
    Public Const STS_REF_2 As String = "フォルダーツリーの情報を取得しています。"
    Public Const STS_REF_3 As String = "ファイルビュー情報を取得しています。"
    Public Const STS_REF_4 As String = "履歴情報を取得しています。"
    Public Const STS_REF_5 As String = "画面を更新しています。"
    Public Const STS_REF_6 As String = "最新情報に更新しました。"

    'チェックアウト
    Public Const STS_CHKOUT_1 As String = "管理ファイルをチェックしています。"
    ''' <summary>
    ''' Status texts are numbered within each operation group, and several groups repeat the same
    ''' wording, for example STS_CHKOUT_1 and STS_CHKIN_1, or each STS_DRAG_n and STS_NEWUP_n, so
    ''' editing one text leaves its twin unchanged.
    ''' </summary>
    Public Const STS_CHKOUT_2 As String = "チェックアウト処理中です。"
    Public Const STS_CHKOUT_3 As String = "ファイルをダウンロードしています。"
    Public Const STS_CHKOUT_4 As String = "チェックアウトが正常に終了しました。"
    Public Const STS_CHKOUT_5 As String = "チェックアウトが異常終了しました。"

    'チェックイン
    Public Const STS_CHKIN_1 As String = "管理ファイルをチェックしています。"
    Public Const STS_CHKIN_2 As String = "チェックイン処理中です。"
    Public Const STS_CHKIN_3 As String = "チェックイン処理をしています。"

    Public Const STS_CHKIN_4 As String = "チェックインが正常に終了しました。"
    Public Const STS_CHKIN_5 As String = "チェックインが異常終了しました。"

    'ドラッグアンドドロップ
    Public Const STS_DRAG_1 As String = "サーバーに接続しています。"
    Public Const STS_DRAG_2 As String = "アップロード中...　"
    Public Const STS_DRAG_3 As String = "サーバーに最後の処理を行っています。"

    '新規まとめてアップロード処理
    Public Const STS_NEWUP_1 As String = "サーバーに接続しています。"
    Public Const STS_NEWUP_2 As String = "アップロード中...　"
    Public Const STS_NEWUP_3 As String = "サーバーに最後の処理を行っています。"

    'ノードクリック時
    Public Const STS_NODECLICK As String = "選択項目のリストを取得しています。"

    'チェックアウト取消し
    Public Const STS_CANCEL As String = "チェックアウトを取消しています。"

    'ファイルの参照ボタン
    Public Const STS_VIEW As String = "ファイルをダウンロードしています。"

    'フォルダ作成時のステータス
    Public Const STS_MAKEDIR_1 As String = "フォルダを作成しています。"
    ''' <summary>
    ''' STS_MAKEDIR_2 has the same wording as STS_REF_1 but is a separate constant.
    ''' </summary>
    Public Const STS_MAKEDIR_2 As String = "最新情報を取得しています。"

    'ファイル名変更状態のメッセージ Status
    Public Const STS_RENAMEFILE_1 As String = "ファイル名を変更します。"
    Public Const STS_RENAMEFILE_2 As String = "システム情報を書き換えています。"
    Public Const STS_RENAMEFILE_3 As String = "サーバーに置いてあるファイルの名前を変更しています。"

    '　MsgAccess
    Public Structure MsAcc

        ''' <summary>
        ''' A VB Structure must declare at least one instance member, and constants and shared
        ''' functions do not count, so this otherwise unused field is what lets MsAcc compile.
        ''' </summary>
        Dim dummy As Boolean        ' 空のデータメンバ
        'Warning
        Public Const E01 As String = "設定が正しくありません。"
        Public Const E02 As String = "FTP接続時にエラーが発生しました。"
        Public Const E03 As String = "参照するファイルを選択してください。"
        ''' <summary>
        ''' Multi-line messages are built by joining pieces with vbCrLf, the CR+LF pair, so each
        ''' piece starts on its own line; a doubled vbCrLf leaves one blank line between paragraphs.
        ''' </summary>
        Public Const E04 As String = "管理情報を他のユーザーが使用中です。" & vbCrLf & "数秒間を置いてから操作してください。" & vbCrLf & vbCrLf & "しばらくしても同じメッセージが出る場合は" & vbCrLf & "「TD履歴くん」を再起動してみて下さい。"
        ''' <summary>
        ''' E05, E41, E42, E43 and E44 end with a line break, and E40 ends with a label and a
        ''' full-width colon, so any text appended to them starts on a fresh line or directly after
        ''' the label.
        ''' </summary>
        Public Const E05 As String = "次のユーザーにより直前にロックされました。チェックアウトはできません。" & vbCrLf
        Public Const E06 As String = "チェックアウト処理に失敗しました。" & vbCrLf & "選択したファイルはチェックアウトされていません。" & vbCrLf & "アプリケーション再起動後にもう一度操作してください。"
        Public Const E07 As String = "FTPサーバーアドレスが入力されていません。"
        Public Const E08 As String = "FTPアカウントが入力されていません。"
        Public Const E09 As String = "FTPパスワードが入力されていません。"
        Public Const E10 As String = "初期フォルダパスが入力されていません。"
        Public Const E11 As String = "使用者ユーザー名が入力されていません。"
        Public Const E12 As String = "選択したファイルはチェックアウトしていません。"
        Public Const E13 As String = "他のユーザーがチェックアウトしているためこの操作はできません。"
        ''' <summary>
        ''' The limit is stated twice because 200 bytes is 100 characters at two bytes per
        ''' full-width character; a comment that mixes half-width characters can therefore hold more
        ''' than 100 characters and still fit.
        ''' </summary>
        Public Const E14 As String = "コメントは全角100文字(200バイト)まで入力可能です。"
        ''' <summary>
        ''' A doubled quote inside a VB string literal is one double-quote character, so the third
        ''' listed item shows a single double quote to the user.
        ''' </summary>
        Public Const E15 As String = "禁則文字が含まれています。以下の文字は使用できません。" & vbCrLf & "「,」半角カンマ" & vbCrLf & "「'」半角シングルクォート" & vbCrLf & "「""」半角ダブルクォート" & vbCrLf & "「\」半角円マーク／バックスラッシュ"
        Public Const E16 As String = "同じ名前のフォルダが存在します。" & vbCrLf & "フォルダ名を変えてもう一度実行してください。"
        Public Const E17 As String = "チェックアウトされていません。"
        Public Const E18 As String = "他のユーザーがチェックアウトしています。チェックアウトを取り消すことはできません。"
        Public Const E19 As String = "チェックアウト状態が正しくありません。" & vbCrLf & "システムを再起動してもう一度チェックアウトの状態を確認してください。"
        Public Const E20 As String = "チェックアウトしているファイルが使用中です。" & vbCrLf & "ファイルを閉じて再度チェックアウト取消し処理を行ってください。"
        Public Const E21 As String = "チェックアウト取消し処理中でエラーが発生しました。" & vbCrLf & "選択したファイルのチェックアウト取消しは終了していません。" & vbCrLf & "アプリケーション再起動後にもう一度操作してください。"
        Public Const E22 As String = "フォルダの削除・名前の変更はできません。管理者へ連絡してください。"
        Public Const E23 As String = "選択されたファイルに関連付けられたアプリケーションが見つかりませんでした。" & vbCrLf & "ただしチェックアウトは正常に終了します。"
        Public Const E24 As String = "他のユーザーが行ったチェックアウトを強制的に解除します。" & vbCrLf & "本当にチェックアウトを取消しますか？"
        Public Const E25 As String = "ファイル形式以外はアップロードできません。"
        Public Const E26 As String = "フォルダのアップロードはできません。"
        Public Const E27 As String = "検索したいファイル名を入力してください。"
        Public Const E28 As String = "選択したフォルダには同じ名前のファイルが存在しています。"
        Public Const E29 As String = "履歴ファイルの削除・名前の変更はできません。"
        Public Const E30 As String = "チェックアウトするファイルを選択してください。"
        Public Const E31 As String = "フォルダのダウンロードはできません。"
        Public Const E32 As String = "チェックアウト取消しを行うファイルを選択してください。"
        Public Const E33 As String = "自分がチェックアウトしているファイルを参照することはできません。"
        Public Const E34 As String = "現在他のユーザーが新規アップロード処理を行っています。" & vbCrLf & "しばらく置いてからアップロードしてください。"
        Public Const E35 As String = "2重にチェックアウトすることはできません。"
        Public Const E36 As String = "ファイルが使用中です。ファイルを閉じてから再度チェックインを行ってください。"
        Public Const E37 As String = "ファイルの最後が'.'です。不正なファイル名な為'.'を削除します。"
        Public Const E38 As String = "チェックアウトされているファイルの名前の変更はできません。"
        Public Const E39 As String = "同時接続数がライセンス数を越えていますので処理できません。" & vbCrLf & "しばらく待ってから続行してください。"
        Public Const E40 As String = "ファイル名またはフォルダ名の前後が'.'です。" & vbCrLf & "不正なファイル名・フォルダ名な為、処理を中断します。" & vbCrLf & vbCrLf & "該当ファイル："
        ''' <summary>
        ''' E41 and E42 state the same bound as MAX_FULL_PATH: a full path of 256 characters,
        ''' counting the file name, is one over the 255 allowed.
        ''' </summary>
        Public Const E41 As String = "ダウンロード先のフルパスがファイル名を入れて256文字を越えています。" & vbCrLf & "フルパスが255文字以内になるようにしてください。" & vbCrLf
        Public Const E42 As String = "アップロード先のフルパスがファイル名を入れて256文字を越えています。" & vbCrLf & "フルパスが255文字以内になるようにしてください。" & vbCrLf
        Public Const E43 As String = "入力されたファイル名が変更前と同じな為、処理を中断します。" & vbCrLf
        Public Const E44 As String = "拡張子が入力されていない場合は、変更前の拡張子がファイル名に付きますので" & vbCrLf & "変更前と同一ファイル名になる為、処理を中断します。" & vbCrLf
        Public Const E45 As String = "選択したファイルのチェックアウトが取り消されました。"
        Public Const E46 As String = "他のユーザーにチェックアウトが移っている為に、この操作はできません。"
        Public Const E47 As String = "選択したフォルダには名称変更後のファイルと同じ名前のファイルが存在しています。"
        Public Const E48 As String = "初期フォルダパスが存在しません。存在するフォルダを指定してください。"
        ''' <summary>
        ''' The E codes are numbered E01 to E49 without gaps, and E99 stands apart as the general
        ''' system error message.
        ''' </summary>
        Public Const E49 As String = "チェックイン処理に失敗しました。" & vbCrLf & "選択したファイルはチェックインされていません。" & vbCrLf & "回線状況等を確認してから、再度チェックインしてください。"

        'Error
        Public Const E99 As String = "システムエラーが発生しました。"

        'Question
        Public Const Q01 As String = "チェックアウトします。よろしいですか？" & vbCrLf & vbCrLf & "※チェックアウトしたら、お使いのPCの関連付け設定にてファイルが開きます。" & vbCrLf & "※編集後、必ず 《上書き保存》 し、ファイルを閉じてからチェックインしてください。"
        ''' <summary>
        ''' Q codes are yes/no questions, as their wording shows; Q15 and Q16 start with a bracketed
        ''' heading line before the question text.
        ''' </summary>
        Public Const Q02 As String = "チェックインします。よろしいですか？"
        Public Const Q03 As String = "選択されたファイルは既に他のユーザーによってチェックアウトされています。" & vbCrLf & "ダウンロードはできますが、編集後にチェックインすることはできません。" & vbCrLf & "それでもこのファイルをダウンロードしますか？"
        Public Const Q04 As String = "選択したファイルを以下のフォルダにアップロードします。" & vbCrLf & "よろしいですか？" & vbCrLf
        Public Const Q05 As String = ""
        Public Const Q06 As String = "選択したファイルを削除します。" & vbCrLf & "削除を続行すると履歴ファイルもすべて削除されます。" & vbCrLf & "よろしいですか？"
        Public Const Q07 As String = "選択したフォルダを削除します。" & vbCrLf & "削除するとフォルダ配下のすべてのファイルが削除されてしまいます。" & vbCrLf & "それでもよろしいですか？"
        Public Const Q08 As String = "チェックアウトしたままのファイルがあります。終了してもよろしいですか？" & vbCrLf & "チェックアウトしたままですと他のユーザーが編集することができなくなります。"
        Public Const Q09 As String = "選択したファイルのチェックアウトを取り消しますか？" & vbCrLf & "実行すると、チェックアウト前の状態に戻ります。" & vbCrLf & "編集した内容は全て破棄されます。"
        Public Const Q10 As String = "選択したファイルの名前を変更します。" & vbCrLf & "よろしいですか？"
        Public Const Q11 As String = "入力された拡張子は元のファイルの属性ではありません。" & vbCrLf & "ファイルが使用できなくなる可能性がありますが、" & vbCrLf & "それでもファイル名を変更しますか？"
        Public Const Q12 As String = "新しくフォルダを作成する場合、管理者への連絡が必要です。" & vbCrLf & "このままフォルダを作成しますか？"
        Public Const Q13 As String = "終了しますか？"
        Public Const Q14 As String = "選択したファイルを削除します。" & vbCrLf & "よろしいですか？"
        Public Const Q15 As String = "【重要】" & vbCrLf & "チェックインしようとしているファイルを開いている場合は終了してください。" & vbCrLf & "使用中のまま処理を継続するとチェックインできなくなる可能性があります。" & vbCrLf & "処理を続けてもよろしいですか？"
        Public Const Q16 As String = "【重要】" & vbCrLf & "管理情報を新規に作成する必要があります。" & vbCrLf & "「初期フォルダパス」で指定されたディレクトリ（フォルダ）に管理情報を作成してもよろしいですか？" & vbCrLf & "※管理情報を作成したディレクトリがTD履歴くん利用時の一番上のフォルダとなります" & vbCrLf & "※この作業は必ず管理者の方が行ってください" & vbCrLf & "※管理情報を複数のフォルダに作成しないでください" & vbCrLf & "　（そのような運用も可能ですが、充分な注意が必要です）"
        Public Const Q17 As String = "【重要】" & vbCrLf & "TD履歴くんのバージョンが更新されました。" & vbCrLf & "TD履歴くんのバージョンアップ情報画面を開きますか？" & vbCrLf

        'Sucess
        Public Const S01 As String = "正常に処理が終了しました。"
        ''' <summary>
        ''' S codes are result and notice texts; S03 and S04 also start with the bracketed heading
        ''' line used by Q15 to Q17.
        ''' </summary>
        Public Const S02 As String = "該当するファイルが見つかりません。"
        Public Const S03 As String = "【重要】" & vbCrLf & "管理ファイルがこのディレクトリに作成されました。以後、設定画面の「初期フォルダパス」を変更しないでください。" & vbCrLf & "TD履歴くんで同サーバを利用する全員の「初期フォルダパス」を必ず統一してください。" & vbCrLf & "※作成された管理情報はTD履歴くんからは見えません"
        Public Const S04 As String = "【重要】" & vbCrLf & "管理ファイルが存在しないので、TD履歴くんの機能を利用できません。" & vbCrLf & "管理者に連絡して、管理ファイルを作成してもらってください。" & vbCrLf & "また「初期フォルダパス」の設定が間違っていると正常に動作しませんので、確認をお願いいたします。"
        Public Const S05 As String = "このファイルは【要注意拡張子】として設定されています。" & vbCrLf & "チェックアウトと同時に実行（または関連付けにてオープン）されますが 本当によろしいですか？" & vbCrLf & vbCrLf & "※ＰＣのセキュリティ環境が整っている状態での実行を推奨します。" & vbCrLf & "※「要注意拡張子」は設定画面から変更可能です。" & vbCrLf & "※よくわからない場合は「いいえ」をご選択の上、管理者にご相談ください。"

        ''' <summary>
        ''' Maps a message code string to the constant of the same name, so a code can be passed
        ''' around as plain text. Select Case compares whole strings, so "E04" returns E04 while
        ''' "E4" matches no case. A Nothing argument compares equal to an empty string under VB
        ''' string comparison and matches no case either. Any unmatched code returns String.Empty
        ''' rather than raising an error, so a caller cannot tell a mistyped code from a
        ''' deliberately empty message.
        ''' </summary>
        Public Shared Function To_String(ByVal msg As String) As String
            ' Preset to String.Empty so that every code falling through to Case Else still returns
            ' a non-Nothing string.
            Dim rtstr As String = String.Empty

            ' The cases cover E01 to E49, E99, Q01 to Q17 and S01 to S05; any new constant also
            ' needs its own Case here, otherwise To_String returns String.Empty for its code.
            Select Case msg
                'Warn
                Case "E01"
                    rtstr = E01
                Case "E02"
                    rtstr = E02
                Case "E03"
                    rtstr = E03
                Case "E04"
                    rtstr = E04
                Case "E05"
                    rtstr = E05
                Case "E06"
                    rtstr = E06
                Case "E07"
                    rtstr = E07
                Case "E08"
                    rtstr = E08
                Case "E09"
                    rtstr = E09
                Case "E10"
                    rtstr = E10
                Case "E11"
                    rtstr = E11
                Case "E12"
                    rtstr = E12
                Case "E13"
                    rtstr = E13
                Case "E14"
                    rtstr = E14
                Case "E15"
                    rtstr = E15
                Case "E16"
                    rtstr = E16
                Case "E17"
                    rtstr = E17
                Case "E18"
                    rtstr = E18
                Case "E19"
                    rtstr = E19
                Case "E20"
                    rtstr = E20
                Case "E21"
                    rtstr = E21
                Case "E22"
                    rtstr = E22
                Case "E23"
                    rtstr = E23
                Case "E24"
                    rtstr = E24
                Case "E25"
                    rtstr = E25
                Case "E26"
                    rtstr = E26
                Case "E27"
                    rtstr = E27
                Case "E28"
                    rtstr = E28
                Case "E29"
                    rtstr = E29
                Case "E30"
                    rtstr = E30
                Case "E31"
                    rtstr = E31
                Case "E32"
                    rtstr = E32
                Case "E33"
                    rtstr = E33
                Case "E34"
                    rtstr = E34
                Case "E35"
                    rtstr = E35
                Case "E36"
                    rtstr = E36
                Case "E37"
                    rtstr = E37
                Case "E38"
                    rtstr = E38
                Case "E39"
                    rtstr = E39
                Case "E40"
                    rtstr = E40
                Case "E41"
                    rtstr = E41
                Case "E42"
                    rtstr = E42
                Case "E43"
                    rtstr = E43
                Case "E44"
                    rtstr = E44
                Case "E45"
                    rtstr = E45
                Case "E46"
                    rtstr = E46
                Case "E47"
                    rtstr = E47
                Case "E48"
                    rtstr = E48
                Case "E49"
                    rtstr = E49
                    'Error
                Case "E99"
                    rtstr = E99
                    'Quest
                Case "Q01"
                    rtstr = Q01
                Case "Q02"
                    rtstr = Q02
                Case "Q03"
                    rtstr = Q03
                Case "Q04"
                    rtstr = Q04
                Case "Q05"
                    rtstr = ""
                Case "Q06"
                    rtstr = Q06
                Case "Q07"
                    rtstr = Q07
                Case "Q08"
                    rtstr = Q08
                Case "Q09"
                    rtstr = Q09
                Case "Q10"
                    rtstr = Q10
                Case "Q11"
                    rtstr = Q11
                Case "Q12"
                    rtstr = Q12
                Case "Q13"
                    rtstr = Q13
                Case "Q14"
                    rtstr = Q14
                Case "Q15"
                    rtstr = Q15
                Case "Q16"
                    rtstr = Q16
                Case "Q17"
                    rtstr = Q17
                    'Sucess
                Case "S01"
                    rtstr = S01
                Case "S02"
                    rtstr = S02
                Case "S03"
                    rtstr = S03
                Case "S04"
                    rtstr = S04
                Case "S05"
                    rtstr = S05
                Case Else
            End Select
            ' Single exit point: the function returns whichever text the matched case assigned, or
            ' the String.Empty preset when no case matched.
            Return rtstr
        End Function

    End Structure

End Class
