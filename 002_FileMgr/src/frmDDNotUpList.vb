''' <summary>
''' [機能     ]ドラッグ＆ドロップ時のアップロード対象外ファイル一覧画面
''' [関数一覧 ]
''' 
''' [変更履歴 ]
''' -----------------------------------------------------------------------
''' | 日付     |修正内容                                           |修正者|
''' -----------------------------------------------------------------------
''' | XX.XX.XX |                                                   |      |
''' -----------------------------------------------------------------------
'''</summary>
Public Class frmDDNotUpList

    ''' <param name="list">アップロード先に既に存在するファイルのパス</param>
    Public Sub New(ByVal list As ArrayList)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.StartPosition = FormStartPosition.CenterScreen
        lstNotUpFiles.Items.AddRange(list.ToArray())
    End Sub

End Class
