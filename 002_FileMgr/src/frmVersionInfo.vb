Option Strict Off
Option Explicit On
Public Class frmVersionInfo
    Inherits System.Windows.Forms.Form

    Dim _Main As frmMain

    ''' <summary>
    ''' arg must not be Nothing; btnExit_Click uses it.
    ''' </summary>
    Public Sub New(ByRef arg As frmMain)
        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _Main = arg

        DoubleBuffered = True
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
    End Sub

    Private Sub frmVersionInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblAppVersion.Text = "Ver. " & My.Application.Info.Version.ToString & "β"

        lblCredit.Text = My.Application.Info.Copyright
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' With no control box, this button is the usual close path that clears the flag.
        _Main._myMutex = False
        Me.Close()
        Me.Dispose()
    End Sub

End Class
