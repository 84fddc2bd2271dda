Imports System.Net
Imports System.Net.Sockets
Imports System.ServiceModel
Imports System.Threading.Tasks
Imports System.Windows.Browser
Imports WeatherMonitor
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The weather service replacement, hosted once in the test process on a free loopback port, with
''' the page address beside it as the application finds its service.
''' </summary>
Friend Module WeatherServiceFixture
    Private serviceHost As ServiceHost

    Public Sub Start()
        If serviceHost IsNot Nothing Then Return
        Dim port = FreePort()
        serviceHost = Program.Host(New Uri("http://127.0.0.1:" & port & "/WeatherService.svc"))
        HtmlPage.Document.DocumentUri = New Uri("http://127.0.0.1:" & port & "/Default.html")
        SearchHelper.InitializeHostAddress()
    End Sub

    ''' <summary>
    ''' A loopback port that nothing listens on.
    ''' </summary>
    Public Function FreePort() As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        FreePort = DirectCast(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
    End Function

    ''' <summary>
    ''' Starts a call that answers through a callback, and waits for the answer.
    ''' </summary>
    Public Function Answer(Of T)(ByVal start As Action(Of Action(Of T))) As T
        Dim reply As New TaskCompletionSource(Of T)()
        start(AddressOf reply.SetResult)
        Assert.True(reply.Task.Wait(TimeSpan.FromSeconds(30)), "no answer")
        Return reply.Task.Result
    End Function

    ''' <summary>
    ''' Waits until the condition holds.
    ''' </summary>
    Public Sub WaitUntil(ByVal condition As Func(Of Boolean))
        Dim deadline = DateTime.Now.AddSeconds(30)
        Do Until condition()
            Assert.True(DateTime.Now < deadline, "timed out")
            Threading.Thread.Sleep(20)
        Loop
    End Sub
End Module
