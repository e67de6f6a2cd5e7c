''' <summary>
''' The jobs that an OPC client drives over the server's loopback channel.
''' </summary>
Public Class ChannelTests

    <Fact>
    Public Sub BrowseListsEveryTagInOrder()
        Using s As New Server, c As New Client
            Dim Names As IEnumerable(Of String) = s.Tags().Select(Function(t) t.Name)
            Assert.Equal("OK " & String.Join(" ", Names), c.Ask("BROWSE"))
            ' BROWSE lists tags in the order they were added, so the expected line is built from
            ' the same Tags() sequence. 180 is the size of the whole namespace.
            Assert.Equal(180, Names.Count())
        End Using
    End Sub

    <Fact>
    Public Sub ReadAnswersEachTagAndAnUnknownNameAlone()
        Using s As New Server, c As New Client
            ' READ answers one line per name, joined by line feeds. Ask takes the first line and
            ' ReadLine the rest. 192 is the good quality &HC0, and C0040007 is the unknown-item
            ' code.
            Assert.Matches("^OK src\.I2\.tag01 192 \d{4}-\d\d-\d\dT\d\d:\d\d:\d\d \d+$", c.Ask("READ src.I2.tag01 nope trg.CY.tag03"))
            Assert.Equal("ERR nope C0040007", c.ReadLine())
            Assert.Matches("^OK trg\.CY\.tag03 192 \S+ 3$", c.ReadLine())
        End Using
    End Sub

    <Fact>
    Public Sub WrittenValuesReadBackAndBadWritesAreRefused()
        Using s As New Server, c As New Client
            Dim Writes(,) As String = {{"trg.BOOL.tag01", "False", "False"}, {"trg.I2.tag02", "-123", "-123"}, {"trg.R8.tag03", "2.5", "2.5"},
                                       {"trg.BSTR.tag04", "a b  c", "a b  c"}, {"trg.DATE.tag05", "2021-05-06 07:08:09", CStr(#5/6/2021 7:08:09 AM#)}, {"trg.CY.tag06", "12.34", "12.34"}}
            For i As Integer = 0 To Writes.GetUpperBound(0)
                Assert.Equal("OK " & Writes(i, 0), c.Ask("WRITE " & Writes(i, 0) & " " & Writes(i, 1)))
                Assert.EndsWith(" " & Writes(i, 2), c.Ask("READ " & Writes(i, 0)))
            Next
            ' Source tags lack the writeable right, which gives C0040006. "abc" does not convert
            ' to the Short of an I2 tag, which gives C0040004.
            Assert.Equal("ERR src.I2.tag01 C0040006", c.Ask("WRITE src.I2.tag01 5"))
            Assert.Equal("ERR trg.I2.tag01 C0040004", c.Ask("WRITE trg.I2.tag01 abc"))
        End Using
    End Sub

    <Fact>
    Public Sub WriteVQTSetsQualityAndTimestamp()
        Using s As New Server, c As New Client
            ' WRITEVQT takes the name, quality, timestamp and then the value. The read shows
            ' quality 64 and the given timestamp instead of good quality and the time now.
            Assert.Equal("OK trg.R4.tag01", c.Ask("WRITEVQT trg.R4.tag01 64 2020-01-02T03:04:05 7.5"))
            Assert.Equal("OK trg.R4.tag01 64 2020-01-02T03:04:05 7.5", c.Ask("READ trg.R4.tag01"))
        End Using
    End Sub

    <Fact>
    Public Sub SubscribedTagsChangeEverySecondUntilTheClientGoes()
        Using s As New Server
            Dim Lines As New List(Of String)
            Using c As New Client
                ' The answer is group 1 with 3 items, because "nope" is not a tag and is dropped.
                Assert.Equal("OK 1 3", c.Ask("SUBSCRIBE src.BOOL.tag01 src.I2.tag01 src.BSTR.tag01 nope"))
                For i As Integer = 1 To 6
                    Lines.Add(c.ReadLine())
                Next
                ' Counts such as notifications show only after the sample timer copies the running
                ' counts, so the test pumps for up to three seconds. The values 1, 1 and 3 are one
                ' client, one group and three items.
                Server.Pump(3000, Function() s.Row(7) <> "0")
                Assert.Equal({"1", "1", "3"}, {s.Row(2), s.Row(3), s.Row(4)})
                Assert.NotEqual("0", s.Row(7))
            End Using
            ' The six lines are two rounds of three changes: BOOL goes False then True, and I2
            ' goes 5 then 9.
            Assert.Equal({"False", "5", "True", "9"}, Lines.Where(Function(l) Not l.Contains("BSTR")).Select(Function(l) l.Split(" "c).Last()))
            Assert.All(Lines.Where(Function(l) l.Contains("BSTR")), Sub(l) Assert.Matches("^CHANGE src\.BSTR\.tag01 192 \S+ Current time is ", l))
            Dim I2 As SLIKTag = s.Tags().First(Function(t) t.Name = "src.I2.tag01")
            Dim Value As Object = I2.Value
            ' With the client gone, no group holds the tag, so it is inactive and its value must
            ' stay the same.
            Server.Pump(1200)
            Assert.Equal(Value, I2.Value)
        End Using
    End Sub

    <Fact>
    Public Sub PrivateSecurityGrantsEachUserItsRights()
        Using s As New Server, NoLogon As New Client
            ' Without private security, OnAuthenticate is not raised, so the E_FAIL default is the
            ' answer.
            Assert.Equal("ERR 80004005", NoLogon.Ask("LOGON User1 pw1"))
            s.Form.mnuSecPriv.PerformClick()
            Dim Answers As New List(Of String)
            Dim Users As New List(Of Client)
            For Each sUser As String In {"User1 pw1", "User2 pw2", "User3 pw3", "User1 pw2"}
                Dim c As New Client
                Users.Add(c)
                Answers.Add(c.Ask("LOGON " & sUser))
                Answers.Add(c.Ask("READ src.I4.tag01").Split(" "c).Last())
                Answers.Add(c.Ask("WRITE trg.I4.tag01 7").Split(" "c).Last())
            Next
            ' Each user gives three answers: the logon, the last word of READ and the last word of
            ' WRITE. User1 reads and writes, User2 only reads and User3 only writes. User1 with
            ' the wrong password gets no UserSID, so each of its checks gives 80070005.
            Assert.Equal({"OK", "1", "trg.I4.tag01", "OK", "1", "80070005", "OK", "80070005", "trg.I4.tag01", "ERR 80070005", "80070005", "80070005"}, Answers)
            Server.Pump(1100)
            ' Three of the five connections hold a logon.
            Assert.Equal("3", s.Row(8))
            Users.ForEach(Sub(c) c.Dispose())
        End Using
    End Sub

    <Fact>
    Public Sub ExitIsRefusedWhileAClientIsConnectedAndForceExitCloses()
        Using s As New Server, c As New Client
            s.Form.mnuFileExit.PerformClick()
            Assert.False(s.Form.IsDisposed)
            Assert.Contains("There are still clients connected", s.Form.txtTraceMsgs.Text)
            s.Form.mnuFileForceExit.PerformClick()
            Assert.True(s.Form.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub RequestDisconnectTellsEveryClient()
        Using s As New Server, c1 As New Client, c2 As New Client
            s.Form.mnuFileClientDisc.PerformClick()
            Assert.Equal({"SHUTDOWN Server shutdown in 1 minute...", "SHUTDOWN Server shutdown in 1 minute..."}, {c1.ReadLine(), c2.ReadLine()})
        End Using
    End Sub

    <Fact>
    Public Sub TraceShowsTheMessagesOfItsLevelAndComCalls()
        Using s As New Server
            s.Form.mnuTraceConnect.PerformClick()
            Using c As New Client
                c.Ask("READ src.I2.tag01")
            End Using
            Assert.Contains("Client connected", s.Form.txtTraceMsgs.Text)
            Assert.DoesNotContain("Item read", s.Form.txtTraceMsgs.Text)
            s.Form.mnuTraceAll.PerformClick()
            s.Form.mnuTraceCOM.PerformClick()
            Using c As New Client
                c.Ask("SUBSCRIBE src.I2.tag01")
                c.Ask("WRITE trg.I2.tag01 3")
                ' Waits for the next line, a CHANGE of the subscribed tag, so its trace message
                ' exists before the client goes.
                c.ReadLine()
            End Using
            For Each sMsg As String In {"Call: SUBSCRIBE src.I2.tag01", "Group added with 1 items", "Item written: trg.I2.tag01", "Change notification: src.I2.tag01", "Group removed", "Client disconnected"}
                Assert.Contains(sMsg, s.Form.txtTraceMsgs.Text)
            Next
            s.Form.mnuTraceNone.PerformClick()
        End Using
    End Sub

End Class
