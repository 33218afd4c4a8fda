' Wraps one BASP21 FTP object in a class that connects to a server, lists directories, transfers,
' deletes and renames files, creates and removes directories, and keeps a local log trimmed. Each
' public operation follows one pattern: call the FTP object, read its reply, turn the numeric
' result into a Boolean or string, and write the reply or exception message to Reply in a Finally
' block, so Reply describes the last finished public call. Listings are fetched in long form and
' passed through LISTSORT, which puts directories before files. Most are then passed through
' LISTConvNLST, which cuts each line to a bare name. The name is recovered from each line by
' walking back from the end until the three fields before it read as a date and time. A fixed set
' of management file names, and any 28-character name starting with "AC", is kept out of file
' listings, while the GetDirListControl functions search for exactly those AC names. Dispose
' closes the log and the connection and releases the FTP object.
Imports BASP21Lib
Imports System
Imports System.Text


''' <summary>
''' Implements IDisposable so that the log and the connection are closed through Using or an
''' explicit Dispose call.
''' </summary>
Public Class clsBasp21FtpRequest : Implements IDisposable


    ''' <summary>
    ''' Holds the last reply text or exception message. Every operation that talks to the server
    ''' writes it in its Finally block. A nested call's value is overwritten when the outer call
    ''' finishes, so after GetDir it holds the listing reply, not the one from GetTimeStamp,
    ''' GetFileSize or IsDirectory.
    ''' </summary>
    Public Property Reply As String
        Get
            Return _Reply
        End Get
        Set(value As String)
            _Reply = value
        End Set
    End Property

    ''' <summary>
    ''' Transfer modes passed to GetFile and PutFile as their underlying numbers 0 to 3. Only BINRY
    ''' (1) is used in this class.
    ''' </summary>
    Private Enum FWDMODE
        ASCII
        BINRY
        ASCIIAPPEND
        BINRYAPPEND
    End Enum
    ''' <summary>
    ''' Listing kinds passed straight to the FTP object's GetDir. LT_FILE and LT_DIR are aliases, so
    ''' a test against NLST also matches LT_FILE.
    ''' </summary>
    Public Enum LISTTYPE
        LIST = 2
        NLST = 3
        LT_FILE = NLST
        LT_DIR = LIST
    End Enum

    ''' <summary>
    ''' Set once Dispose has run, so a second Dispose call does not close the log or disconnect
    ''' again.
    ''' </summary>
    Protected disposed As Boolean = False
    ''' <summary>
    ''' Created with the instance and set to Nothing by Dispose. After that, each later call fails,
    ''' and methods with a Catch block put the exception message into Reply.
    ''' </summary>
    Private _objBaspFtp As New FTP
    Private _Reply As String
    Private _strFtpUri As String

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Releases the FTP object only when called from the public Dispose. The flag is set in either
    ''' case, so later calls do nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposed Then
            If disposing Then
                If _objBaspFtp IsNot Nothing Then
                    CloseLog()
                    Disconnect()
                    _objBaspFtp = Nothing
                End If
            End If
        End If
        disposed = True
    End Sub
    ''' <summary>
    ''' Makes sure the log file in the application folder exists, cuts it to its last 2000 lines
    ''' once it has reached that length, and then opens it for this session. Any failure is
    ''' swallowed, so logging can silently stay off.
    ''' </summary>
    Public Sub LoggingStart()
        Try
            Dim strAppRoot As String = My.Application.Info.DirectoryPath
            Dim strLogPath As String = strAppRoot + "\TD-RirekiKun_Ftp.log"
            Dim strLines() As String = Nothing
            If Not System.IO.File.Exists(strLogPath) Then
                ' Create returns an open stream. Closing it at once releases the file so the FTP
                ' object and the reader below can open it.
                System.IO.File.Create(strLogPath).Close()
            End If
            ' The file is read and rewritten only after CloseLog.
            Me._objBaspFtp.OpenLog(strLogPath, 1)
            Me._objBaspFtp.CloseLog()
            ' Reading and rewriting use the same code page so that multibyte text survives the
            ' trim. The log is opened again afterwards for this session.
            Dim sr As System.IO.StreamReader = New System.IO.StreamReader(strLogPath, System.Text.Encoding.GetEncoding(932))
            ' Lines are stored from index 1 and slot 0 stays Nothing, so the count and the highest
            ' index are the same number.
            Dim intLine = 0
            Do While sr.Peek() > -1
                intLine += 1
                ReDim Preserve strLines(intLine)
                strLines(intLine) = sr.ReadLine()
            Loop
            sr.Close()
            If intLine >= 2000 Then
                Dim sw As New System.IO.StreamWriter(strLogPath, False, System.Text.Encoding.GetEncoding(932))
                For i As Integer = intLine - 1999 To intLine
                    sw.WriteLine(strLines(i))
                Next
                sw.Close()
            End If
            ' If reading or rewriting throws, this line is skipped and the log stays closed for
            ' the session, because the log was closed above.
            Me._objBaspFtp.OpenLog(strLogPath, 1)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Any exception from the FTP object's CloseLog is swallowed, so calling this with no log open,
    ''' or twice, does not reach the caller.
    ''' </summary>
    Public Sub CloseLog()
        Try
            Me._objBaspFtp.CloseLog()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns the FTP object's raw result code. Only 0 is treated as success, and only then are
    ''' the follow-up commands sent. The initial -9999 is returned if anything before the Connect
    ''' result throws.
    ''' </summary>
    Public Function Connect(strFtpHostUri As String, strFtpUser As String, strFtpPassword As String, Optional nPasvMode As String = "False") As Integer
        Dim nRet As Integer = -9999
        Dim strReply As String = String.Empty
        Try
            _strFtpUri = strFtpHostUri
            ' Uses the first run of four dot-separated digit groups found in the URI as the host.
            ' A URI without such a run is passed as it stands.
            Dim strIpAddress As String = RegExIp(strFtpHostUri)
            nRet = Me._objBaspFtp.Connect(strIpAddress + ":21:20", strFtpUser, strFtpPassword)
            strReply = Me._objBaspFtp.GetReply()
            ' Codes 1 to 5 read the reply a second time for the message. Codes outside the listed
            ' cases, including 0, keep the plain reply text in Reply.
            Select Case nRet
                Case 1 To 5
                    strReply = "エラーコード:" & nRet & " FTPエラー " & Me._objBaspFtp.GetReply()
                Case Is >= 10000
                    strReply = "エラーコード:" & nRet & " Winsock Error "
                Case -1
                    strReply = "エラーコード:" & nRet & " ソケットオープンエラー"
                Case -5
                    strReply = "エラーコード:" & nRet & " タイムアウト"
                Case Else

            End Select

            '接続成功の場合、SHIFT_JISに切り替え
            If nRet = 0 Then
                ' The results of these follow-up commands are not checked, so Connect still
                ' returns 0 if the server refuses them.
                Dim ncmd As Integer = Me._objBaspFtp.command("OPTS UTF8 OFF")
                'PASSIVEモードに切り替え
                If nPasvMode.ToString = "True" Then
                    ncmd = Me._objBaspFtp.command("pasv")
                End If
            End If
        Catch ex As Exception
            strReply = ex.Message
        Finally
            Me.Reply = strReply
        End Try
        Return nRet
    End Function
    ''' <summary>
    ''' Returns the Close result unchanged and does not update Reply. There is no Try here, so an
    ''' exception from Close reaches the caller, including through Dispose.
    ''' </summary>
    Public Function Disconnect() As Integer
        Return Me._objBaspFtp.Close()
    End Function
    ''' <summary>
    ''' Returns the Reply stored by the last operation, not a fresh reply read from the FTP object.
    ''' </summary>
    Public Function GetReply() As String
        Dim strReply As String = String.Empty
        Try
            strReply = Me._Reply
        Catch ex As Exception
            strReply = ex.Message
        End Try

        Return strReply
    End Function
    ''' <summary>
    ''' Sends SYST and returns the reply text only when the command result is 2. Otherwise it
    ''' returns an empty string, while Reply still holds whatever reply came back.
    ''' </summary>
    Public Function GetSystemOsInfo() As String
        Dim strSysIfo As String = String.Empty
        Dim strReply As String = String.Empty
        Try
            Dim nRet As Integer = Me._objBaspFtp.command("SYST")
            strReply = Me._objBaspFtp.GetReply
            If nRet = 2 Then strSysIfo = strReply
        Catch ex As Exception
            strReply = ex.Message
        Finally
            Me.Reply = strReply
        End Try

        Return strSysIfo
    End Function
    ''' <summary>
    ''' Returns a tab-separated string whose shape depends on the arguments. With NLST (or LT_FILE),
    ''' directories come first as bare names, then files as name\timestamp\size, with excluded names
    ''' left out. With LIST and IsFiles, every non-excluded name is returned, files as
    ''' name\timestamp\size and directories bare. With LIST and IsFiles False, only directory names
    ''' are returned, optionally narrowed to one by InitialDir. An empty string comes back when the
    ''' listing is not an array or an error occurs.
    ''' </summary>
    Public Function GetDir(enmListType As LISTTYPE, Optional strCurrentDir As String = "", Optional IsFiles As Boolean = False, Optional InitialDir As String = "", Optional dblTimeZone As Double = 12) As String
        Dim strReturn As String = String.Empty
        Dim strReply As String = String.Empty
        Try
            If enmListType = LISTTYPE.NLST Then

                Dim strFTPDirList As String = String.Empty
                Dim isDir As Boolean = False
                Dim strFileAry As String = Nothing
                Dim strUpdateTimeStamp As String = Nothing
                ' The long listing is fetched even for NLST, because type, date and name are
                ' parsed out of each line below.
                Dim vntFtpLs3 = Me._objBaspFtp.GetDir(strCurrentDir, LISTTYPE.LIST)
                strReply = Me._objBaspFtp.GetReply()
                ' LISTSORT fixes the output order with directories first, and drops lines that
                ' start with neither "dr" nor "-r".
                LISTSORT(vntFtpLs3)

                If (Information.IsArray(vntFtpLs3)) Then

                    strFTPDirList = String.Empty
                    '除外ファイル
                    Dim strNoFiles() As String = (".,..,ManagementFileLock.txt,ManagementFile.csv,ManagementFile.csv.bak,ManagementFileLockBk.txt,NewUploadLock.txt").Split(uc.DeliChars.cComma)
                    For Each strDirFile In vntFtpLs3
                        Dim IsExits As Boolean = True

                        ' Starts with the last space-separated token as the name. For names that
                        ' contain spaces, the loop below prepends earlier tokens one at a time
                        ' until the three fields before the name read as month, day and time, or
                        ' as a date.
                        Dim strReturnOnlyFileName As String = strDirFile.ToString().Substring(strDirFile.ToString().LastIndexOf(" ") + 1)
                        Dim IsPropertyEnd As Boolean = False
                        If strDirFile.ToString.StartsWith("-r") Or strDirFile.ToString.StartsWith("dr") Then
                            ' Example: for a line ending in "12:00 my file.txt", the first pass
                            ' takes "my" as the time, IsDate fails, and the name becomes "my
                            ' file.txt". The second pass removes that name, finds "12:00" with the
                            ' day and month before it, and stops.
                            While (Not IsPropertyEnd)
                                Dim tmpDirFile As String = strDirFile.ToString().Replace(" " & strReturnOnlyFileName, "")
                                tmpDirFile = tmpDirFile.Replace("  ", " ")
                                Dim strTime As String = tmpDirFile.Substring(tmpDirFile.LastIndexOf(" ") + 1)
                                tmpDirFile = tmpDirFile.Replace(" " & strTime, "")
                                Dim strDay As String = tmpDirFile.Substring(tmpDirFile.LastIndexOf(" ") + 1)
                                tmpDirFile = tmpDirFile.Replace(" " & strDay, "")
                                Dim strMonth As String = tmpDirFile.Substring(tmpDirFile.LastIndexOf(" ") + 1)
                                tmpDirFile = strMonth & " " & strDay & " " & strTime
                                ' IsDate follows the current culture, so which month names and
                                ' time formats end the loop depends on it.
                                If (IsDate(strMonth & " " & strDay) And IsDate(strTime)) Or IsDate(tmpDirFile) Then
                                    IsPropertyEnd = True
                                Else
                                    Dim nextDirFile As String = strDirFile.ToString().Replace(" " & strReturnOnlyFileName, "")
                                    strReturnOnlyFileName = nextDirFile.Substring(nextDirFile.LastIndexOf(" ") + 1) & " " & strReturnOnlyFileName
                                End If
                            End While

                        End If
                        ' A file is kept only if it matches no excluded name and is not a
                        ' 28-character "AC" name. Each kept file costs two more server commands,
                        ' MDTM and SIZE.
                        If strDirFile.ToString.StartsWith("-r") And Not strReturnOnlyFileName = "." And Not strReturnOnlyFileName = ".." Then
                            For i As Integer = 0 To UBound(strNoFiles)
                                If strReturnOnlyFileName.Equals(strNoFiles(i)) Then
                                    IsExits = False
                                    Exit For
                                Else
                                    ' Names 28 characters long that begin with "AC" are the ones
                                    ' GetDirListControlForExist and GetDirListControlAllForExist
                                    ' look for. They are kept out of ordinary listings.
                                    If (strReturnOnlyFileName.Length = 28) AndAlso (strReturnOnlyFileName.Substring(0, 2) = "AC") Then
                                        IsExits = False
                                        Exit For
                                    End If
                                End If
                            Next
                            If IsExits Then
                                '▼更新日時取得
                                strUpdateTimeStamp = GetTimeStamp((strCurrentDir & "/" & strReturnOnlyFileName), dblTimeZone)
                                strFileAry = GetFileSize((strCurrentDir & "/" & strReturnOnlyFileName))
                                ' The fields are joined with backslashes as name\timestamp\size.
                                ' Each field is empty when its command did not return 2.
                                strReturnOnlyFileName += "\" & strUpdateTimeStamp & "\" & strFileAry
                                ''△ファイルサイズ取得

                                If (Not isDir) Then
                                    If (strFTPDirList.Length > 0) Then strFTPDirList += vbTab
                                    strFTPDirList += strReturnOnlyFileName
                                End If
                            End If
                        ElseIf strDirFile.ToString.StartsWith("dr") And Not strReturnOnlyFileName = "." And Not strReturnOnlyFileName = ".." Then
                            For i As Integer = 0 To UBound(strNoFiles)
                                If strReturnOnlyFileName.Equals(strNoFiles(i)) Then
                                    isDir = True
                                    Exit For
                                Else
                                    If (strReturnOnlyFileName.Length = 28) AndAlso (strReturnOnlyFileName.Substring(0, 2) = "AC") Then
                                        isDir = True
                                        Exit For
                                    End If
                                End If
                            Next
                            If (Not isDir) Then
                                If (strFTPDirList.Length > 0) Then strFTPDirList += vbTab
                                strFTPDirList += strReturnOnlyFileName
                            End If
                        End If
                        strUpdateTimeStamp = String.Empty
                        isDir = False
                    Next
                    ' This returns from inside the Try, but the Finally still runs, so Reply gets
                    ' the listing reply before the method returns.
                    Return strFTPDirList
                End If
            Else
                ' Passes enmListType through, so any value other than NLST is sent as given.
                Dim vntFtpLs2 = Me._objBaspFtp.GetDir(strCurrentDir, enmListType)
                strReply = Me._objBaspFtp.GetReply()
                LISTSORT(vntFtpLs2)
                ' With IsFiles the long lines are cut down to bare names first.
                If IsFiles Then LISTConvNLST(vntFtpLs2, strCurrentDir)
                If (Information.IsArray(vntFtpLs2)) Then

                    '除外ファイル
                    Dim strNoFiles() As String = (".,..,ManagementFileLock.txt,ManagementFile.csv,ManagementFile.csv.bak,ManagementFileLockBk.txt,NewUploadLock.txt").Split(uc.DeliChars.cComma)

                    Dim strDirFileTypes As String = String.Empty
                    Dim bNoList As Boolean = False
                    Dim strFileAry As String = Nothing
                    Dim strUpdateTimeStamp As String = Nothing
                    For Each strDirFile In vntFtpLs2
                        ' With IsFiles, each bare name is compared with the excluded names.
                        If IsFiles Then
                            '除外ファイル
                            For i As Integer = 0 To UBound(strNoFiles)
                                If strDirFile.ToString.Equals(strNoFiles(i)) Then
                                    bNoList = True
                                    Exit For
                                Else
                                    If (strDirFile.ToString.Length = 28) AndAlso (strDirFile.ToString.Substring(0, 2) = "AC") Then
                                        bNoList = True
                                        Exit For
                                    End If
                                End If
                            Next
                            If Not bNoList Then
                                ' The tab is added before the directory check, so directories and
                                ' files both become tab-separated items.
                                If (strDirFileTypes.Length > 0) Then strDirFileTypes += vbTab
                                ' IsDirectory runs a fresh LIST of strCurrentDir for every name.
                                ' This path therefore costs one listing per name, plus MDTM and
                                ' SIZE for each file.
                                If Not IsDirectory(strCurrentDir, strDirFile.ToString) Then
                                    '▼更新日時取得
                                    strUpdateTimeStamp = GetTimeStamp((strCurrentDir & "/" & strDirFile.ToString), dblTimeZone)
                                    '△更新日時取得
                                    '▼ファイルサイズ取得
                                    strFileAry = GetFileSize((strCurrentDir & "/" & strDirFile.ToString))
                                    '△ファイルサイズ取得
                                    strDirFile = strDirFile.ToString & "\" & strUpdateTimeStamp & "\" & strFileAry
                                End If
                                strDirFileTypes += strDirFile.ToString
                            End If
                        Else
                            ' Without IsFiles, only lines starting with "d" are considered, so
                            ' this path returns directory names only.
                            If strDirFile.ToString.StartsWith("d") Then
                                Dim strReturnOnlyFileName As String = strDirFile.ToString().Substring(strDirFile.ToString().LastIndexOf(" ") + 1)
                                Dim IsPropertyEnd As Boolean = False
                                While (Not IsPropertyEnd)
                                    Dim tmpDirFile As String = strDirFile.ToString().Replace(" " & strReturnOnlyFileName, "")
                                    tmpDirFile = tmpDirFile.Replace("  ", " ")
                                    Dim strTime As String = tmpDirFile.Substring(tmpDirFile.LastIndexOf(" ") + 1)
                                    tmpDirFile = tmpDirFile.Replace(" " & strTime, "")
                                    Dim strDay As String = tmpDirFile.Substring(tmpDirFile.LastIndexOf(" ") + 1)
                                    tmpDirFile = tmpDirFile.Replace(" " & strDay, "")
                                    Dim strMonth As String = tmpDirFile.Substring(tmpDirFile.LastIndexOf(" ") + 1)
                                    tmpDirFile = strMonth & " " & strDay & " " & strTime
                                    If (IsDate(strMonth & " " & strDay) And IsDate(strTime)) Or IsDate(tmpDirFile) Then
                                        IsPropertyEnd = True
                                    Else
                                        Dim nextDirFile As String = strDirFile.ToString().Replace(" " & strReturnOnlyFileName, "")
                                        strReturnOnlyFileName = nextDirFile.Substring(nextDirFile.LastIndexOf(" ") + 1) & " " & strReturnOnlyFileName
                                    End If
                                End While
                                ' "." and ".." have no separate test here. They are dropped
                                ' because they are in the excluded list.
                                For i As Integer = 0 To UBound(strNoFiles)
                                    If (strReturnOnlyFileName.Equals(strNoFiles(i))) Then
                                        bNoList = True
                                        Exit For
                                    Else
                                        If (strReturnOnlyFileName.Length = 28) AndAlso (strReturnOnlyFileName.Substring(0, 2) = "AC") Then
                                            bNoList = True
                                            Exit For
                                        End If
                                    End If
                                Next
                                If Not bNoList Then
                                    ' An empty InitialDir lists every remaining directory.
                                    ' Otherwise only the child of strCurrentDir whose name matches
                                    ' the part of InitialDir left after strCurrentDir is taken out
                                    ' is returned.
                                    If (InitialDir = "") Then
                                        If (strDirFileTypes.Length > 0) Then strDirFileTypes += vbTab
                                        strDirFileTypes += strReturnOnlyFileName
                                    Else
                                        Dim strTmpDir As String = String.Empty
                                        If strCurrentDir = "" Then
                                            strTmpDir = InitialDir
                                        Else
                                            ' Worked example: strCurrentDir "/data" with
                                            ' InitialDir "/data/Sub" gives "/Sub". Replace removes
                                            ' every occurrence of strCurrentDir, not only a
                                            ' leading one.
                                            strTmpDir = InitialDir.Replace(strCurrentDir, "")
                                        End If
                                        ' Both sides are lowercased, so an entry "sub" matches
                                        ' "/Sub". Only a single level can match: "/data/Sub/x"
                                        ' leaves "/Sub/x", which no single name equals.
                                        If ("/" + strReturnOnlyFileName.ToLower()) = strTmpDir.ToLower() Then
                                            If (strDirFileTypes.Length > 0) Then strDirFileTypes += vbTab
                                            strDirFileTypes += strReturnOnlyFileName
                                        End If
                                    End If

                                End If
                            End If
                        End If
                        ' Per-entry state is cleared here so one excluded entry does not hide the
                        ' next.
                        strUpdateTimeStamp = String.Empty
                        strFileAry = String.Empty
                        bNoList = False
                    Next
                    strReturn = strDirFileTypes
                End If

            End If
        Catch ex As Exception
            strReply = ex.Message
        Finally
            Me.Reply = strReply
        End Try
        Return strReturn
    End Function
    ''' <summary>
    ''' Returns tab-separated items from one LIST of strCurrentDir: first directories as name\^,
    ''' then files as name\ followed by strCurrentDir and the name. Excluded and 28-character "AC"
    ''' names are removed from the files only. Directories are checked only against "." and "..".
    ''' </summary>
    Public Function GetDirSearch(Optional strCurrentDir As String = "") As String
        Dim strReturn As String = String.Empty
        Dim strReply As String = String.Empty
        Try
            Dim vntFtpLs = Me._objBaspFtp.GetDir(strCurrentDir, LISTTYPE.LIST)
            strReply = Me._objBaspFtp.GetReply()
            LISTSORT(vntFtpLs)
            If (Information.IsArray(vntFtpLs)) Then

                '除外ファイル
                Dim strNoFiles() As String = (".,..,ManagementFileLock.txt,ManagementFile.csv,ManagementFile.csv.bak,ManagementFileLockBk.txt,NewUploadLock.txt").Split(uc.DeliChars.cComma)

                Dim strDirFileTypes As String = String.Empty
                Dim bIsDir As Boolean = False
                For Each strDirFile In vntFtpLs
                    Dim strReturnOnlyFileName As String = strDirFile.ToString().Substring(strDirFile.ToString().LastIndexOf(" ") + 1)
                    Dim IsPropertyEnd As Boolean = False
                    If strDirFile.ToString.StartsWith("-r") Or strDirFile.ToString.StartsWith("dr") Then
                        While (Not IsPropertyEnd)
                            Dim tmpDirFile As String = strDirFile.ToString().Replace(" " & strReturnOnlyFileName, "")
                            tmpDirFile = tmpDirFile.Replace("  ", " ")
                            Dim strTime As String = tmpDirFile.Substring(tmpDirFile.LastIndexOf(" ") + 1)
                            tmpDirFile = tmpDirFile.Replace(" " & strTime, "")
                            Dim strDay As String = tmpDirFile.Substring(tmpDirFile.LastIndexOf(" ") + 1)
                            tmpDirFile = tmpDirFile.Replace(" " & strDay, "")
                            Dim strMonth As String = tmpDirFile.Substring(tmpDirFile.LastIndexOf(" ") + 1)
                            tmpDirFile = strMonth & " " & strDay & " " & strTime
                            If (IsDate(strMonth & " " & strDay) And IsDate(strTime)) Or IsDate(tmpDirFile) Then
                                IsPropertyEnd = True
                            Else
                                Dim nextDirFile As String = strDirFile.ToString().Replace(" " & strReturnOnlyFileName, "")
                                strReturnOnlyFileName = nextDirFile.Substring(nextDirFile.LastIndexOf(" ") + 1) & " " & strReturnOnlyFileName
                            End If
                        End While
                    End If
                    If strDirFile.ToString.StartsWith("-r") And Not strReturnOnlyFileName = "." And Not strReturnOnlyFileName = ".." Then
                        Dim bNoFile As Boolean = True
                        For i As Integer = 0 To UBound(strNoFiles)
                            If strReturnOnlyFileName.Equals(strNoFiles(i)) Then
                                bNoFile = False
                                Exit For
                            Else
                                If (strReturnOnlyFileName.Length = 28) AndAlso (strReturnOnlyFileName.Substring(0, 2) = "AC") Then
                                    bNoFile = False
                                    Exit For
                                End If
                            End If
                        Next
                        If bNoFile Then
                            If Not bIsDir Then
                                If (strDirFileTypes.Length > 0) Then strDirFileTypes += vbTab
                                ' strCurrentDir is joined with no separator, so "/a/" and "x.txt"
                                ' give "x.txt\/a/x.txt". A well-formed path needs the trailing
                                ' slash on strCurrentDir.
                                strDirFile = strReturnOnlyFileName & "\" & strCurrentDir & strReturnOnlyFileName
                                strDirFileTypes += strDirFile.ToString
                                bIsDir = False
                            End If
                        End If
                    ElseIf strDirFile.ToString.StartsWith("dr") And Not strReturnOnlyFileName = "." And Not strReturnOnlyFileName = ".." Then
                        If Not bIsDir Then
                            If (strDirFileTypes.Length > 0) Then strDirFileTypes += vbTab
                            ' The "^" in place of a path tells directory items apart from file
                            ' items in the result.
                            strDirFile = strReturnOnlyFileName & "\^"
                            strDirFileTypes += strDirFile.ToString
                        End If
                        bIsDir = False
                    End If
                Next
                strReturn = strDirFileTypes
            End If

        Catch ex As Exception
            strReply = ex.Message
        Finally
            Me.Reply = strReply
        End Try
        Return strReturn
    End Function
    ''' <summary>
    ''' Downloads in the BINRY mode and reports success for any positive result. The arguments go
    ''' remote then local, the reverse of the order PutFile gets in ExecUpLoad.
    ''' </summary>
    Public Function ExecDownLoad(RemoteDirFile As String, DownloadLocalPath As String) As Boolean
        Dim bret As Boolean = False
        Dim strReply As String = String.Empty
        Try
            Dim nRet = Me._objBaspFtp.GetFile(RemoteDirFile, DownloadLocalPath, FWDMODE.BINRY)
            strReply = Me._objBaspFtp.GetReply()
            If (nRet > 0) Then bret = True

        Catch ex As Exception
            strReply = ex.Message
        Finally
            Me.Reply = strReply
        End Try
        Return bret
    End Function
    ''' <summary>
    ''' Same success rule as ExecDownLoad. The FTP object's PutFile takes the local path first.
    ''' </summary>
    Public Function ExecUpLoad(RemoteDirFile As String, UploadLocalFilePath As String) As Boolean
        Dim bret As Boolean = False
        Dim strReply As String = String.Empty
        Try
            Dim nRet = Me._objBaspFtp.PutFile(UploadLocalFilePath, RemoteDirFile, FWDMODE.BINRY)
            strReply = Me._objBaspFtp.GetReply()
            If (nRet > 0) Then bret = True

        Catch ex As Exception
            strReply = ex.Message
        Finally
            Me.Reply = strReply
        End Try
        Return bret
    End Function
    ''' <summary>
    ''' Checks whether strCheckFileName exists in strCurrentDir, counting numbered copies: a listed
    ''' name with a _ddd suffix before its extension is compared without that suffix. Matching is
    ''' case-sensitive, and directories are included because LISTConvNLST keeps both kinds.
    ''' </summary>
    Public Function GetDirListForExist(strCurrentDir As String, strCheckFileName As String) As Boolean
        Dim bIsExist As Boolean = False
        Dim strReply As String = String.Empty
        Try
            Dim vntFtpLs3 = Me._objBaspFtp.GetDir(strCurrentDir, LISTTYPE.LIST)
            strReply = Me._objBaspFtp.GetReply()
            LISTSORT(vntFtpLs3)
            LISTConvNLST(vntFtpLs3, strCurrentDir)
            If (Information.IsArray(vntFtpLs3)) Then
                For Each strDirFile In vntFtpLs3
                    '▼ユニーク・ファイル名の調整▼
                    Dim strBeforDirFile As String = strDirFile.ToString()
                    Dim strTmpCheckFileName As String = strCheckFileName
                    ' Worked example: "report_003.csv" splits into "report_003" and ".csv". The
                    ' base matches the pattern, so it is cut at the last underscore and becomes
                    ' "report.csv". "data_001" has no dot and becomes "data". "a_12.csv" keeps its
                    ' suffix because three digits are required.
                    Dim regStr As String = ("_\d\d\d$")
                    Dim strExtension As String = String.Empty
                    ' A name like ".cfg" has its dot at position 0. That gives an empty base and
                    ' the whole name as the extension, so the name is compared unchanged.
                    If Not (strDirFile.ToString.LastIndexOf(".") = -1) Then
                        strBeforDirFile = strBeforDirFile.Substring(0, strDirFile.ToString.LastIndexOf("."))
                        strExtension = strDirFile.ToString.Substring(strDirFile.ToString.LastIndexOf("."), strDirFile.ToString.Length - strDirFile.ToString.LastIndexOf("."))
                        If System.Text.RegularExpressions.Regex.IsMatch(strBeforDirFile, regStr) Then
                            strBeforDirFile = strBeforDirFile.Substring(0, strDirFile.ToString.LastIndexOf("_"))
                        End If
                        strBeforDirFile += strExtension
                    Else
                        If System.Text.RegularExpressions.Regex.IsMatch(strBeforDirFile, regStr) Then
                            strBeforDirFile = strBeforDirFile.Substring(0, strDirFile.ToString.LastIndexOf("_"))
                        End If
                    End If
                    If strBeforDirFile.Equals(strTmpCheckFileName) Then
                        bIsExist = True
                        Exit For
                    End If

                Next
            End If
        Catch ex As Exception
            strReply = ex.Message
        Finally
            Me.Reply = strReply
        End Try
        Return bIsExist
    End Function
    ''' <summary>
    ''' Lists the directory once and returns each input path whose file part (Path.GetFileName)
    ''' exists on the server. A _nnn suffix is ignored, as in
    ''' GetDirListForExist.
    ''' </summary>
    Public Function GetDirListForAllExist(strCurrentDir As String, strCheckFilePathName As String()) As ArrayList
        Dim aryFilePathName As New ArrayList
        Dim strReply As String = String.Empty
        Try
            Dim vntFtpLs3 = Me._objBaspFtp.GetDir(strCurrentDir, LISTTYPE.LIST)
            strReply = Me._objBaspFtp.GetReply()
            LISTSORT(vntFtpLs3)
            LISTConvNLST(vntFtpLs3, strCurrentDir)
            ' If the listing fails or is empty, no input path is returned, not even dot names,
            ' because the dot rule below sits inside this check.
            If (Information.IsArray(vntFtpLs3)) Then
                ' Each input is checked against the whole listing. A path given twice is added
                ' twice when it matches, because only the dot rule below checks Contains.
                For ii As Integer = 0 To UBound(strCheckFilePathName)
                    For Each strDirFile In vntFtpLs3
                        '▼ユニーク・ファイル名の調整▼
                        Dim strTmpName As String = System.IO.Path.GetFileName(strCheckFilePathName(ii))
                        Dim strBeforDirFile As String = strDirFile.ToString()
                        Dim strTmpCheckFileName As String = strTmpName
                        Dim regStr As String = ("_\d\d\d$")
                        Dim strExtension As String = String.Empty
                        If Not (strDirFile.ToString.LastIndexOf(".") = -1) Then
                            strBeforDirFile = strBeforDirFile.Substring(0, strDirFile.ToString.LastIndexOf("."))
                            strExtension = strDirFile.ToString.Substring(strDirFile.ToString.LastIndexOf("."), strDirFile.ToString.Length - strDirFile.ToString.LastIndexOf("."))
                            If System.Text.RegularExpressions.Regex.IsMatch(strBeforDirFile, regStr) Then
                                strBeforDirFile = strBeforDirFile.Substring(0, strDirFile.ToString.LastIndexOf("_"))
                            End If
                            strBeforDirFile += strExtension
                        Else
                            If System.Text.RegularExpressions.Regex.IsMatch(strBeforDirFile, regStr) Then
                                strBeforDirFile = strBeforDirFile.Substring(0, strDirFile.ToString.LastIndexOf("_"))
                            End If
                        End If
                        If strBeforDirFile.Equals(strTmpCheckFileName) Then
                            aryFilePathName.Add(strCheckFilePathName(ii))
                            Exit For
                        End If
                    Next

                    '-fファイルが存在していない場合にも追加
                    Dim strTmpNon As String = System.IO.Path.GetFileName(strCheckFilePathName(ii))
                    ' Names starting or ending with a dot are always included, once. An empty
                    ' file part makes Substring throw, and only the paths collected so far are
                    ' returned.
                    If (strTmpNon.Substring(0, 1) = "." Or strTmpNon.Substring(strTmpNon.Length - 1, 1) = ".") AndAlso Not aryFilePathName.Contains(strCheckFilePathName(ii)) Then
                        aryFilePathName.Add(strCheckFilePathName(ii))
                    End If
                Next

            End If
        Catch ex As Exception
            strReply = ex.Message
        Finally
            Me.Reply = strReply
        End Try
        Return aryFilePathName
    End Function
    ''' <summary>
    ''' Success is any positive DeleteFile result, unlike CreateDir and RenameFile, which require
    ''' exactly 2.
    ''' </summary>
    Public Function ExecRemove(RemoteDirFile As String) As Boolean
        Dim bret As Boolean = False
        Dim strReply As String = String.Empty
        Try
            Dim nRet = Me._objBaspFtp.DeleteFile(RemoteDirFile)
            strReply = Me._objBaspFtp.GetReply()
            If (nRet > 0) Then bret = True

        Catch ex As Exception
            strReply = ex.Message
        Finally
            Me.Reply = strReply
        End Try
        Return bret
    End Function
    ''' <summary>
    ''' CR and LF are removed from the path before the raw MKD line is built, so the path stays on a
    ''' single command line. Success is a result of exactly 2.
    ''' </summary>
    Public Function CreateDir(RemoteDir As String) As Boolean
        Dim bret As Boolean = False
        Dim strReply As String = String.Empty
        Try
            Dim nRet = Me._objBaspFtp.command("MKD " & Replace(Replace(RemoteDir, vbCr, ""), vbLf, ""))
            strReply = Me._objBaspFtp.GetReply()
            If (nRet = 2) Then bret = True

        Catch ex As Exception
            strReply = ex.Message
        Finally
            Me.Reply = strReply
        End Try
        Return bret
    End Function
    ''' <summary>
    ''' Same line cleaning and success rule as CreateDir, but sends RMD.
    ''' </summary>
    Public Function ExecRemoveDir(RemoteDir As String) As Boolean
        Dim bret As Boolean = False
        Dim strReply As String = String.Empty
        Try
            Dim nRet = Me._objBaspFtp.command("RMD " & Replace(Replace(RemoteDir, vbCr, ""), vbLf, ""))
            strReply = Me._objBaspFtp.GetReply()
            If (nRet = 2) Then bret = True

        Catch ex As Exception
            strReply = ex.Message
        Finally
            Me.Reply = strReply
        End Try
        Return bret
    End Function
    ''' <summary>
    ''' Uses the FTP object's RenameFile and treats only 2 as success. These paths get no CR or LF
    ''' removal.
    ''' </summary>
    Public Function RenameFile(strOldDirFileName As String, strNewDirFileName As String) As Boolean
        Dim bret As Boolean = False
        Dim strReply As String = String.Empty
        Try
            Dim nRet = Me._objBaspFtp.RenameFile(strOldDirFileName, strNewDirFileName)
            strReply = Me._objBaspFtp.GetReply()
            If (nRet = 2) Then bret = True

        Catch ex As Exception
            strReply = ex.Message
        Finally
            Me.Reply = strReply
        End Try
        Return bret
    End Function
    ''' <summary>
    ''' Replaces the long listing in ObjLIST with a String array of bare names, directories and
    ''' files in their current order, dropping "." and "..". Excluded names are not removed here, so
    ''' callers filter them. When no entry qualifies, ObjLIST becomes Nothing, the caller's IsArray
    ''' test fails, and the caller treats the directory as empty.
    ''' </summary>
    Public Function LISTConvNLST(ByRef ObjLIST As Object, Optional strCurrentDir As String = "") As Boolean
        If (Information.IsArray(ObjLIST)) Then
            Dim strFTPDirList As String = String.Empty
            '除外ファイル
            Dim strNoFiles() As String = (".,..,ManagementFileLock.txt,ManagementFile.csv,ManagementFile.csv.bak,ManagementFileLockBk.txt,NewUploadLock.txt").Split(uc.DeliChars.cComma)
            Dim isDir As Boolean = False
            Dim strFileAry() As String = Nothing
            Dim i As Integer = 0
            For Each strDirFile In ObjLIST
                Dim strReturnOnlyFileName As String = strDirFile.ToString().Substring(strDirFile.ToString().LastIndexOf(" ") + 1)
                Dim IsPropertyEnd As Boolean = False
                If strDirFile.ToString.StartsWith("-r") Or strDirFile.ToString.StartsWith("dr") Then
                    While (Not IsPropertyEnd)
                        Dim tmpDirFile As String = strDirFile.ToString().Replace(" " & strReturnOnlyFileName, "")
                        tmpDirFile = tmpDirFile.Replace("  ", " ")
                        Dim strTime As String = tmpDirFile.Substring(tmpDirFile.LastIndexOf(" ") + 1)
                        tmpDirFile = tmpDirFile.Replace(" " & strTime, "")
                        Dim strDay As String = tmpDirFile.Substring(tmpDirFile.LastIndexOf(" ") + 1)
                        tmpDirFile = tmpDirFile.Replace(" " & strDay, "")
                        Dim strMonth As String = tmpDirFile.Substring(tmpDirFile.LastIndexOf(" ") + 1)
                        tmpDirFile = strMonth & " " & strDay & " " & strTime
                        If (IsDate(strMonth & " " & strDay) And IsDate(strTime)) Or IsDate(tmpDirFile) Then
                            IsPropertyEnd = True
                        Else
                            Dim nextDirFile As String = strDirFile.ToString().Replace(" " & strReturnOnlyFileName, "")
                            strReturnOnlyFileName = nextDirFile.Substring(nextDirFile.LastIndexOf(" ") + 1) & " " & strReturnOnlyFileName
                        End If
                    End While
                End If
                If strDirFile.ToString.StartsWith("-r") And Not strReturnOnlyFileName = "." And Not strReturnOnlyFileName = ".." Then
                    If (Not isDir) Then
                        If (strFTPDirList.Length > 0) Then strFTPDirList += vbTab
                        ' strDirFile is reassigned, but only strFileAry is kept, and it stores the
                        ' bare name.
                        strDirFile = strReturnOnlyFileName & "\" & strCurrentDir & strReturnOnlyFileName
                        ReDim Preserve strFileAry(i)
                        strFileAry(i) = strReturnOnlyFileName
                        i = i + 1
                        isDir = False
                    End If
                ElseIf strDirFile.ToString.StartsWith("dr") And Not strReturnOnlyFileName = "." And Not strReturnOnlyFileName = ".." Then
                    If (Not isDir) Then
                        If (strFTPDirList.Length > 0) Then strFTPDirList += vbTab
                        strDirFile = strReturnOnlyFileName & "\^"
                        ReDim Preserve strFileAry(i)
                        strFileAry(i) = strReturnOnlyFileName
                        i = i + 1
                        strFTPDirList += strDirFile.ToString
                    End If
                    isDir = False
                End If
            Next
            ' ByRef replaces the caller's variable, so the caller's next For Each runs over names
            ' instead of listing lines.
            ObjLIST = strFileAry
        End If
    End Function
    ''' <summary>
    ''' Makes two passes over the listing: first the lines starting with "dr", then the lines
    ''' starting with "-r", each kept in server order. Lines starting with anything else, such as
    ''' "l" or "-w", are dropped. A listing with neither kind becomes Nothing.
    ''' </summary>
    Public Function LISTSORT(ByRef ObjLIST As Object, Optional strCurrentDir As String = "") As Boolean
        If (Information.IsArray(ObjLIST)) Then
            Dim ary() As String = Nothing
            Dim iii As Integer = 0
            For Each objdirfile In ObjLIST
                Dim strDirFileParh As String = objdirfile.ToString()
                If objdirfile.ToString.StartsWith("dr") Then
                    ReDim Preserve ary(iii)
                    ary(iii) = strDirFileParh
                    iii = iii + 1
                End If
            Next
            For Each objdirfile In ObjLIST
                Dim strDirFileParh As String = objdirfile.ToString()
                If objdirfile.ToString.StartsWith("-r") Then
                    ReDim Preserve ary(iii)
                    ary(iii) = strDirFileParh
                    iii = iii + 1
                End If
            Next
            ObjLIST = ary
        End If
    End Function

    ''' <summary>
    ''' Returns the first run of four dot-separated digit groups in arg, or arg unchanged when there
    ''' is none. Exceptions are rethrown to Connect, which puts the message into Reply.
    ''' </summary>
    Private Function RegExIp(arg As String) As String
        Dim rtnstr As String = String.Empty
        Try
            Dim pat As String = "\d+\.\d+\.\d+\.\d+"
            Dim reg As New System.Text.RegularExpressions.Regex(pat)
            Dim ma As Text.RegularExpressions.Match = reg.Match(arg)
            If ma.Success Then
                rtnstr = ma.Value()
            Else
                rtnstr = arg
            End If
        Catch ex As Exception
            Throw
        End Try
        Return rtnstr
    End Function
    ''' <summary>
    ''' Runs its own LIST of strTargetSite and reports whether strFileName appears there as a
    ''' directory. It writes Reply, which the calling GetDir later overwrites.
    ''' </summary>
    Private Function IsDirectory(strTargetSite As String, strFileName As String) As Boolean
        Dim bIsDir As Boolean = False
        Dim strReply As String = String.Empty
        Try
            Dim vntFtpLs2 = Me._objBaspFtp.GetDir(strTargetSite, LISTTYPE.LIST)
            strReply = Me._objBaspFtp.GetReply()
            LISTSORT(vntFtpLs2)
            If (Information.IsArray(vntFtpLs2)) Then
                Dim strFile As String = String.Empty
                For Each strDirFile In vntFtpLs2
                    ' A line with fewer than eight space-separated fields gives a zero-length
                    ' match, so the whole line is compared with strFileName.
                    strFile = strDirFile

                    ' An entry counts when it starts with "d" and its name, the rest of the
                    ' line after the eight detail fields, is strFileName.
                    If (strFile.Substring(System.Text.RegularExpressions.Regex.Match(strFile, "^(\S+\s+){8}").Length).Equals(strFileName) AndAlso strFile.StartsWith("d")) Then
                        bIsDir = True
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            strReply = ex.Message
        Finally
            Me.Reply = strReply
        End Try

        Return bIsDir
    End Function
    ''' <summary>
    ''' Sends MDTM for the path and turns the 14-digit timestamp in the reply into yyyy/MM/dd
    ''' HH:mm:ss, shifted by dblTimeZone - 12 hours. Returns an empty string when MDTM does not
    ''' return 2, and a fixed message when the second token is not 14 characters long.
    ''' </summary>
    Public Function GetTimeStamp(strFileName As String, Optional dblTimeZone As Double = 12) As String
        Dim strTimeStamp As String = String.Empty
        Dim strReply As String = String.Empty
        Try
            Dim nRet As Integer = Me._objBaspFtp.command("MDTM " & Replace(Replace(strFileName, vbCr, ""), vbLf, ""))
            strReply = Me._objBaspFtp.GetReply()
            If nRet = 2 Then
                Dim strTimeStampArray() As String = strReply.Split(" "c)
                Dim strDateTime As String = String.Empty
                If (Information.IsArray(strTimeStampArray)) Then
                    ' Index 1 is the token after the reply code. A reply with no space throws
                    ' here, the Catch takes over, and the result stays empty.
                    strDateTime = strTimeStampArray(1).Trim()
                    ' Each Insert index counts the characters added before it. yyyyMMddHHmmss
                    ' becomes yyyy/MMddHHmmss, then yyyy/MM/ddHHmmss, yyyy/MM/dd HHmmss,
                    ' yyyy/MM/dd HH:mmss and finally yyyy/MM/dd HH:mm:ss.
                    If strDateTime.Length = 14 Then
                        strDateTime = strDateTime.Insert(4, "/")
                        strDateTime = strDateTime.Insert(7, "/")
                        strDateTime = strDateTime.Insert(10, " ")
                        strDateTime = strDateTime.Insert(13, ":")
                        strDateTime = strDateTime.Insert(16, ":")
                        ' Writes the path, the raw token and the formatted text to the console for
                        ' every 14-character token.
                        Console.WriteLine("{0} [{1}] {2}", strFileName, strTimeStampArray(1).Trim, strDateTime)
                        strTimeStamp = strDateTime
                        ' The default of 12 means no shift. 21 adds 9 hours and 3 subtracts 9, so
                        ' callers pass their offset plus 12.
                        dblTimeZone = dblTimeZone - 12
                        ' CType parses with the current culture. If parsing throws, the unshifted
                        ' text from the line above is returned, and the exception message goes to
                        ' Reply.
                        strTimeStamp = Format(DateAdd("h", dblTimeZone, CType(strTimeStamp, DateTime)), "yyyy/MM/dd HH:mm:ss")
                    Else
                        strTimeStamp = "<更新日時のフォーマットが正しく変換できませんでした。>"
                    End If
                End If
            End If
        Catch ex As Exception
            strReply = ex.Message
        Finally
            Me.Reply = strReply
        End Try

        Return strTimeStamp
    End Function
    ''' <summary>
    ''' Sends SIZE and returns the second reply token with group separators. The result is empty
    ''' when the command does not return 2, or when the token is not numeric and CLng throws.
    ''' </summary>
    Public Function GetFileSize(strFileName As String) As String
        Dim strSize As String = String.Empty
        Dim strReply As String = String.Empty
        Try
            Dim nRet As Integer = Me._objBaspFtp.command("SIZE " & Replace(Replace(strFileName, vbCr, ""), vbLf, ""))
            strReply = Me._objBaspFtp.GetReply()
            If nRet = 2 Then
                Dim strSizeArray() As String = strReply.Split(" "c)
                Dim strNum As String = String.Empty
                If (Information.IsArray(strSizeArray)) Then
                    ' Takes the token after the reply code. A reply without a space throws here,
                    ' is caught, and an empty size is returned.
                    strNum = strSizeArray(1).Trim()
                    ' CLng also takes sizes over 2 GB. The result uses the current culture's
                    ' group separator, for example "1,234,567".
                    strSize = Format(CLng(strNum), "#,##0")
                End If
            End If
        Catch ex As Exception
            strReply = ex.Message
        Finally
            Me.Reply = strReply
        End Try

        Return strSize
    End Function
    ''' <summary>
    ''' Finds the first 28-character "AC" name in strCurrentDir whose characters 10 to 22 equal
    ''' UniqueCode, and returns it through strCheckFileName. When nothing matches, strCheckFileName
    ''' is left as it was passed.
    ''' </summary>
    Public Function GetDirListControlForExist(strCurrentDir As String, UniqueCode As String, ByRef strCheckFileName As String) As Boolean
        Dim bIsExist As Boolean = False
        Dim strReply As String = String.Empty
        Dim strUniqueCode As String
        Dim strStart As String
        Try
            Dim vntFtpLs3 = Me._objBaspFtp.GetDir(strCurrentDir, LISTTYPE.LIST)
            strReply = Me._objBaspFtp.GetReply()
            LISTSORT(vntFtpLs3)
            LISTConvNLST(vntFtpLs3, strCurrentDir)
            If (Information.IsArray(vntFtpLs3)) Then
                For Each strDirFile In vntFtpLs3
                    If (strDirFile.ToString().Length = 28) Then
                        strStart = strDirFile.ToString().Substring(0, 2)
                        ' Layout: positions 0-1 hold "AC", 2-9 anything, 10-22 the 13-character
                        ' code, and 23-27 anything. A UniqueCode of any other length can never
                        ' match.
                        strUniqueCode = strDirFile.ToString().Substring(10, 13)
                        ' The Length test above keeps both Substring calls in range, so it is safe
                        ' that And evaluates both sides.
                        If strUniqueCode.Equals(UniqueCode) And (strStart = "AC") Then
                            strCheckFileName = strDirFile.ToString()
                            bIsExist = True
                            Exit For
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            strReply = ex.Message
        Finally
            Me.Reply = strReply
        End Try
        Return bIsExist
    End Function
    ''' <summary>
    ''' Collects every 28-character "AC" name in strCurrentDir into strCheckFileName, starting at
    ''' index 1, and returns True when at least one is found. With no match, the array is left as it
    ''' was passed.
    ''' </summary>
    Public Function GetDirListControlAllForExist(strCurrentDir As String, ByRef strCheckFileName As String()) As Boolean
        Dim bIsExist As Boolean = False
        Dim strReply As String = String.Empty
        Dim strStart As String
        Dim nCount As Integer = 0
        Try
            Dim vntFtpLs3 = Me._objBaspFtp.GetDir(strCurrentDir, LISTTYPE.LIST)
            strReply = Me._objBaspFtp.GetReply()
            LISTSORT(vntFtpLs3)
            LISTConvNLST(vntFtpLs3, strCurrentDir)
            If (Information.IsArray(vntFtpLs3)) Then
                For Each strDirFile In vntFtpLs3
                    If (strDirFile.ToString().Length = 28) Then
                        strStart = strDirFile.ToString().Substring(0, 2)
                        If (strStart = "AC") Then
                            nCount = nCount + 1
                            ' Preserve keeps earlier entries while the array grows by one per
                            ' match, so two matches fill indexes 1 and 2. Slot 0 keeps whatever it
                            ' held before, and an array passed in larger than needed is shrunk to
                            ' nCount on the first match.
                            ReDim Preserve strCheckFileName(nCount)
                            strCheckFileName(nCount) = strDirFile.ToString()
                            bIsExist = True
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            strReply = ex.Message
        Finally
            Me.Reply = strReply
        End Try
        Return bIsExist
    End Function

End Class
