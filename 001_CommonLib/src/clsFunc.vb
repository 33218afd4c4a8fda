' Shared helpers used across the library: message boxes keyed by code, install-path lookup in the
' registry, and INI reads and writes through the ANSI Win32 profile API. They also cover
' window-title and file-rename checks for files in use, and random alphanumeric keys.
' CheckFileUsing and CheckInFileRenameRollBack both build paths under the Temp folder of the
' registry install path, and the second undoes the "__re__" rename that the first makes. Failures
' are shown through ShowMessage or turned into False or empty results, except in
' IsUseProcessDaemon, which rethrows.
Imports System.IO
Imports System.Security.Cryptography
Imports Microsoft.Win32
''' <summary>
''' 共通定義クラスオブジェクト
''' </summary>
''' <summary>
''' Shared helpers for messages, registry, INI files, file-lock checks and random keys.
''' </summary>
Public Class clsFunc

    ''' <summary>
    ''' ANSI entry point: strings are marshalled as single-byte text, and the return value is the
    ''' count of characters copied.
    ''' </summary>
    Public Declare Function GetPrivateProfileString Lib "KERNEL32.DLL" Alias "GetPrivateProfileStringA" _
(ByVal lpAppName As String, _
 ByVal lpKeyName As String, _
 ByVal lpDefault As String, _
 ByVal lpReturnedString As System.Text.StringBuilder, _
 ByVal nSize As Integer, _
 <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Returns nonzero on success, which SetConfig turns into True.
    ''' </summary>
    Public Declare Function WritePrivateProfileString Lib "KERNEL32.DLL" Alias "WritePrivateProfileStringA" _
(ByVal lpAppName As String, _
 ByVal lpKeyName As String, _
 <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpString As String, _
 <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Replaced on every GetConfig call and shared by all callers.
    ''' </summary>
    Private Shared Buffer As System.Text.StringBuilder
    ''' <summary>
    ''' エラーメッセージを表示する
    ''' </summary>
    ''' <param name="defCode">エラーメッセージコード</param>
    ''' <param name="MStyle">表示ダイアログスタイル</param>
    ''' <param name="ExAppend">エラーメッセージ付加テキスト</param>
    ''' <returns>ダイアログボックス結果</returns>
    Public Shared Function ShowMessage(ByVal defCode As String, Optional ByVal MStyle As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal ExAppend As String = "") As MsgBoxResult
        ' The message text comes from MyConst.MsAcc.To_String for the code; ExAppend, when not
        ' empty, follows on a new line.
        Dim errMsg As String = MyConst.MsAcc.To_String(defCode)
        If (Not ExAppend.Equals(String.Empty)) Then
            errMsg = errMsg & vbCrLf & ExAppend
        End If

        ' OkCancel prompts get the question icon added; every box is also brought to the
        ' foreground.
        If MStyle = MsgBoxStyle.OkCancel Then
            MStyle = MStyle + MsgBoxStyle.Question
        End If

        Return MsgBox(errMsg, MStyle + MsgBoxStyle.MsgBoxSetForeground, "ＴＤ履歴くん")

    End Function

    Public Shared Function GetRegistry() As String
        Dim returnVal As String = String.Empty
        Dim regKey As String = ""
        Dim regName As String = "InstallRoot"
        Dim regVal As String

        ' IntPtr.Size is 8 only in a 64-bit process, which then reads the key under Wow6432Node,
        ' where 32-bit installs write.
        If IntPtr.Size.ToString = "8" Then
            regKey = "SOFTWARE\Wow6432Node\GalteNex\TD-RirekiKun"
        Else
            regKey = "SOFTWARE\GalteNex\TD-RirekiKun"
        End If

        Try
            Dim rkey As RegistryKey = Registry.LocalMachine.OpenSubKey(regKey)
            ' A missing key makes OpenSubKey return Nothing, so this line throws the
            ' NullReferenceException handled below. A missing value instead returns Nothing to the
            ' caller.
            regVal = CType(rkey.GetValue(regName), String)
            returnVal = regVal
            rkey.Close()
        Catch ex As NullReferenceException
            ShowMessage("E00", MsgBoxStyle.Exclamation, "インストール情報が正しくありません。" & vbCrLf & _
                      "必要な情報が失われているか、不正使用の可能性があります。" & vbCrLf & _
                      "インストーラから再インストールしてください。")
        End Try

        Return returnVal

    End Function

    ''' <summary>
    ''' Same lookup as GetRegistry but silent: a missing key gives an empty string.
    ''' </summary>
    Public Shared Function GetRegistryCode() As String
        Dim returnVal As String = String.Empty
        Dim regKey As String = ""
        Dim regName As String = "Control"
        Dim regVal As String

        If IntPtr.Size.ToString = "8" Then
            regKey = "SOFTWARE\Wow6432Node\MELVARIA\MELVARIAControl"
        Else
            regKey = "SOFTWARE\MELVARIA\MELVARIAControl"
        End If

        Try
            Dim rkey As RegistryKey = Registry.LocalMachine.OpenSubKey(regKey)
            regVal = CType(rkey.GetValue(regName), String)
            returnVal = regVal
            rkey.Close()
        Catch ex As NullReferenceException
            returnVal = ""
            Return returnVal
        End Try

        Return returnVal

    End Function

    Public Shared Function GetConfig(ByVal section As String, ByVal key As String, ByVal filepath As String) As String
        Dim rtnval As String = String.Empty

        Try
            ' Values longer than 1023 characters are cut to fit the 1024-character buffer; a
            ' missing key or file gives the empty default.
            Buffer = New System.Text.StringBuilder(1024)
            GetPrivateProfileString(section, key, "", Buffer, Buffer.Capacity, filepath)
            rtnval = Buffer.ToString()

        Catch ex As Exception
            ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)

        End Try
        GetConfig = rtnval
    End Function

    Public Shared Function SetConfig(ByVal val As String, ByVal section As String, ByVal key As String, ByVal filepath As String) As Boolean
        Dim rtnval As Boolean = False
        Try
            ' A nonzero result converts to True and zero to False.
            rtnval = CType(WritePrivateProfileString(section, key, val, filepath), Boolean)
        Catch ex As Exception
            ShowMessage("E99", MsgBoxStyle.Exclamation, ex.Message)
        End Try

        SetConfig = rtnval
    End Function

    Public Shared Function IsUseProcessDaemon(ByVal FileName As String) As Boolean
        Dim returnVal As Boolean = False
        Dim _procs As System.Diagnostics.Process()
        Dim _p As System.Diagnostics.Process

        Try
            'すべてのプロセスを取得する
            _procs = System.Diagnostics.Process.GetProcesses()
            For Each _p In _procs
                ' Only processes with a main window are checked. FileName is matched anywhere in
                ' the title with Like, so any ?, # or [ in it acts as a wildcard.
                If Not _p.MainWindowTitle.Equals(String.Empty) Then
                    If _p.MainWindowTitle Like "*" & FileName & "*" Then
                        returnVal = True
                        Exit For
                    End If
                End If
            Next
        Catch exp As Exception
            Throw
        End Try
        Return returnVal


    End Function

    ''' <summary>
    ''' Tests whether a file under the install path's Temp folder is in use by renaming it to
    ''' "__re__" plus its name. A missing file gives False and leaves ReFileName unchanged. A
    ''' successful rename, for example "a.xls" to "__re__a.xls", sets ReFileName to the new name and
    ''' gives False. A failed rename, such as one blocked by a lock or an existing target, gives
    ''' True.
    ''' </summary>
    Public Shared Function CheckFileUsing(ByVal FileName As String, ByRef ReFileName As String) As Boolean
        Dim returnVal As Boolean
        Dim strFilePath As String = GetRegistry() & "\Temp\" & FileName

        Dim fi As New System.IO.FileInfo(strFilePath)
        If Not fi.Exists Then
            fi = Nothing
            Return False
        End If

        Try
            fi.MoveTo(Path.Combine(fi.DirectoryName, ("__re__" & fi.Name)))
            ReFileName = fi.Name
            returnVal = False

        Catch ex As Exception
            returnVal = True
        Finally
            fi = Nothing
        End Try
        Return returnVal
    End Function


    ''CheckOutしたファイル名をCheckInに失敗した場合元に戻す
    Public Shared Function CheckInFileRenameRollBack(ByVal OldFileName As String, ByVal oldCheckOutDate As String) As Boolean
        ' Undoes the CheckFileUsing rename; when oldCheckOutDate is given, the file is looked for
        ' in that subfolder of Temp. Returns False if the renamed file is missing or the move
        ' fails.
        Dim returnVal As Boolean
        Dim fi As System.IO.FileInfo
        Try
            Dim filename As String
            If oldCheckOutDate = "" Then
                filename = GetRegistry() & "\Temp\" & ("__re__" & OldFileName)
            Else
                filename = GetRegistry() & "\Temp\" & oldCheckOutDate & "\" & ("__re__" & OldFileName)
            End If

            fi = New System.IO.FileInfo(filename)
            fi.MoveTo(Path.Combine(fi.DirectoryName, OldFileName))
            returnVal = True

        Catch ex As Exception
            returnVal = False
        Finally
            fi = Nothing
        End Try
        Return returnVal
    End Function


    ''' <summary>
    ''' 指定された長さのランダムな文字列を生成します。
    ''' </summary>
    ''' <param name="intKeyLen">文字列の長さ(0～)</param>
    ''' <returns>生成された文字列。</returns>
    Public Shared Function CreateRandomString(ByVal intKeyLen As Integer) As String

        Dim RtnVal As String = ""
        Dim tmpKey As String = ""
        Dim dice As String
        ' Each roll of 1 to 75 maps onto character codes 48 to 122, and only digits and capital
        ' letters (36 of the 75) are kept; other rolls are retried. For example, a byte of 20
        ' gives 21 + 47 = 68, "D", while a byte of 200 gives 51 + 47 = 98, "b", which is rejected.
        ' A length of 0 or less returns an empty string.
        Do While Len(tmpKey) < intKeyLen
            dice = CStr(Chr(RollDice(75) + 47))

            Select Case dice
                Case "0" To "9", "A" To "Z"
                    tmpKey = tmpKey & dice
            End Select
        Loop
        RtnVal = tmpKey
        Return RtnVal

    End Function
    ''' <summary>
    ''' ダイスを振ります。(1からNumSidesまでの乱数を1つ発生)
    ''' </summary>
    ''' <param name="NumSides">０より大きい数を表す、Integer値。</param>
    ''' <returns>１からNumSidesの範囲内で発生したランダムな数</returns>
    Private Shared Function RollDice(ByVal NumSides As Integer) As Integer
        ' One random byte from 0 to 255 is reduced mod NumSides and then shifted to start at 1.
        ' For NumSides 75, results 1 to 31 each come from four byte values and results 32 to 75
        ' from three.
        Dim RtnVal As Integer
        Dim roll(0) As Byte
        Dim rng As New System.Security.Cryptography.RNGCryptoServiceProvider
        rng.GetBytes(roll)
        RtnVal = Convert.ToInt32(roll(0))
        Return RtnVal Mod NumSides + 1
    End Function

End Class
