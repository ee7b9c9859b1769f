''' <summary>
''' Runs test code where the program's exe is the entry assembly, as in the program, so that
''' AssemblyUtility reads the program's resources. Starting the program's Main in an application
''' domain of its own makes Mono keep the exe as that domain's entry assembly; whatever window the
''' start opens (the licence dialog or a message) is closed at once, so the start ends there,
''' without passing the licence check, and the tests open the windows behind it themselves.
''' </summary>
Friend Module ProgramDomain

    Private Domain As AppDomain

    Private Sub Start()
        Domain = AppDomain.CreateDomain("program", Nothing, New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory})
        Domain.DoCallBack(Sub() AddHandler Application.Idle, AddressOf CloseWindows)
        Domain.ExecuteAssembly(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ZalrovanMosExcel2021.exe"))
        Domain.DoCallBack(Sub() RemoveHandler Application.Idle, AddressOf CloseWindows)
    End Sub

    Private Sub CloseWindows(sender As Object, e As EventArgs)
        For Each form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Close()
        Next
    End Sub

    Private ReadOnly Bodies As New Concurrent.BlockingCollection(Of Action)
    Private Worker As Threading.Thread

    ''' <summary>
    ''' Runs body in the program's domain and returns its result, which must be serializable. Every body runs on one
    ''' thread of its own, the program's UI thread, as in the program, where the windows that outlive a body (the
    ''' command bar) belong: under Mono the test runner's threads have too little stack for the windows, and the host
    ''' dies of a stack overflow.
    ''' </summary>
    Friend Function Run(Of T)(body As Func(Of T)) As T
        If Worker Is Nothing Then
            Worker = New Threading.Thread(Sub()
                                              For Each queued In Bodies.GetConsumingEnumerable()
                                                  queued()
                                              Next
                                          End Sub, 16 * 1024 * 1024) With {.IsBackground = True}
            Worker.Start()
        End If
        Dim failure As Exception = Nothing
        Using done As New Threading.ManualResetEventSlim()
            Bodies.Add(Sub()
                           Try
                               If Domain Is Nothing Then Start()
                               Domain.SetData("body", body)
                               Domain.DoCallBack(Sub() AppDomain.CurrentDomain.SetData("result", CType(AppDomain.CurrentDomain.GetData("body"), [Delegate]).DynamicInvoke()))
                           Catch ex As Exception
                               failure = ex
                           Finally
                               done.Set()
                           End Try
                       End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then Throw New InvalidOperationException("The body failed in the program's domain.", failure)
        Return CType(Domain.GetData("result"), T)
    End Function

End Module
