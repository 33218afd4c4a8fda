Imports System.Reflection

''' <summary>
''' Opens the main window as the program does: settings in Bin\Rireki, the default instance of
''' frmMain shown (its start stops at the licence check with E99), then, for the jobs that follow,
''' the members the start runs after that check (GetDsConfig, DispRemake).
''' </summary>
Public Class MainWindow
    Implements IDisposable

    Public ReadOnly Form As FileMgr.frmMain
    Public ReadOnly Dialogs As New Dialogs
    Public ReadOnly Folder As String

    ''' <summary>The initial folder, "root" under Folder; setup may put files there first.</summary>
    Public ReadOnly Root As String

    Public Sub New(Optional ByVal connect As Boolean = True, Optional ByVal userName As String = "yamada",
                   Optional ByVal setup As Action(Of clsBasp21FtpRequest, String) = Nothing)
        Folder = TestEnv.NewServerFolder()
        Root = Folder & "/root"
        Using ftp As clsBasp21FtpRequest = TestEnv.Connect()
            ftp.CreateDir(Root)
            If setup IsNot Nothing Then setup(ftp, Root)
        End Using
        WriteSettings(Root, userName)
        File.Delete(TestEnv.InstallRoot & "/Temp/darPath")
        FileMgr.My.MyProject.Forms.frmMain = Nothing
        Form = FileMgr.My.MyProject.Forms.frmMain
        Form.Show()
        Wait(Function() Form.Visible)
        If connect Then
            Assert.That(Dialogs.Showed("E99"), [Is].True)
            Assert.That(Run("GetDsConfig"), [Is].True)
            Form.DispRemake()
            Assert.That(Form.tvDirBrowser.Nodes(0).Text, [Is].EqualTo("root"))
        End If
        Dialogs.Messages.Clear()
    End Sub

    Public Shared Sub WriteSettings(ByVal defaultPath As String, ByVal userName As String)
        Dim ini As String = TestEnv.InstallRoot & "\Bin\Rireki"
        File.Delete(TestEnv.InstallRoot & "/Bin/Rireki")
        clsFunc.SetConfig(TestEnv.FtpAddr, "FTP_INFO", "FTP_ADDR", ini)
        clsFunc.SetConfig(TestEnv.FtpUser, "FTP_INFO", "FTP_USER", ini)
        clsFunc.SetConfig(TestEnv.FtpPassword, "FTP_INFO", "FTP_PASSWORD", ini)
        clsFunc.SetConfig(defaultPath, "FTP_INFO", "FTP_DEFAULT_PATH", ini)
        clsFunc.SetConfig("1", "FTP_INFO", "FTP_PASV_MODE", ini)
        clsFunc.SetConfig("12", "FTP_INFO", "FTP_TIMEZONE", ini)
        clsFunc.SetConfig(userName, "USER_INFO", "USER_NAME", ini)
        clsFunc.SetConfig("exe;bat", "EXTENSION_INFO", "EXTENSION", ini)
    End Sub

    ''' <summary>Runs a member of frmMain, private ones included.</summary>
    Public Function Run(ByVal name As String, ParamArray args() As Object) As Object
        Dim m As MethodInfo = GetType(FileMgr.frmMain).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
        Try
            Return m.Invoke(Form, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    ''' <summary>Clicks a menu item or toolbar button of the main window, as the user does.</summary>
    Public Sub Click(ByVal item As ToolStripItem)
        item.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>The file list's rows as "name|size|lock user|comment|editor" (hidden columns out).</summary>
    Public Function Rows() As List(Of String)
        Dim list As New List(Of String)
        For Each item As ListViewItem In Form.lvFileView.Items
            list.Add(String.Join("|", item.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text)))
        Next
        Return list
    End Function

    ''' <summary>Selects the file list row whose text is the name, as a click does.</summary>
    Public Sub SelectFile(ByVal name As String)
        Dim item As ListViewItem = Form.lvFileView.Items.Cast(Of ListViewItem)().First(Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Any(Function(s) s.Text = name))
        Form.lvFileView.Focus()
        item.Selected = True
        item.Focused = True
        Run("lvFileView_Click", Form.lvFileView, EventArgs.Empty)
    End Sub

    ''' <summary>True while the window lays out its docked controls: the menu bar follows a wider window.</summary>
    Public Function LaysOut() As Boolean
        Dim before As Integer = Form.msMenuBar.Width
        Form.Width += 20
        Application.DoEvents()
        Return Form.msMenuBar.Width = before + 20
    End Function

    Public Shared Sub Wait(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20)
        Dim limit As DateTime = DateTime.Now.AddSeconds(seconds)
        Do Until condition()
            If DateTime.Now > limit Then Assert.Fail("timed out waiting")
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dialogs.Dispose()
        FileMgr.My.MyProject.Forms.frmMain = Nothing
    End Sub

End Class
