' Searches an FTP folder tree for files whose names contain the typed text, and lets the user jump
' to a chosen hit in the main form. A search starts at the main form's selected folder. FtpSearch
' lists that folder through GetListCsvString, sends its files to AddFileGrid and walks each
' subfolder depth-first with GetSubFoldersSearch, so every match becomes a row in the shared
' DataTable _dt that the grid shows. Choosing a row runs GridToMainForm, which moves the main
' form's folder tree and file list to that file. subInitGrid must run before any search, because
' _dt is created there.
Imports CommonLib

Public Class frmFileSearch

#Region "private"
    ''' <summary>
    ''' Owning main form. Its config table, folder tree, file list and flags are read and driven
    ''' from this form.
    ''' </summary>
    Dim f As frmMain
    ''' <summary>
    ''' Result table with a file name column and a folder column. It is created in subInitGrid and
    ''' refilled by each search.
    ''' </summary>
    Dim _dt As DataTable
#End Region
#Region "form"

    Sub New(ByRef arg As frmMain)
        MyBase.New()
        InitializeComponent()
        ' TopMost keeps the search window above the main form, and arg is kept so later handlers
        ' can reach that form.
        Me.TopMost = True
        f = arg
        Me.DoubleBuffered = True
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
    End Sub

    Private Sub frmFileSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.SetTabControl()
            Me.subInitGrid()
            ' Select stays disabled until a search returns at least one row.
            Me.SelectButtonCtrl(False)

            Me.Activate()
            Me.txtFileName.Focus()
        Catch ex As Exception
            ShowMessage("E99", , ex.Message)
        End Try
    End Sub

#End Region
#Region "コントロールイベント"
    '-----------------------------------------------------------------------------
    '  機能：検索ボタン押下処理
    '  備考：
    '-----------------------------------------------------------------------------
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim frmW As frmWait = Nothing

        Try

            ' Blank or whitespace-only text is refused before any FTP work. Exit Sub still runs
            ' the Finally block, which re-enables both forms.
            If Me.txtFileName.Text.Trim.Length = 0 Then
                ShowMessage("E27", MsgBoxStyle.Information)
                Exit Sub
            End If

            ' Both forms stay disabled while the listing runs, so no second search or selection
            ' can start. The Finally block undoes this on every path, including errors and early
            ' exits.
            f.ControlControl(False)
            Me.Enabled = False

            frmW = New frmWait
            frmW.mOwner = Me

            frmW.Show()


            ' WEB-FTPへアクセス
            _dt.Rows.Clear()
            ' Old rows were just cleared and Select is turned off, so a failed search leaves an
            ' empty grid with nothing to select.
            Me.SelectButtonCtrl(False)
            Me.FtpSearch()

            frmW.Close()

            ' With no match the grid keeps the empty table and Select stays off.
            If _dt.Rows.Count = 0 Then
                CommonLib.clsFunc.ShowMessage("S02", MsgBoxStyle.Information)
                Exit Sub
            End If

            Me.dgvList.DataSource = _dt
            ' Select is enabled only on this path, that is, only when at least one row was found.
            Me.SelectButtonCtrl(True)

        Catch ex As Exception
            ' The Close above was skipped by the error, so the wait window is closed here. Finally
            ' then disposes it.
            If Not frmW Is Nothing Then
                frmW.Close()
            End If
            ShowMessage("E99", , ex.Message)
        Finally
            If Not frmW Is Nothing Then
                frmW.Dispose()
            End If
            Me.Enabled = True
            f.ControlControl(True)
            Me.Activate()
        End Try
    End Sub

    Private Sub txtFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        ' Enter in the name box starts a search as the button does. Handled keeps the key from
        ' reaching the text box.
        If e.KeyChar = Chr(System.Windows.Forms.Keys.Enter) Then ' セットする
            Me.btnSearch.Select()
            Me.btnSearch_Click(sender, e)
            e.Handled = True
        End If
    End Sub

    '-----------------------------------------------------------------------------
    '  機能：detailsリストの行選択押下処理
    '  備考：
    '-----------------------------------------------------------------------------
    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Me.GridToMainForm()


        Catch ex As Exception
            ShowMessage("E99", , ex.Message)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    '  機能：閉じるボタン押下処理
    '  備考：
    '-----------------------------------------------------------------------------
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' The main form's _myMutex flag is reset before this form closes and is disposed.
        f._myMutex = False
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub dgvList_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvList.CellMouseDoubleClick
        ' A double-click does the same as Select. btnSelect_Click ignores its event arguments, so
        ' Nothing is passed.
        btnSelect_Click(sender, Nothing)

    End Sub

#End Region
#Region "private method"
    Private Sub SetTabControl()
        ' Tab order runs name box, Search, grid, Select, Close. The split containers are left out
        ' of it.
        Me.txtFileName.TabStop = True
        Me.txtFileName.TabIndex = 0
        Me.btnSearch.TabStop = True
        Me.btnSearch.TabIndex = 10
        Me.dgvList.TabStop = True
        Me.dgvList.TabIndex = 20
        Me.btnSelect.TabStop = True
        Me.btnSelect.TabIndex = 30
        Me.btnClose.TabStop = True
        Me.btnClose.TabIndex = 40
        Me.SpContBoss.TabStop = False
        Me.SpContDetails.TabStop = False
    End Sub

    ''' <summary>
    ''' グリッドの初期設定を行う
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subInitGrid()
        Try

            Me._dt = New DataTable
            Dim colFileName As New DataColumn
            Dim colPass As New DataColumn

            colFileName.ColumnName = "ファイル名"
            ' Both columns are read-only for the grid. AddFileGrid fills their values on each new
            ' row before adding it to the table.
            colFileName.ReadOnly = True
            colPass.ColumnName = "パス"
            colPass.ReadOnly = True
            Me._dt.Columns.AddRange(New DataColumn() {colFileName, colPass})

            With dgvList
                ' DataSource is set while AutoGenerateColumns is still on, so the grid builds its
                ' two columns from _dt. Turning it off afterwards keeps those columns, and the
                ' width lookups by column name below depend on them.
                .DataSource = Me._dt
                .AutoGenerateColumns = False
                .ColumnHeadersVisible = True

                '列ヘッダー設定
                .Columns(colFileName.ColumnName).Width = 300
                .Columns(colPass.ColumnName).Width = 449

                .MultiSelect = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
                .CellBorderStyle = DataGridViewCellBorderStyle.Single
                .ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable

                .AllowUserToResizeRows = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
            End With
        Catch ex As Exception
            ShowMessage("E99", , ex.Message)
        End Try
    End Sub

    Private Sub SelectButtonCtrl(ByVal IsEnabled As Boolean)
        Me.btnSelect.Enabled = IsEnabled
    End Sub


    ''' <summary>
    ''' FTPよりリストを取得しグリッドに表示する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FtpSearch()

        ' Root entries are sorted into two tab-joined strings. Files keep their whole entry, and
        ' folders lose their trailing \^ marker.
        Dim dirs As String = String.Empty
        Dim files As String = String.Empty
        Dim listString As String
        Dim lists As String()
        Dim dirLists As String()

        Dim i As Integer

        Try

            ' Using disposes the FTP object after the whole recursive walk. GetSubFoldersSearch
            ' and GetListCsvString share this one object, which frmMain.FtpConnect connects once.
            Using objFtp As New clsBasp21FtpRequest

                '取得開始ログ書き込み
                objFtp.LoggingStart()

                With f._Ds.dtConfig
                    frmMain.FtpConnect(objFtp)
                End With

                ' ルートの一覧取得
                listString = Me.GetListCsvString(frmMain._SelectNodeFile.Replace("\", "/"), objFtp)

                If listString.Equals(frmMain._SelectNodeFile.Replace("\", "/")) = False Then
                    lists = listString.Split(vbTab)

                    For Each fileName As String In lists
                        If fileName <> "" Then
                            ' For example, a listing of "a.txt\/data/sel/a.txt", a tab, then
                            ' "sub\^" gives files "a.txt\/data/sel/a.txt" and dirs "sub". Empty
                            ' entries from doubled tabs are skipped.
                            If fileName.Substring(fileName.Length - 2).Equals("\^") Then
                                If dirs.Length > 0 Then
                                    dirs += vbTab
                                End If
                                dirs += fileName.Substring(0, fileName.Length - 2)
                            Else
                                If files.Length > 0 Then
                                    files += vbTab
                                End If
                                files += fileName
                            End If
                        End If
                    Next
                    ' ファイル情報取得
                    Me.AddFileGrid(files)
                End If

                ' With no subfolders, dirs is empty and Split yields one empty name, for which
                ' GetSubFoldersSearch returns at once.
                If dirs.Equals(frmMain._SelectNodeFile.Replace("\", "/")) = False Then
                    dirLists = dirs.Split(vbTab)

                    For i = 0 To UBound(dirLists)
                        Me.GetSubFoldersSearch(objFtp, dirLists(i))
                    Next
                End If
            End Using

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' フォルダに存在するファイルをリストに追加する
    ''' </summary>
    ''' <param name="objFtp">ftpオブジェクト</param>
    ''' <param name="subFolderName">フォルダ名</param>
    ''' <remarks></remarks>
    Private Sub GetSubFoldersSearch(ByVal objFtp As clsBasp21FtpRequest, ByVal subFolderName As String)

        Dim listString As String
        Dim listDirectory As String
        Dim lists As String()
        Dim list As String
        Dim SearchList As String
        Dim key As String

        Try
            ' フォルダが空か判定
            If String.Empty.Equals(subFolderName) Then
                Exit Sub
            End If

            ' 選択フォルダ
            key = frmMain._SelectNodeFile.Replace("\", "/")
            ' Names are relative to the selected folder. Selected "sel" with name "sub/inner" asks
            ' GetListCsvString for "sel/sub/inner", which it then places under the base path.
            listDirectory = key & "/" & subFolderName

            ' 一覧取得
            listString = Me.GetListCsvString(listDirectory, objFtp)

            If String.Empty.Equals(listString) = False Then
                lists = listString.Split(vbTab)

                For Each list In lists
                    If list.Substring(list.Length - 2).Equals("\^") Then
                        ' ディレクトリの場合
                        SearchList = list.Substring(0, list.Length - 2)
                        ' subFolderName cannot be empty here because of the check at the top, so
                        ' nested names always grow as parent/child, such as "sub" then
                        ' "sub/inner". Folders recurse depth-first, and files go to AddFileGrid
                        ' one entry at a time.
                        If subFolderName.Length > 0 Then
                            SearchList = subFolderName & "/" & list.Substring(0, list.Length - 2)
                        End If
                        Me.GetSubFoldersSearch(objFtp, SearchList)
                    Else
                        ' ファイルの場合
                        Me.AddFileGrid(list)
                    End If
                Next
            End If

        Catch ex As Exception
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' フォルダに存在するファイルの一覧をタブ区切りの文字列で取得する
    ''' </summary>
    ''' <param name="subFolder">フォルダ名</param>
    ''' <param name="objFtp">ftpオブジェクト</param>
    ''' <returns>タブ区切り文字列</returns>
    ''' <remarks></remarks>
    Private Function GetListCsvString(ByVal subFolder As String, ByVal objFtp As clsBasp21FtpRequest) As String

        Dim rtnString As String = String.Empty
        Dim listDirectory As String


        Try
            ' 基準フォルダ
            listDirectory = f._Ds.dtConfig.Rows(0)(f._Ds.dtConfig.colFtpDefPathColumn).ToString()
            ' フォルダ指定の有無
            If String.Empty.Equals(subFolder) Then
                listDirectory = listDirectory + "/"
            Else
                listDirectory = listDirectory & "/" & subFolder & "/"
            End If

            ' The result is returned exactly as GetDirSearch gives it. Callers split it on tabs
            ' and treat entries ending in \^ as folders.
            rtnString = objFtp.GetDirSearch(listDirectory)


        Catch ex As Exception
            Throw
        End Try

        Return rtnString

    End Function

    ''' <summary>
    ''' グリッドにデータを追加する
    ''' </summary>
    ''' <param name="strList">ftpから取得した文字列</param>
    ''' <remarks></remarks>
    Private Sub AddFileGrid(ByVal strList As String)

        Dim lists As String()
        Dim NodeName As String
        Dim FileName As String
        Dim strFullPath As String
        Dim dbPath As String
        Dim strPath As String
        Dim strSearchString As String

        Dim row As DataRow
        Dim list1 As String()


        Try
            If strList.Length = 0 Then
                Exit Sub
            End If
            lists = strList.Split(vbTab)
            list1 = Nothing

            NodeName = String.Empty
            FileName = String.Empty
            ' This is the same base path GetListCsvString lists under, so file paths are stored
            ' and shown relative to it.
            dbPath = f._Ds.dtConfig.Rows(0)(f._Ds.dtConfig.colFtpDefPathColumn).ToString()
            strPath = String.Empty

            ' Both sides are upper-cased so the match ignores case. ?, # and [ in the typed text
            ' are bracketed, so they match themselves in the Like pattern.
            strSearchString = "*" & System.Text.RegularExpressions.Regex.Replace(Me.txtFileName.Text.Trim.ToUpper, "[\[?#]", "[$0]") & "*"

            ' A typed * is not bracketed, so it still acts as a wildcard inside the pattern.
            For Each list As String In lists

                ' Each entry is name\path. The part before the first backslash is the shown file
                ' name, and the part after it is the full path used for the history check and the
                ' path column.
                list1 = list.Split("\")
                NodeName = list1(0).ToString()
                FileName = list1(1).ToString()
                If dbPath = "" Then
                    strFullPath = FileName
                Else
                    ' The leading base path is cut off. Example: base "/data" and "/data/a/x.txt"
                    ' give "/a/x.txt", shown in the path column as "/a".
                    strFullPath = FileName.Substring(dbPath.Length)
                End If
                'ファイルパスが履歴中か判定
                If f.IsRireki(strFullPath, strPath) Then
                Else
                    ' Paths for which f.IsRireki returns True are left out, and only the rest are
                    ' tested against the name pattern. Typed "rep" becomes "*REP*", which matches
                    ' "Report.doc" once upper-cased.
                    If NodeName.ToUpper Like strSearchString Then

                        ' 登録済みファイルが含まれていない場合
                        row = Me._dt.NewRow()
                        row.Item("ファイル名") = NodeName
                        ' Only the folder part is stored: "/a/x.txt" keeps "/a", and the file name
                        ' goes in the other column.
                        row.Item("パス") = strFullPath.Substring(0, strFullPath.LastIndexOf("/"))

                        Me._dt.Rows.Add(row)
                    End If
                End If
            Next


        Catch ex As Exception
            Throw
        End Try

    End Sub

    Private Sub GridToMainForm()

        Dim SelectDirFlg As Boolean = False
        Dim strBasePath As String
        Dim strNas As String
        Dim srtTemp As String
        Dim lists As String()
        Dim sPath As Char = "/"
        Dim CutRow As DataGridViewRow
        Dim selectFile As String
        Dim selectPath As String
        Dim nodes As TreeNode()
        Dim DirFlg As Boolean
        Dim i As Integer

        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            frmMain.ControlControl(False)
            f.tvDirBrowser.CollapseAll()

            strBasePath = f._Ds.dtConfig.Rows(0)(f._Ds.dtConfig.colFtpDefPathColumn).ToString()
            strNas = f._Ds.dtConfig.Rows(0)(f._Ds.dtConfig.colFtpDefFilePathColumn).ToString()

            ' MultiSelect is off and whole rows are selected, so at most one row is selected and
            ' index 0 is that row.
            CutRow = dgvList.SelectedRows(0)
            ' The table row is taken from the grid row it is bound to, so a sorted grid still
            ' opens the chosen file. The path column holds the folder only.
            selectFile = CType(CutRow.DataBoundItem, DataRowView).Row("ファイル名").ToString()
            ' selectPath becomes the absolute folder again by putting the base path back in front
            ' of the stored relative folder.
            selectPath = strBasePath & CType(CutRow.DataBoundItem, DataRowView).Row("パス").ToString
            lists = selectPath.Split(sPath)

            ' selectPath starts with "/", so lists(0) is empty and the prefix is built from
            ' lists(1).
            srtTemp = "/" & lists(1)

            DirFlg = False
            ' For example, base "/data", path column "/a/b" and strNas "/data/a" give lists "",
            ' "data", "a", "b". The loop runs only for i = 2, building "/data/a", which equals
            ' strNas. The last segment is left to the full-path lookup below.
            For i = 2 To UBound(lists) - 1
                srtTemp = srtTemp & "/" & lists(i)
                ' Once a prefix equals strNas, it and every deeper prefix are selected, expanded
                ' and clicked in order. Levels above strNas are passed over.
                If strNas = srtTemp Or DirFlg Then
                    DirFlg = True
                    ' パス指定
                    nodes = f.tvDirBrowser.Nodes.Find(srtTemp, True)
                    f.tvDirBrowser.SelectedNode = nodes(0)
                    f.tvDirBrowser.SelectedNode.Expand()
                    f.RaiseEvent_NodeClick(New TreeNodeMouseClickEventArgs(nodes(0), MouseButtons.Left, 0, 0, 0))
                    SelectDirFlg = True
                End If
            Next

            ' Nodes.Find matches node keys and searches all children. The folder node is used only
            ' when exactly one node matches.
            nodes = f.tvDirBrowser.Nodes.Find(selectPath, True)
            If nodes.Length = 1 Then
                ' パス指定
                f.tvDirBrowser.SelectedNode = nodes(0)
                f.tvDirBrowser.SelectedNode.Expand()
                f.RaiseEvent_NodeClick(New TreeNodeMouseClickEventArgs(nodes(0), MouseButtons.Left, 0, 0, 0))
                SelectDirFlg = True
            End If


            ' The file list is searched only after a folder node was clicked. FindItemWithText
            ' returns the first item whose text begins with the file name.
            If SelectDirFlg Then

                Dim CutItem As ListViewItem = f.lvFileView.FindItemWithText(selectFile)

                If Not CutItem Is Nothing Then
                    f.lvFileView.Items(CutItem.Index).Selected = True
                    f.lvFileView.EnsureVisible(f.lvFileView.SelectedItems.Item(0).Index)

                    f.RaiseEvent_ListClick()
                    f.lvFileView.Focus()
                End If

            End If

            ' The main form title is refreshed from f.SelectedDir() after the navigation.
            f.Text = "ＴＤ履歴くん  " & f.SelectedDir()

        Catch ex As Exception
            Throw
        Finally
            ' The cursor and main form controls are restored even when a lookup throws. The
            ' exception is rethrown to btnSelect_Click, which shows E99.
            Me.Cursor = System.Windows.Forms.Cursors.Default
            frmMain.ControlControl(True)
        End Try

    End Sub
#End Region
  
End Class
