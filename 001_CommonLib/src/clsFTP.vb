' Wraps one FTP URI and credential for listing, existence checks, download, upload and delete,
' with listings decoded from code page 932. The constructor builds one FtpWebRequest for the URI.
' Each public method sets its Method on that request and sends it, so an instance serves one
' operation and the next operation needs a new instance. GetDirList returns tab-separated names
' and, for each file entry, calls IsDirectory and GetTimeStamp, which each open their own request
' to the same server with the stored credential. Failures end as a message box through ShowMessage
' or as a False or empty result rather than as an exception reaching the caller.
Imports System.Net
Imports System.Net.WebRequest
Imports System.Net.FtpWebRequest
Imports System.Net.FtpWebResponse
Imports System.IO
Imports System.Text
Imports CommonLib.clsFunc

Public Class clsFtp

    ''' <summary>
    ''' Kept as text because GetTimeStamp builds each file's URI by appending "/" and the name to
    ''' it, and IsDirectory lists it again.
    ''' </summary>
    Private _gstrUri As String
    Private _u As Uri
    Private _ftpReq As FtpWebRequest
    ''' <summary>
    ''' Reused by the helper requests in IsDirectory and GetTimeStamp, which do not share _ftpReq.
    ''' </summary>
    Private _Credential As NetworkCredential

    Public Sub New(ByVal strUri As String, ByVal credential As NetworkCredential, ByVal blPasv As Boolean)

        _gstrUri = strUri
        _u = New Uri(_gstrUri)
        _ftpReq = CType(FtpWebRequest.Create(_u), FtpWebRequest)
        _Credential = credential
        _ftpReq.Credentials = _Credential
        ' With KeepAlive off, the control connection closes once each response is done.
        _ftpReq.KeepAlive = False
        _ftpReq.UseBinary = True
        ' IsDirectory copies this mode to its own request; GetTimeStamp leaves the request
        ' default.
        _ftpReq.UsePassive = blPasv
    End Sub

    ''' <summary>
    ''' With IsFiles True it lists bare names (files and directories) and tags each non-directory
    ''' with its timestamp; with False it lists details and keeps only directory lines. Entries are
    ''' joined with tabs, for example "a.csv\" plus a time, then vbTab, then "sub". An empty listing
    ''' and a failed one both give an empty string.
    ''' </summary>
    Public Function GetDirList(Optional ByVal IsFiles As Boolean = False) As String

        Dim returnVal As String = String.Empty
        Dim resp As FtpWebResponse = Nothing
        Dim sr As StreamReader = Nothing
        ' Names dropped from both listings; matching is exact and case-sensitive.
        Dim arrStr() As String = ".,..,ManagementFileLock.txt,ManagementFile.csv,ManagementFile.csv.bak,ManagementFileLockBk.txt,NewUploadLock.txt".Split(","c)
        Dim rtnList As String = String.Empty
        Dim Parent As String = String.Empty
        Dim FileName As String = String.Empty
        Dim ModifyData As String = String.Empty 'Ver.1.1 時間と日付は一緒に返ってくる
        Dim i As Integer
        Dim targetLine As String = String.Empty
        Dim blOk As Boolean = True

        Try
            If IsFiles Then
                _ftpReq.Method = WebRequestMethods.Ftp.ListDirectory
            Else
                _ftpReq.Method = WebRequestMethods.Ftp.ListDirectoryDetails
            End If

            resp = CType(_ftpReq.GetResponse, FtpWebResponse)
            ' Listing lines are decoded with code page 932 before any name comparison.
            sr = New StreamReader(resp.GetResponseStream(), Encoding.GetEncoding(932))
            Do
                targetLine = sr.ReadLine

                If Not targetLine Is Nothing Then
                    If IsFiles Then
                        FileName = targetLine
                        For i = 0 To UBound(arrStr)
                            If FileName.Equals(arrStr(i)) Then
                                blOk = False
                            End If

                            ' Any 28-character name starting with "AC" is also dropped. The check
                            ' runs on the first pass, so Exit For ends the scan at once. A
                            ' 28-character "AC..." name is skipped, while a 27-character one is
                            ' kept unless it appears in arrStr.
                            If (FileName.Length = 28 AndAlso FileName.Substring(0, 2) = "AC") Then
                                blOk = False
                                Exit For
                            End If
                        Next

                        If blOk Then
                            If rtnList.Length > 0 Then
                                rtnList = rtnList & vbTab
                            End If

                            '20150709 ディレクトリ情報のみ取得 START
                            If IsDirectory(FileName) = False Then
                                ' Each file costs two more requests: IsDirectory lists the whole
                                ' directory again, and GetTimeStamp asks for the date. A file
                                ' "a.csv" becomes "a.csv\" followed by its LastModified text;
                                ' directory names stay bare. An exception rethrown from
                                ' GetTimeStamp lands in the Catch blocks below, and the whole
                                ' result is then empty.
                                ModifyData = GetTimeStamp(_gstrUri & "/" & FileName)
                                FileName = FileName & "\" & ModifyData
                            End If
                            '20150709 ディレクトリ情報のみ取得 END
                            rtnList = rtnList & FileName

                        End If
                    Else
                        If (targetLine.StartsWith("d")) Then
                            ' The name is the rest of the detail line after its eight fields
                            ' (type and rights, links, owner, group, size, month, day, time), so
                            ' a name with spaces stays whole.
                            Parent = targetLine.Substring(RegularExpressions.Regex.Match(targetLine, "^(\S+\s+){8}").Length)
                            For i = 0 To UBound(arrStr)
                                If Parent.Equals(arrStr(i)) Then
                                    blOk = False
                                End If
                            Next

                            If blOk Then
                                If rtnList.Length > 0 Then
                                    rtnList = rtnList & vbTab
                                End If
                                rtnList = rtnList & Parent
                            End If
                        End If
                    End If
                    ' Reset for each line so that rejecting one entry does not carry into the
                    ' next.
                    Parent = String.Empty
                    FileName = String.Empty
                    ModifyData = String.Empty
                    blOk = True
                End If
            Loop Until targetLine Is Nothing

            sr.Close()
            sr.Dispose()

            '5.FTPクライアントにサーバーから返されたステータスコードとステータス メッセージを表示します。
            Console.WriteLine("{0}: {1}", resp.StatusCode, resp.StatusDescription)

            '6.FtpWebResponse オブジェクトを閉じます。
            resp.Close()

            returnVal = rtnList

        Catch ex As System.Net.WebException
            ' WebException covers connection, login and listing failures; the message carries no
            ' detail and returnVal stays empty.
            ShowMessage("E02", MsgBoxStyle.Exclamation)

        Catch exp As Exception
            ShowMessage("E99", MsgBoxStyle.Exclamation, exp.Message)

        Finally
            If Not sr Is Nothing Then
                sr.Dispose()
            End If
            If Not resp Is Nothing Then
                resp.Dispose()
            End If

        End Try

        Return returnVal
    End Function

    Public Function ExecDownLoad(ByVal DownLoadPath As String) As Boolean
        Dim returnVal As Boolean = False
        Dim requestStream As Stream = Nothing
        Dim fileStream As FileStream = Nothing
        Dim resp As FtpWebResponse = Nothing

        Try
            ' Uses the request built by the constructor, so its URI must name the remote file.
            _ftpReq.Method = WebRequestMethods.Ftp.DownloadFile
            _ftpReq.UseBinary = True
            Try
                resp = CType(_ftpReq.GetResponse(), FtpWebResponse)
            Catch ex As Exception
                If Not resp Is Nothing Then
                    Console.WriteLine("{0}: {1}", resp.StatusCode, resp.StatusDescription)
                    resp.Close()
                    resp = Nothing
                End If
                ' If no response arrives, the method returns False with no message and leaves
                ' _ftpReq as Nothing. A later call on this instance then fails inside its Try and
                ' ends in its Catch.
                _ftpReq = Nothing
                Return False
            End Try

            requestStream = resp.GetResponseStream()
            ' Opened only after the server responds, so a failed request leaves no local file;
            ' FileMode.Create truncates an existing one.
            fileStream = New FileStream(DownLoadPath, FileMode.Create, FileAccess.Write)

            ' An upper bound of 8000 gives 8001 bytes. Each Read returns up to that many bytes,
            ' and 0 at the end of the data.
            Dim buffer(8000) As Byte
            Dim readSize As Integer
            Do
                readSize = requestStream.Read(buffer, 0, buffer.Length)
                If readSize = 0 Then
                    Exit Do
                End If

                fileStream.Write(buffer, 0, readSize)
            Loop

            requestStream.Close()
            requestStream.Dispose()

            fileStream.Close()   'ストリームは .Close と .DisPose をセットで行ったほうがいいみたい
            fileStream.Dispose()

            '6.FTPクライアントにサーバーから返されたステータス コードとステータス メッセージを表示します。
            Console.WriteLine("{0}: {1}", resp.StatusCode, resp.StatusDescription)

            '7.FtpWebResponse オブジェクトを閉じます。
            resp.Close()
            resp = Nothing

            returnVal = True

        Catch exp As Exception
            ' Errors raised while copying come here, and by then the local file may already be
            ' partly written.
            ShowMessage("E99", MsgBoxStyle.Exclamation, exp.Message)
            returnVal = False
        Finally
            If Not (requestStream Is Nothing) Then
                requestStream.Dispose()
            End If

            'ファイルスリームの Disposeはここで行う
            If Not (fileStream Is Nothing) Then
                fileStream.Dispose()
            End If

            If Not resp Is Nothing Then
                resp.Dispose()
            End If
        End Try

        Return returnVal
    End Function

    Public Function ExecUpLoad(ByVal upFile As String) As Boolean
        Dim returnVal As Boolean = False
        Dim responseStream As Stream = Nothing
        Dim requestStream As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Dim resp As FtpWebResponse = Nothing

        Try
            ' The constructor's URI names the remote target file.
            _ftpReq.Method = WebRequestMethods.Ftp.UploadFile
            _ftpReq.UseBinary = True

            ' The request stream is opened before the local file, so a missing upFile fails after
            ' the connection is made and still returns False.
            responseStream = _ftpReq.GetRequestStream()
            requestStream = New FileStream(upFile, FileMode.Open, FileAccess.Read)
            Dim buffer(8000) As Byte
            Dim readSize As Integer
            'ファイルを読み込みながら書き込む
            Do
                readSize = requestStream.Read(buffer, 0, buffer.Length)
                If readSize = 0 Then
                    Exit Do
                End If

                responseStream.Write(buffer, 0, readSize)
            Loop

            'ストリームを閉じる
            requestStream.Close()
            requestStream = Nothing

            ' The upload completes only when this stream is closed; the GetResponse after it reads
            ' the server's final reply.
            responseStream.Close()
            responseStream = Nothing

            resp = CType(_ftpReq.GetResponse(), FtpWebResponse)
            resp.Close()

            returnVal = True
        Catch exp As Exception
            ' Every error, including a missing local file or a server refusal, gives False without
            ' a message.
            returnVal = False
        Finally
            If Not (requestStream Is Nothing) Then
                requestStream.Dispose()
            End If

            'ストリームを閉じる
            If Not responseStream Is Nothing Then
                responseStream.Dispose()
            End If

            If Not resp Is Nothing Then
                resp.Dispose()
            End If
        End Try
        Return returnVal
    End Function

    Public Function ExecRemove() As Boolean
        Dim returnVal As Boolean = False
        Dim resp As FtpWebResponse = Nothing
        Try
            ' Deletes the file named by the constructor's URI.
            _ftpReq.Method = WebRequestMethods.Ftp.DeleteFile
            resp = CType(_ftpReq.GetResponse, FtpWebResponse)
            Console.WriteLine("{0}: {1}", resp.StatusCode, resp.StatusDescription)
            resp.Close()
            resp = Nothing

            returnVal = True
        Catch exp As Exception
            ShowMessage("E99", MsgBoxStyle.Exclamation, exp.Message)
            returnVal = False
        Finally
            If Not resp Is Nothing Then
                resp.Dispose()
            End If
        End Try

        Return returnVal
    End Function

    ''' <summary>
    ''' Lists the bare names under the constructor's URI and returns True on the first line equal to
    ''' strCheckFileName, compared case-sensitively. A failed listing shows a message and gives
    ''' False.
    ''' </summary>
    Public Function GetDirListForExist(ByVal strCheckFileName As String) As Boolean
        Dim returnVal As Boolean = False
        Dim resp As FtpWebResponse = Nothing
        Dim sr As StreamReader = Nothing
        Dim strName As String = String.Empty
        Try
            _ftpReq.Method = WebRequestMethods.Ftp.ListDirectory
            resp = CType(_ftpReq.GetResponse, FtpWebResponse)
            sr = New StreamReader(resp.GetResponseStream(), Encoding.GetEncoding(932))
            Do
                strName = sr.ReadLine
                If Not strName Is Nothing Then
                    If (strName.Equals(strCheckFileName)) Then
                        returnVal = True
                        Exit Do
                    End If
                End If
            Loop Until strName Is Nothing

            sr.Close()
            sr.Dispose()
            Console.WriteLine("{0}: {1}", resp.StatusCode, resp.StatusDescription)
            resp.Close()

        Catch ex As System.Net.WebException
            ShowMessage("E02", MsgBoxStyle.Exclamation)

        Catch exp As Exception
            ShowMessage("E99", MsgBoxStyle.Exclamation, exp.Message)

        Finally
            If Not sr Is Nothing Then
                sr.Dispose()
            End If
            If Not resp Is Nothing Then
                resp.Dispose()
            End If

        End Try

        Return returnVal
    End Function

    ''' <summary>
    ''' Lists the directory of _gstrUri in detail on a fresh request and returns True only when a
    ''' line whose name field equals strFileName also starts with "d". A line with fewer than nine
    ''' fields fails the pattern, so the match length is 0 and the whole line is compared.
    ''' </summary>
    Private Function IsDirectory(ByVal strFileName As String) As Boolean

        Dim returnVal As Boolean = False
        Dim resp As FtpWebResponse = Nothing
        Dim sr As StreamReader = Nothing
        Dim strName As String
        Dim u As Uri
        Dim ftpReq As FtpWebRequest = Nothing

        Try
            u = New Uri(_gstrUri)
            ftpReq = CType(FtpWebRequest.Create(u), FtpWebRequest)
            ftpReq.Credentials = _Credential
            ftpReq.Method = WebRequestMethods.Ftp.ListDirectoryDetails
            ' Copies the passive setting; KeepAlive and UseBinary keep the request defaults here.
            ftpReq.UsePassive = _ftpReq.UsePassive

            resp = CType(ftpReq.GetResponse, FtpWebResponse)
            sr = New StreamReader(resp.GetResponseStream(), Encoding.GetEncoding(932))
            strName = String.Empty

            Do
                strName = sr.ReadLine
                If Not strName Is Nothing Then
                    ' Only the name field after the eight detail fields is compared, so checking
                    ' "doc" does not match a directory "docs".
                    If strName.Substring(RegularExpressions.Regex.Match(strName, "^(\S+\s+){8}").Length).Equals(strFileName) Then
                        If (strName.StartsWith("d")) Then
                            returnVal = True
                            Exit Do
                        End If
                    End If
                End If
            Loop Until strName Is Nothing

            sr.Close()
            sr.Dispose()
            Console.WriteLine("{0}: {1}", resp.StatusCode, resp.StatusDescription)
            resp.Close()
            resp = Nothing

        Catch ex4 As System.Net.WebException
            ' A WebException shows its message, source and status and returns False, so GetDirList
            ' then treats the entry as a file and asks for its timestamp.
            ShowMessage("E99", MsgBoxStyle.Exclamation, ex4.Message & vbCrLf & ex4.Source & vbCrLf & ex4.Status.ToString)

        Catch exp As Exception
            ' Any other error gives False with no message.
            returnVal = False

        Finally
            If Not sr Is Nothing Then
                sr.Dispose()
            End If
            If Not resp Is Nothing Then
                resp.Dispose()
            End If
            If Not ftpReq Is Nothing Then
                ftpReq = Nothing
            End If
        End Try

        Return returnVal
    End Function

    ''' <summary>
    ''' Sends a date-time request for one file URI and returns LastModified through
    ''' DateTime.ToString, so the text follows the current culture. Errors are rethrown to the
    ''' caller.
    ''' </summary>
    Private Function GetTimeStamp(ByVal uri As String) As String

        Dim returnVal As String = String.Empty
        Dim ftpReq As FtpWebRequest = Nothing
        Dim resp As FtpWebResponse = Nothing
        Dim u As Uri

        Try
            u = New Uri(uri)
            ftpReq = CType(FtpWebRequest.Create(u), FtpWebRequest)
            ftpReq.Credentials = _Credential
            ftpReq.Method = WebRequestMethods.Ftp.GetDateTimestamp

            resp = CType(ftpReq.GetResponse(), FtpWebResponse)

            returnVal = resp.LastModified.ToString()
            Console.WriteLine("{0}: {1}", resp.StatusCode, resp.StatusDescription)
            resp.Close()
            resp = Nothing

        Catch exp As Exception
            Throw
        Finally
            If Not (resp Is Nothing) Then
                resp.Dispose()
            End If
            If Not ftpReq Is Nothing Then
                ftpReq = Nothing
            End If

        End Try

        Return returnVal
    End Function
End Class
