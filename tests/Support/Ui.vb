Imports System.Diagnostics
Imports System.Reflection

''' <summary>
''' Answers the modal dialogs the add-in opens (its forms, message boxes, the input box, file
''' dialogs), one queued answer per dialog, in the order they appear. A dialog with no answer left
''' is closed and recorded in Unexpected; so is an answer that throws or leaves its dialog open.
''' </summary>
Friend NotInheritable Class Ui
    Private Shared ReadOnly mAnswers As New Queue(Of Action(Of Form))
    Private Shared ReadOnly mSeenAt As New Dictionary(Of Form, DateTime)
    Private Shared ReadOnly mAnswered As New Dictionary(Of Form, DateTime)
    Private Shared WithEvents mTimer As Timer

    ''' <summary>The text of every message box shown, in order.</summary>
    Public Shared ReadOnly Messages As New List(Of String)
    ''' <summary>What went wrong while answering: dialogs without an answer, failed answers.</summary>
    Public Shared ReadOnly Unexpected As New List(Of String)

    Public Shared Sub Answer(ParamArray answers As Action(Of Form)())
        For Each objAnswer As Action(Of Form) In answers
            mAnswers.Enqueue(objAnswer)
        Next
        If mTimer Is Nothing Then
            mTimer = New Timer With {.Interval = 50}
            mTimer.Start()
        End If
    End Sub

    Public Shared ReadOnly Property Pending As Integer
        Get
            Return mAnswers.Count
        End Get
    End Property

    Public Shared Sub Reset()
        mAnswers.Clear()
        mSeenAt.Clear()
        mAnswered.Clear()
        Messages.Clear()
        Unexpected.Clear()
    End Sub

    ''' <summary>Closes a message box with this answer.</summary>
    Public Shared Function Reply(ByVal result As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = result
    End Function

    Public Shared ReadOnly Property Yes As Action(Of Form) = Reply(DialogResult.Yes)
    Public Shared ReadOnly Property No As Action(Of Form) = Reply(DialogResult.No)
    Public Shared ReadOnly Property OK As Action(Of Form) = Reply(DialogResult.OK)

    ''' <summary>Types text into the input box and presses OK.</summary>
    Public Shared Function Type(ByVal text As String) As Action(Of Form)
        Return Sub(f)
                   f.Controls.OfType(Of TextBox)().Single().Text = text
                   f.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
               End Sub
    End Function

    ''' <summary>Works the dialog of type T (fails when another dialog comes).</summary>
    Public Shared Function OnForm(Of T As Form)(ByVal work As Action(Of T)) As Action(Of Form)
        Return Sub(f)
                   If Not TypeOf f Is T Then Throw New InvalidOperationException("expected " & GetType(T).Name & ", got " & Describe(f))
                   work(CType(f, T))
               End Sub
    End Function

    Private Shared Function Describe(ByVal f As Form) As String
        Dim objText As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If objText IsNot Nothing Then Return "message box """ & CStr(objText.GetValue(f)) & """"
        Return f.GetType().Name & " """ & f.Text & """"
    End Function

    Private Shared Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        Dim objForms As List(Of Form) = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso f.Visible).ToList()
        ' A dialog shown again (Mono's FontDialog reuses its form) is a new dialog.
        For Each f As Form In mSeenAt.Keys.Except(objForms).ToList()
            mSeenAt.Remove(f)
            mAnswered.Remove(f)
        Next
        For Each f As Form In objForms
            If mAnswered.ContainsKey(f) Then
                ' An answer that left its dialog open would block the test for ever.
                If (DateTime.Now - mAnswered(f)).TotalSeconds > 20 Then
                    Unexpected.Add("left open: " & Describe(f))
                    mAnswered(f) = DateTime.MaxValue.AddYears(-1)
                    f.DialogResult = DialogResult.Cancel
                End If
                Continue For
            End If
            If Not mSeenAt.ContainsKey(f) Then
                mSeenAt(f) = DateTime.Now
                Continue For
            End If
            If (DateTime.Now - mSeenAt(f)).TotalMilliseconds < 150 Then Continue For
            Dim objForm As Form = f
            f.BeginInvoke(New MethodInvoker(Sub() AnswerNow(objForm)))
        Next
    End Sub

    ''' <summary>
    ''' Answers the dialog once its Load and Shown work has run. That work may call DoEvents, which
    ''' runs this too: then a later tick tries again (for up to 5 s).
    ''' </summary>
    Private Shared Sub AnswerNow(ByVal f As Form)
        If mAnswered.ContainsKey(f) OrElse Not mSeenAt.ContainsKey(f) Then Return
        If InDoEvents() AndAlso (DateTime.Now - mSeenAt(f)).TotalSeconds < 5 Then Return
        mAnswered(f) = DateTime.Now
        Dim strWhat As String = Describe(f)
        If strWhat.StartsWith("message box ") Then Messages.Add(strWhat.Substring(13, strWhat.Length - 14))
        If mAnswers.Count = 0 Then
            Unexpected.Add("no answer for " & strWhat)
            f.DialogResult = DialogResult.Cancel
            Return
        End If
        Try
            mAnswers.Dequeue()(f)
        Catch ex As Exception
            Unexpected.Add(strWhat & ": " & ex.ToString)
            f.DialogResult = DialogResult.Cancel
        End Try
    End Sub

    ''' <summary>True when a DoEvents runs above the innermost dialog loop.</summary>
    Private Shared Function InDoEvents() As Boolean
        For Each objFrame As StackFrame In New StackTrace().GetFrames()
            Select Case objFrame.GetMethod().Name
                Case "DoEvents" : Return True
                Case "RunLoop" : Return False
            End Select
        Next
        Return False
    End Function
End Class
