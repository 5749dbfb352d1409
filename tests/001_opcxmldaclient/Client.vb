Imports System.Diagnostics

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The stand-in server and program 1, started once as global.main starts it, with the URL list
' pointing at the server; the tests share the one main window as a user would.
Public Class Client
    Implements IDisposable

    Public ReadOnly Url As String
    Private ReadOnly server As Process

    Public Sub New()
        Url = StartServer(server)
        Environment.CurrentDirectory = TempDir(Url)
        StartUi(AddressOf [global].main)
        WaitFor(Function() formMainI IsNot Nothing AndAlso formMainI.IsHandleCreated AndAlso formMainI.Visible)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Kill()
    End Sub
End Class

' The main window, on whose UI thread the tests act.
Module ClientUi
    Public Function Ui() As Control
        Return formMainI
    End Function
End Module

<CollectionDefinition("client")>
Public Class ClientCollection
    Implements ICollectionFixture(Of Client)
End Class

' Child process of the close test: the program starts as usual; once its window is up, it writes
' what the window shows and closes it from the menu Server > Chiudi.
Module CloseRun
    Sub Main()
        Dim timer As New Timer
        timer.Interval = 500
        AddHandler timer.Tick, Sub()
                                   timer.Stop()
                                   Console.WriteLine(formMainI.SBPUrl.Text)
                                   Console.WriteLine(formMainI.tbLog.Text)
                                   formMainI.menuClose.PerformClick()
                               End Sub
        timer.Start()
        [global].main()
    End Sub
End Module
