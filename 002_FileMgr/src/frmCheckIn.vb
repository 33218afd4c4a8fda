Imports CommonLib

''' <summary>
''' [機能     ]チェックインコメント入力画面
''' [関数一覧 ]
''' 
''' [変更履歴 ]
''' -----------------------------------------------------------------------
''' | 日付     |修正内容                                           |修正者|
''' -----------------------------------------------------------------------
''' | XX.XX.XX |                                                   |      |
''' -----------------------------------------------------------------------
'''</summary>
Public Class frmCheckIn

    ''' <summary>
    ''' 入力されたコメント(未入力の場合は空文字)
    ''' </summary>
    Public strComment As String = String.Empty

    ''' <summary>
    ''' Collects an optional check-in comment in a modal dialog. The timer starts on Load, and if it
    ''' fires before OK or Cancel is pressed, it closes the dialog as Cancel. OK closes the dialog
    ''' only when the text passes the byte-length and forbidden-text checks, and only then copies
    ''' the text into strComment for the caller to read after ShowDialog returns OK.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.StartPosition = FormStartPosition.CenterScreen
        lblInfomation.Text = MyConst.FORM_CHKIN_LBL
        lblTimeOut.Text = MyConst.FORM_CHKIN_LBL2
        ' The constant is in seconds and the timer interval is in milliseconds, so a value of 60
        ' gives 60000.
        tmrTimeOut.Interval = MyConst.CHK_IN_TIMEOUT * 1000
    End Sub

    Private Sub frmCheckIn_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' タイムアウト監視開始
        tmrTimeOut.Start()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Code page 932 counts a double-width character as two bytes, so 200 bytes allows 100 such
        ' characters or 200 single-byte ones.
        Try
            'バイト数チェック (全角MAX100文字)
            If System.Text.Encoding.GetEncoding(932).GetByteCount(txtComment.Text) > 200 Then
                clsFunc.ShowMessage("E14", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            '禁則文字チェック
            For Each strTabuu As String In MyConst.FORM_CHKIN_TABUUS.Split("/"c)
                If txtComment.Text.Contains(strTabuu) Then
                    clsFunc.ShowMessage("E15", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            Next

            ' strComment is set only here, so Cancel or a timeout leaves it at its initial empty
            ' value.
            strComment = txtComment.Text

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            clsFunc.ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub tmrTimeOut_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrTimeOut.Tick
        ' タイムアウトの場合はキャンセル扱い
        tmrTimeOut.Stop()
        ' This gives the same result as the Cancel button, so the caller cannot tell a timeout
        ' from a cancel.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
