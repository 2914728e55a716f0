Imports System.Reflection
Imports System.Threading

''' <summary>
''' Drives the controls as a user would: gestures go to the controls' own mouse handlers, dialogs
''' are answered by clicking their buttons, and the message loop runs while the controls' timers
''' hand work to the business-rule dialog.
''' </summary>
Public Module UiDriver

    Public Sub PumpUntil(ByVal condition As Func(Of Boolean), ByVal what As String)
        Dim giveUp = Date.Now.AddSeconds(10)
        While Not condition()
            If Date.Now > giveUp Then Throw New TimeoutException(what)
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    Public Sub Pump(ByVal milliseconds As Integer)
        Dim until = Date.Now.AddMilliseconds(milliseconds)
        PumpUntil(Function() Date.Now >= until, "")
    End Sub

    Public Function Inner(Of T As Control)(ByVal host As Control, ByVal name As String) As T
        Return CType(host.Controls.Find(name, True).Single(), T)
    End Function

    Public Sub Mouse(ByVal target As Control, ByVal gesture As String, ByVal location As Point, Optional ByVal button As MouseButtons = MouseButtons.Left)
        Dim handler = GetType(Control).GetMethod("On" & gesture, BindingFlags.NonPublic Or BindingFlags.Instance)
        handler.Invoke(target, {New MouseEventArgs(button, If(gesture = "MouseDoubleClick", 2, 1), location.X, location.Y, 0)})
    End Sub

    Public Sub Drag(ByVal target As Control, ByVal from As Point, ByVal [to] As Point)
        Mouse(target, "MouseDown", from)
        Mouse(target, "MouseMove", [to])
        Mouse(target, "MouseUp", [to])
    End Sub

    ''' <summary>Runs the action and clicks the named button of the next dialog of type T that opens.</summary>
    Public Function Answer(Of T As Form)(ByVal buttonName As String, ByVal action As Action) As T
        Return Answer(Of T)(Sub(dialog) Inner(Of Button)(dialog, buttonName).PerformClick(), action)
    End Function

    ''' <summary>Runs the action and answers the next dialog of type T that opens.</summary>
    Public Function Answer(Of T As Form)(ByVal respond As Action(Of T), ByVal action As Action) As T
        Dim answered As T = Nothing
        Dim watcher As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler watcher.Tick,
            Sub()
                Dim dialog = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible)
                If dialog Is Nothing Then Return
                watcher.Stop()
                answered = dialog
                respond(dialog)
            End Sub
        watcher.Start()
        action()
        PumpUntil(Function() answered IsNot Nothing, "no " & GetType(T).Name & " opened")
        watcher.Dispose()
        Return answered
    End Function

    ''' <summary>Raises a control's event as its gesture would, for lists whose rows have no public bounds.</summary>
    Public Sub Raise(ByVal target As Object, ByVal eventName As String, ByVal args As EventArgs)
        Dim handlers = CType(target.GetType().GetField(eventName & "Event", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target), [Delegate])
        handlers.DynamicInvoke(target, args)
    End Sub

End Module
