Imports System.Reflection

'Windows Forms under Mono: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

'Drives a form as a user would: its Friend controls and fields are reached by reflection, and
'the file dialogs and message boxes that a step shows are answered from a Timer.
Friend Module FormDriver

    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    'A control (a WithEvents property) or a private field of the form.
    Public Function Member(ByVal obj As Object, ByVal name As String) As Object
        Dim prop = obj.GetType().GetProperty(name, Flags)
        If prop IsNot Nothing Then Return prop.GetValue(obj)
        Return obj.GetType().GetField(name, Flags).GetValue(obj)
    End Function

    'Calls a method that is not public, for example one a Windows Forms control calls itself.
    Public Sub CallPrivate(ByVal obj As Object, ByVal name As String, ByVal ParamArray args() As Object)
        obj.GetType().GetMethod(name, Flags).Invoke(obj, args)
    End Sub

    'Runs a step and answers each modal form it shows with the next answer: a DialogResult
    '(OK on a file dialog clicks its Open or Save button), or an Action(Of Form) that looks at the
    'form before it is closed. Once the answers run out, Cancel. Returns the message boxes' texts.
    Public Function Answer(ByVal stepRun As Action, ByVal ParamArray answers() As Object) As List(Of String)
        Dim queue As New Queue(Of Object)(answers)
        Dim messages As New List(Of String)
        Dim answered As New HashSet(Of Form)
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick,
            Sub()
                For Each frm In Application.OpenForms.Cast(Of Form).ToList()
                    If Not frm.Modal OrElse Not frm.Visible OrElse Not answered.Add(frm) Then Continue For
                    Dim ans As Object = If(queue.Count > 0, queue.Dequeue(), DialogResult.Cancel)
                    Dim field = frm.GetType().GetField("msgbox_text", Flags)
                    If field IsNot Nothing Then messages.Add(CStr(field.GetValue(frm)))
                    If TypeOf ans Is Action(Of Form) Then
                        CType(ans, Action(Of Form))(frm)
                        frm.DialogResult = DialogResult.OK
                    ElseIf CType(ans, DialogResult) = DialogResult.OK AndAlso frm.AcceptButton IsNot Nothing Then
                        frm.AcceptButton.PerformClick()
                    Else
                        frm.DialogResult = CType(ans, DialogResult)
                    End If
                Next
            End Sub
        tmr.Start()
        Try
            stepRun()
        Finally
            tmr.Dispose()
        End Try
        Assert.Empty(queue)
        Return messages
    End Function

    'A new file in a folder of its own.
    Public Function TempFile(ByVal name As String, Optional ByVal text As String = Nothing) As String
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(path)
        path = IO.Path.Combine(path, name)
        If text IsNot Nothing Then IO.File.WriteAllText(path, text)
        Return path
    End Function

End Module
