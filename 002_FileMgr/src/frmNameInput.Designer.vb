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
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNameInput
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 必要なデザイナー変数です。
    ''' </summary>
    ''' <remarks></remarks>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' 使用されているリソースをすべてクリーンアップします。
    ''' </summary>
    ''' <param name="disposing">マネージ リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
    ''' <remarks></remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtInputName = New System.Windows.Forms.TextBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblInfomation = New System.Windows.Forms.Label()
        Me.lblVaridError = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtInputName
        '
        Me.txtInputName.Location = New System.Drawing.Point(12, 72)
        Me.txtInputName.Name = "txtInputName"
        Me.txtInputName.Size = New System.Drawing.Size(334, 19)
        Me.txtInputName.TabIndex = 0
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(12, 101)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(69, 28)
        Me.btnOk.TabIndex = 9
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(277, 101)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(69, 28)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblInfomation
        '
        Me.lblInfomation.AutoSize = True
        Me.lblInfomation.Location = New System.Drawing.Point(12, 9)
        Me.lblInfomation.Name = "lblInfomation"
        Me.lblInfomation.Size = New System.Drawing.Size(121, 12)
        Me.lblInfomation.TabIndex = 11
        Me.lblInfomation.Text = "名前を入力してください。"
        '
        'lblVaridError
        '
        Me.lblVaridError.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVaridError.Location = New System.Drawing.Point(12, 46)
        Me.lblVaridError.Name = "lblVaridError"
        Me.lblVaridError.Size = New System.Drawing.Size(336, 20)
        Me.lblVaridError.TabIndex = 12
        Me.lblVaridError.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmNameInput
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(360, 137)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblVaridError)
        Me.Controls.Add(Me.lblInfomation)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtInputName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(366, 162)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(366, 162)
        Me.Name = "frmNameInput"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "名前を入れてください。"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtInputName As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblInfomation As System.Windows.Forms.Label
    Friend WithEvents lblVaridError As System.Windows.Forms.Label
End Class
