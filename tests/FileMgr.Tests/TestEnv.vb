Imports Microsoft.Win32

''' <summary>
''' Shared test setup: an install folder (Bin, Temp) recorded as InstallRoot in Mono's registry
''' (tests/run points MONO_REGISTRY_PATH at a throwaway folder), the FTP account of ftp/start, and
''' a fresh folder on the server for each caller. No licence code is ever written.
''' </summary>
<SetUpFixture>
Public Class TestEnv

    Public Const FtpAddr As String = "127.0.0.1"
    Public Const FtpUser As String = "rireki"
    Public Const FtpPassword As String = "rireki"
    Public Shared InstallRoot As String
    ''' <summary>Where ftp/start's account keeps the server's files, for setting their times.</summary>
    Public Const ServerRoot As String = "/srv/rireki"

    <OneTimeSetUp>
    Public Sub CreateInstallFolder()
        InstallRoot = Path.Combine(Path.GetTempPath(), "rireki-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(InstallRoot, "Bin"))
        Directory.CreateDirectory(Path.Combine(InstallRoot, "Temp"))
        Registry.LocalMachine.CreateSubKey("SOFTWARE\Wow6432Node\GalteNex\TD-RirekiKun").SetValue("InstallRoot", InstallRoot)
    End Sub

    Public Shared Function Connect() As clsBasp21FtpRequest
        Dim ftp As New clsBasp21FtpRequest
        Assert.That(ftp.Connect(FtpAddr, FtpUser, FtpPassword, "True"), [Is].EqualTo(0), ftp.Reply)
        Return ftp
    End Function

    ''' <summary>Makes an empty folder under /tests on the server and returns its path.</summary>
    Public Shared Function NewServerFolder() As String
        Dim folder As String = "/tests/" & TestContext.CurrentContext.Test.MethodName & Guid.NewGuid().ToString("N").Substring(0, 6)
        Using ftp As clsBasp21FtpRequest = Connect()
            ftp.CreateDir("/tests")
            Assert.That(ftp.CreateDir(folder), [Is].True, ftp.Reply)
        End Using
        Return folder
    End Function

    ''' <summary>Writes a local file (code page 932) and uploads it into the server folder.</summary>
    Public Shared Sub PutText(ByVal ftp As clsBasp21FtpRequest, ByVal folder As String, ByVal name As String, ByVal text As String)
        Dim dir As String = Path.Combine(InstallRoot, "up" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, name), text, System.Text.Encoding.GetEncoding(932))
        Assert.That(ftp.ExecUpLoad(folder, Path.Combine(dir, name)), [Is].True, ftp.Reply)
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>Writes ManagementFile.csv into the folder, one line a row, fields given with "|".</summary>
    Public Shared Sub PutManagement(ByVal ftp As clsBasp21FtpRequest, ByVal folder As String, ParamArray rows() As String)
        PutText(ftp, folder, "ManagementFile.csv", String.Join("", rows.Select(Function(r) r.Replace("|", vbTab) & vbCrLf)))
    End Sub

    ''' <summary>The names of the files and folders in a server folder, as the program lists them.</summary>
    Public Shared Function ServerFiles(ByVal folder As String) As List(Of String)
        Using ftp As clsBasp21FtpRequest = Connect()
            Return ftp.GetDir(clsBasp21FtpRequest.LISTTYPE.LT_FILE, folder, True, "", 12).Split(ControlChars.Tab) _
                .Where(Function(e) e <> "").Select(Function(e) e.Split("\"c)(0)).ToList()
        End Using
    End Function

    ''' <summary>Downloads a server file and returns its text (code page 932), or Nothing.</summary>
    Public Shared Function GetText(ByVal ftp As clsBasp21FtpRequest, ByVal remoteFile As String) As String
        Dim local As String = Path.Combine(InstallRoot, "dl" & Guid.NewGuid().ToString("N"))
        If Not ftp.ExecDownLoad(remoteFile, local) Then Return Nothing
        Dim text As String = File.ReadAllText(local, System.Text.Encoding.GetEncoding(932))
        File.Delete(local)
        Return text
    End Function

End Class
