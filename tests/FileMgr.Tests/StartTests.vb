''' <summary>Start: the program's own start, through My.MyApplication.</summary>
<TestFixture>
Public Class StartTests

    ''' <summary>
    ''' The real start runs in app.Run, which holds the thread in its message loop until the window
    ''' closes. A forms Timer ticks on that loop to inspect the window and then close it.
    ''' </summary>
    <Test>
    Public Sub Start_WithoutLicenceCode_ReportsE99AndLeavesTheWindowOpenAndUnconnected()
        MainWindow.WriteSettings("/", "yamada")
        ' Clearing the default instance makes the start build a fresh frmMain.
        FileMgr.My.MyProject.Forms.frmMain = Nothing
        Dim seen As String = Nothing
        Using dialogs As New Dialogs
            Dim watch As New Timer With {.Interval = 100}
            AddHandler watch.Tick, Sub()
                                       Dim main As FileMgr.frmMain = FileMgr.My.MyProject.Forms.frmMain
                                       ' The timer waits until both the window is visible and E99
                                       ' has been shown.
                                       If Not main.Visible OrElse Not dialogs.Showed("E99") Then Return
                                       watch.Stop()
                                       ' Captures the title, the tree node count (0 because no
                                       ' connection was made), the menu count and the toolbar
                                       ' state.
                                       seen = main.Text & "|" & main.tvDirBrowser.Nodes.Count & "|" & main.msMenuBar.Items.Count & "|" & main.tsToolBar.Enabled
                                       dialogs.Reply(DialogResult.OK)
                                       ' Exit closes the window, so app.Run returns and the
                                       ' asserts run.
                                       main.tsmSousa_Exit.PerformClick()
                                   End Sub
            watch.Start()
            Dim app As New FileMgr.My.MyApplication
            app.Run(New String() {})
            Assert.That(dialogs.Messages(0), Does.Contain("インストール情報が正しくありません。"))
        End Using
        Assert.That(seen, [Is].EqualTo("ＴＤ履歴くん|0|4|True"))
    End Sub

    ''' <summary>
    ''' The real start stops at the licence check, so the steps it runs after that check are
    ''' replayed here one by one on one connection.
    ''' </summary>
    <Test>
    Public Sub Start_BehindTheChecks_LoadsTheFolderRestoresTheLastOneAndClearsOwnStaleLocks()
        Using main As New MainWindow(connect:=False, setup:=Sub(ftp, root)
                                                                ftp.CreateDir(root & "/sub")
                                                                TestEnv.PutText(ftp, root, "a.txt", "a")
                                                                TestEnv.PutText(ftp, root & "/sub", "b.txt", "b")
                                                                ' The "|" fields become tabs. The last field is the
                                                                ' editor, which the file list shows in its last
                                                                ' column.
                                                                TestEnv.PutManagement(ftp, root, "1|0|0|/root/a.txt||||suzuki")
                                                                TestEnv.PutText(ftp, root, "ManagementFileLock.txt", "yamada" & vbCrLf)
                                                                TestEnv.PutText(ftp, root, "NewUploadLock.txt", "suzuki" & vbCrLf)
                                                            End Sub)
            ' The constructor deleted darPath, so the last folder the start can restore is
            ' "/root/sub".
            File.WriteAllText(TestEnv.InstallRoot & "/Temp/darPath", "/root/sub")
            Assert.That(main.Run("GetDsConfig"), [Is].True)
            main.Run("ClearLocalTemp")
            Using ftp As New clsBasp21FtpRequest
                main.Form.FtpConnect(ftp)
                main.Run("InitFormLoad", ftp, True)
                main.Run("ControlFileTimeCheck", ftp)
                main.Run("SetDirBrowser", main.Run("GetFtpServerList", "", False, ftp), ftp)
                main.Run("SetFileView", main.Run("GetFtpServerList", main.Form.SelectedDir(), True, ftp))
                main.Run("SetRirekiFileView")
                ' Index 1 of each row holds the name, and the folder sub is listed before a.txt.
                Assert.That(main.Rows().Select(Function(r) r.Split("|"c)(1)), [Is].EqualTo({"sub", "a.txt"}))
                Assert.That(main.Rows()(1), Does.EndWith("||||suzuki"))
                ' Substring(1) drops the leading "/" of the selected path.
                main.Form._SelectNodeFile = main.Form.SelectedDir().Substring(1)
                main.Run("InitialDar", main.Run("getInitialDarPath"))
                ' ClearLockFile removes only locks holding the window's own user name, "yamada".
                ' The other user's upload lock must survive.
                main.Run("ClearLockFile", ftp)
                Assert.That(ftp.GetDirListForExist(main.Root, "ManagementFileLock.txt"), [Is].False, "own lock cleared")
                Assert.That(ftp.GetDirListForExist(main.Root, "NewUploadLock.txt"), [Is].True, "another user's lock kept")
            End Using
            ' After the connection is closed, the restored folder and its single file are still
            ' shown.
            Assert.That(main.Form.SelectedDir(), [Is].EqualTo("/root/sub"))
            Assert.That(main.Rows().Select(Function(r) r.Split("|"c)(1)), [Is].EqualTo({"b.txt"}))
        End Using
    End Sub

End Class
