''' <summary>
''' A wait window that stays topmost and opens centred on screen; callers set its owner through a
''' write-only property.
''' </summary>
Public Class frmWait

    Public WriteOnly Property mOwner() As Form
        Set(ByVal value As System.Windows.Forms.Form)
            Me.Owner = value
        End Set
    End Property

    Public Sub New()
        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.TopMost = True
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

End Class
