' Asks for a new file name or folder name and checks it before returning it. The caller sets
' OptionMode, UmeChar and DefaultName before showing the form. The Load handler builds the prompt
' and the error text for the mode. The OK handler validates the input and leaves it in ReturnName
' with an OK result, while Cancel closes with a Cancel result.
Imports System.Text.RegularExpressions
Imports CommonLib

''' <summary>
''' [機能     ]名前入力画面
''' [関数一覧 ]
''' 
''' [変更履歴 ]
''' -----------------------------------------------------------------------
''' | 日付     |修正内容                                           |修正者|
''' -----------------------------------------------------------------------
''' | XX.XX.XX |                                                   |      |
''' -----------------------------------------------------------------------
'''</summary>
Public Class frmNameInput

    ''' <summary>
    ''' オプションモード
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum _OPTION
        FILE        'ファイル名の変更
        FOLDER      'フォルダ名の変更
    End Enum

    Dim _optionMode As _OPTION      'オプションモード
    Dim _umeChar As String          '未入力の場合に表示される文字

    Dim _defName As String          'デフォルト値
    ''' <summary>
    ''' Holds the mode-specific message shown when the input contains a forbidden character; it is
    ''' set in the Load handler.
    ''' </summary>
    Dim _varidErr As String         '入力検証フラグ
    Dim _retName As String          '返戻される新しい名前

    ''' <summary>
    ''' オプションモード(public)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OptionMode() As _OPTION
        Get
            Return _optionMode
        End Get
        Set(ByVal value As _OPTION)
            _optionMode = value
        End Set
    End Property

    ''' <summary>
    ''' 未入力の場合に表示される文字(public)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property UmeChar() As String
        Get
            Return _umeChar
        End Get
        Set(ByVal value As String)
            _umeChar = value
        End Set
    End Property

    ''' <summary>
    ''' デフォルト値(public)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DefaultName() As String
        Get
            Return _defName
        End Get
        Set(ByVal value As String)
            _defName = value
        End Set
    End Property

    ''' <summary>
    ''' 新しい名前プロパティ public
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ReturnName() As String
        Get
            Return _retName
        End Get
        Set(ByVal value As String)
            _retName = value
        End Set
    End Property

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.StartPosition = FormStartPosition.CenterScreen

        ' Starts empty, so the text box is blank unless the caller supplies a default.
        DefaultName = String.Empty
    End Sub

    Private Sub frmNameInput_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' Each of the two modes sets a title, a prompt that shows UmeChar in brackets, and its
            ' own forbidden-character message.
            Select Case _optionMode
                Case _OPTION.FILE
                    Me.Text = "ファイル名入力"
                    lblInfomation.Text = "ファイル名 [ " & _umeChar & " ]" & vbNewLine & _
                                         "新しいファイル名を入力してください。"
                    _varidErr = "ファイル名に次の文字は使えません \ / : * ? "" < > |"

                Case _OPTION.FOLDER
                    Me.Text = "フォルダ名入力"
                    lblInfomation.Text = "フォルダ作成先 [ " & _umeChar & " ]" & vbNewLine & _
                                         "作成するフォルダ名を入力してください。"
                    _varidErr = "フォルダ名に次の文字は使えません \ / : * ? "" < > |"
            End Select

            txtInputName.Text = _defName
            ' The default is preselected so that typing replaces it.
            txtInputName.SelectAll()

            'ラベル初期化
            lblVaridError.ForeColor = Color.Red
            lblVaridError.Text = String.Empty

        Catch ex As Exception
            Me.Close()
            Throw ex
        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try

            'ラベル初期化
            lblVaridError.Text = String.Empty

            ' Input made only of spaces counts as empty. The checks run in order, and the first
            ' failure shows its message and keeps the dialog open.
            If txtInputName.Text.Trim.Length = 0 Then
                lblVaridError.Text = "新しい名前を入力してください。"
                Exit Sub
            End If

            ' Matches any one of \ / : * ? " < > |. Each character is tested alone, so "a:b" fails
            ' at the colon.
            Dim RegX As String = "[\\|/|:|*|?|""|<|>|\|]"
            Dim iCntStrChar As Integer
            Dim tmpStrChar As String

            For iCntStrChar = 0 To txtInputName.Text.Length - 1 Step 1
                tmpStrChar = txtInputName.Text(iCntStrChar)

                If System.Text.RegularExpressions.Regex.IsMatch(tmpStrChar, RegX) Then
                    lblVaridError.Text = _varidErr
                    Exit Sub
                End If
            Next

            'バイト数チェック (全角MAX60文字)
            If System.Text.Encoding.GetEncoding(932).GetByteCount(txtInputName.Text) > 120 Then
                ' Counted in Shift-JIS: 60 full-width characters make 120 bytes and pass, 61 make
                ' 122 and fail, and so do 121 half-width characters.
                lblVaridError.Text = "120バイト(全角60文字)を超えています。"
                Exit Sub
            End If

            ' 返戻値への設定
            ' 入力値とデフォルト値が同じなら、そのまま返却
            If txtInputName.Text = _defName Then
                ' Input equal to DefaultName is returned as it is and skips the period checks;
                ' setting DialogResult on a modal dialog closes it.
                ReturnName = txtInputName.Text
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Exit Sub
            End If

            ' ファイル・フォルダでのドットチェック
            If txtInputName.Text.Substring(0, 1) = "." Or txtInputName.Text.Substring(txtInputName.Text.Length - 1, 1) = "." Then
                ' A name that starts or ends with a period, such as ".a" or "a.", is rejected with
                ' the message for the current mode.
                If _optionMode = _OPTION.FILE Then
                    lblVaridError.Text = "先頭または末尾後がピリオドのファイル名には変更できません。"
                ElseIf _optionMode = _OPTION.FOLDER Then
                    lblVaridError.Text = "先頭または末尾後がピリオドのフォルダは作成できません。"
                End If
                Exit Sub
            End If

            If txtInputName.Text.Substring(txtInputName.Text.Length - 1) = "." Then
                lblVaridError.Text = "最後が.のファイル名には変更できません。"
                Exit Sub
            End If

            ReturnName = txtInputName.Text


            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            clsFunc.ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            ' Sets Cancel so the caller can ignore ReturnName, then closes and disposes the form.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
            Me.Dispose()

        Catch ex As Exception
            clsFunc.ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
        End Try
    End Sub


End Class
