Imports briteZo.briteZoForms

''' <summary>
''' Answers the modal dialogs a job opens, as the user would: each dialog of a type the test
''' names gets its answer once; message and error boxes are closed and the texts they show kept.
''' </summary>
Friend NotInheritable Class Dialogs
    Private ReadOnly _Answers As New Dictionary(Of Type, Action(Of Form))
    Private ReadOnly _Answered As New HashSet(Of Form)
    Private ReadOnly _Replies As New Queue(Of DialogResult)
    Public ReadOnly Messages As New List(Of String)

    ''' <summary>The buttons the next message boxes are answered with, in order; after them, boxes are just closed.</summary>
    Public Function Reply(ParamArray buttons() As DialogResult) As Dialogs
        For Each b In buttons
            _Replies.Enqueue(b)
        Next
        Return Me
    End Function

    Public Function Answer(Of T As Form)(answerWith As Action(Of T)) As Dialogs
        _Answers(GetType(T)) = Sub(f) answerWith(CType(f, T))
        Return Me
    End Function

    ''' <summary>Runs the job while answering its dialogs; returns the texts of the boxes it showed.</summary>
    Public Function Run(job As Action) As List(Of String)
        Dim watch As New Timer With {.Interval = 50}
        AddHandler watch.Tick, AddressOf Tick
        watch.Start()
        Try
            job()
        Finally
            watch.Dispose()
        End Try
        Application.DoEvents()
        Return Messages
    End Function

    Private Sub Tick(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If TypeOf f Is talvilixErrorBox Then
                Messages.Add(f.Controls.Find("lblError", True)(0).Text)
                f.Close()
            ElseIf f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)).Trim())
                If _Replies.Count > 0 Then f.DialogResult = _Replies.Dequeue() Else f.Close()
            ElseIf _Answers.ContainsKey(f.GetType()) AndAlso f.Visible AndAlso _Answered.Add(f) Then
                ' Posted, not called: an answer that opens a box of its own must let this timer tick again.
                Dim answerNow As Action(Of Form) = _Answers(f.GetType())
                f.BeginInvoke(Sub() answerNow(f))
            End If
        Next
    End Sub
End Class
