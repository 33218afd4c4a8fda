Imports System.Reflection

''' <summary>
''' Answers the modal dialogs a job opens (message boxes, the program's dialogs, file dialogs) from
''' a timer on the test's UI thread, in the order they come, and records each message box text.
''' A message box with no answer queued gets OK.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    Private WithEvents _timer As New Timer With {.Interval = 30}
    Private ReadOnly _answers As New Queue(Of Action(Of Form))
    Private ReadOnly _seen As New List(Of Form)
    Public ReadOnly Messages As New List(Of String)

    Public Sub New()
        _timer.Start()
    End Sub

    ''' <summary>The next dialog gets this result.</summary>
    Public Function Reply(ByVal result As DialogResult) As Dialogs
        _answers.Enqueue(Sub(f) f.DialogResult = result)
        Return Me
    End Function

    ''' <summary>The next dialog, of type T, is handed to the action.</summary>
    Public Function Answer(Of T As Form)(ByVal action As Action(Of T)) As Dialogs
        _answers.Enqueue(Sub(f) action(DirectCast(f, T)))
        Return Me
    End Function

    ''' <summary>The next dialog is an open or save file dialog, answered with this path.</summary>
    Public Function ChooseFile(ByVal fileName As String) As Dialogs
        _answers.Enqueue(Sub(f)
                             Dim dlg As Object = GetType(CommonDialog).Assembly.GetType("System.Windows.Forms.CommonDialog+DialogForm") _
                                 .GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                             Field(Of ComboBox)(dlg, "fileNameComboBox").Text = fileName
                             Dim ok As Button = Field(Of Button)(dlg, "openSaveButton")
                             f.BeginInvoke(New MethodInvoker(AddressOf ok.PerformClick))
                         End Sub)
        Return Me
    End Function

    ''' <summary>True once every queued answer has been given.</summary>
    Public ReadOnly Property Done As Boolean
        Get
            Return _answers.Count = 0
        End Get
    End Property

    ''' <summary>True when a recorded message box starts with the text of the message code.</summary>
    Public Function Showed(ByVal code As String) As Boolean
        Return Messages.Exists(Function(m) m.StartsWith(MyConst.MsAcc.To_String(code)))
    End Function

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If Not f.Modal OrElse Not f.Visible OrElse _seen.Contains(f) Then Continue For
            _seen.Add(f)
            Dim isMessage As Boolean = f.GetType().Name = "MessageBoxForm"
            If isMessage Then Messages.Add(Field(Of String)(f, "msgbox_text"))
            Try
                If _answers.Count > 0 Then
                    _answers.Dequeue()(f)
                ElseIf isMessage Then
                    f.DialogResult = DialogResult.OK
                End If
            Catch ex As Exception
                ' An answer meant for another dialog: recorded, and this one is cancelled.
                Messages.Add("! " & f.GetType().Name & ": " & ex.Message)
                f.DialogResult = DialogResult.Cancel
            End Try
        Next
    End Sub

    Public Shared Function Field(Of T)(ByVal target As Object, ByVal name As String) As T
        Dim tp As Type = target.GetType()
        Do
            Dim fi As FieldInfo = tp.GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
            If fi IsNot Nothing Then Return CType(fi.GetValue(target), T)
            tp = tp.BaseType
        Loop
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Dispose()
    End Sub

End Class
