Imports System.Reflection

''' <summary>
''' Answers the modal dialogs a job opens, in order: a timer on the test's thread hands each new
''' modal form to the next queued step. Message boxes (C_MSGBOX) are answered by button text and
''' their texts are kept in Messages.
''' </summary>
Public Class DialogAnswerer
    Implements IDisposable

    Private ReadOnly steps As New Queue(Of Action(Of Form))
    Private ReadOnly handled As New HashSet(Of Form)
    Private WithEvents tim As New Timer() With {.Interval = 150}
    Public ReadOnly Messages As New List(Of String)

    Public Sub New()
        tim.Start()
    End Sub

    ''' <summary>Clicks the message box button whose text is given (OK, Yes, No, Cancel).</summary>
    Public Function Click(ByVal buttonText As String) As DialogAnswerer
        steps.Enqueue(Sub(f) ClickButton(f, buttonText))
        Return Me
    End Function

    ''' <summary>Hands the next modal form to act (which should close it).</summary>
    Public Function Handle(ByVal act As Action(Of Form)) As DialogAnswerer
        steps.Enqueue(act)
        Return Me
    End Function

    Public ReadOnly Property Pending As Integer
        Get
            Return steps.Count
        End Get
    End Property

    Public Shared Function MessageText(ByVal f As Form) As String
        Dim fi As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If fi Is Nothing Then Return f.Text
        Return CStr(fi.GetValue(f))
    End Function

    Public Shared Sub ClickButton(ByVal f As Form, ByVal buttonText As String)
        For Each b As Button In AllButtons(f)
            If b.Text.Replace("&", "") = buttonText Then
                b.PerformClick()
                Return
            End If
        Next
        ' A dialog other than the one expected is closed, so the test fails instead of hanging.
        f.Close()
    End Sub

    Private Shared Iterator Function AllButtons(ByVal c As Control) As IEnumerable(Of Button)
        For Each child As Control In c.Controls
            If TypeOf child Is Button Then Yield DirectCast(child, Button)
            For Each b As Button In AllButtons(child)
                Yield b
            Next
        Next
    End Function

    Private Sub OnTick(ByVal sender As Object, ByVal e As EventArgs) Handles tim.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If f.Modal AndAlso f.Visible AndAlso Not handled.Contains(f) Then
                If steps.Count = 0 Then
                    ' A dialog nobody expected is closed after a while, so the test fails instead of hanging.
                    unexpectedTicks += 1
                    If unexpectedTicks < 100 Then Return
                    handled.Add(f)
                    Messages.Add("UNEXPECTED: " & MessageText(f))
                    f.Close()
                    Return
                End If
                unexpectedTicks = 0
                handled.Add(f)
                Messages.Add(MessageText(f))
                steps.Dequeue()(f)
                Return
            End If
        Next
    End Sub

    Private unexpectedTicks As Integer

    Public Sub Dispose() Implements IDisposable.Dispose
        tim.Stop()
        tim.Dispose()
        handled.Clear()
    End Sub
End Class
