Imports Microsoft.Win32

Partial Public NotInheritable Class SplashScreen

    Private Sub SplashScreen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set up the dialog text at runtime according to the application's assembly information. 
        ' These values can be set in Visual Studio through Add New Item -> General -> Splash Screen

        Version.Text = "Ver. " + My.Application.Info.Version.ToString() + "β"
        ' ライセンス先の読み込み
        Dim Key As String = ""
        Dim ValueName As String = "LicenseName"
        ' IntPtr.Size is 8 only in a 64-bit process, which reads the key through Wow6432Node, the
        ' 32-bit registry view.
        If IntPtr.Size.ToString() = "8" Then
            Key = "SOFTWARE\Wow6432Node\TDCorp\SOLNOZO-RirekiKun"
        Else
            Key = "SOFTWARE\TDCorp\SOLNOZO-RirekiKun"
        End If
        ''LocalMachineにあるキーを開く場合
        Dim regkey As Microsoft.Win32.RegistryKey = _
            Microsoft.Win32.Registry.LocalMachine.OpenSubKey(Key)
        '読み取る値の名前（規定値（Default）を読み取る場合は、空文字列）
        '読み取る値を取得する
        Dim val As String = ""
        ' If the key cannot be opened, the license label stays blank and no error is raised.
        If regkey IsNot Nothing Then
            ' A missing value leaves the label blank.
            val = CStr(regkey.GetValue(ValueName))
            '開いたレジストリキーを閉じる
            regkey.Close()
        End If
        LicenseName.Text = val
        Copyright.Text = My.Application.Info.Copyright
        ' Use the SetInitMessage subroutine to provide thread-safe updates to the label.
        ' Since the label is on the form's main thread, InitMessageLabel cannot be updated directly.
        MainLayoutPanel.SetColumnSpan(InitMessageLabel, MainLayoutPanel.GetColumnSpan(InitMessageLabel) + 1)
    End Sub

    ' This sub provides thread-safe updates to InitMessageLabel
    ' Use this sub to update the label at times when the main thread of execution is not known
    Public Sub SetInitMessage(ByVal msg As String)
        If Me.InvokeRequired Then
            ' This thread does not have access to the form, so use the Invoke method
            ' to join the main thread of execution
            Dim d As New SetInitMessageDelegate(AddressOf SetInitMessage)
            ' Invoke blocks until the UI thread has run this sub again, where InvokeRequired is
            ' False and the label is set directly.
            Me.Invoke(d, New Object() {msg})
        Else
            ' We are running in the main thread (the only one allowed to directly 
            ' manipulate components on the form), so set the label directly
            InitMessageLabel.Text = msg
        End If
    End Sub

    ' A delegate matching this signature is used in the thread-safe
    ' SetInitMessage subroutine
    Public Delegate Sub SetInitMessageDelegate(ByVal msg As String)
End Class
