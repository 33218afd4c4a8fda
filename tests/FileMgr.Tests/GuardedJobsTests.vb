''' <summary>
''' The guarded jobs call LicenseCheck first; without a licence code they stop there, and that stays
''' so. Each test here begins behind the check: it drives the frmMain members the handler runs
''' after it, in the handler's order, against the real server, and checks what the server and
''' ManagementFile.csv then hold. Then the two new dialogs' rules, as the handlers use them.
''' </summary>
<TestFixture>
Public Class GuardedJobsTests

    ''' <summary>
    ''' Builds a path in the install root's Temp folder, where the handlers write lock files,
    ''' ManagementFile.csv and dated working copies. The tests find those files under the same
    ''' names.
    ''' </summary>
    Private Shared Function Temp(ByVal name As String) As String
        Return TestEnv.InstallRoot & "\Temp\" & name
    End Function

    ''' <summary>
    ''' Reads one column of the first dtConfig row as text, so paths and the user name match what
    ''' the form loaded rather than literals. It fails if dtConfig has no rows.
    ''' </summary>
    Private Shared Function Config(ByVal main As MainWindow, ByVal column As DataColumn) As String
        Return main.Form._Ds.dtConfig.Rows(0)(column).ToString()
    End Function

    ''' <summary>
    ''' Downloads ManagementFile.csv again over a separate connection and joins each row's fields
    ''' with "|", e.g. "1|0|0|/root/a.txt||||yamada", so assertions check what the server holds, not
    ''' the form's in-memory table.
    ''' </summary>
    Private Shared Function Manage(ByVal main As MainWindow) As List(Of String)
        Using ftp As clsBasp21FtpRequest = TestEnv.Connect()
            Dim dt As DataTable = clsManage.GetManagementFile(ftp, main.Root & "/ManagementFile.csv", Temp("check.csv"))
            Return dt.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray)).ToList()
        End Using
    End Function

    ''' <summary>A management row of the current file, as the handlers rewrite it.</summary>
    Private Shared Sub ReplaceRow(ByVal main As MainWindow, ByVal filePath As String, ByVal lockFlag As String, ByVal lockUser As String, ByVal checkOutDate As String, ByVal updateUser As String)
        ' Finds the row by filePath as the table's key and keeps its first two fields, the
        ' management and history codes. It sets the lock fields, an empty comment and the updater,
        ' then swaps the row in. A path that is not a key leaves before as Nothing and the copy
        ' throws. The replacement is appended after the other rows rather than put back in place.
        With main.Form._Ds.dtManage
            Dim before As FileMgr.Ds.dtManageRow = CType(.Rows.Find(filePath), FileMgr.Ds.dtManageRow)
            Dim row As DataRow = .NewdtManageRow()
            row.ItemArray = {before(0), before(1), lockFlag, filePath, lockUser, checkOutDate, String.Empty, updateUser}
            .Rows.Remove(before)
            .Rows.Add(row)
        End With
    End Sub

    <Test>
    Public Sub GuardedHandlers_StartedAsTheUserStartsThem_StopAtTheLicenceCheck()
        ' Only a.txt is put on the server, so every handler has a real file to act on and any
        ' change to the server would show against the snapshot taken next.
        Using main As New MainWindow(setup:=Sub(ftp, root) TestEnv.PutText(ftp, root, "a.txt", "a"))
            Dim before As List(Of String) = TestEnv.ServerFiles(main.Root)
            ' All seven guarded menu items are clicked the way the user clicks them, each after
            ' the same selection.
            For Each item As ToolStripItem In {main.Form.tsmFile_UpLoad, main.Form.tsmFile_FolderAdd, main.Form.tsmFile_Delete,
                                               main.Form.tsmSousa_CheckOut, main.Form.tsmSousa_CheckIn,
                                               main.Form.tsmSousa_CheckOutCancel, main.Form.tsmSousa_CheckOutCancelAttack}
                ' The file is selected again before each click so every handler starts from the
                ' same selected item.
                main.SelectFile("a.txt")
                ' Cleared per item, so the count below measures only the messages this one click
                ' raised.
                main.Dialogs.Messages.Clear()
                main.Click(item)
                Assert.That(main.Dialogs.Messages.Count, [Is].EqualTo(1), item.Name)
                ' The single message must start with E99 or E39, the texts the licence check
                ' shows. The item's name is the failure text, so a failing run names the menu
                ' item.
                Assert.That(main.Dialogs.Messages(0), Does.StartWith(MyConst.MsAcc.E99).Or.StartWith(MyConst.MsAcc.E39), item.Name)
            Next
            ' The drop path needs a file that really exists on disk, so one is written under the
            ' install root.
            Dim dropped As String = Path.Combine(TestEnv.InstallRoot, "drop.txt")
            File.WriteAllText(dropped, "d")
            main.Dialogs.Messages.Clear()
            ' The drop handler is run with FileDrop data as a drop onto the file list would
            ' deliver it.
            main.Run("lvFileView_DragDrop", main.Form.lvFileView, New DragEventArgs(New DataObject(DataFormats.FileDrop, {dropped}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
            Assert.That(main.Dialogs.Messages.Count, [Is].EqualTo(1))
            ' The server listing equals the one taken before any click, so none of the eight entry
            ' points uploaded, deleted or created anything.
            Assert.That(TestEnv.ServerFiles(main.Root), [Is].EqualTo(before))
        End Using
    End Sub

    <Test>
    Public Sub NewUpload_HoldsTheUploadLockInTheInitialFolderWhileTheFileGoesUp()
        Using main As New MainWindow(setup:=Sub(ftp, root) TestEnv.PutText(ftp, root, "a.txt", "a"))
            ' A non-ASCII file name, so the upload and the listing are exercised with such names
            ' end to end.
            Dim picked As String = Path.Combine(TestEnv.InstallRoot, "pick", "新規.txt")
            Directory.CreateDirectory(Path.GetDirectoryName(picked))
            File.WriteAllText(picked, "new")
            ' The upload lock lives in the folder named by colFtpDefFilePath. The target folder is
            ' colFtpDefPath plus "/" and the selected tree node's file path.
            Dim lockPath As String = Config(main, main.Form._Ds.dtConfig.colFtpDefFilePathColumn)
            Dim selectPath As String = Config(main, main.Form._Ds.dtConfig.colFtpDefPathColumn) & "/" & main.Form._SelectNodeFile
            Dim holder As String = String.Empty
            Using ftp As New clsBasp21FtpRequest
                main.Form.FtpConnect(ftp)
                ' The lock must be absent before the test takes it; holder is filled by reference
                ' only when a lock is found.
                Assert.That(clsManage.IsExistUpLockFile(ftp, lockPath, Temp("NewUploadLock.txt"), holder), [Is].False)
                main.Run("CreateUpLockFile", Temp("NewUploadLock.txt"))
                ' CreateUpLockFile only writes the local file; the lock is held only once this
                ' upload puts it in lockPath.
                Assert.That(ftp.ExecUpLoad(lockPath, Temp("NewUploadLock.txt")), [Is].True)
                ' Finding the lock at main.Root shows the configured lock folder is the root here.
                ' The holder read from it must be the configured user after Trim, so surrounding
                ' whitespace in the lock text does not matter.
                Assert.That(clsManage.IsExistUpLockFile(ftp, main.Root, Temp("held.txt"), holder), [Is].True)
                Assert.That(holder.Trim(), [Is].EqualTo("yamada"))
                ' a.txt is present and the picked name is absent, so this is a new upload, not an
                ' overwrite of an existing name.
                Assert.That(ftp.GetDirListForExist(selectPath, "a.txt"), [Is].True)
                Assert.That(ftp.GetDirListForExist(selectPath, "新規.txt"), [Is].False)
                Assert.That(ftp.ExecUpLoad(selectPath, picked), [Is].True)
                ' The lock is removed after the file is up and before the list is refreshed, in
                ' the handler's order.
                clsManage.RemoveUpLockFile(ftp, lockPath)
                ' The list is rebuilt from a fresh server listing of the selected folder, passed
                ' straight to SetFileView.
                main.Run("SetFileView", main.Run("GetFtpServerList", main.Form.SelectedDir(), True, ftp))
            End Using
            Assert.That(TestEnv.ServerFiles(main.Root), [Is].EquivalentTo({"a.txt", "新規.txt"}))
            ' The second "|" field of each list row is the file name; both names must show after
            ' the refresh.
            Assert.That(main.Rows().Select(Function(r) r.Split("|"c)(1)), [Is].EquivalentTo({"a.txt", "新規.txt"}))
        End Using
    End Sub

    <Test>
    Public Sub NewFolder_MakesTheFolderWhereTheTreePointsAndShowsIt()
        Using main As New MainWindow()
            ' Unlike the upload target, the folder path joins colFtpDefPath and the selected
            ' directory with no separator between them.
            Dim rtnPath As String = Config(main, main.Form._Ds.dtConfig.colFtpDefPathColumn) & main.Form.SelectedDir()
            Dim input As New FileMgr.frmNameInput With {.OptionMode = FileMgr.frmNameInput._OPTION.FOLDER, .UmeChar = main.Form.SelectedDir()}
            ' The answer runs once the dialog is shown. BeginInvoke defers the OK click until
            ' ShowDialog's message loop is running, so ShowDialog returns OK instead of blocking.
            main.Dialogs.Answer(Of FileMgr.frmNameInput)(Sub(f)
                                                             f.txtInputName.Text = "資料"
                                                             f.BeginInvoke(New MethodInvoker(AddressOf f.btnOk.PerformClick))
                                                         End Sub)
            Assert.That(input.ShowDialog(), [Is].EqualTo(DialogResult.OK))
            Using ftp As New clsBasp21FtpRequest
                main.Form.FtpConnect(ftp)
                ' The name returned by the dialog is checked absent, created, then checked
                ' present, so the test sees the creation itself.
                Assert.That(ftp.GetDirListForExist(rtnPath, input.ReturnName), [Is].False)
                Assert.That(ftp.CreateDir(rtnPath & "/" & input.ReturnName), [Is].True)
                Assert.That(ftp.GetDirListForExist(rtnPath, input.ReturnName), [Is].True)
                main.Run("SetFileView", main.Run("GetFtpServerList", rtnPath, True, ftp))
                ' The new folder's tree node is found by its full path as key, searched at every
                ' level. Index 0 throws if the refresh added no such node.
                Dim node As TreeNode = main.Form.tvDirBrowser.Nodes.Find(rtnPath, True)(0)
                ' The node click, history view and file info follow in the order the handler runs
                ' them after creating the folder.
                main.Form.RaiseEvent_NodeClick(New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 0, 0, 0))
                main.Run("SetRirekiFileView")
                main.Run("SetFileInfo", 0)
            End Using
            ' The root node's only child is the new folder.
            Assert.That(main.Form.tvDirBrowser.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text), [Is].EqualTo({"資料"}))
            ' The list holds just the new folder, with a leading space in its first field and its
            ' other fields empty.
            Assert.That(main.Rows(), [Is].EqualTo({" |資料|||||"}))
        End Using
    End Sub

    <Test>
    Public Sub DeleteFile_RemovesTheFileAndItsHistoryUnderTheManagementLock()
        ' rep.txt and its history rep_001.txt share management code 1. myrep.txt has code 2 and a
        ' similar name, so it shows that deletion matches by code, not by name.
        Using main As New MainWindow(setup:=Sub(ftp, root)
                                                 TestEnv.PutText(ftp, root, "rep.txt", "3")
                                                 TestEnv.PutText(ftp, root, "rep_001.txt", "1")
                                                 TestEnv.PutText(ftp, root, "myrep.txt", "k")
                                                 TestEnv.PutManagement(ftp, root, "1|0|0|/root/rep.txt||||yamada", "1|1|0|/root/rep_001.txt|||初版|yamada", "2|0|0|/root/myrep.txt||||yamada")
                                             End Sub)
            Dim startPath As String = Config(main, main.Form._Ds.dtConfig.colFtpDefPathColumn)
            Using ftp As New clsBasp21FtpRequest
                main.Form.FtpConnect(ftp)
                ' The management lock must be free; it is then written and uploaded before the
                ' table is touched.
                Assert.That(clsManage.IsExistLockFile(ftp, main.Root, Temp("ManagementFileLock.txt"), ""), [Is].False)
                main.Run("CreateLockFile")
                Assert.That(ftp.ExecUpLoad(main.Root, Temp("ManagementFileLock.txt")), [Is].True)
                ' The table is cleared and reloaded after the lock is taken, so the rows deleted
                ' are those on the server under the lock.
                main.Form._Ds.dtManage.Clear()
                main.Run("GetDsManage", ftp)
                With main.Form._Ds.dtManage
                    Dim rows() As DataRow = .Select(.colFilePathColumn.ColumnName & " = '/root/rep.txt'")
                    ' The selected file's management code picks every row sharing it: here rep.txt
                    ' with history code 0 and rep_001.txt with history code 1.
                    rows = .Select(.colManagementCodeColumn.ColumnName & " = " & rows(0)(.colManagementCodeColumn).ToString())
                    ' At least one row with a non-zero history code is required, the case where
                    ' the handler warns with Q06 before deleting history.
                    Assert.That(rows.Any(Function(r) r(.colHistoryCodeColumn).ToString() <> "0"), [Is].True, "Q06 for a file with history")
                    For Each row As DataRow In rows
                        Dim filePath As String = row(.colFilePathColumn).ToString()
                        .Rows.Remove(.Rows.Find(filePath))
                        ' filePath already starts with "/root/", so it is joined to startPath with
                        ' no separator to reach the server file.
                        Assert.That(ftp.ExecRemove(startPath & filePath), [Is].True)
                    Next
                End With
                ' The shortened table is written to Temp\ManagementFile.csv and uploaded before
                ' the lock is removed, so the CSV is replaced only while the lock is held.
                main.Run("CreateManageFile")
                Assert.That(ftp.ExecUpLoad(main.Root, Temp("ManagementFile.csv")), [Is].True)
                clsManage.RemoveLockFile(ftp, main.Root)
                main.Run("SetFileView", main.Run("GetFtpServerList", main.Form.SelectedDir(), True, ftp))
            End Using
            Assert.That(TestEnv.ServerFiles(main.Root), [Is].EqualTo({"myrep.txt"}))
            ' Only the code 2 row survives in the server CSV.
            Assert.That(Manage(main), [Is].EqualTo({"2|0|0|/root/myrep.txt||||yamada"}))
            Assert.That(main.Rows().Select(Function(r) r.Split("|"c)(1)), [Is].EqualTo({"myrep.txt"}))
        End Using
    End Sub

    <Test>
    Public Sub CheckOut_LocksTheRowAndDownloadsTheFileIntoADatedTempFolder()
        Using main As New MainWindow(setup:=Sub(ftp, root)
                                                 TestEnv.PutText(ftp, root, "a.txt", "original")
                                                 TestEnv.PutManagement(ftp, root, "1|0|0|/root/a.txt||||suzuki")
                                             End Sub)
            Dim startPath As String = Config(main, main.Form._Ds.dtConfig.colFtpDefPathColumn)
            Dim lockFile As String = Temp("ManagementFileLock.txt")
            Using ftp As New clsBasp21FtpRequest
                main.Form.FtpConnect(ftp)
                main.Form._Ds.dtManage.Clear()
                main.Run("GetDsManage", ftp)
                main.Run("SetFileView", main.Run("GetFtpServerList", main.Form.SelectedDir(), True, ftp))
                ' Column 4 is the lock user; it must be empty, meaning no one else has the file
                ' checked out (the Q03 case).
                Assert.That(main.Form.lvFileView.Items(0).SubItems(4).Text, [Is].Empty, "no other user's check-out (Q03)")
                Assert.That(clsManage.IsExistLockFile(ftp, main.Root, lockFile, ""), [Is].False)
                main.Run("CreateLockFile")
                Assert.That(ftp.ExecUpLoad(main.Root, lockFile), [Is].True)
                main.Form._Ds.dtManage.Clear()
                main.Run("GetDsManage", ftp)
                ' SelectedFile returns the key path of the selected item, "/root/a.txt" here,
                ' which ReplaceRow looks up.
                Dim fileName As String = CStr(main.Run("SelectedFile", "a.txt"))
                ' The check-out date text becomes the folder name: "2026/12/15 10:00:00" loses
                ' "/", " " and ":" to give "20261215100000".
                Dim checkOutDate As String = DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss")
                ' Lock flag "1" and the check-out user are set, while the updater stays suzuki;
                ' checking out does not change the updater.
                ReplaceRow(main, fileName, "1", "yamada", checkOutDate, "suzuki")
                Dim dated As String = checkOutDate.Replace("/", "").Replace(" ", "").Replace(":", "")
                ' The CSV is built locally before the download but uploaded only after it.
                main.Run("CreateManageFile")
                Directory.CreateDirectory(Temp(dated))
                Assert.That(ftp.ExecDownLoad(startPath & fileName, Temp(dated & "\a.txt")), [Is].True)
                Assert.That(ftp.ExecUpLoad(main.Root, Temp("ManagementFile.csv")), [Is].True)
                main.Run("ReNameDsManage")
                clsManage.RemoveLockFile(ftp, main.Root)
                main.Run("SetFileView", main.Run("GetFtpServerList", main.Form.SelectedDir(), True, ftp))
                ' The working copy in the dated folder has the server's content.
                Assert.That(File.ReadAllText(TestEnv.InstallRoot & "/Temp/" & dated & "/a.txt"), [Is].EqualTo("original"))
                ' Field order is code, history code, lock flag, path, lock user, check-out date,
                ' comment and updater.
                Assert.That(Manage(main), [Is].EqualTo({"1|0|1|/root/a.txt|yamada|" & checkOutDate & "||suzuki"}))
                ' Column 2 is the size: 8 is the length of "original".
                Assert.That(main.Rows(), [Is].EqualTo({"|a.txt|8|" & main.Form.lvFileView.Items(0).SubItems(3).Text & "|yamada|" & checkOutDate & "||suzuki"}))
                ' The management lock is gone once the check-out is done.
                Assert.That(clsManage.IsExistLockFile(ftp, main.Root, lockFile, ""), [Is].False)
            End Using
        End Using
    End Sub

    ''' <summary>a.txt checked out by userName at 2026/12/15 10:00:00, its working copy edited locally.</summary>
    Private Shared Function CheckedOut(ByVal userName As String) As Action(Of clsBasp21FtpRequest, String)
        ' Builds a server setup where a.txt is locked by userName with the date "2026/12/15
        ' 10:00:00". The matching local folder 20261215100000 holds an edited copy that differs
        ' from the server's "original".
        Return Sub(ftp, root)
                   TestEnv.PutText(ftp, root, "a.txt", "original")
                   TestEnv.PutManagement(ftp, root, "1|0|1|/root/a.txt|" & userName & "|2026/12/15 10:00:00||suzuki")
                   Directory.CreateDirectory(TestEnv.InstallRoot & "/Temp/20261215100000")
                   File.WriteAllText(TestEnv.InstallRoot & "/Temp/20261215100000/a.txt", "edited")
               End Sub
    End Function

    <Test>
    Public Sub CheckIn_UploadsTheEditKeepsTheOldVersionAsHistoryAndUnlocks()
        Using main As New MainWindow(setup:=CheckedOut("yamada"))
            main.SelectFile("a.txt")
            Dim item As ListViewItem = main.Form.lvFileView.SelectedItems(0)
            ' The check-out date in column 5 gives the dated folder name, "20261215100000" here.
            Dim localDir As String = item.SubItems(5).Text.Replace("/", "").Replace(" ", "").Replace(":", "")
            Dim uploadName As String = String.Empty
            ' CheckFileUsing must report the copy as not in use; it fills uploadName, the name the
            ' edit is uploaded under.
            Assert.That(clsFunc.CheckFileUsing(localDir & "\a.txt", uploadName), [Is].False)
            Dim comment As New FileMgr.frmCheckIn
            main.Dialogs.Answer(Of FileMgr.frmCheckIn)(Sub(f)
                                                           f.txtComment.Text = "第2版"
                                                           f.BeginInvoke(New MethodInvoker(AddressOf f.btnOk.PerformClick))
                                                       End Sub)
            Assert.That(comment.ShowDialog(), [Is].EqualTo(DialogResult.OK))
            Dim remoteFolder As String = Config(main, main.Form._Ds.dtConfig.colFtpDefPathColumn) & main.Form.SelectedDir()
            Using ftp As New clsBasp21FtpRequest
                main.Form.FtpConnect(ftp)
                main.Form._Ds.dtManage.Clear()
                main.Run("GetDsManage", ftp)
                ' The lock user must be the configured user, so neither E12 nor E13 is raised.
                Assert.That(item.SubItems(4).Text, [Is].EqualTo("yamada"), "E12 / E13")
                main.Run("CreateLockFile")
                Assert.That(ftp.ExecUpLoad(main.Root, Temp("ManagementFileLock.txt")), [Is].True)
                main.Form._Ds.dtManage.Clear()
                main.Run("GetDsManage", ftp)
                ' The main row is unlocked and its updater becomes the user checking in.
                ReplaceRow(main, "/root/a.txt", "0", "", "", "yamada")
                With main.Form._Ds.dtManage
                    Dim history As DataRow = .NewdtManageRow()
                    ' The history row takes the same management code 1 with history code 1, the
                    ' old name with "_001", and the comment typed in the dialog.
                    history.ItemArray = {1L, 1L, "0", "/root/a_001.txt", "", "", comment.strComment, "yamada"}
                    .Rows.Add(history)
                End With
                ' The edit goes up under uploadName first, so the old a.txt is not overwritten
                ' before it is renamed to its history name. The upload then takes the name a.txt.
                Assert.That(ftp.ExecUpLoad(remoteFolder, Temp(localDir & "\" & uploadName)), [Is].True)
                Assert.That(ftp.RenameFile(remoteFolder & "/a.txt", remoteFolder & "//a_001.txt"), [Is].True)
                Assert.That(ftp.RenameFile(remoteFolder & "/" & uploadName, remoteFolder & "/a.txt"), [Is].True)
                ' A second lock is held while the CSV is swapped. The old .bak is removed without
                ' a result check, then the current CSV becomes the .bak, and the new CSV is
                ' uploaded.
                main.Run("CreateBkLockFile")
                Assert.That(ftp.ExecUpLoad(main.Root, Temp("ManagementFileLockBk.txt")), [Is].True)
                ftp.ExecRemove(main.Root & "/ManagementFile.csv.bak")
                Assert.That(ftp.RenameFile(main.Root & "/ManagementFile.csv", main.Root & "/ManagementFile.csv.bak"), [Is].True)
                main.Run("CreateManageFile")
                Assert.That(ftp.ExecUpLoad(main.Root, Temp("ManagementFile.csv")), [Is].True)
                ' The file is deleted before its folder because Directory.Delete without recursion
                ' needs the folder empty.
                File.Delete(Temp(localDir & "\" & uploadName))
                Directory.Delete(Temp(localDir))
                main.Run("ReNameDsManage")
                ' The backup lock is released before the main management lock.
                clsManage.RemoveBkLockFile(ftp, main.Root)
                clsManage.RemoveLockFile(ftp, main.Root)
                main.Run("SetFileView", main.Run("GetFtpServerList", main.Form.SelectedDir(), True, ftp))
                main.Run("SetRirekiFileView")
                ' The server copy of a.txt now has the edited text, and a_001.txt keeps the old
                ' content.
                Assert.That(TestEnv.GetText(ftp, main.Root & "/a.txt"), [Is].EqualTo("edited"))
                Assert.That(TestEnv.GetText(ftp, main.Root & "/a_001.txt"), [Is].EqualTo("original"))
            End Using
            Assert.That(Manage(main), [Is].EqualTo({"1|0|0|/root/a.txt||||yamada", "1|1|0|/root/a_001.txt|||第2版|yamada"}))
            Assert.That(TestEnv.ServerFiles(main.Root), [Is].EquivalentTo({"a.txt", "a_001.txt"}))
            ' The list shows only a.txt, though a_001.txt is on the server.
            Assert.That(main.Rows().Select(Function(r) r.Split("|"c)(1)), [Is].EqualTo({"a.txt"}))
            Assert.That(Directory.Exists(TestEnv.InstallRoot & "/Temp/" & localDir), [Is].False)
        End Using
    End Sub

    ''' <summary>What both cancel handlers run on the server: the row unlocked, the list reloaded.</summary>
    Private Shared Sub ReleaseCheckOut(ByVal main As MainWindow)
        ' Both cancel tests run these same server steps. The table is reloaded, the selected row
        ' is unlocked with its updater set back to suzuki, the CSV is uploaded and the list is
        ' refreshed.
        Using ftp As New clsBasp21FtpRequest
            main.Form.FtpConnect(ftp)
            main.Form._Ds.dtManage.Clear()
            main.Run("GetDsManage", ftp)
            ReplaceRow(main, CStr(main.Run("SelectedFile", "a.txt")), "0", "", "", "suzuki")
            main.Run("CreateManageFile")
            Assert.That(ftp.ExecUpLoad(main.Root, Temp("ManagementFile.csv")), [Is].True)
            main.Run("SetFileView", main.Run("GetFtpServerList", main.Form.SelectedDir(), True, ftp))
        End Using
    End Sub

    <Test>
    Public Sub CancelCheckOut_UnlocksTheRowAndRemovesTheLocalCopy()
        Using main As New MainWindow(setup:=CheckedOut("yamada"))
            main.SelectFile("a.txt")
            Dim item As ListViewItem = main.Form.lvFileView.SelectedItems(0)
            ' The lock user equals the configured user, so neither E17 nor E18 applies. The
            ' configured user is therefore yamada here.
            Assert.That(item.SubItems(4).Text, [Is].EqualTo(Config(main, main.Form._Ds.dtConfig.colUserNameColumn)), "E17 / E18")
            ' This is the full path of the dated working folder, with a trailing backslash so the
            ' file name can be appended.
            Dim localDir As String = TestEnv.InstallRoot & "\Temp\" & item.SubItems(5).Text.Replace("/", "").Replace(" ", "").Replace(":", "") & "\"
            ReleaseCheckOut(main)
            main.Run("SetFileInfo", 0)
            main.Run("ReNameDsManage")
            ' The local copy is removed file first, then its now empty folder.
            File.Delete(localDir & "a.txt")
            Directory.Delete(localDir)
            Assert.That(Manage(main), [Is].EqualTo({"1|0|0|/root/a.txt||||suzuki"}))
            ' The list row shows the lock user, date and comment emptied, with size 8 still that
            ' of "original".
            Assert.That(main.Rows(), [Is].EqualTo({"|a.txt|8|" & main.Form.lvFileView.Items(0).SubItems(3).Text & "||||suzuki"}))
            Assert.That(Directory.Exists(TestEnv.InstallRoot & "/Temp/20261215100000"), [Is].False)
        End Using
    End Sub

    <Test>
    Public Sub ForcedCancel_ReleasesAnotherUsersCheckOut()
        ' The file is locked by suzuki, not the configured user yamada, the case where the forced
        ' cancel asks with E24 first.
        Using main As New MainWindow(setup:=CheckedOut("suzuki"))
            main.SelectFile("a.txt")
            Assert.That(main.Form.lvFileView.SelectedItems(0).SubItems(4).Text, [Is].EqualTo("suzuki"), "E24 asks first")
            ReleaseCheckOut(main)
            Assert.That(Manage(main), [Is].EqualTo({"1|0|0|/root/a.txt||||suzuki"}))
            ' After the refresh the list no longer shows a lock user.
            Assert.That(main.Form.lvFileView.Items(0).SubItems(4).Text, [Is].Empty)
        End Using
    End Sub

    ''' <summary>The drop on the file list after its check: names already there are listed, and the answer decides.</summary>
    Private Shared Function Drop(ByVal main As MainWindow, ByVal answer As DialogResult, ParamArray names() As String) As Integer
        ' A GUID-named folder per call keeps two drops in one test from sharing files.
        Dim dropDir As String = Path.Combine(TestEnv.InstallRoot, "drop" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dropDir)
        Dim ddPaths() As String = names.Select(Function(n) Path.Combine(dropDir, n)).ToArray()
        For Each p As String In ddPaths
            File.WriteAllText(p, "dropped")
        Next
        ' Every dropped path is a file and the folder itself is not a file, so the E26 refusal for
        ' folders is not triggered.
        Assert.That(ddPaths.All(AddressOf File.Exists) AndAlso Not File.Exists(dropDir), [Is].True, "E26 for a folder")
        Dim lockPath As String = Config(main, main.Form._Ds.dtConfig.colFtpDefFilePathColumn)
        Dim dirPath As String = Config(main, main.Form._Ds.dtConfig.colFtpDefPathColumn) & "/" & main.Form._SelectNodeFile
        Dim uploaded As Integer = 0
        Using ftp As New clsBasp21FtpRequest
            main.Form.FtpConnect(ftp)
            ' The upload lock is taken as for a new upload, before the server is asked which names
            ' exist.
            Assert.That(clsManage.IsExistUpLockFile(ftp, lockPath, Temp("NewUploadLock.txt"), ""), [Is].False)
            main.Run("CreateUpLockFile", Temp("NewUploadLock.txt"))
            Assert.That(ftp.ExecUpLoad(lockPath, Temp("NewUploadLock.txt")), [Is].True)
            ' The result holds those dropped paths whose names already exist in the target folder.
            ' It compares equal to ddPaths entries, as the Contains filter below relies on.
            Dim existing As ArrayList = ftp.GetDirListForAllExist(dirPath, ddPaths)
            If existing.Count > 0 Then
                main.Dialogs.Answer(Of FileMgr.frmDDNotUpList)(Sub(f)
                                                                   ' The dialog must list exactly those existing
                                                                   ' entries. The chosen answer then presses Yes or No.
                                                                   Assert.That(f.lstNotUpFiles.Items.Cast(Of String)(), [Is].EqualTo(existing.ToArray()))
                                                                   f.BeginInvoke(New MethodInvoker(AddressOf If(answer = DialogResult.Yes, f.btnYes, f.btnNo).PerformClick))
                                                               End Sub)
                ' Any answer but Yes releases the upload lock and uploads nothing, returning 0.
                If New FileMgr.frmDDNotUpList(existing).ShowDialog() <> DialogResult.Yes Then
                    clsManage.RemoveUpLockFile(ftp, lockPath)
                    Return 0
                End If
            End If
            ' Only paths not already on the server are uploaded, so existing server files are
            ' never overwritten.
            For Each p As String In ddPaths.Where(Function(d) Not existing.Contains(d))
                Assert.That(ftp.ExecUpLoad(dirPath, p), [Is].True)
                uploaded += 1
            Next
            ' The lock is released before the list refresh, as in the new-upload path.
            clsManage.RemoveUpLockFile(ftp, lockPath)
            main.Run("SetFileView", main.Run("GetFtpServerList", main.Form.SelectedDir(), True, ftp))
        End Using
        Return uploaded
    End Function

    <Test>
    Public Sub DragAndDrop_ExistingNamesListed_YesUploadsTheRest_NoUploadsNothing()
        Using main As New MainWindow(setup:=Sub(ftp, root) TestEnv.PutText(ftp, root, "a.txt", "server"))
            ' With No, a.txt being present blocks the whole drop, so even b.txt stays off the
            ' server.
            Assert.That(Drop(main, DialogResult.No, "a.txt", "b.txt"), [Is].EqualTo(0))
            Assert.That(TestEnv.ServerFiles(main.Root), [Is].EqualTo({"a.txt"}))
            ' With Yes, only b.txt goes up, so the count is 1.
            Assert.That(Drop(main, DialogResult.Yes, "a.txt", "b.txt"), [Is].EqualTo(1))
            Assert.That(TestEnv.ServerFiles(main.Root), [Is].EquivalentTo({"a.txt", "b.txt"}))
            Assert.That(main.Rows().Select(Function(r) r.Split("|"c)(1)), [Is].EquivalentTo({"a.txt", "b.txt"}))
            Using ftp As clsBasp21FtpRequest = TestEnv.Connect()
                ' a.txt still has the server's text, and the upload lock is gone after both drops.
                Assert.That(TestEnv.GetText(ftp, main.Root & "/a.txt"), [Is].EqualTo("server"))
                Assert.That(ftp.GetDirListForExist(main.Root, "NewUploadLock.txt"), [Is].False)
            End Using
        End Using
    End Sub

    <Test>
    Public Sub CheckInComment_RefusesLongOrForbiddenTextStaysOpen_AcceptsEmpty_AndTimesOut()
        Using dialogs As New Dialogs
            ' 101 characters is refused with E14, and each of a comma, an apostrophe, a double
            ' quote and a backslash is refused with E15.
            For Each bad As String In {New String("あ"c, 101), "a,b", "it's", "say ""x""", "C:\x"}
                Dim f As New FileMgr.frmCheckIn
                dialogs.Answer(Of FileMgr.frmCheckIn)(Sub(d)
                                                          d.txtComment.Text = bad
                                                          ' OK is pressed and then Cancel. A refused OK must
                                                          ' leave the form open, so only Cancel closes it, and
                                                          ' ShowDialog returns Cancel.
                                                          d.BeginInvoke(New MethodInvoker(Sub()
                                                                                              d.btnOk.PerformClick()
                                                                                              d.btnCancel.PerformClick()
                                                                                          End Sub))
                                                      End Sub)
                Assert.That(f.ShowDialog(), [Is].EqualTo(DialogResult.Cancel))
                ' A refused comment is not kept.
                Assert.That(f.strComment, [Is].Empty)
            Next
            ' One message per refused comment, in the order the inputs were tried.
            Assert.That(dialogs.Messages, [Is].EqualTo({MyConst.MsAcc.E14, MyConst.MsAcc.E15, MyConst.MsAcc.E15, MyConst.MsAcc.E15, MyConst.MsAcc.E15}))

            Dim empty As New FileMgr.frmCheckIn
            ' Pressing OK with no text is accepted, and the comment stays empty.
            dialogs.Answer(Of FileMgr.frmCheckIn)(Sub(d) d.BeginInvoke(New MethodInvoker(AddressOf d.btnOk.PerformClick)))
            Assert.That(empty.ShowDialog(), [Is].EqualTo(DialogResult.OK))
            Assert.That(empty.strComment, [Is].Empty)

            Dim idle As New FileMgr.frmCheckIn
            ' The timeout interval is CHK_IN_TIMEOUT seconds in milliseconds, and the two labels
            ' show the configured texts.
            Assert.That(idle.tmrTimeOut.Interval, [Is].EqualTo(MyConst.CHK_IN_TIMEOUT * 1000))
            Assert.That(idle.lblInfomation.Text & idle.lblTimeOut.Text, [Is].EqualTo(MyConst.FORM_CHKIN_LBL & MyConst.FORM_CHKIN_LBL2))
            ' The interval is shortened so the test does not wait the real timeout. Typed text
            ' without OK does not stop the timer, and the dialog closes with Cancel.
            idle.tmrTimeOut.Interval = 200
            dialogs.Answer(Of FileMgr.frmCheckIn)(Sub(d) d.txtComment.Text = "途中")
            Assert.That(idle.ShowDialog(), [Is].EqualTo(DialogResult.Cancel))
        End Using
    End Sub

End Class
