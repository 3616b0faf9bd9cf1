Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers what the program shows modally while a test drives it: each message box is recorded
''' and answered (OK unless an answer is queued), and a handler runs once for each form of a given
''' type that opens, once. A Windows Forms timer does it, so it also runs inside modal loops.
''' </summary>
Public Class ModalWatcher
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Answers As New Queue(Of DialogResult)
    ''' <summary>What the next open or save file dialog is given; Nothing cancels it.</summary>
    Public FileName As String
    Private ReadOnly glbHandlers As New List(Of KeyValuePair(Of Type, Action(Of Form)))
    Private ReadOnly glbHandled As New HashSet(Of Form)
    Private ReadOnly glbTimer As New Timer With {.Interval = 50}

    Public Sub New()
        AddHandler glbTimer.Tick, AddressOf Tick
        glbTimer.Start()
    End Sub

    Public Sub OnForm(Of T As Form)(ByVal handler As Action(Of T))
        glbHandlers.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) handler(CType(f, T))))
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        For Each openForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If glbHandled.Contains(openForm) OrElse Not openForm.Visible Then Continue For
            If openForm.GetType().Name = "MessageBoxForm" Then
                glbHandled.Add(openForm)
                Messages.Add(CStr(openForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(openForm)))
                openForm.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
                Continue For
            End If
            If openForm.GetType().Name = "DialogForm" Then
                glbHandled.Add(openForm)
                If FileName Is Nothing Then
                    openForm.DialogResult = DialogResult.Cancel
                Else
                    openForm.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = FileName
                    openForm.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
                End If
                Continue For
            End If
            For Each handler In glbHandlers.ToList()
                If handler.Key.IsInstanceOfType(openForm) Then
                    glbHandled.Add(openForm)
                    glbHandlers.Remove(handler)
                    ' Posted, so the handler runs after this tick and its own modal boxes are answered too.
                    Dim target As Form = openForm
                    Dim action As Action(Of Form) = handler.Value
                    target.BeginInvoke(New MethodInvoker(Sub() action(target)))
                    Exit For
                End If
            Next
        Next
    End Sub

    ''' <summary>Lets the program's messages run until the condition holds.</summary>
    Public Shared Sub WaitUntil(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20)
        Dim limit As DateTime = DateTime.Now.AddSeconds(seconds)
        While Not condition()
            If DateTime.Now > limit Then Throw New TimeoutException("condition not met")
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        glbTimer.Stop()
        glbTimer.Dispose()
    End Sub
End Class

''' <summary>Raises a control's event as Windows Forms does, through its protected On method.</summary>
Public Module Events
    Public Sub Raise(ByVal target As Object, ByVal onMethod As String, ByVal args As EventArgs)
        Dim method As MethodInfo = target.GetType().GetMethods(BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).
            First(Function(m) m.Name = onMethod AndAlso m.GetParameters().Length = 1 AndAlso m.GetParameters()(0).ParameterType.IsInstanceOfType(args))
        method.Invoke(target, {args})
    End Sub
End Module
