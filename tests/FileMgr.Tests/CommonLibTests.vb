''' <summary>
''' The library as the program calls it, against the real FTP server: listings, transfers, the
''' _nnn rule, MDTM and SIZE, the lock files and the management file.
''' </summary>
<TestFixture>
Public Class CommonLibTests

    ''' <summary>
    ''' Each test gets its own session, opened in SetUp and disposed in TearDown.
    ''' </summary>
    Private _ftp As clsBasp21FtpRequest
    Private _folder As String

    <SetUp>
    Public Sub SetUp()
        ' A fresh server folder per test keeps every listing below free of files left by other
        ' tests.
        _folder = TestEnv.NewServerFolder()
        _ftp = TestEnv.Connect()
    End Sub

    <TearDown>
    Public Sub TearDown()
        _ftp.Dispose()
    End Sub

    <Test>
    Public Sub GetDir_ListsFilesAndFolders_HidingManagementLockAndControlFiles()
        _ftp.CreateDir(_folder & "/sub folder")
        TestEnv.PutText(_ftp, _folder, "報告書 1.txt", "abc")
        ' These four names are uploaded only to prove that GetDir leaves them out: the management
        ' file, both lock files and a control-file name.
        For Each hidden As String In {"ManagementFile.csv", "ManagementFileLock.txt", "NewUploadLock.txt", "AC12345678ABCDEFGHIJKLM12345"}
            TestEnv.PutText(_ftp, _folder, hidden, "x")
        Next

        ' LT_FILE with the long flag gives folders first as bare names, then each file as
        ' name\stamp\size joined by backslashes, with tabs between entries. The 12 passed last is
        ' the same zone argument under which GetTimeStamp returns UTC stamps in the time-stamp
        ' test.
        Dim files() As String = _ftp.GetDir(clsBasp21FtpRequest.LISTTYPE.LT_FILE, _folder, True, "", 12).Split(ControlChars.Tab)
        Assert.That(files(0), [Is].EqualTo("sub folder"))
        Dim parts() As String = files(1).Split("\"c)
        Assert.That(parts(0), [Is].EqualTo("報告書 1.txt"))
        Assert.That(parts(1), Does.Match("^\d{4}/\d\d/\d\d \d\d:\d\d:\d\d$"))
        ' The size is the byte count of the uploaded "abc".
        Assert.That(parts(2), [Is].EqualTo("3"))
        ' Only two entries remain, the folder and the one visible file, so none of the four hidden
        ' names got through.
        Assert.That(files.Length, [Is].EqualTo(2))

        ' Without the long flag, LT_DIR gives folder names alone, with no stamp or size.
        Assert.That(_ftp.GetDir(clsBasp21FtpRequest.LISTTYPE.LT_DIR, _folder, False, "", 12), [Is].EqualTo("sub folder"))
    End Sub

    <Test>
    Public Sub GetDir_Folders_WithInitialDirListOnlyTheFolderOnTheWay()
        _ftp.CreateDir(_folder & "/a")
        _ftp.CreateDir(_folder & "/b")
        ' With an initial folder given, only the folder on the way to it is listed, not its
        ' sibling "a". Without one, both are listed, tab-separated.
        Assert.That(_ftp.GetDir(clsBasp21FtpRequest.LISTTYPE.LT_DIR, _folder, False, _folder & "/b", 12), [Is].EqualTo("b"))
        Assert.That(_ftp.GetDir(clsBasp21FtpRequest.LISTTYPE.LT_DIR, _folder, False, "", 12), [Is].EqualTo("a" & vbTab & "b"))
        ' An empty folder gives an empty string, not an empty list.
        Assert.That(_ftp.GetDir(clsBasp21FtpRequest.LISTTYPE.LT_FILE, _folder & "/a", True, "", 12), [Is].EqualTo(""))
    End Sub

    <Test>
    Public Sub GetDir_LongListOfFiles_GivesNamesWithStampAndSize_AFileBesideALongerFolderNameIsAFile()
        _ftp.CreateDir(_folder & "/docs")
        TestEnv.PutText(_ftp, _folder, "doc", "abc")
        ' LT_DIR with the long flag lists files as well. "doc" is a prefix of "docs", and the
        ' regex proves it is still taken as a file with its stamp and a size of 3.
        Dim entries() As String = _ftp.GetDir(clsBasp21FtpRequest.LISTTYPE.LT_DIR, _folder, True, "", 12).Split(ControlChars.Tab)
        Assert.That(entries(0), [Is].EqualTo("docs"))
        Assert.That(entries(1), Does.Match("^doc\\\d{4}/\d\d/\d\d \d\d:\d\d:\d\d\\3$"))
    End Sub

    <Test>
    Public Sub FtpWebRequestWrapper_KeepsFolderNamesWithSpaces_AndStampsAFileBesideALongerFolderName()
        _ftp.CreateDir(_folder & "/sub folder")
        _ftp.CreateDir(_folder & "/docs")
        TestEnv.PutText(_ftp, _folder, "doc", "abc")
        Dim cre As New Net.NetworkCredential(TestEnv.FtpUser, TestEnv.FtpPassword)
        Dim uri As String = "ftp://" & TestEnv.FtpAddr & _folder & "/"
        Using dialogs As New Dialogs
            ' GetDirList(False) must keep "sub folder" whole despite the space. Dialogs records
            ' any message box, so an empty Messages list at the end means no error was shown.
            Assert.That(New clsFtp(uri, cre, True).GetDirList(False).Split(ControlChars.Tab), [Is].EquivalentTo({"sub folder", "docs"}))
            Dim entries() As String = New clsFtp(uri, cre, True).GetDirList(True).Split(ControlChars.Tab)
            Assert.That(entries, Does.Contain("docs").And.Contain("sub folder"))
            Assert.That(entries, Has.Some.Match("^doc\\."))
            Assert.That(dialogs.Messages, [Is].Empty)
        End Using
    End Sub

    <Test>
    Public Sub CheckInRollBack_GivesTheWorkingCopyItsNameBack_AndSaysWhetherItDid()
        ' The working copy lies under Temp/<stamp> with the "__re__" prefix. The first rollback
        ' renames it back to a.txt and returns True; the second finds no prefixed file and returns
        ' False.
        Directory.CreateDirectory(TestEnv.InstallRoot & "/Temp/20261215100000")
        File.WriteAllText(TestEnv.InstallRoot & "/Temp/20261215100000/__re__a.txt", "edited")
        Assert.That(clsFunc.CheckInFileRenameRollBack("a.txt", "20261215100000"), [Is].True)
        Assert.That(File.ReadAllText(TestEnv.InstallRoot & "/Temp/20261215100000/a.txt"), [Is].EqualTo("edited"))
        Assert.That(clsFunc.CheckInFileRenameRollBack("a.txt", "20261215100000"), [Is].False)
    End Sub

    <Test>
    Public Sub Transfers_UploadDownloadRenameRemove_AndFolders()
        ' The Japanese names exercise the code page 932 name encoding on the wire.
        TestEnv.PutText(_ftp, _folder, "元.txt", "内容")
        Assert.That(TestEnv.GetText(_ftp, _folder & "/元.txt"), [Is].EqualTo("内容"))
        ' On failure, _ftp.Reply becomes the assertion message, so the server's last reply shows
        ' up in the test output.
        Assert.That(_ftp.RenameFile(_folder & "/元.txt", _folder & "/新.txt"), [Is].True, _ftp.Reply)
        Assert.That(TestEnv.GetText(_ftp, _folder & "/元.txt"), [Is].Null)
        Assert.That(_ftp.ExecRemove(_folder & "/新.txt"), [Is].True)
        ' The second remove and the rename of the removed file both fail because the file is gone.
        Assert.That(_ftp.ExecRemove(_folder & "/新.txt"), [Is].False)
        Assert.That(_ftp.RenameFile(_folder & "/新.txt", _folder & "/x.txt"), [Is].False)

        Assert.That(_ftp.CreateDir(_folder & "/d"), [Is].True)
        ' Creating a folder that already exists returns False.
        Assert.That(_ftp.CreateDir(_folder & "/d"), [Is].False)
        Assert.That(_ftp.ExecRemoveDir(_folder & "/d"), [Is].True)
        Assert.That(_ftp.GetDir(clsBasp21FtpRequest.LISTTYPE.LT_DIR, _folder, False, "", 12), [Is].EqualTo(""))
    End Sub

    <Test>
    Public Sub TimeStampAndSize_AreFormattedAndShiftedByTheTimeZone()
        ' 1234567 bytes is large enough for the size to need thousands separators, "1,234,567"
        ' under the "#,##0" format.
        TestEnv.PutText(_ftp, _folder, "big.bin", New String("x"c, 1234567))
        Dim utc As String = _ftp.GetTimeStamp(_folder & "/big.bin", 12)
        Dim jst As String = _ftp.GetTimeStamp(_folder & "/big.bin", 21)
        ' Zone arguments 12 and 21 give stamps exactly 9 hours apart, and the stamp under 12 lies
        ' within 5 minutes of UtcNow.
        Assert.That(CDate(jst).Subtract(CDate(utc)).TotalHours, [Is].EqualTo(9))
        Assert.That(Math.Abs(CDate(utc).Subtract(DateTime.UtcNow).TotalMinutes), [Is].LessThan(5))
        Assert.That(_ftp.GetFileSize(_folder & "/big.bin"), [Is].EqualTo(Format(1234567, "#,##0")))
        ' A missing file gives an empty string for both the stamp and the size, with no exception.
        Assert.That(_ftp.GetTimeStamp(_folder & "/none.bin"), [Is].EqualTo(""))
        Assert.That(_ftp.GetFileSize(_folder & "/none.bin"), [Is].EqualTo(""))
    End Sub

    <Test>
    Public Sub GetDirListForExist_IgnoresTheHistorySuffix()
        TestEnv.PutText(_ftp, _folder, "report_001.pdf", "1")
        TestEnv.PutText(_ftp, _folder, "memo_002", "2")
        ' The _nnn suffix is stripped from server names before comparing. "report_001.pdf"
        ' therefore matches "report.pdf", and "memo_002" matches "memo" even without an extension.
        Assert.That(_ftp.GetDirListForExist(_folder, "report.pdf"), [Is].True)
        Assert.That(_ftp.GetDirListForExist(_folder, "memo"), [Is].True)
        ' The comparison is case-sensitive.
        Assert.That(_ftp.GetDirListForExist(_folder, "Report.pdf"), [Is].False)
        ' Asking for a name that still carries the suffix fails, even though that exact file
        ' exists, because the server names are compared with the suffix already removed.
        Assert.That(_ftp.GetDirListForExist(_folder, "report_001.pdf"), [Is].False)

        ' Paths with either separator are accepted. The result holds the matching input strings
        ' unchanged and in input order.
        Dim found As ArrayList = _ftp.GetDirListForAllExist(_folder, {"C:\work\report.pdf", "C:\work\other.pdf", "/home/u/memo", "C:\work\.hidden"})
        Assert.That(found.ToArray(), [Is].EqualTo({"C:\work\report.pdf", "/home/u/memo", "C:\work\.hidden"}))
    End Sub

    <Test>
    Public Sub LockFiles_PresentReadAndRemoved()
        ' The local path is written with "\" separators, which LocalPath turns into the platform
        ' separator.
        Dim local As String = TestEnv.InstallRoot & "\Temp\lock.txt"
        Dim text As String = "unchanged"
        ' With no lock file, the result is False and the text argument is left untouched.
        Assert.That(clsManage.IsExistLockFile(_ftp, _folder, local, text), [Is].False)
        Assert.That(text, [Is].EqualTo("unchanged"))

        TestEnv.PutText(_ftp, _folder, "ManagementFileLock.txt", "山田" & vbCrLf)
        TestEnv.PutText(_ftp, _folder, "NewUploadLock.txt", "鈴木" & vbCrLf)
        ' IsExistLockFile returns the first line without its line break, while IsExistUpLockFile
        ' returns the whole file text, line break included.
        Assert.That(clsManage.IsExistLockFile(_ftp, _folder, local, text), [Is].True)
        Assert.That(text, [Is].EqualTo("山田"))
        Assert.That(clsManage.IsExistUpLockFile(_ftp, _folder, local, text), [Is].True)
        Assert.That(text, [Is].EqualTo("鈴木" & vbCrLf))

        Assert.That(clsManage.RemoveLockFile(_ftp, _folder), [Is].True)
        Assert.That(clsManage.RemoveUpLockFile(_ftp, _folder), [Is].True)
        Assert.That(clsManage.IsExistLockFile(_ftp, _folder, local, text), [Is].False)
        ' Removing an upload lock that is no longer there throws.
        Assert.Throws(Of Exception)(Sub() clsManage.RemoveUpLockFile(_ftp, _folder))
    End Sub

    <Test>
    Public Sub GetManagementFile_ReadsEightTabSeparatedFields()
        ' Each row has eight tab-separated fields with CRLF between rows. The second row leaves
        ' the name and date fields empty.
        TestEnv.PutText(_ftp, _folder, "ManagementFile.csv",
                        "1" & vbTab & "0" & vbTab & "1" & vbTab & "/docs/見積書.xls" & vbTab & "山田" & vbTab & "2026/12/15 10:00:00" & vbTab & "初版" & vbTab & "鈴木" & vbCrLf &
                        "1" & vbTab & "1" & vbTab & "0" & vbTab & "/docs/見積書_001.xls" & vbTab & "" & vbTab & "" & vbTab & "修正" & vbTab & "山田" & vbCrLf)
        Dim dt As DataTable = clsManage.GetManagementFile(_ftp, _folder & "/ManagementFile.csv", TestEnv.InstallRoot & "\Temp\m.csv")
        Assert.That(dt.Rows.Count, [Is].EqualTo(2))
        ' The first two columns come back as Long, while the third stays a string.
        Assert.That(dt.Rows(0).ItemArray, [Is].EqualTo(New Object() {1L, 0L, "1", "/docs/見積書.xls", "山田", "2026/12/15 10:00:00", "初版", "鈴木"}))
        Assert.That(dt.Rows(1)("colComment"), [Is].EqualTo("修正"))
        ' The local copy downloaded for reading is deleted afterwards.
        Assert.That(File.Exists(TestEnv.InstallRoot & "/Temp/m.csv"), [Is].False)

        ' A management file missing on the server makes the call throw.
        Assert.Throws(Of Exception)(Sub() clsManage.GetManagementFile(_ftp, _folder & "/none.csv", TestEnv.InstallRoot & "\Temp\m.csv"))
    End Sub

End Class
