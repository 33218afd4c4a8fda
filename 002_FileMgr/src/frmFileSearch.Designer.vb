<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFileSearch
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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


    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtFileName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnSearch = New System.Windows.Forms.Button
        Me.dgvList = New System.Windows.Forms.DataGridView
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnSelect = New System.Windows.Forms.Button
        Me.SpContBoss = New System.Windows.Forms.SplitContainer
        Me.SpContDetails = New System.Windows.Forms.SplitContainer
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SpContBoss.Panel1.SuspendLayout()
        Me.SpContBoss.Panel2.SuspendLayout()
        Me.SpContBoss.SuspendLayout()
        Me.SpContDetails.Panel1.SuspendLayout()
        Me.SpContDetails.Panel2.SuspendLayout()
        Me.SpContDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtFileName
        '
        Me.txtFileName.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtFileName.Location = New System.Drawing.Point(212, 8)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(376, 19)
        Me.txtFileName.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(149, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "ファイル名"
        '
        'btnSearch
        '
        Me.btnSearch.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSearch.Location = New System.Drawing.Point(600, 3)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(57, 28)
        Me.btnSearch.TabIndex = 2
        Me.btnSearch.Text = "検索"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'dgvList
        '
        Me.dgvList.AllowUserToAddRows = False
        Me.dgvList.AllowUserToDeleteRows = False
        Me.dgvList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgvList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvList.Location = New System.Drawing.Point(0, 0)
        Me.dgvList.MultiSelect = False
        Me.dgvList.Name = "dgvList"
        Me.dgvList.ReadOnly = True
        Me.dgvList.RowTemplate.Height = 21
        Me.dgvList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvList.Size = New System.Drawing.Size(792, 282)
        Me.dgvList.TabIndex = 3
        '
        'btnClose
        '
        Me.btnClose.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnClose.Location = New System.Drawing.Point(450, 5)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(57, 28)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnSelect
        '
        Me.btnSelect.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSelect.Location = New System.Drawing.Point(293, 5)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(57, 28)
        Me.btnSelect.TabIndex = 5
        Me.btnSelect.Text = "選択"
        Me.btnSelect.UseVisualStyleBackColor = True
        '
        'SpContBoss
        '
        Me.SpContBoss.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpContBoss.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SpContBoss.Location = New System.Drawing.Point(0, 0)
        Me.SpContBoss.Name = "SpContBoss"
        Me.SpContBoss.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SpContBoss.Panel1
        '
        Me.SpContBoss.Panel1.Controls.Add(Me.btnSearch)
        Me.SpContBoss.Panel1.Controls.Add(Me.Label1)
        Me.SpContBoss.Panel1.Controls.Add(Me.txtFileName)
        '
        'SpContBoss.Panel2
        '
        Me.SpContBoss.Panel2.Controls.Add(Me.SpContDetails)
        Me.SpContBoss.Size = New System.Drawing.Size(792, 362)
        Me.SpContBoss.SplitterDistance = 36
        Me.SpContBoss.TabIndex = 6
        '
        'SpContDetails
        '
        Me.SpContDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpContDetails.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SpContDetails.Location = New System.Drawing.Point(0, 0)
        Me.SpContDetails.Name = "SpContDetails"
        Me.SpContDetails.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SpContDetails.Panel1
        '
        Me.SpContDetails.Panel1.Controls.Add(Me.dgvList)
        '
        'SpContDetails.Panel2
        '
        Me.SpContDetails.Panel2.Controls.Add(Me.btnClose)
        Me.SpContDetails.Panel2.Controls.Add(Me.btnSelect)
        Me.SpContDetails.Size = New System.Drawing.Size(792, 322)
        Me.SpContDetails.SplitterDistance = 282
        Me.SpContDetails.TabIndex = 4
        '
        'frmFileSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 362)
        Me.ControlBox = False
        Me.Controls.Add(Me.SpContBoss)
        Me.MaximumSize = New System.Drawing.Size(2000, 1500)
        Me.MinimumSize = New System.Drawing.Size(50, 100)
        Me.Name = "frmFileSearch"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ファイル名検索"
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SpContBoss.Panel1.ResumeLayout(False)
        Me.SpContBoss.Panel1.PerformLayout()
        Me.SpContBoss.Panel2.ResumeLayout(False)
        Me.SpContBoss.ResumeLayout(False)
        Me.SpContDetails.Panel1.ResumeLayout(False)
        Me.SpContDetails.Panel2.ResumeLayout(False)
        Me.SpContDetails.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents dgvList As System.Windows.Forms.DataGridView
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents SpContBoss As System.Windows.Forms.SplitContainer
    Friend WithEvents SpContDetails As System.Windows.Forms.SplitContainer
End Class
