<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program's main window, started in the test's thread as the program starts it, and closed
''' with File > Force Server Exit.
''' </summary>
Friend Class Server
    Implements IDisposable

    Public Const AppName As String = "NordaTix's VB .NET Advanced OPC Server"
    Public Const Port As Integer = 7150
    Public ReadOnly Form As frmMain

    Public Sub New()
        Environment.SetEnvironmentVariable("SLIKDA_PORT", CStr(Port))
        Form = New frmMain()
        Form.Show()
        Pump(100)
    End Sub

    Public Shared Sub ClearSettings()
        Try
            DeleteSetting(AppName)
        Catch ex As ArgumentException
        End Try
    End Sub

    ''' <summary>
    ''' Runs the message loop for ms milliseconds, or until Done is true.
    ''' </summary>
    Public Shared Sub Pump(ByVal ms As Integer, Optional ByVal Done As Func(Of Boolean) = Nothing)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop Until sw.ElapsedMilliseconds > ms OrElse (Done IsNot Nothing AndAlso Done())
    End Sub

    ''' <summary>
    ''' Runs the action from the message loop after ms milliseconds, as a click comes while a modal
    ''' box is open.
    ''' </summary>
    Public Shared Sub Later(ByVal ms As Integer, ByVal Action As Action)
        Dim t As New Timer With {.Interval = ms}
        AddHandler t.Tick, Sub()
                               t.Dispose()
                               Action()
                           End Sub
        t.Start()
    End Sub

    ''' <summary>
    ''' The value shown in the n-th row (1-based) of the Statistics tab.
    ''' </summary>
    Public Function Row(ByVal n As Integer) As String
        Return Form.lvStats.Items(n - 1).SubItems(1).Text
    End Function

    ''' <summary>
    ''' The server's tags in the order added.
    ''' </summary>
    Public Function Tags() As List(Of SLIKTag)
        Return Form.SlikServer1.SLIKTags.Cast(Of SLIKTag)().ToList()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Form.IsDisposed Then Form.mnuFileForceExit.PerformClick()
    End Sub
End Class

''' <summary>
''' An OPC client on the server's loopback channel.
''' </summary>
Friend Class Client
    Implements IDisposable

    Private ReadOnly m_Tcp As New TcpClient("127.0.0.1", Server.Port)
    Private ReadOnly m_Reader As New StreamReader(m_Tcp.GetStream())
    Private ReadOnly m_Writer As New StreamWriter(m_Tcp.GetStream()) With {.AutoFlush = True}

    Public Sub New()
        Server.Pump(200)
    End Sub

    ''' <summary>
    ''' The next line from the server, or Nothing when none comes in five seconds.
    ''' </summary>
    Public Function ReadLine() As String
        Dim Line As Threading.Tasks.Task(Of String) = m_Reader.ReadLineAsync()
        Server.Pump(5000, Function() Line.IsCompleted)
        Return If(Line.IsCompleted, Line.Result, Nothing)
    End Function

    Public Function Ask(ByVal sRequest As String) As String
        m_Writer.Write(sRequest & vbLf)
        Return ReadLine()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Tcp.Close()
        Server.Pump(200)
    End Sub
End Class
