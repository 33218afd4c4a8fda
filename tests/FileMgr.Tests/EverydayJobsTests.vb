''' <summary>
''' The jobs that need no licence code, through frmMain and its dialogs as the program
''' creates them, against the real server; then the rules they rest on.
''' </summary>
<TestFixture>
Public Class EverydayJobsTests

    ''' <summary>
    ''' The test server's files lie on local disk under ServerRoot, so a file's modification time is
    ''' set directly, minutesAgo before now (30 means half an hour ago).
    ''' </summary>
    Private Shared Sub Touch(ByVal serverPath As String, ByVal minutesAgo As Integer)
        File.SetLastWriteTimeUtc(TestEnv.ServerRoot & serverPath, DateTime.UtcNow.AddMinutes(-minutesAgo))
    End Sub

    ''' <summary>rep.txt with two history files and their management rows, a plain file and a folder.</summary>
    Private Shared Sub History(ByVal ftp As clsBasp21FtpRequest, ByVal root As String)
        ' The sizes are 9, 5 and 2 bytes; the history list test expects exactly these numbers.
        TestEnv.PutText(ftp, root, "rep.txt", "version 3")
        TestEnv.PutText(ftp, root, "rep_001.txt", "v1")
        TestEnv.PutText(ftp, root, "rep_002.txt", "ver 2")
        TestEnv.PutText(ftp, root, "a.txt", "abc")
        ftp.CreateDir(root & "/sub")
        TestEnv.PutText(ftp, root & "/sub", "b.txt", "b")
        ' rep_001 is made older than rep_002, which gives the history files a distinct time order.
        Touch(root & "/rep_001.txt", 30)
        Touch(root & "/rep_002.txt", 20)
        ' The management rows are pipe-separated. The first field is shared by a file and its
        ' history files, and the second numbers the versions from 0 for the current file.
        TestEnv.PutManagement(ftp, root, "1|0|0|/root/rep.txt||||yamada", "1|1|0|/root/rep_001.txt|||初版|suzuki", "1|2|0|/root/rep_002.txt|||修正|yamada")
    End Sub

    <Test>
    Public Sub Refresh_OnANewServer_AsksQ16_CreatesTheManagementFileAndShowsTheFiles()
        ' With connect:=False, GetDsConfig is run by hand. The setup puts a.txt but no management
        ' file, so the refresh raises Q16, answered by the OK queued before the click.
        Using main As New MainWindow(connect:=False, setup:=Sub(ftp, root) TestEnv.PutText(ftp, root, "a.txt", "abc"))
            main.Run("GetDsConfig")
            main.Dialogs.Reply(DialogResult.OK)
            main.Click(main.Form.tsmFile_Refresh)
            Assert.That(main.Dialogs.Showed("Q16") AndAlso main.Dialogs.Showed("S03"), [Is].True)
            Using ftp As clsBasp21FtpRequest = TestEnv.Connect()
                Assert.That(ftp.GetDirListForExist(main.Root, "ManagementFile.csv"), [Is].True)
            End Using
            Assert.That(main.Form.tvDirBrowser.Nodes(0).Text, [Is].EqualTo("root"))
            ' Rows joins each list item's subitems with "|". The stamp column is read back from
            ' the item itself because its value depends on the upload time.
            Assert.That(main.Rows(), [Is].EqualTo({"|a.txt|3|" & main.Form.lvFileView.Items(0).SubItems(3).Text & "||||"}))
            Assert.That(main.Form.lvFileView.Items(0).SubItems(3).Text, Does.Match("^\d{4}/\d\d/\d\d \d\d:\d\d:\d\d$"))
        End Using
    End Sub

    <Test>
    Public Sub Refresh_Q16Cancelled_ShowsS04AndCreatesNothing()
        Using main As New MainWindow(connect:=False)
            main.Run("GetDsConfig")
            ' Cancelling Q16 must end with S04 and E99, leave the status line without the success
            ' text, keep the layout, and create no management file.
            main.Dialogs.Reply(DialogResult.Cancel)
            main.Click(main.Form.tsbFile_Refresh)
            Assert.That(main.Dialogs.Showed("S04") AndAlso main.Dialogs.Showed("E99"), [Is].True)
            Assert.That(main.Form.tssProcessInfo.Text, [Is].Not.EqualTo("最新情報に更新しました。"))
            Assert.That(main.LaysOut(), [Is].True)
            Using ftp As clsBasp21FtpRequest = TestEnv.Connect()
                Assert.That(ftp.GetDirListForExist(main.Root, "ManagementFile.csv"), [Is].False)
            End Using
        End Using
    End Sub

    <Test>
    Public Sub Refresh_ManagementFileThereButUnreadable_IsNotOfferedForANewOne()
        Using main As New MainWindow(connect:=False, setup:=Sub(ftp, root) TestEnv.PutManagement(ftp, root, "1|0|0|/root/a.txt||||yamada"))
            main.Run("GetDsConfig")
            Dim csv As String = TestEnv.ServerRoot & main.Root & "/ManagementFile.csv"
            ' The file is given to root and made owner-read-only, so it stays listed but cannot be
            ' read. The refresh must then report E99 and must not offer Q16, which would replace
            ' its rows.
            Diagnostics.Process.Start("chown", "root:root " & csv).WaitForExit()
            Diagnostics.Process.Start("chmod", "400 " & csv).WaitForExit()
            main.Click(main.Form.tsmFile_Refresh)
            Assert.That(main.Dialogs.Showed("Q16"), [Is].False)
            Assert.That(main.Dialogs.Showed("E99"), [Is].True)
            Assert.That(File.ReadAllText(csv), Does.Contain("/root/a.txt"))
        End Using
    End Sub

    <Test>
    Public Sub Browse_TreeClickEnterAndFolderRows_ListTheFolderAndItsSubfolders()
        Using main As New MainWindow(setup:=AddressOf History)
            Dim root As TreeNode = main.Form.tvDirBrowser.Nodes(0)
            Assert.That(root.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text), [Is].EqualTo({"sub"}))
            ' Folders come before files, and the history files rep_001 and rep_002 are kept out of
            ' the main list.
            Assert.That(main.Rows().Select(Function(r) r.Split("|"c)(1)), [Is].EqualTo({"sub", "a.txt", "rep.txt"}))

            main.Form.RaiseEvent_NodeClick(New TreeNodeMouseClickEventArgs(root.Nodes(0), MouseButtons.Left, 1, 0, 0))
            Assert.That(main.Rows().Select(Function(r) r.Split("|"c)(1)), [Is].EqualTo({"b.txt"}))
            Assert.That(main.Form.SelectedDir(), [Is].EqualTo("/root/sub"))

            main.Form.tvDirBrowser.SelectedNode = root
            ' Pressing Enter on the root tree node lists the root again: sub, a.txt and rep.txt.
            main.Run("tvDirBrowser_KeyUp", main.Form.tvDirBrowser, New KeyEventArgs(Keys.Enter))
            Assert.That(main.Rows().Count, [Is].EqualTo(3))

            main.SelectFile("sub")
            ' Double-clicking a folder row opens it, and the window title then shows its server
            ' path.
            main.Run("lvFileView_DoubleClick", main.Form.lvFileView, EventArgs.Empty)
            Assert.That(main.Rows().Select(Function(r) r.Split("|"c)(1)), [Is].EqualTo({"b.txt"}))
            Assert.That(main.Form.Text, [Is].EqualTo("ＴＤ履歴くん  /root/sub"))

            main.Form.RaiseEvent_NodeClick(New TreeNodeMouseClickEventArgs(root, MouseButtons.Left, 1, 0, 0))
            main.SelectFile("sub")
            ' Enter on a folder row opens it the same way as a double-click.
            main.Run("lvFileView_KeyUp", main.Form.lvFileView, New KeyEventArgs(Keys.Enter))
            Assert.That(main.Form.SelectedDir(), [Is].EqualTo("/root/sub"))
            Assert.That(main.Dialogs.Messages, [Is].Empty)
        End Using
    End Sub

    <Test>
    Public Sub Browse_EnterInTheTreeBeforeAnyFolderIsShown_ShowsE99AndTheWindowStillLaysOut()
        Using main As New MainWindow(connect:=False)
            ' Pressing Enter with no folder shown yet must end in E99, not an unhandled error, and
            ' the window must still lay out.
            main.Run("tvDirBrowser_KeyUp", main.Form.tvDirBrowser, New KeyEventArgs(Keys.Enter))
            Assert.That(main.Dialogs.Showed("E99"), [Is].True)
            Assert.That(main.LaysOut(), [Is].True)
        End Using
    End Sub

    <Test>
    Public Sub FileInfoAndHistory_AFileListsItsVersionsWithCommentsAndEditors()
        Using main As New MainWindow(setup:=AddressOf History)
            main.SelectFile("rep.txt")
            Assert.That(main.Form.lblFileInfo.Text, [Is].EqualTo("rep.txt" & vbLf & "（最終更新者名：yamada）" & vbLf & vbLf))
            Dim history As List(Of String) = main.Form.lvRirekiFileView.Items.Cast(Of ListViewItem)() _
                .Select(Function(i) i.SubItems(1).Text & "|" & i.SubItems(2).Text & "|" & i.SubItems(4).Text & "|" & i.SubItems(5).Text).ToList()
            ' The history list runs newest first, with sizes 9, 5 and 2. Comments and editors
            ' appear one place later than their management rows: rep.txt shows rep_002's row,
            ' rep_002 shows rep_001's, and the oldest file gets the (オリジナル) label with no editor.
            Assert.That(history, [Is].EqualTo({"rep.txt|9|修正|yamada", "rep_002.txt|5|初版|suzuki", "rep_001.txt|2|(オリジナル)|"}))

            main.Form.lvRirekiFileView.Items(1).Selected = True
            main.Run("lvRirekiFileView_Click", main.Form.lvRirekiFileView, EventArgs.Empty)
            ' Choosing a history row shows that file's info with its comment below.
            Assert.That(main.Form.lblFileInfo.Text, [Is].EqualTo("rep_002.txt" & vbLf & " （最終更新者名：suzuki）" & vbLf & vbLf & "コメント：" & vbLf & "初版" & vbLf))
        End Using
    End Sub

    <Test>
    Public Sub ViewOnly_DownloadsTheFileOrAHistoryFileAndHandsItToTheSystem()
        Using main As New MainWindow(setup:=AddressOf History)
            Dim target As String = Path.Combine(TestEnv.InstallRoot, "view-rep.txt")
            main.SelectFile("rep.txt")
            ' ChooseFile types the target path into the save dialog that View opens, so the
            ' download lands where the test can read it.
            main.Dialogs.ChooseFile(target)
            main.Click(main.Form.tsmSousa_View)
            Assert.That(File.ReadAllText(target), [Is].EqualTo("version 3"))

            Dim old As String = Path.Combine(TestEnv.InstallRoot, "view-rep_001.txt")
            ' The history list takes the focus so that View uses its selection, the oldest file
            ' here, instead of the main list's.
            main.Form.lvRirekiFileView.Focus()
            main.Form.lvRirekiFileView.Items(2).Selected = True
            main.Dialogs.ChooseFile(old)
            main.Click(main.Form.tsmSousa_View)
            Assert.That(File.ReadAllText(old), [Is].EqualTo("v1"))
        End Using
    End Sub

    <Test>
    Public Sub ViewOnly_Refusals_NothingSelectedFolderOwnCheckOutAndCautionExtension()
        Using main As New MainWindow(setup:=Sub(ftp, root)
                                                 History(ftp, root)
                                                 TestEnv.PutText(ftp, root, "tool.exe", "x")
                                                 ' The management file is put again with one row that
                                                 ' marks rep.txt as checked out, third field 1, by
                                                 ' the same user the program runs as.
                                                 TestEnv.PutManagement(ftp, root, "1|0|1|/root/rep.txt|yamada|2026/12/15 10:00:00||yamada")
                                             End Sub)
            main.Form.lvFileView.Focus()
            main.Form.lvFileView.SelectedItems.Clear()
            main.Click(main.Form.tsmSousa_View)
            main.SelectFile("sub")
            main.Click(main.Form.tsmSousa_View)
            main.SelectFile("rep.txt")
            main.Click(main.Form.tsmSousa_View)
            main.SelectFile("tool.exe")
            main.Dialogs.Reply(DialogResult.No)
            main.Click(main.Form.tsmSousa_View)
            ' Refusals in order: nothing selected, a folder, the user's own checked-out file, then
            ' the .exe file after the No answer queued for it.
            Assert.That(main.Dialogs.Messages, [Is].EqualTo({MyConst.MsAcc.E03, MyConst.MsAcc.E31, MyConst.MsAcc.E33, MyConst.MsAcc.S05}))
        End Using
    End Sub

    <Test>
    Public Sub Search_ListsMatchesUnderTheFolderAndSelectShowsTheFile()
        Using main As New MainWindow(setup:=AddressOf History)
            main.Click(main.Form.tsmSousa_Search)
            Dim search As FileMgr.frmFileSearch = Application.OpenForms.OfType(Of FileMgr.frmFileSearch)().Single()
            ' "." matches every name with a dot. The descending sort by name puts rep.txt ahead of
            ' b.txt and a.txt.
            search.txtFileName.Text = "."
            search.btnSearch.PerformClick()
            Application.DoEvents()
            search.dgvList.Sort(search.dgvList.Columns(0), System.ComponentModel.ListSortDirection.Descending)
            search.dgvList.Rows(0).Selected = True
            search.btnSelect.PerformClick()
            Assert.That(main.Form.lvFileView.SelectedItems(0).SubItems(1).Text, [Is].EqualTo("rep.txt"))
            ' Select with no row chosen gives E99, and the menu and the file list must stay
            ' enabled afterwards.
            search.dgvList.ClearSelection()
            search.btnSelect.PerformClick()
            Assert.That(main.Dialogs.Showed("E99") AndAlso main.Form.msMenuBar.Enabled AndAlso main.Form.lvFileView.Enabled, [Is].True)
            main.Dialogs.Messages.Clear()

            ' "B." finds b.txt, so this search ignores case, unlike GetDirListForExist. It reports
            ' the file's folder in the second column.
            search.txtFileName.Text = "B."
            search.btnSearch.PerformClick()
            Application.DoEvents()
            Dim found As List(Of String) = search.dgvList.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value) & "|" & CStr(r.Cells(1).Value)).ToList()
            Assert.That(found, [Is].EqualTo({"b.txt|/root/sub"}))

            search.dgvList.Rows(0).Selected = True
            search.btnSelect.PerformClick()
            Assert.That(main.Form.SelectedDir(), [Is].EqualTo("/root/sub"))
            Assert.That(main.Form.lvFileView.SelectedItems(0).SubItems(1).Text, [Is].EqualTo("b.txt"))

            ' An empty name gives E27, and a name with no match gives S02.
            search.txtFileName.Text = ""
            search.btnSearch.PerformClick()
            search.txtFileName.Text = "none"
            search.btnSearch.PerformClick()
            Assert.That(main.Dialogs.Messages, [Is].EqualTo({MyConst.MsAcc.E27, MyConst.MsAcc.S02}))

            search.btnClose.PerformClick()
            main.Click(main.Form.tsmSousa_Search)
            ' After Close, opening the search again leaves exactly one search form.
            Assert.That(Application.OpenForms.OfType(Of FileMgr.frmFileSearch)().Count(), [Is].EqualTo(1))
            Application.OpenForms.OfType(Of FileMgr.frmFileSearch)().Single().btnClose.PerformClick()
        End Using
    End Sub

    ''' <summary>Rename as the user does it: Q10, frmNameInput, then the given answers.</summary>
    Private Shared Function Rename(ByVal main As MainWindow, ByVal fileName As String, ByVal newName As String, ParamArray answers() As DialogResult) As Boolean
        ' Answers are queued in the order the dialogs appear: OK for Q10, then the name input,
        ' then any extra answers. OK is clicked through BeginInvoke so the click comes after the
        ' dialog has finished opening.
        main.SelectFile(fileName)
        main.Dialogs.Reply(DialogResult.OK)
        main.Dialogs.Answer(Of FileMgr.frmNameInput)(Sub(f)
                                                         f.txtInputName.Text = newName
                                                         f.BeginInvoke(New MethodInvoker(AddressOf f.btnOk.PerformClick))
                                                     End Sub)
        For Each answer As DialogResult In answers
            main.Dialogs.Reply(answer)
        Next
        main.Click(main.Form.tsmFile_ReName)
        ' Done is True only when every queued answer was used, that is, the flow reached each
        ' dialog expected.
        Return main.Dialogs.Done
    End Function

    <Test>
    Public Sub Rename_RenamesTheFileAndItsHistoryOnTheServerAndInTheManagementFile()
        Using main As New MainWindow(setup:=Sub(ftp, root)
                                                 History(ftp, root)
                                                 TestEnv.PutText(ftp, root, "myrep.txt", "m")
                                                 TestEnv.PutManagement(ftp, root, "1|0|0|/root/rep.txt||||yamada", "1|1|0|/root/rep_001.txt|||初版|suzuki", "1|2|0|/root/rep_002.txt|||修正|yamada", "2|0|0|/root/myrep.txt||||yamada")
                                             End Sub)
            ' The history files and the management rows are renamed along with the file.
            ' myrep.txt, whose name ends in "rep.txt" and which sits in group 2, must stay as it
            ' is.
            Assert.That(Rename(main, "rep.txt", "報告.txt"), [Is].True)
            Assert.That(main.Dialogs.Messages.Last(), [Is].EqualTo(MyConst.MsAcc.S01))
            Assert.That(TestEnv.ServerFiles(main.Root), [Is].EquivalentTo({"sub", "a.txt", "myrep.txt", "報告.txt", "報告_001.txt", "報告_002.txt"}))
            Using ftp As clsBasp21FtpRequest = TestEnv.Connect()
                Dim manage As DataTable = clsManage.GetManagementFile(ftp, main.Root & "/ManagementFile.csv", TestEnv.InstallRoot & "\Temp\check.csv")
                Assert.That(manage.Rows.Cast(Of DataRow)().Select(Function(r) r("colFilePath")), [Is].EquivalentTo({"/root/報告.txt", "/root/報告_001.txt", "/root/報告_002.txt", "/root/myrep.txt"}))
                ' The management lock must be gone once the rename completes.
                Assert.That(ftp.GetDirListForExist(main.Root, "ManagementFileLock.txt"), [Is].False)
            End Using
            Assert.That(main.Rows().Select(Function(r) r.Split("|"c)(1)), [Is].EqualTo({"sub", "a.txt", "myrep.txt", "報告.txt"}))

            ' a.txt has no management row and is still renamed.
            Assert.That(Rename(main, "a.txt", "c.txt"), [Is].True)
            Assert.That(main.Rows().Select(Function(r) r.Split("|"c)(1)), [Is].EqualTo({"sub", "c.txt", "myrep.txt", "報告.txt"}))
        End Using
    End Sub

    <Test>
    Public Sub Rename_InAFolderWhosePathHoldsTheStartPath_RenamesThere()
        Dim inner As String = Nothing
        Using main As New MainWindow(setup:=Sub(ftp, root)
                                                 ' The inner folder's path repeats the root's last
                                                 ' segment. For a root of "/a/b" it would be
                                                 ' "/a/b/tests/bx", so the start-path text appears
                                                 ' again inside the path.
                                                 inner = root & "/tests/" & root.Split("/"c)(2) & "x"
                                                 ftp.CreateDir(root & "/tests")
                                                 ftp.CreateDir(inner)
                                                 TestEnv.PutText(ftp, inner, "a.txt", "a")
                                                 TestEnv.PutManagement(ftp, root)
                                             End Sub)
            ' Both folders are clicked open, one after the other, before the rename.
            Dim node As TreeNode = main.Form.tvDirBrowser.Nodes(0).Nodes(0)
            main.Form.RaiseEvent_NodeClick(New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, 0, 0))
            main.Form.RaiseEvent_NodeClick(New TreeNodeMouseClickEventArgs(node.Nodes(0), MouseButtons.Left, 1, 0, 0))
            Assert.That(Rename(main, "a.txt", "b.txt"), [Is].True)
            Assert.That(main.Dialogs.Messages.Last(), [Is].EqualTo(MyConst.MsAcc.S01))
            Assert.That(main.Rows().Select(Function(r) r.Split("|"c)(1)), [Is].EqualTo({"b.txt"}))
        End Using
    End Sub

    <Test>
    Public Sub Rename_AFileWithoutExtension_RenamesItsHistory_AHistoryNameWithoutSuffixFailsButReleasesTheLock()
        Using main As New MainWindow(setup:=Sub(ftp, root)
                                                 ' README has no extension, and its history file is
                                                 ' README_001 in the same group. a.txt's history file
                                                 ' in group 2 is old.txt, which carries no _nnn
                                                 ' suffix.
                                                 TestEnv.PutText(ftp, root, "README", "2")
                                                 TestEnv.PutText(ftp, root, "README_001", "1")
                                                 TestEnv.PutText(ftp, root, "a.txt", "2")
                                                 TestEnv.PutText(ftp, root, "old.txt", "1")
                                                 TestEnv.PutManagement(ftp, root, "1|0|0|/root/README||||yamada", "1|1|0|/root/README_001||||yamada", "2|0|0|/root/a.txt||||yamada", "2|1|0|/root/old.txt||||yamada")
                                             End Sub)
            Assert.That(Rename(main, "README", "NOTES"), [Is].True)
            Assert.That(main.Dialogs.Messages.Last(), [Is].EqualTo(MyConst.MsAcc.S01))
            Rename(main, "a.txt", "b.txt")
            ' The rename of a.txt fails with E99 and leaves both a.txt and old.txt under their old
            ' names, but it still releases the lock.
            Assert.That(main.Dialogs.Messages.Last(), Does.StartWith(MyConst.MsAcc.E99))
            Assert.That(TestEnv.ServerFiles(main.Root), [Is].EquivalentTo({"NOTES", "NOTES_001", "a.txt", "old.txt"}))
            Using ftp As clsBasp21FtpRequest = TestEnv.Connect()
                Assert.That(ftp.GetDirListForExist(main.Root, "ManagementFileLock.txt"), [Is].False)
            End Using
        End Using
    End Sub

    <Test>
    Public Sub Rename_Refusals_CheckedOutOtherExtensionUnchangedAndTakenNames()
        Using main As New MainWindow(setup:=Sub(ftp, root)
                                                 TestEnv.PutText(ftp, root, "a.txt", "a")
                                                 TestEnv.PutText(ftp, root, "b.txt", "b")
                                                 TestEnv.PutText(ftp, root, "out.txt", "o")
                                                 TestEnv.PutManagement(ftp, root, "1|0|1|/root/out.txt|suzuki|2026/12/15 10:00:00||suzuki")
                                             End Sub)
            ' A file checked out by another user is refused with E38 before any question is asked.
            main.SelectFile("out.txt")
            main.Click(main.Form.tsmFile_ReName)
            Assert.That(main.Dialogs.Messages.Last(), [Is].EqualTo(MyConst.MsAcc.E38))
            ' A new extension raises Q11, and Cancel stops the rename there.
            Rename(main, "a.txt", "a.doc", DialogResult.Cancel)
            Assert.That(main.Dialogs.Messages.Last(), [Is].EqualTo(MyConst.MsAcc.Q11))
            ' A new name without the extension ends with E44.
            Rename(main, "a.txt", "a")
            Assert.That(main.Dialogs.Messages.Last(), [Is].EqualTo(MyConst.MsAcc.E44))
            ' A name already taken in the folder ends with E47.
            Rename(main, "a.txt", "b.txt")
            Assert.That(main.Dialogs.Messages.Last(), [Is].EqualTo(MyConst.MsAcc.E47))
            ' With the tree focused, renaming is refused with E22, and after all refusals the list
            ' is unchanged.
            main.Form.tvDirBrowser.Focus()
            main.Click(main.Form.tsmFile_ReName)
            Assert.That(main.Dialogs.Messages.Last(), [Is].EqualTo(MyConst.MsAcc.E22))
            Assert.That(main.Rows().Select(Function(r) r.Split("|"c)(1)), [Is].EqualTo({"a.txt", "b.txt", "out.txt"}))
        End Using
    End Sub

    <Test>
    Public Sub VersionInfo_ShowsVersionAndCopyrightClosesAndOpensAgain()
        Using main As New MainWindow(connect:=False)
            main.Click(main.Form.tsmHelp_VersionInfo)
            Dim info As FileMgr.frmVersionInfo = Application.OpenForms.OfType(Of FileMgr.frmVersionInfo)().Single()
            ' The version label is "Ver. " plus the program assembly's version plus "β".
            Assert.That(info.lblAppVersion.Text, [Is].EqualTo("Ver. " & GetType(FileMgr.frmMain).Assembly.GetName().Version.ToString() & "β"))
            Assert.That(info.lblCredit.Text, Does.StartWith("Copyright"))
            Assert.That(info.PictureBox1.Image, [Is].Not.Null)
            info.btnExit.PerformClick()
            ' The window must open again after being closed once.
            main.Click(main.Form.tsmHelp_VersionInfo)
            Application.OpenForms.OfType(Of FileMgr.frmVersionInfo)().Single().btnExit.PerformClick()
        End Using
    End Sub

    <Test>
    Public Sub HelpAndReport_HandThePagesToTheSystem_OrTheStatusLineSaysWhyNot()
        Using main As New MainWindow(connect:=False)
            ' Each item either hands its page to the system or writes the reason to the status
            ' line. Either way the status text is set, and no message box appears.
            For Each item As ToolStripMenuItem In {main.Form.tsmHelp_Help, main.Form.tsmHelp_Report}
                main.Form.tssProcessInfo.Text = ""
                main.Click(item)
                Assert.That(main.Form.tssProcessInfo.Text, [Is].Not.Empty)
            Next
            Assert.That(main.Dialogs.Messages, [Is].Empty)
        End Using
    End Sub

    <Test>
    Public Sub Exit_AsksQ13_CancelKeepsTheWindow_OkSavesTheFolderForTheNextStart()
        Using main As New MainWindow(setup:=AddressOf History)
            ' Opening sub first makes it the folder saved at exit.
            main.Form.RaiseEvent_NodeClick(New TreeNodeMouseClickEventArgs(main.Form.tvDirBrowser.Nodes(0).Nodes(0), MouseButtons.Left, 1, 0, 0))
            main.Dialogs.Reply(DialogResult.Cancel)
            main.Click(main.Form.tsmSousa_Exit)
            Assert.That(main.Form.IsDisposed, [Is].False)
            main.Dialogs.Reply(DialogResult.OK)
            ' Cancel on Q13 keeps the window open. OK closes it, writes "/root/sub" to
            ' Temp/darPath and removes the Temp copy of the management file.
            main.Click(main.Form.tsmSousa_Exit)
            Assert.That(main.Dialogs.Messages, [Is].EqualTo({MyConst.MsAcc.Q13, MyConst.MsAcc.Q13}))
            Assert.That(main.Form.IsDisposed, [Is].True)
            Assert.That(File.ReadAllText(TestEnv.InstallRoot & "/Temp/darPath"), [Is].EqualTo("/root/sub"))
            Assert.That(File.Exists(TestEnv.InstallRoot & "/Temp/ManagementFile.csv"), [Is].False)
        End Using

        Using again As New MainWindow(setup:=AddressOf History)
            File.WriteAllText(TestEnv.InstallRoot & "/Temp/darPath", "/root/sub")
            ' getInitialDarPath reads the saved folder, and InitialDar opens it, as the next start
            ' does.
            again.Run("InitialDar", again.Run("getInitialDarPath"))
            Assert.That(again.Form.SelectedDir(), [Is].EqualTo("/root/sub"))
            Assert.That(again.Rows().Select(Function(r) r.Split("|"c)(1)), [Is].EqualTo({"b.txt"}))
        End Using
    End Sub

    <Test>
    Public Sub Exit_WithOwnCheckOuts_AsksQ08()
        ' A file checked out by the current user turns the exit question into Q08 instead of Q13.
        Using main As New MainWindow(setup:=Sub(ftp, root) TestEnv.PutManagement(ftp, root, "1|0|1|/root/a.txt|yamada|2026/12/15 10:00:00||yamada"))
            main.Dialogs.Reply(DialogResult.Cancel)
            main.Click(main.Form.tsmSousa_Exit)
            Assert.That(main.Dialogs.Messages, [Is].EqualTo({MyConst.MsAcc.Q08}))
        End Using
    End Sub

End Class
