Imports System.Reflection
Imports System.Threading

''' <summary>
''' Answers the modal windows that a job opens, one step each, in order, as a user would: a step
''' acts on the topmost modal window once it is another one than the last step's, or the last
''' step's action on it has ended.
''' Each window a step met is recorded in Seen (a message box by its message, others by title).
''' </summary>
Public Class Dialogs
    Implements IDisposable
    Private ReadOnly steps As New Queue(Of Action(Of Form))
    Public ReadOnly Seen As New List(Of String)
    Private ReadOnly worker As Thread
    Private running As Boolean = True
    Private failure As Exception

    Public Sub New(ParamArray pSteps() As Action(Of Form))
        For Each s In pSteps
            steps.Enqueue(s)
        Next
        Dim known As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form))
        worker = New Thread(Sub()
                                Dim last As Form = Nothing
                                Dim lastDone As Boolean = True
                                Dim deadline = Now.AddSeconds(60)
                                While running AndAlso (steps.Count > 0 OrElse Not lastDone OrElse failure IsNot Nothing)
                                    Thread.Sleep(150)
                                    Dim top As Form = Nothing
                                    Try
                                        top = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not known.Contains(f))
                                    Catch ex As InvalidOperationException
                                    End Try
                                    If top Is Nothing Then Continue While
                                    If failure Is Nothing AndAlso Now > deadline Then failure = New TimeoutException("No step for " & Text(top))
                                    If failure IsNot Nothing Then
                                        ' A step went wrong: close what is left so that the test ends and fails.
                                        Dim stale = top
                                        stale.BeginInvoke(Sub() stale.Close())
                                        Continue While
                                    End If
                                    If top Is last AndAlso Not lastDone Then Continue While
                                    If steps.Count = 0 Then Continue While
                                    Dim stepAction = steps.Dequeue()
                                    SyncLock Seen
                                        Seen.Add(Text(top))
                                    End SyncLock
                                    last = top
                                    lastDone = False
                                    deadline = Now.AddSeconds(60)
                                    Dim target = top
                                    target.BeginInvoke(Sub()
                                                           Try
                                                               stepAction(target)
                                                           Catch ex As Exception
                                                               failure = ex
                                                           Finally
                                                               lastDone = True
                                                           End Try
                                                       End Sub)
                                End While
                            End Sub)
        worker.IsBackground = True
        worker.Start()
    End Sub

    Public ReadOnly Property Done As Boolean
        Get
            Return steps.Count = 0
        End Get
    End Property

    Public Shared Function Text(f As Form) As String
        Dim message = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If message IsNot Nothing Then Return CStr(message.GetValue(f))
        Return f.Text
    End Function

    Public Shared Function Find(Of T As Control)(parent As Control, pText As String) As T
        For Each c As Control In parent.Controls
            If TypeOf c Is T AndAlso (pText Is Nothing OrElse c.Text = pText) Then Return CType(c, T)
            Dim inner = Find(Of T)(c, pText)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>Clicks the button with this text.</summary>
    Public Shared Function Click(pText As String) As Action(Of Form)
        Return Sub(f) Find(Of Button)(f, pText).PerformClick()
    End Function

    ''' <summary>Types into the window's text box (an input box) and presses OK.</summary>
    Public Shared Function Type(pText As String) As Action(Of Form)
        Return Sub(f)
                   Find(Of TextBox)(f, Nothing).Text = pText
                   Find(Of Button)(f, "OK").PerformClick()
               End Sub
    End Function

    ''' <summary>Picks a file in an open-file dialog.</summary>
    Public Shared Function OpenFile(path As String) As Action(Of Form)
        Return Sub(f)
                   f.Controls.OfType(Of ComboBox).First(Function(c) c.Text.StartsWith("*")).Text = path
                   Find(Of Button)(f, "Open").PerformClick()
               End Sub
    End Function

    ''' <summary>Lets the window's own events run until the condition holds (at most 20 s).</summary>
    Public Shared Sub WaitFor(condition As Func(Of Boolean))
        Dim deadline = Now.AddSeconds(20)
        While Not condition() AndAlso Now < deadline
            Application.DoEvents()
            Thread.Sleep(50)
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        running = False
        worker.Join()
        If failure IsNot Nothing Then Throw New AssertionException("A dialog step failed: " & failure.Message, failure)
    End Sub
End Class
