''' <summary>Job 1, start: the program's own start, through My.MyApplication.</summary>
<TestFixture>
Public Class StartTests

    <Test>
    Public Sub Start_WithoutLicenceCode_ReportsE99AndLeavesTheWindowOpenAndUnconnected()
        MainWindow.WriteSettings("/", "yamada")
        FileMgr.My.MyProject.Forms.frmMain = Nothing
        Dim seen As String = Nothing
        Using dialogs As New Dialogs
            Dim watch As New Timer With {.Interval = 100}
            AddHandler watch.Tick, Sub()
                                       Dim main As FileMgr.frmMain = FileMgr.My.MyProject.Forms.frmMain
                                       If Not main.Visible OrElse Not dialogs.Showed("E99") Then Return
                                       watch.Stop()
                                       seen = main.Text & "|" & main.tvDirBrowser.Nodes.Count & "|" & main.msMenuBar.Items.Count & "|" & main.tsToolBar.Enabled
                                       dialogs.Reply(DialogResult.OK)
                                       main.tsmSousa_Exit.PerformClick()
                                   End Sub
            watch.Start()
            Dim app As New FileMgr.My.MyApplication
            app.Run(New String() {})
            Assert.That(dialogs.Messages(0), Does.Contain("インストール情報が正しくありません。"))
        End Using
        Assert.That(seen, [Is].EqualTo("ＴＤ履歴くん|0|4|True"))
    End Sub

End Class
