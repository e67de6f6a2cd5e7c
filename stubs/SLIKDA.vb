' Stand-in for the SLIK-DA OPC server control (NDI.SLIKDA.Interop), a COM/ActiveX control that is
' not to be had here. It keeps the tag namespace, the statistics and the trace as the control does,
' and serves OPC clients over a loopback line protocol in place of COM (README.md tells how).
Namespace NDI.SLIKDA.Interop

    Public Enum OPCACCESSRIGHTS
        OPC_READABLE = 1
        OPC_WRITEABLE = 2
    End Enum

    Public Enum OPCQUALITY As Short
        OPC_QUALITY_GOOD = &HC0
    End Enum

    ''' <summary>
    ''' The VARIANT type numbers.
    ''' </summary>
    Public Enum OPCDATATYPE As Short
        OPC_VT_I2 = 2
        OPC_VT_I4 = 3
        OPC_VT_R4 = 4
        OPC_VT_R8 = 5
        OPC_VT_CY = 6
        OPC_VT_DATE = 7
        OPC_VT_BSTR = 8
        OPC_VT_BOOL = 11
        OPC_VT_UI1 = 17
    End Enum

    Public Enum ServerStatusEnum
        ServerStatusRunning = 1
        ServerStatusFailed = 2
        ServerStatusNoConfig = 3
        ServerStatusSuspended = 4
        ServerStatusTest = 5
    End Enum

    Public Enum StatsIndexEnum
        STATS_SAMPLE_PERIOD
        STATS_TOTAL_CLIENTS
        STATS_TOTAL_GROUPS
        STATS_TOTAL_ITEMS
        STATS_READ_COUNT
        STATS_WRITE_COUNT
        STATS_NOTIFICATIONS
        STATS_LOGONS
    End Enum

    Public Enum TraceLevelEnum As Short
        TRACE_NONE
        TRACE_CONNECT
        TRACE_GROUP
        TRACE_ITEM
        TRACE_ALL
    End Enum

    Public Enum TraceDestEnum
        DEST_SLIK_ONLY
        DEST_FILE_AND_EVENTS
    End Enum

    Public Enum HRESULTS
        S_OK = 0
        E_FAIL = &H80004005
    End Enum

    ''' <summary>
    ''' Passed to SetVQT or SLIKTags.Add: the quality stays as it is, the timestamp is the time now.
    ''' </summary>
    Public NotInheritable Class DefaultValues
        Public Const SetVQT_Quality As Short = -1
        Public Const SetVQT_Timestamp As Date = #1/1/0001#
    End Class

    Public Interface ISLIKTag
        ReadOnly Property Value As Object
        ReadOnly Property DataType As OPCDATATYPE
        ReadOnly Property AccessPermissions As Integer
        ReadOnly Property Active As Boolean
        Sub SetVQT(Optional ByVal Value As Object = Nothing, Optional ByVal Quality As Short = DefaultValues.SetVQT_Quality, Optional ByVal Timestamp As Date = DefaultValues.SetVQT_Timestamp)
    End Interface

    Public Interface ISLIKTags
        Inherits IEnumerable
        Function Add(ByVal Name As String, ByVal AccessPermissions As Integer, ByVal InitialValue As Object, ByVal Quality As Short, ByVal Timestamp As Date, ByVal ClientHandle As Object) As ISLIKTag
    End Interface

    Public Interface ISLIKStatistics
        ReadOnly Property Item(ByVal Index As StatsIndexEnum) As Integer
    End Interface

    Public Class SLIKTag
        Implements ISLIKTag

        Private Shared ReadOnly s_Types() As Type = {GetType(Short), GetType(Integer), GetType(Single), GetType(Double), GetType(Decimal), GetType(Date), GetType(String), GetType(Boolean), GetType(Byte)}
        Private Shared ReadOnly s_DataTypes() As OPCDATATYPE = {OPCDATATYPE.OPC_VT_I2, OPCDATATYPE.OPC_VT_I4, OPCDATATYPE.OPC_VT_R4, OPCDATATYPE.OPC_VT_R8, OPCDATATYPE.OPC_VT_CY, OPCDATATYPE.OPC_VT_DATE, OPCDATATYPE.OPC_VT_BSTR, OPCDATATYPE.OPC_VT_BOOL, OPCDATATYPE.OPC_VT_UI1}

        Private ReadOnly m_Server As SLIKServer
        Private m_Value As Object
        Public ReadOnly Name As String
        Private m_nQuality As Short = OPCQUALITY.OPC_QUALITY_GOOD
        Private m_Timestamp As Date

        Friend Sub New(ByVal Server As SLIKServer, ByVal sName As String, ByVal nAccessPermissions As Integer, ByVal InitialValue As Object, ByVal nQuality As Short, ByVal dtTimestamp As Date)
            m_Server = Server
            Name = sName
            AccessPermissions = nAccessPermissions
            SetVQT(InitialValue, nQuality, dtTimestamp)
        End Sub

        Public ReadOnly Property AccessPermissions As Integer Implements ISLIKTag.AccessPermissions

        ''' <summary>
        ''' A currency value reads back as Decimal.
        ''' </summary>
        Public ReadOnly Property Value As Object Implements ISLIKTag.Value
            Get
                Return m_Value
            End Get
        End Property

        ''' <summary>
        ''' The type of the initial value, which every later value is converted to.
        ''' </summary>
        Public ReadOnly Property DataType As OPCDATATYPE Implements ISLIKTag.DataType
            Get
                Return s_DataTypes(Array.IndexOf(s_Types, m_Value.GetType()))
            End Get
        End Property

        ''' <summary>
        ''' True while a client holds the tag in a group.
        ''' </summary>
        Public ReadOnly Property Active As Boolean Implements ISLIKTag.Active
            Get
                Return m_Server.IsHeld(Me)
            End Get
        End Property

        ''' <summary>
        ''' Converts a value to the tag's data type; throws when it does not convert.
        ''' </summary>
        Friend Function Convert(ByVal Value As Object) As Object
            If TypeOf Value Is CurrencyWrapper Then Value = CType(Value, CurrencyWrapper).WrappedObject
            Return If(m_Value Is Nothing, Value, Conversions.ChangeType(Value, m_Value.GetType()))
        End Function

        ''' <summary>
        ''' A change of value or quality notifies the clients that hold the tag.
        ''' </summary>
        Public Sub SetVQT(Optional ByVal Value As Object = Nothing, Optional ByVal Quality As Short = DefaultValues.SetVQT_Quality, Optional ByVal Timestamp As Date = DefaultValues.SetVQT_Timestamp) Implements ISLIKTag.SetVQT
            Dim oldValue As Object = m_Value, nOldQuality As Short = m_nQuality
            If Value IsNot Nothing Then m_Value = Convert(Value)
            If Quality <> DefaultValues.SetVQT_Quality Then m_nQuality = Quality
            m_Timestamp = If(Timestamp = DefaultValues.SetVQT_Timestamp, Now, Timestamp)
            If Not Equals(oldValue, m_Value) OrElse nOldQuality <> m_nQuality Then m_Server.Changed(Me)
        End Sub

        ''' <summary>
        ''' The tag as a client is sent it: name, quality, timestamp and value.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Name & " " & m_nQuality & " " & m_Timestamp.ToString("yyyy-MM-ddTHH:mm:ss") & " " & CStr(m_Value)
        End Function
    End Class

    ''' <summary>
    ''' The tags in the order added, found by name.
    ''' </summary>
    Public Class SLIKTags
        Inherits ObjectModel.KeyedCollection(Of String, SLIKTag)
        Implements ISLIKTags

        Private ReadOnly m_Server As SLIKServer

        Friend Sub New(ByVal Server As SLIKServer)
            m_Server = Server
        End Sub

        Public Overloads Function Add(ByVal Name As String, ByVal AccessPermissions As Integer, ByVal InitialValue As Object, ByVal Quality As Short, ByVal Timestamp As Date, ByVal ClientHandle As Object) As ISLIKTag Implements ISLIKTags.Add
            Dim Tag As New SLIKTag(m_Server, Name, AccessPermissions, InitialValue, Quality, Timestamp)
            Add(Tag)
            Return Tag
        End Function

        Protected Overrides Function GetKeyForItem(ByVal Item As SLIKTag) As String
            Return Item.Name
        End Function
    End Class

    Public Class SLIKServer
        Inherits Control
        Implements ISupportInitialize, ISLIKStatistics

        Public Class OnReadEventArgs
            Inherits EventArgs
            Public Count As Integer
            Public Tags() As ISLIKTag
            Public Errors() As Integer
            Public Result As Integer
        End Class

        Public Class OnWriteEventArgs
            Inherits OnReadEventArgs
            Public Values() As Object
        End Class

        Public Class OnWriteVQTEventArgs
            Inherits OnWriteEventArgs
            Public Qualities() As Short
            Public Timestamps() As Date
        End Class

        Public Class OnTraceEventArgs
            Inherits EventArgs
            Public TraceMessage As String
        End Class

        Public Class OnAuthenticateEventArgs
            Inherits EventArgs
            Public UserName As String
            Public Password As String
            Public UserSID As Integer
            Public Result As Integer
        End Class

        Public Class OnAccessCheckEventArgs
            Inherits EventArgs
            Public UserSID As Integer
            Public AccessGranted As Integer
            Public Result As Integer
        End Class

        Public Event OnRead(ByVal sender As Object, ByVal e As OnReadEventArgs)
        Public Event OnWrite(ByVal sender As Object, ByVal e As OnWriteEventArgs)
        Public Event OnWriteVQT(ByVal sender As Object, ByVal e As OnWriteVQTEventArgs)
        Public Event OnTrace(ByVal sender As Object, ByVal e As OnTraceEventArgs)
        Public Event OnAuthenticate(ByVal sender As Object, ByVal e As OnAuthenticateEventArgs)
        Public Event OnAccessCheck(ByVal sender As Object, ByVal e As OnAccessCheckEventArgs)

        Private Const c_sRegistryKey As String = "Software\SLIK-DA\Servers"
        Private Const E_ACCESSDENIED As Integer = &H80070005
        Private Const E_INVALIDARG As Integer = &H80070057
        Private Const OPC_E_BADTYPE As Integer = &HC0040004
        Private Const OPC_E_BADRIGHTS As Integer = &HC0040006
        Private Const OPC_E_UNKNOWNITEMID As Integer = &HC0040007

        ''' <summary>
        ''' A connection: its groups, each a list of the tags it holds, and the UserSID of its logon.
        ''' </summary>
        Private Class Client
            Public Tcp As TcpClient
            Public Writer As StreamWriter
            Public Groups As New List(Of List(Of SLIKTag))
            Public UserSID As Integer?
        End Class

        Private ReadOnly m_Tags As New SLIKTags(Me)
        Private ReadOnly m_Clients As New List(Of Client)
        Private m_Listener As TcpListener
        Private WithEvents m_SampleTimer As New Timer With {.Interval = 1000}
        ''' <summary>
        ''' Items read, items written and change notifications, indexed as the statistics: those of
        ''' the sample period now running and of the last completed one.
        ''' </summary>
        Private m_nCounts(StatsIndexEnum.STATS_LOGONS) As Integer
        Private m_nLastCounts(StatsIndexEnum.STATS_LOGONS) As Integer

        Public Property OcxState As AxHost.State
        Public Property COMCallTracingEnabled As Boolean
        Public Property SecurityPrivateEnabled As Boolean
        Public Property TraceLevel As TraceLevelEnum

        Public ReadOnly Property SLIKTags As ISLIKTags
            Get
                Return m_Tags
            End Get
        End Property

        Public ReadOnly Property SLIKStatistics As ISLIKStatistics
            Get
                Return Me
            End Get
        End Property

        Public Property StatsSamplePeriod As Integer
            Get
                Return m_SampleTimer.Interval
            End Get
            Set(ByVal Value As Integer)
                m_SampleTimer.Interval = Value
            End Set
        End Property

        ''' <summary>
        ''' True while a client is connected.
        ''' </summary>
        Public ReadOnly Property InUse As Boolean
            Get
                Return m_Clients.Count > 0
            End Get
        End Property

        Private ReadOnly Property Statistic(ByVal Index As StatsIndexEnum) As Integer Implements ISLIKStatistics.Item
            Get
                Select Case Index
                    Case StatsIndexEnum.STATS_SAMPLE_PERIOD : Return StatsSamplePeriod
                    Case StatsIndexEnum.STATS_TOTAL_CLIENTS : Return m_Clients.Count
                    Case StatsIndexEnum.STATS_TOTAL_GROUPS : Return m_Clients.Sum(Function(c) c.Groups.Count)
                    Case StatsIndexEnum.STATS_TOTAL_ITEMS : Return m_Clients.Sum(Function(c) c.Groups.Sum(Function(g) g.Count))
                    Case StatsIndexEnum.STATS_LOGONS : Return m_Clients.Where(Function(c) c.UserSID.HasValue).Count()
                    Case Else : Return m_nLastCounts(Index)
                End Select
            End Get
        End Property

        Private Sub m_SampleTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_SampleTimer.Tick
            m_nLastCounts = m_nCounts
            m_nCounts = New Integer(StatsIndexEnum.STATS_LOGONS) {}
        End Sub

        ''' <summary>
        ''' Trace messages are raised while the level is at least the one named; the file is not
        ''' written.
        ''' </summary>
        Public Sub SetTraceInfo(ByVal Level As TraceLevelEnum, ByVal Destination As TraceDestEnum, ByVal FileName As String, ByVal MaxFileSize As Integer)
            TraceLevel = Level
        End Sub

        Private Sub Trace(ByVal Level As TraceLevelEnum, ByVal sMsg As String)
            If TraceLevel >= Level Then RaiseEvent OnTrace(Me, New OnTraceEventArgs With {.TraceMessage = sMsg & vbLf})
        End Sub

        ''' <summary>
        ''' Records the server's name and executable path in the registry.
        ''' </summary>
        Public Sub RegisterServer()
            ' This stub writes only one value under the current user. The SLIK-DA control
            ' registers the server with COM as an OPC server.
            Using Key As RegistryKey = Registry.CurrentUser.CreateSubKey(c_sRegistryKey)
                Key.SetValue(Application.ProductName, Application.ExecutablePath)
            End Using
        End Sub

        Public Sub UnregisterServer()
            Using Key As RegistryKey = Registry.CurrentUser.CreateSubKey(c_sRegistryKey)
                Key.DeleteValue(Application.ProductName, False)
            End Using
        End Sub

        ''' <summary>
        ''' Starts the statistics sampling and listens for clients on 127.0.0.1 at the port in
        ''' SLIKDA_PORT, 7050 when it is not set.
        ''' </summary>
        Public Sub StartServer()
            m_SampleTimer.Start()
            m_Listener = New TcpListener(IPAddress.Loopback, CInt(If(Environment.GetEnvironmentVariable("SLIKDA_PORT"), "7050")))
            m_Listener.Start()
            Dim Acceptor As New Threading.Thread(AddressOf AcceptClients) With {.IsBackground = True}
            Acceptor.Start()
        End Sub

        Public Sub RequestDisconnect(ByVal Reason As String)
            For Each c As Client In m_Clients
                Send(c, "SHUTDOWN " & Reason)
                Trace(TraceLevelEnum.TRACE_ALL, "Shutdown request sent to a client: " & Reason)
            Next
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                m_SampleTimer.Dispose()
                If m_Listener IsNot Nothing Then m_Listener.Stop()
                For Each c As Client In m_Clients
                    c.Tcp.Close()
                Next
            End If
            MyBase.Dispose(disposing)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Private Sub AcceptClients()
            Try
                Do
                    Dim c As New Client With {.Tcp = m_Listener.AcceptTcpClient()}
                    Dim Reader As New Threading.Thread(Sub() Serve(c)) With {.IsBackground = True}
                    Reader.Start()
                Loop
            Catch ex As SocketException
                ' The listener was stopped.
            End Try
        End Sub

        ''' <summary>
        ''' Runs on a thread of its own for each connection; each request is handled on the form's
        ''' thread, as COM calls reach the control.
        ''' </summary>
        Private Sub Serve(ByVal c As Client)
            Try
                Dim Reader As New StreamReader(c.Tcp.GetStream())
                c.Writer = New StreamWriter(c.Tcp.GetStream()) With {.AutoFlush = True, .NewLine = vbLf}
                Invoke(New MethodInvoker(Sub() Connect(c)))
                Dim sLine As String = Reader.ReadLine()
                Do While sLine IsNot Nothing
                    Invoke(New MethodInvoker(Sub() Send(c, Request(c, sLine))))
                    sLine = Reader.ReadLine()
                Loop
                Invoke(New MethodInvoker(Sub() Disconnect(c)))
            Catch ex As Exception
                ' The connection or the control was closed.
            End Try
            c.Tcp.Close()
        End Sub

        Private Sub Send(ByVal c As Client, ByVal sLine As String)
            Try
                c.Writer.WriteLine(sLine)
            Catch ex As IOException
                ' The client has gone; its reader thread takes the connection away.
            End Try
        End Sub

        Private Sub Connect(ByVal c As Client)
            m_Clients.Add(c)
            Trace(TraceLevelEnum.TRACE_CONNECT, "Client connected")
        End Sub

        Private Sub Disconnect(ByVal c As Client)
            m_Clients.Remove(c)
            For Each Group As List(Of SLIKTag) In c.Groups
                Trace(TraceLevelEnum.TRACE_GROUP, "Group removed with " & Group.Count & " items")
            Next
            Trace(TraceLevelEnum.TRACE_CONNECT, "Client disconnected")
        End Sub

        Friend Function IsHeld(ByVal Tag As SLIKTag) As Boolean
            Return m_Clients.Any(Function(c) Holds(c, Tag))
        End Function

        Private Function Holds(ByVal c As Client, ByVal Tag As SLIKTag) As Boolean
            Return c.Groups.Any(Function(g) g.Contains(Tag))
        End Function

        Friend Sub Changed(ByVal Tag As SLIKTag)
            For Each c As Client In m_Clients.Where(Function(x) Holds(x, Tag))
                Send(c, "CHANGE " & Tag.ToString())
                m_nCounts(StatsIndexEnum.STATS_NOTIFICATIONS) += 1
                Trace(TraceLevelEnum.TRACE_ALL, "Change notification: " & Tag.Name)
            Next
        End Sub

        Private Shared Function Code(ByVal nHResult As Integer) As String
            Return Hex(nHResult).PadLeft(8, "0"c)
        End Function

        ''' <summary>
        ''' Answers one request line; a line that is not understood answers E_INVALIDARG.
        ''' </summary>
        Private Function Request(ByVal c As Client, ByVal sLine As String) As String
            If COMCallTracingEnabled Then RaiseEvent OnTrace(Me, New OnTraceEventArgs With {.TraceMessage = "Call: " & sLine & vbLf})
            Dim sWords() As String = sLine.Split(" "c)
            Try
                Select Case sWords(0)
                    Case "BROWSE"
                        Return "OK " & String.Join(" ", m_Tags.Select(Function(t) t.Name))
                    Case "READ"
                        Return Read(c, sWords.Skip(1).ToArray())
                    Case "WRITE"
                        sWords = sLine.Split(New Char() {" "c}, 3)
                        Return Write(c, sWords(1), sWords(2))
                    Case "WRITEVQT"
                        sWords = sLine.Split(New Char() {" "c}, 5)
                        Return Write(c, sWords(1), sWords(4), sWords(2), sWords(3))
                    Case "SUBSCRIBE"
                        Dim Group As List(Of SLIKTag) = sWords.Skip(1).Where(AddressOf m_Tags.Contains).Select(Function(s) m_Tags(s)).ToList()
                        c.Groups.Add(Group)
                        Trace(TraceLevelEnum.TRACE_GROUP, "Group added with " & Group.Count & " items")
                        Return "OK " & c.Groups.Count & " " & Group.Count
                    Case "LOGON"
                        Return Logon(c, sWords(1), sWords(2))
                    Case "LOGOFF"
                        c.UserSID = Nothing
                        Trace(TraceLevelEnum.TRACE_CONNECT, "Client logged off")
                        Return "OK"
                End Select
            Catch ex As IndexOutOfRangeException
            End Try
            Return "ERR " & Code(E_INVALIDARG)
        End Function

        Private Function Logon(ByVal c As Client, ByVal sUser As String, ByVal sPassword As String) As String
            Dim e As New OnAuthenticateEventArgs With {.UserName = sUser, .Password = sPassword, .Result = HRESULTS.E_FAIL}
            If SecurityPrivateEnabled Then RaiseEvent OnAuthenticate(Me, e)
            If e.Result <> HRESULTS.S_OK Then Return "ERR " & Code(e.Result)
            c.UserSID = e.UserSID
            Trace(TraceLevelEnum.TRACE_CONNECT, "Client logged on as " & sUser)
            Return "OK"
        End Function

        ''' <summary>
        ''' 0 when the client may read or write the tag (Right), else the error code: an unknown
        ''' name, a tag without that right, or access refused by private security.
        ''' </summary>
        Private Function Check(ByVal c As Client, ByVal sName As String, ByVal Right As OPCACCESSRIGHTS) As Integer
            If Not m_Tags.Contains(sName) Then Return OPC_E_UNKNOWNITEMID
            If (m_Tags(sName).AccessPermissions And Right) = 0 Then Return OPC_E_BADRIGHTS
            If Not SecurityPrivateEnabled Then Return HRESULTS.S_OK
            If Not c.UserSID.HasValue Then Return E_ACCESSDENIED
            Dim e As New OnAccessCheckEventArgs With {.UserSID = c.UserSID.Value}
            RaiseEvent OnAccessCheck(Me, e)
            If e.Result <> HRESULTS.S_OK OrElse (e.AccessGranted And Right) = 0 Then Return E_ACCESSDENIED
            Return HRESULTS.S_OK
        End Function

        ''' <summary>
        ''' A line for the item: OK with the tag, or ERR with the error code.
        ''' </summary>
        Private Function Answer(ByVal sName As String, ByVal nCode As Integer, ByVal Counter As StatsIndexEnum, ByVal sDone As String) As String
            If nCode <> HRESULTS.S_OK Then Return "ERR " & sName & " " & Code(nCode)
            m_nCounts(Counter) += 1
            Trace(TraceLevelEnum.TRACE_ITEM, sDone & sName)
            Return "OK " & If(Counter = StatsIndexEnum.STATS_READ_COUNT, m_Tags(sName).ToString(), sName)
        End Function

        Private Function Read(ByVal c As Client, ByVal sNames() As String) As String
            Dim nCodes() As Integer = sNames.Select(Function(s) Check(c, s, OPCACCESSRIGHTS.OPC_READABLE)).ToArray()
            Dim Tags() As ISLIKTag = Enumerable.Range(0, sNames.Length).Where(Function(i) nCodes(i) = HRESULTS.S_OK).Select(Function(i) m_Tags(sNames(i))).ToArray()
            If Tags.Length > 0 Then
                Dim e As New OnReadEventArgs With {.Count = Tags.Length, .Tags = Tags, .Errors = New Integer(Tags.Length - 1) {}}
                RaiseEvent OnRead(Me, e)
                Dim j As Integer = 0
                For i As Integer = 0 To sNames.Length - 1
                    If nCodes(i) = HRESULTS.S_OK Then
                        nCodes(i) = If(e.Result <> HRESULTS.S_OK, e.Result, e.Errors(j))
                        j += 1
                    End If
                Next
            End If
            Return String.Join(vbLf, sNames.Select(Function(s, i) Answer(s, nCodes(i), StatsIndexEnum.STATS_READ_COUNT, "Item read: ")))
        End Function

        ''' <summary>
        ''' A plain write when sQuality is Nothing, else a write of value, quality and timestamp.
        ''' </summary>
        Private Function Write(ByVal c As Client, ByVal sName As String, ByVal sValue As String, Optional ByVal sQuality As String = Nothing, Optional ByVal sTimestamp As String = Nothing) As String
            Dim nCode As Integer = Check(c, sName, OPCACCESSRIGHTS.OPC_WRITEABLE)
            If nCode = HRESULTS.S_OK Then
                Dim e As OnWriteEventArgs
                Try
                    If sQuality Is Nothing Then
                        e = New OnWriteEventArgs
                    Else
                        e = New OnWriteVQTEventArgs With {.Qualities = {CShort(sQuality)},
                            .Timestamps = {Date.ParseExact(sTimestamp, "yyyy-MM-ddTHH:mm:ss", Globalization.CultureInfo.InvariantCulture)}}
                    End If
                    e.Values = {m_Tags(sName).Convert(sValue)}
                Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
                    e = Nothing
                    nCode = OPC_E_BADTYPE
                End Try
                If e IsNot Nothing Then
                    e.Count = 1
                    e.Tags = {m_Tags(sName)}
                    e.Errors = {0}
                    If TypeOf e Is OnWriteVQTEventArgs Then
                        RaiseEvent OnWriteVQT(Me, CType(e, OnWriteVQTEventArgs))
                    Else
                        RaiseEvent OnWrite(Me, e)
                    End If
                    nCode = If(e.Result <> HRESULTS.S_OK, e.Result, e.Errors(0))
                End If
            End If
            Return Answer(sName, nCode, StatsIndexEnum.STATS_WRITE_COUNT, "Item written: ")
        End Function

    End Class

End Namespace
