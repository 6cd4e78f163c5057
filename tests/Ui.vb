' Runs every form test on one thread, as Windows Forms wants, and answers the message boxes that
' Form1 opens there, as its user would.
Friend Module Ui

    Private ReadOnly work As New Concurrent.BlockingCollection(Of Action)
    Private ReadOnly answered As New List(Of Form)
    ' The texts of the message boxes answered, and the button that the next ones get.
    Friend ReadOnly Shown As New List(Of String)
    Friend Reply As DialogResult

    Sub New()
        Dim thread As New Thread(AddressOf Serve)
        thread.IsBackground = True
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
    End Sub

    Private Sub Serve()
        Dim answerer As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler answerer.Tick, AddressOf Answer
        answerer.Start()
        For Each action As Action In work.GetConsumingEnumerable()
            action()
        Next
    End Sub

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        For Each box As Form In Application.OpenForms.OfType(Of Form)().ToList()
            If box.GetType().Name = "MessageBoxForm" AndAlso Not answered.Contains(box) Then
                answered.Add(box)
                Shown.Add(CStr(Member(box, "msgbox_text")))
                box.DialogResult = Reply
            End If
        Next
    End Sub

    ' Runs test on the UI thread with a new Form1, shown as the program shows it after the given
    ' framing and port were saved and read back from disk, and no message box answered yet; the boxes get OK unless the test sets Reply.
    Friend Sub Run(ByVal test As Action(Of Form1), Optional ByVal bps As UShort = 2400, Optional ByVal length As UShort = 7, Optional ByVal parity As Integer = 2, Optional ByVal port As String = "")
        With WindowsApplication1.My.MySettings.Default
            .Port = port
            .BPS = bps
            .Length = length
            .Parity = parity
            .Save()
            .Reload()
        End With
        Dim failure As Runtime.ExceptionServices.ExceptionDispatchInfo = Nothing
        Dim done As New ManualResetEventSlim()
        work.Add(Sub()
                     Shown.Clear()
                     Reply = DialogResult.OK
                     Try
                         Using form As New Form1()
                             form.Show()
                             test(form)
                         End Using
                     Catch ex As Exception
                         failure = Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex)
                     Finally
                         done.Set()
                     End Try
                 End Sub)
        done.Wait()
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ' Pumps the UI thread's messages until done holds or the seconds have passed.
    Friend Function WaitFor(ByVal done As Func(Of Boolean), ByVal seconds As Double) As Boolean
        Dim clock As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        Do Until done()
            If clock.Elapsed.TotalSeconds > seconds Then Return False
            Application.DoEvents()
            Thread.Sleep(5)
        Loop
        Return True
    End Function

    ' A private field of an object, or a private method's result.
    Friend Function Member(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim field As FieldInfo = target.GetType().GetField(name, flags)
        If field IsNot Nothing Then Return field.GetValue(target)
        Return target.GetType().GetMethod(name, flags).Invoke(target, args)
    End Function

    Friend Sub SetMember(ByVal target As Object, ByVal name As String, ByVal value As Object)
        target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(target, value)
    End Sub

End Module
