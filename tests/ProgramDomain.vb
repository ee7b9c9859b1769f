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

    ''' <summary>
    ''' Runs body in the program's domain and returns its result, which must be serializable. It runs
    ''' on a thread of its own: under Mono the test runner's threads have too little stack for the
    ''' windows, and the host dies of a stack overflow.
    ''' </summary>
    Friend Function Run(Of T)(body As Func(Of T)) As T
        Dim thread As New Threading.Thread(Sub()
                                               If Domain Is Nothing Then Start()
                                               Domain.SetData("body", body)
                                               Domain.DoCallBack(Sub() AppDomain.CurrentDomain.SetData("result", CType(AppDomain.CurrentDomain.GetData("body"), [Delegate]).DynamicInvoke()))
                                           End Sub, 16 * 1024 * 1024)
        thread.Start()
        thread.Join()
        Return CType(Domain.GetData("result"), T)
    End Function

End Module
