<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCheckIn
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 必要なデザイナー変数です。
    ''' </summary>
    Private components As System.ComponentModel.IContainer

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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblInfomation = New System.Windows.Forms.Label()
        Me.txtComment = New System.Windows.Forms.TextBox()
        Me.lblTimeOut = New System.Windows.Forms.Label()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.tmrTimeOut = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lblInfomation
        '
        Me.lblInfomation.Location = New System.Drawing.Point(12, 9)
        Me.lblInfomation.Name = "lblInfomation"
        Me.lblInfomation.Size = New System.Drawing.Size(456, 30)
        Me.lblInfomation.TabIndex = 11
        '
        'txtComment
        '
        Me.txtComment.Location = New System.Drawing.Point(12, 42)
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(456, 19)
        Me.txtComment.TabIndex = 0
        '
        'lblTimeOut
        '
        Me.lblTimeOut.ForeColor = System.Drawing.Color.Red
        Me.lblTimeOut.Location = New System.Drawing.Point(12, 68)
        Me.lblTimeOut.Name = "lblTimeOut"
        Me.lblTimeOut.Size = New System.Drawing.Size(456, 20)
        Me.lblTimeOut.TabIndex = 12
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(12, 95)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(69, 28)
        Me.btnOk.TabIndex = 9
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(399, 95)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(69, 28)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmCheckIn
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 131)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblInfomation)
        Me.Controls.Add(Me.txtComment)
        Me.Controls.Add(Me.lblTimeOut)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCheckIn"
        Me.ShowInTaskbar = False
        Me.Text = "チェックイン"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInfomation As System.Windows.Forms.Label
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents lblTimeOut As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents tmrTimeOut As System.Windows.Forms.Timer
End Class
