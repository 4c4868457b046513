Imports System.Collections.Generic
Imports System.Reflection

''' <summary>
''' Answers the modal dialogs that the code under test opens (message boxes and forms shown with
''' ShowDialog): it records each one (a message box by its text, a form by its name), lets the
''' test look at it (or work it) on its own thread, and closes it with the given answer, unless
''' that is None.
''' </summary>
Public Class AutoAnswer
    Implements IDisposable

    Public ReadOnly Seen As New List(Of String)
    Private ReadOnly _Answer As DialogResult
    Private ReadOnly _Inspect As Action(Of Form)
    Private ReadOnly _Done As New HashSet(Of Form)
    Private ReadOnly _Timer As Threading.Timer

    Public Sub New(ByVal answer As DialogResult, Optional ByVal inspect As Action(Of Form) = Nothing)
        _Answer = answer
        _Inspect = inspect
        _Timer = New Threading.Timer(AddressOf Look, Nothing, 100, 100)
    End Sub

    Public Shared Function Pump(ByVal done As Func(Of Boolean), Optional ByVal ms As Integer = 5000) As Boolean
        Dim until As Date = Now.AddMilliseconds(ms)
        Do Until done() OrElse Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return done()
    End Function

    Private Sub Look(ByVal state As Object)
        Try
            For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                If f.Modal AndAlso f.Visible AndAlso Not _Done.Contains(f) Then
                    _Done.Add(f)
                    f.BeginInvoke(New Action(Sub() Answer(f)))
                End If
            Next
        Catch ex As InvalidOperationException
        End Try
    End Sub

    Private Sub Answer(ByVal f As Form)
        Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        SyncLock Seen
            Seen.Add(If(text Is Nothing, f.Name, CStr(text.GetValue(f))))
        End SyncLock
        If _Inspect IsNot Nothing Then _Inspect(f)
        If _Answer <> DialogResult.None Then f.DialogResult = _Answer
    End Sub

    ''' <summary>
    ''' Also disposes the dialogs it answered, here on the test's thread: a closed dialog left to
    ''' its finalizer makes Mono lay out its owner from the finalizer thread.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _Timer.Dispose()
        For Each f As Form In _Done
            f.Dispose()
        Next
    End Sub

End Class
