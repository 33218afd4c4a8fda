' Stand-in for the BASP21 FTP COM component (BASP21Lib.FTP), which cannot be had here.
' It holds only the members that CommonLib.clsBasp21FtpRequest calls, and does the real FTP
' work through the FluentFTP package. Names go over the wire in code page 932 (Shift_JIS).
Imports System.Collections.Generic
Imports System.IO
Imports System.Text
Imports FluentFTP

Public Class FTP

    Private _client As FtpClient
    Private _reply As String = String.Empty
    Private _logPath As String

    ''' <summary>
    ''' hostPortData is "host:port:dataport". Returns 0 when logged in, the first digit of the
    ''' refusing reply (1-5), -1 when the socket could not be opened, -5 on a time-out.
    ''' </summary>
    Public Function Connect(ByVal hostPortData As String, ByVal user As String, ByVal password As String) As Integer
        Dim parts() As String = hostPortData.Split(":"c)
        Dim port As Integer = 21
        If parts.Length > 1 AndAlso parts(1) <> "" Then port = CInt(parts(1))
        _client = New FtpClient(parts(0), user, password, port)
        _client.Encoding = Encoding.GetEncoding(932)
        _client.Config.DataConnectionType = FtpDataConnectionType.PORT
        _client.LegacyLogger = AddressOf WriteLog
        Try
            _client.Connect()
            SetReply(_client.LastReply)
            Return 0
        Catch ex As Exceptions.FtpCommandException
            _reply = ex.CompletionCode & " " & ex.Message
            Return CInt(ex.CompletionCode.Substring(0, 1))
        Catch ex As TimeoutException
            _reply = ex.Message
            Return -5
        Catch ex As Exception
            _reply = ex.Message
            Return -1
        End Try
    End Function

    ''' <summary>The last reply line with its code, e.g. "213 20261215201448".</summary>
    Public Function GetReply() As String
        Return _reply
    End Function

    ''' <summary>
    ''' Sends a raw command and returns the first digit of the reply code (2 = done). "pasv"
    ''' switches the data connections to passive mode.
    ''' </summary>
    Public Function command(ByVal text As String) As Integer
        If text.Trim().ToLower() = "pasv" Then
            _client.Config.DataConnectionType = FtpDataConnectionType.PASV
            Return 2
        End If
        Return SetReply(_client.Execute(text))
    End Function

    ''' <summary>The long LIST lines of the folder, or an empty string when there are none.</summary>
    Public Function GetDir(ByVal folder As String, ByVal mode As Integer) As Object
        Dim lines As New List(Of String)
        For Each item As FtpListItem In _client.GetListing(folder, FtpListOption.ForceList)
            lines.Add(item.Input)
        Next
        SetReply(_client.LastReply)
        If lines.Count = 0 Then Return String.Empty
        Return lines.ToArray()
    End Function

    ''' <summary>Returns the number of files moved, 0 on failure.</summary>
    Public Function GetFile(ByVal remoteFile As String, ByVal localFile As String, ByVal mode As Integer) As Integer
        Try
            Dim status As FtpStatus = _client.DownloadFile(LocalPath(localFile), remoteFile, FtpLocalExists.Overwrite)
            SetReply(_client.LastReply)
            Return If(status = FtpStatus.Success, 1, 0)
        Catch ex As Exception
            _reply = ex.Message
            Return 0
        End Try
    End Function

    ''' <summary>Puts the local file into remoteFolder under its own name; 1 when done, else 0.</summary>
    Public Function PutFile(ByVal localFile As String, ByVal remoteFolder As String, ByVal mode As Integer) As Integer
        Try
            Dim local As String = LocalPath(localFile)
            Dim remote As String = remoteFolder.TrimEnd("/"c) & "/" & Path.GetFileName(local)
            Dim status As FtpStatus = _client.UploadFile(local, remote, FtpRemoteExists.Overwrite)
            SetReply(_client.LastReply)
            Return If(status = FtpStatus.Success, 1, 0)
        Catch ex As Exception
            _reply = ex.Message
            Return 0
        End Try
    End Function

    ''' <summary>Returns the number of files removed.</summary>
    Public Function DeleteFile(ByVal remoteFile As String) As Integer
        Return If(SetReply(_client.Execute("DELE " & remoteFile)) = 2, 1, 0)
    End Function

    ''' <summary>Returns the first digit of the final reply code, as command does.</summary>
    Public Function RenameFile(ByVal oldName As String, ByVal newName As String) As Integer
        Dim nRet As Integer = SetReply(_client.Execute("RNFR " & oldName))
        If nRet <> 3 Then Return nRet
        Return SetReply(_client.Execute("RNTO " & newName))
    End Function

    Public Function Close() As Integer
        If _client IsNot Nothing Then
            _client.Disconnect()
            _client = Nothing
        End If
        Return 0
    End Function

    ''' <summary>While open, the session's commands and replies are appended to the file.</summary>
    Public Sub OpenLog(ByVal logFile As String, ByVal mode As Integer)
        _logPath = LocalPath(logFile)
    End Sub

    Public Sub CloseLog()
        _logPath = Nothing
    End Sub

    Private Sub WriteLog(ByVal level As FtpTraceLevel, ByVal message As String)
        If _logPath IsNot Nothing Then
            File.AppendAllText(_logPath, message & Environment.NewLine, Encoding.GetEncoding(932))
        End If
    End Sub

    Private Function SetReply(ByVal reply As FtpReply) As Integer
        _reply = reply.Code & " " & reply.Message
        If String.IsNullOrEmpty(reply.Code) Then Return 0
        Return CInt(reply.Code.Substring(0, 1))
    End Function

    ''' <summary>Local paths may come with "\" as the separator.</summary>
    Private Shared Function LocalPath(ByVal fileName As String) As String
        Return fileName.Replace("\"c, Path.DirectorySeparatorChar)
    End Function

End Class
