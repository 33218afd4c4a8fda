' Static helpers that use a caller-owned clsBasp21FtpRequest to check for, read and delete marker
' text files in a remote FTP directory, and to load a tab-separated management file into a
' DataTable. The existence checks first look for the exact file name in the remote directory
' listing, then download it to a caller-given local path and read it as code page 932 (Shift_JIS)
' text, handing the contents back through a ByRef string. The removal methods build the same
' remote path and turn a failed delete into an exception that carries the FTP object's Reply text.
' Every method rethrows exceptions unchanged, so callers must handle FTP and file errors
' themselves.
Imports System.IO

''' <summary>
''' 管理ファイルを操作するクラス
''' </summary>
''' <remarks></remarks>
Public Class clsManage

    '===================================================================================================
    '　関数名:IsExistLockFile
    '　機能　:ロックファイルが存在しているかを確認する
    '　返り値:True：ファイル有り  False:ファイル無し
    '　機能説明:ファイルのダウンロードと判別を行います
    '　備考:
    '===================================================================================================
    Public Shared Function IsExistLockFile(ByVal objFtp As clsBasp21FtpRequest, ByVal RemoteDefDir As String, ByVal DownLoadPath As String, ByRef strReturn As String) As Boolean
        Dim blnIsExist As Boolean = False
        Dim sr As StreamReader = Nothing

        Try
            ' The listing check comes first, so an absent lock file gives False without a download
            ' attempt. If the file is listed but ExecDownLoad returns False, the result is still
            ' False and strReturn is not touched.
            If objFtp.GetDirListForExist(RemoteDefDir, "ManagementFileLock.txt") Then
                If objFtp.ExecDownLoad(RemoteDefDir & "/ManagementFileLock.txt", DownLoadPath) Then
                    sr = New StreamReader(DownLoadPath, System.Text.Encoding.GetEncoding(932))
                    ' Removes every CR+LF pair, so a one-line lock file comes back without its
                    ' line ending. A lone LF or CR is kept, and so are CR+LF pairs in the middle
                    ' of the text.
                    strReturn = sr.ReadToEnd.Replace(vbCrLf, "")
                    sr.Close()
                    sr.Dispose()
                    ' True is set only after both the download and the read succeed. On False,
                    ' strReturn keeps whatever the caller passed in, so callers should initialise
                    ' it.
                    blnIsExist = True
                End If
            End If
        Catch ex As Exception
            Throw
        Finally
            ' This covers the case where ReadToEnd throws before the explicit Close. On the normal
            ' path the reader has already been disposed, and a second Dispose call on a
            ' StreamReader has no effect.
            If sr IsNot Nothing Then
                sr.Dispose()
            End If

        End Try

        Return blnIsExist

    End Function

    '===================================================================================================
    '　関数名:RemoveLockFile
    '　機能　:ロックファイルを消す
    '　返り値:True：成功  False:失敗
    '　機能説明:ロックファイルを消すメソッドを呼び出し、成功したらFTPサーバのフォルダ整合
    '　備考:
    '===================================================================================================
    Public Shared Function RemoveLockFile(ByVal objFtp As clsBasp21FtpRequest, ByVal RemoteDefDir As String) As Boolean
        ' bolReturn is never changed, so the method either returns True or throws. Callers never
        ' see False.
        Dim bolReturn As Boolean = True
        Try
            Dim RemoveFilePath As String = RemoteDefDir & "/ManagementFileLock.txt"
            If Not objFtp.ExecRemove(RemoveFilePath) Then
                ' A failed delete becomes an exception whose message is the FTP object's Reply
                ' text.
                Throw New Exception(objFtp.Reply)
            End If
        Catch ex As Exception
            Throw
        End Try
        Return bolReturn

    End Function

    '===================================================================================================
    '　関数名:IsExistLockBkFile
    '　機能　:管理ファイルロックバックアップファイルが存在しているかを確認する
    '　返り値:True：ファイル有り  False:ファイル無し
    '　機能説明:ファイルのダウンロードと判別を行います
    '　備考:
    '===================================================================================================
    Public Shared Function IsExistLockBkFile(ByVal objFtp As clsBasp21FtpRequest, ByVal RemoteDefDir As String, ByVal DownLoadPath As String, ByRef strReturn As String) As Boolean
        Dim blnIsExist As Boolean = False
        Dim sr As StreamReader = Nothing

        Try
            If objFtp.GetDirListForExist(RemoteDefDir, "ManagementFileLockBk.txt") Then
                If objFtp.ExecDownLoad(RemoteDefDir & "/ManagementFileLockBk.txt", DownLoadPath) Then
                    sr = New StreamReader(DownLoadPath, System.Text.Encoding.GetEncoding(932))
                    ' Unlike IsExistLockFile, the backup lock contents are returned exactly as
                    ' read, including any line breaks.
                    strReturn = sr.ReadToEnd
                    sr.Close()
                    sr.Dispose()
                    blnIsExist = True
                End If
            End If
        Catch ex As Exception
            Throw
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If

        End Try

        Return blnIsExist

    End Function

    '===================================================================================================
    '　関数名:RemoveBkLockFile
    '　機能　:管理ファイルロックバックアップファイルを消す
    '　返り値:True：成功  False:失敗
    '　機能説明:ロックファイルを消すメソッドを呼び出し、成功したらFTPサーバのフォルダ整合
    '　備考:
    '===================================================================================================
    Public Shared Function RemoveBkLockFile(ByVal objFtp As clsBasp21FtpRequest, ByVal RemoteDefDir As String) As Boolean
        ' As in RemoveLockFile, the result is always True, and failure is reported only by the
        ' exception.
        Dim bolReturn As Boolean = True
        Try
            Dim RemoveFilePath As String = RemoteDefDir & "/ManagementFileLockBk.txt"
            If Not objFtp.ExecRemove(RemoveFilePath) Then
                Throw New Exception(objFtp.Reply)
            End If
        Catch ex As Exception
            Throw
        End Try
        Return bolReturn

    End Function

    '===================================================================================================
    '　関数名:GetManagementFile
    '　機能　:Managementファイルを読み込み、データテーブルに格納し返却する
    '　引数　:objFtp:clsBasp21FtpRequestオブジェクト
    '　　　　 RemoteDirPath:FTPフォルダパス
    '　　　　DownLoadPath:ローカルフォルダパス
    '　返り値:Managementファイルのデータ
    '　機能説明:Managementファイルを読み込む
    '　備考:
    '===================================================================================================
    Public Shared Function GetManagementFile(ByVal objFtp As clsBasp21FtpRequest, ByVal RemoteDirPath As String, ByVal DownLoadPath As String) As DataTable
        Dim sr As StreamReader = Nothing
        Dim dt As New DataTable
        Dim dr As DataRow

        ' The column order is the field order of each file line: field 0 goes to
        ' colManagementCode, field 1 to colHistoryCode, and so on up to field 7. The first two
        ' columns are Long, so a non-numeric value in either field throws when it is assigned.
        dt.Columns.Add("colManagementCode", GetType(Long))
        dt.Columns.Add("colHistoryCode", GetType(Long))
        dt.Columns.Add("colLockFlag", GetType(String))
        dt.Columns.Add("colFilePath", GetType(String))
        dt.Columns.Add("colLockUserName", GetType(String))
        dt.Columns.Add("colCheckOutDate", GetType(String))
        dt.Columns.Add("colComment", GetType(String))
        dt.Columns.Add("colUpdateUserName", GetType(String))

        Try
            '管理ファイル読込
            If objFtp.ExecDownLoad(RemoteDirPath, DownLoadPath) Then
                sr = New StreamReader(DownLoadPath, System.Text.Encoding.GetEncoding(932))
                Dim StrBuf As String
                Do
                    ' ReadLine returns Nothing only at the end of the file, and that ends the
                    ' loop. An empty line comes back as "" and is still split and processed.
                    StrBuf = sr.ReadLine
                    If StrBuf IsNot Nothing Then
                        ' A line must have at least eight tab-separated fields, or strSplit(i)
                        ' throws IndexOutOfRangeException; any extra fields are ignored. For
                        ' example, "5<TAB>2<TAB>1<TAB>..." fills colManagementCode with 5,
                        ' colHistoryCode with 2 and colLockFlag with "1".
                        Dim strSplit As String() = StrBuf.Split(vbTab)
                        dr = dt.NewRow

                        For i As Integer = 0 To dt.Columns.Count - 1
                            dr(i) = strSplit(i)
                        Next
                        dt.Rows.Add(dr)
                    End If
                Loop Until StrBuf Is Nothing

                ' The reader must be closed before File.Delete, because the open stream would keep
                ' the local copy locked. If parsing throws earlier, the downloaded file is left on
                ' disk.
                sr.Close()
                sr.Dispose()

                '不要になったファイルの削除
                File.Delete(DownLoadPath)
            Else
                Throw New Exception(objFtp.Reply)
            End If
        Catch ex As Exception
            Throw
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If

        End Try

        ' An empty management file gives a table that has all eight columns but no rows.
        Return dt

    End Function

    '===================================================================================================
    '　関数名:IsExistUpLockFile
    '　機能　:アップロードロックファイルが存在しているかを確認する
    '　返り値:True：ファイル有り  False:ファイル無し
    '　機能説明:ファイルのダウンロードと判別を行います
    '　備考:
    '===================================================================================================
    Public Shared Function IsExistUpLockFile(ByVal objFtp As clsBasp21FtpRequest, ByVal RemoteDefDir As String, ByVal DownLoadPath As String, ByRef strReturn As String) As Boolean
        Dim blnIsExist As Boolean = False
        Dim sr As StreamReader = Nothing

        Try
            ' The same pattern as the other lock checks, for the new-upload lock. Its contents are
            ' returned unmodified.
            If objFtp.GetDirListForExist(RemoteDefDir, "NewUploadLock.txt") Then
                If objFtp.ExecDownLoad(RemoteDefDir & "/NewUploadLock.txt", DownLoadPath) Then
                    sr = New StreamReader(DownLoadPath, System.Text.Encoding.GetEncoding(932))
                    strReturn = sr.ReadToEnd
                    sr.Close()
                    sr.Dispose()
                    blnIsExist = True
                End If
            End If
        Catch ex As Exception
            Throw
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If

        End Try

        Return blnIsExist

    End Function

    '===================================================================================================
    '　関数名:RemoveUpLockFile
    '　機能　:アップロードファイルを消す
    '　返り値:True：成功  False:失敗
    '　機能説明:ロックファイルを消すメソッドを呼び出し、成功したらFTPサーバのフォルダ整合
    '　備考:
    '===================================================================================================
    Public Shared Function RemoveUpLockFile(ByVal objFtp As clsBasp21FtpRequest, ByVal RemoteDefDir As String) As Boolean
        ' bolReturn becomes True only when the delete succeeds, and any failure throws. In
        ' practice, then, the method returns True or raises an exception.
        Dim bolReturn As Boolean = False
        Try
            Dim RemoveFilePath As String = RemoteDefDir & "/NewUploadLock.txt"
            If objFtp.ExecRemove(RemoveFilePath) Then
                bolReturn = True
            Else
                Throw New Exception(objFtp.Reply)
            End If
        Catch ex As Exception
            Throw
        End Try
        Return bolReturn

    End Function

    '===================================================================================================
    '　関数名:IsExistControlFile
    '　機能　:コントロールファイルが存在しているかを確認する
    '　引数　:objFtp:clsBasp21FtpRequestオブジェクト
    '　　　　 RemoteDefDir:フォルダパス
    '　　　　 DownLoadPath:ダウンロードパス
    '　　　　 UniqueCode:ユニークコード
    '　返り値:True：ファイル有り  False:ファイル無し
    '　機能説明:ファイルのダウンロードと判別を行います
    '　備考:
    '===================================================================================================
    Public Shared Function IsExistControlFile(ByVal objFtp As clsBasp21FtpRequest, ByVal RemoteDefDir As String, ByVal DownLoadPath As String, ByVal UniqueCode As String, ByRef strReturn As String) As Boolean
        Dim blnIsExist As Boolean = False
        Dim sr As StreamReader = Nothing
        Dim strMessage As String = ""

        Try
            ' Both the existence test and the returned text come entirely from
            ' GetDirListControlForExist, which is given UniqueCode and fills strMessage. Nothing
            ' is downloaded here, and strReturn is assigned only when the call returns True.
            If objFtp.GetDirListControlForExist(RemoteDefDir, UniqueCode, strMessage) Then
                strReturn = strMessage
                blnIsExist = True
            End If
        Catch ex As Exception
            Throw
        Finally
            If sr IsNot Nothing Then
                DirectCast(sr, System.IDisposable).Dispose()
            End If

        End Try

        Return blnIsExist

    End Function

End Class
