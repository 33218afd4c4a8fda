<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDDNotUpList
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
        Me.lblInfomation = New System.Windows.Forms.Label()
        Me.lstNotUpFiles = New System.Windows.Forms.ListBox()
        Me.lblQuestion = New System.Windows.Forms.Label()
        Me.btnYes = New System.Windows.Forms.Button()
        Me.btnNo = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblInfomation
        '
        Me.lblInfomation.Location = New System.Drawing.Point(12, 9)
        Me.lblInfomation.Name = "lblInfomation"
        Me.lblInfomation.Size = New System.Drawing.Size(456, 20)
        Me.lblInfomation.TabIndex = 11
        Me.lblInfomation.Text = "以下のファイルはアップロード先に同じ名前のファイルが存在するためアップロードできません。"
        '
        'lstNotUpFiles
        '
        Me.lstNotUpFiles.HorizontalScrollbar = True
        Me.lstNotUpFiles.ItemHeight = 12
        Me.lstNotUpFiles.Location = New System.Drawing.Point(12, 32)
        Me.lstNotUpFiles.Name = "lstNotUpFiles"
        Me.lstNotUpFiles.Size = New System.Drawing.Size(456, 124)
        Me.lstNotUpFiles.TabIndex = 0
        '
        'lblQuestion
        '
        Me.lblQuestion.Location = New System.Drawing.Point(12, 163)
        Me.lblQuestion.Name = "lblQuestion"
        Me.lblQuestion.Size = New System.Drawing.Size(456, 20)
        Me.lblQuestion.TabIndex = 12
        Me.lblQuestion.Text = "これら以外のファイルをアップロードしますか？"
        '
        'btnYes
        '
        Me.btnYes.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.btnYes.Location = New System.Drawing.Point(12, 190)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Size = New System.Drawing.Size(69, 28)
        Me.btnYes.TabIndex = 9
        Me.btnYes.Text = "はい"
        Me.btnYes.UseVisualStyleBackColor = True
        '
        'btnNo
        '
        Me.btnNo.DialogResult = System.Windows.Forms.DialogResult.No
        Me.btnNo.Location = New System.Drawing.Point(399, 190)
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Size = New System.Drawing.Size(69, 28)
        Me.btnNo.TabIndex = 10
        Me.btnNo.Text = "いいえ"
        Me.btnNo.UseVisualStyleBackColor = True
        '
        'frmDDNotUpList
        '
        Me.AcceptButton = Me.btnYes
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnNo
        Me.ClientSize = New System.Drawing.Size(480, 226)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblInfomation)
        Me.Controls.Add(Me.lstNotUpFiles)
        Me.Controls.Add(Me.lblQuestion)
        Me.Controls.Add(Me.btnYes)
        Me.Controls.Add(Me.btnNo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDDNotUpList"
        Me.ShowInTaskbar = False
        Me.Text = "アップロード確認"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblInfomation As System.Windows.Forms.Label
    Friend WithEvents lstNotUpFiles As System.Windows.Forms.ListBox
    Friend WithEvents lblQuestion As System.Windows.Forms.Label
    Friend WithEvents btnYes As System.Windows.Forms.Button
    Friend WithEvents btnNo As System.Windows.Forms.Button
End Class
