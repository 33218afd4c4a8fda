''' <summary>Settings: Bin\Rireki through the KERNEL32 stand-in, frmSysConfig, GetDsConfig.</summary>
<TestFixture>
Public Class SettingsTests

    ''' <summary>
    ''' A file that was never written reads every key as an empty string; a second SetConfig on the
    ''' same key replaces its value rather than adding one; and the same key name under another
    ''' section stays empty.
    ''' </summary>
    <Test>
    Public Sub IniFile_RoundTrip_ReplacesValuesAndReadsMissingKeysAsEmpty()
        Dim ini As String = TestEnv.InstallRoot & "\Bin\roundtrip"
        File.Delete(TestEnv.InstallRoot & "/Bin/roundtrip")
        Assert.That(clsFunc.GetConfig("FTP_INFO", "FTP_ADDR", ini), [Is].EqualTo(""))
        Assert.That(clsFunc.SetConfig("127.0.0.1", "FTP_INFO", "FTP_ADDR", ini), [Is].True)
        Assert.That(clsFunc.SetConfig("山田", "USER_INFO", "USER_NAME", ini), [Is].True)
        Assert.That(clsFunc.SetConfig("/share", "FTP_INFO", "FTP_DEFAULT_PATH", ini), [Is].True)
        Assert.That(clsFunc.SetConfig("localhost", "FTP_INFO", "FTP_ADDR", ini), [Is].True)
        Assert.That(clsFunc.GetConfig("FTP_INFO", "FTP_ADDR", ini), [Is].EqualTo("localhost"))
        Assert.That(clsFunc.GetConfig("FTP_INFO", "FTP_DEFAULT_PATH", ini), [Is].EqualTo("/share"))
        Assert.That(clsFunc.GetConfig("USER_INFO", "USER_NAME", ini), [Is].EqualTo("山田"))
        Assert.That(clsFunc.GetConfig("USER_INFO", "FTP_ADDR", ini), [Is].EqualTo(""))
        ' Only Bin and Temp exist under InstallRoot, so a settings file in the folder "none"
        ' cannot be written and SetConfig reports False.
        Assert.That(clsFunc.SetConfig("x", "FTP_INFO", "FTP_ADDR", TestEnv.InstallRoot & "\none\Rireki"), [Is].False)
    End Sub

    <Test>
    Public Sub SysConfig_SaveWritesEveryKeyReloadsTheMainViewAndReopensWithTheValues()
        ' With connect:=False the window is shown but GetDsConfig has not run. Deleting Rireki
        ' means every value read back below must have come from the form's save.
        Using main As New MainWindow(connect:=False)
            File.Delete(TestEnv.InstallRoot & "/Bin/Rireki")
            ' BeginInvoke posts the edits to the dialog's own message loop, so they run once the
            ' form is up, and the close click lets the menu click below return.
            main.Dialogs.Answer(Of FileMgr.frmSysConfig)(
                Sub(f) f.BeginInvoke(New MethodInvoker(
                    Sub()
                        f.txtFtpAddr.Text = TestEnv.FtpAddr
                        f.txtFtpAcount.Text = TestEnv.FtpUser
                        f.txtFtpPwd.Text = TestEnv.FtpPassword
                        f.chkPasv.Checked = True
                        ' Index 12 matches the "12" expected under FTP_TIMEZONE.
                        f.CmbTimeZone.SelectedIndex = 12
                        ' Given with a trailing slash, the folder is expected back without it:
                        ' "/tests/Xabc123/" is stored as "/tests/Xabc123".
                        f.txtDefaultPath.Text = main.Folder & "/"
                        f.txtUserName.Text = "鈴木"
                        f.txtExtension.Text = "exe"
                        f.btnSave.PerformClick()
                        f.btnClose.PerformClick()
                    End Sub)))
            main.Click(main.Form.tsmSettei_SysConfig)

            ' All three messages must have shown. The failure text lists every message, so a
            ' missing one is easy to spot.
            Assert.That(main.Dialogs.Showed("Q16") AndAlso main.Dialogs.Showed("S03") AndAlso main.Dialogs.Showed("S01"), [Is].True, String.Join(";", main.Dialogs.Messages))
            Dim ini As String = TestEnv.InstallRoot & "\Bin\Rireki"
            Assert.That({clsFunc.GetConfig("FTP_INFO", "FTP_ADDR", ini), clsFunc.GetConfig("FTP_INFO", "FTP_USER", ini),
                         clsFunc.GetConfig("FTP_INFO", "FTP_PASSWORD", ini), clsFunc.GetConfig("FTP_INFO", "FTP_DEFAULT_PATH", ini),
                         clsFunc.GetConfig("FTP_INFO", "FTP_PASV_MODE", ini), clsFunc.GetConfig("FTP_INFO", "FTP_TIMEZONE", ini),
                         clsFunc.GetConfig("USER_INFO", "USER_NAME", ini), clsFunc.GetConfig("EXTENSION_INFO", "EXTENSION", ini)},
                        [Is].EqualTo({TestEnv.FtpAddr, TestEnv.FtpUser, TestEnv.FtpPassword, main.Folder, "1", "12", "鈴木", "exe"}))
            ' The tree's root node takes the last path segment of the new initial folder. For
            ' "/tests/Xabc123" that is "Xabc123", no longer the "root" the constructor set.
            Dim folderName As String = main.Folder.Substring(main.Folder.LastIndexOf("/") + 1)
            Assert.That(main.Form.tvDirBrowser.Nodes(0).Text, [Is].EqualTo(folderName))
            Using ftp As clsBasp21FtpRequest = TestEnv.Connect()
                ' The save leaves a ManagementFile.csv in the new initial folder.
                Assert.That(ftp.GetDirListForExist(main.Folder, "ManagementFile.csv"), [Is].True)
            End Using

            ' shown is filled on the dialog's thread and read only after the menu click returns.
            Dim shown As String = Nothing
            main.Dialogs.Answer(Of FileMgr.frmSysConfig)(
                Sub(f) f.BeginInvoke(New MethodInvoker(
                    Sub()
                        shown = String.Join("|", f.txtFtpAddr.Text, f.txtDefaultPath.Text, f.chkPasv.Checked, f.CmbTimeZone.SelectedIndex, f.txtUserName.Text)
                        f.btnClose.PerformClick()
                    End Sub)))
            main.Click(main.Form.tsmSettei_SysConfig)
            ' The checkbox state renders as "True" in the joined string.
            Assert.That(shown, [Is].EqualTo(TestEnv.FtpAddr & "|" & main.Folder & "|True|12|鈴木"))
        End Using
    End Sub

    ''' <summary>
    ''' Password and initial folder stay empty, so the save must stop at E09 before any key reaches
    ''' the settings file.
    ''' </summary>
    <Test>
    Public Sub SysConfig_EmptyRequiredField_ShowsItsMessageAndWritesNothing()
        Using main As New MainWindow(connect:=False)
            File.Delete(TestEnv.InstallRoot & "/Bin/Rireki")
            main.Dialogs.Answer(Of FileMgr.frmSysConfig)(
                Sub(f) f.BeginInvoke(New MethodInvoker(
                    Sub()
                        f.txtFtpAddr.Text = TestEnv.FtpAddr
                        f.txtFtpAcount.Text = TestEnv.FtpUser
                        f.txtUserName.Text = "鈴木"
                        f.btnSave.PerformClick()
                        f.btnClose.PerformClick()
                    End Sub)))
            main.Click(main.Form.tsmSettei_SysConfig)
            Assert.That(main.Dialogs.Messages.Last(), [Is].EqualTo(MyConst.MsAcc.E09))
            Assert.That(File.Exists(TestEnv.InstallRoot & "/Bin/Rireki"), [Is].False)
        End Using
    End Sub

    ''' <summary>
    ''' For "/a/b/" the FTP path is the parent "/a", and the management path drops the trailing
    ''' slash to "/a/b". The PASV value "1" becomes True.
    ''' </summary>
    <Test>
    Public Sub GetDsConfig_SplitsTheInitialFolderIntoFtpPathAndManagementPath()
        Using main As New MainWindow(connect:=False)
            ' This replaces the Rireki the constructor wrote.
            MainWindow.WriteSettings("/a/b/", "yamada")
            Assert.That(main.Run("GetDsConfig"), [Is].True)
            Dim row As DataRow = main.Form._Ds.dtConfig.Rows(0)
            Assert.That(row(main.Form._Ds.dtConfig.colFtpDefPathColumn), [Is].EqualTo("/a"))
            Assert.That(row(main.Form._Ds.dtConfig.colFtpDefFilePathColumn), [Is].EqualTo("/a/b"))
            Assert.That(row(main.Form._Ds.dtConfig.colFtpPasvFlgColumn), [Is].EqualTo(True))
        End Using
    End Sub

    ''' <summary>
    ''' An empty server address makes GetDsConfig return False with a message starting E07, and
    ''' dtConfig gets no row.
    ''' </summary>
    <Test>
    Public Sub GetDsConfig_EmptyServer_ShowsE07AndKeepsNoRow()
        Using main As New MainWindow(connect:=False)
            MainWindow.WriteSettings("/a/b", "yamada")
            clsFunc.SetConfig("", "FTP_INFO", "FTP_ADDR", TestEnv.InstallRoot & "\Bin\Rireki")
            Assert.That(main.Run("GetDsConfig"), [Is].False)
            Assert.That(main.Dialogs.Messages.Last(), Does.StartWith(MyConst.MsAcc.E07))
            Assert.That(main.Form._Ds.dtConfig.Rows.Count, [Is].EqualTo(0))
        End Using
    End Sub

    ''' <summary>
    ''' A connected window is used, so a row from the constructor is already in use. An initial
    ''' folder without a leading slash fails with E99, and the row keeps Root.
    ''' </summary>
    <Test>
    Public Sub SysConfig_InitialFolderWithoutSlash_FailsAndKeepsTheSettingsInUse()
        Using main As New MainWindow()
            main.Dialogs.Answer(Of FileMgr.frmSysConfig)(
                Sub(f) f.BeginInvoke(New MethodInvoker(
                    Sub()
                        f.txtDefaultPath.Text = "share"
                        f.btnSave.PerformClick()
                        f.btnClose.PerformClick()
                    End Sub)))
            main.Click(main.Form.tsmSettei_SysConfig)
            Assert.That(main.Dialogs.Messages.Last(), Does.StartWith(MyConst.MsAcc.E99))
            Assert.That(main.Form._Ds.dtConfig.Rows(0)(main.Form._Ds.dtConfig.colFtpDefFilePathColumn), [Is].EqualTo(main.Root))
        End Using
    End Sub

End Class
