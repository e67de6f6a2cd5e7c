''' <summary>
''' The jobs of the window that need no client: start, registration, statistics, the menus and
''' the layout.
''' </summary>
Public Class WindowTests

    ''' <summary>
    ''' Settings are cleared first so a start with no saved state must give the default 0,0,400,300
    ''' bounds and the first tab.
    ''' </summary>
    <Fact>
    Public Sub StartBuildsTheNamespaceFillsStatisticsAndTraces()
        ' ClearSettings swallows the ArgumentException raised when nothing has been saved yet, so
        ' this works on a clean machine too.
        Server.ClearSettings()
        Using s As New Server
            Assert.Equal(New Drawing.Rectangle(0, 0, 400, 300), s.Form.Bounds)
            Assert.Equal(0, s.Form.tabMain.SelectedIndex)
            Dim Tags As List(Of SLIKTag) = s.Tags()
            ' 180 is nine data types times 20 tags each, which the GroupBy check below confirms
            ' type by type.
            Assert.Equal(180, Tags.Count)
            ' Tags named with the src. prefix must have permissions 1 and every other tag 3.
            Assert.All(Tags, Sub(t) Assert.Equal(If(t.Name.StartsWith("src."), 1, 3), t.AccessPermissions))
            Assert.Equal(Enumerable.Repeat(20, 9), Tags.GroupBy(Function(t) t.DataType).Select(Function(g) g.Count()))
            ' Row is 1-based, so Range(1, 8) reads the first eight Statistics rows: the 1000 ms
            ' sample period, then seven zero counters.
            Assert.Equal({"1000", "0", "0", "0", "0", "0", "0", "0"}, Enumerable.Range(1, 8).Select(AddressOf s.Row))
            Assert.Contains("Server initialization completed.", s.Form.txtTraceMsgs.Text)
            Assert.True(s.Form.mnuTraceNone.Checked)
            Assert.NotEmpty(s.Form.lblDescription.Text)
            Assert.NotNull(s.Form.imgCert.Image)
        End Using
    End Sub

    <Fact>
    Public Sub RegserverRecordsTheServerAndUnregserverRemovesIt()
        Dim sExe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VBdotNETAdvancedServer.exe")
        For Each sSwitch As String In {"/regserver", "/unregserver"}
            ' The exe path is quoted so a base directory with spaces stays one argument, and the
            ' switch runs through a separate process under mono.
            Using p As Process = Process.Start(New ProcessStartInfo("mono", """" & sExe & """ " & sSwitch) With {.UseShellExecute = False})
                Assert.True(p.WaitForExit(30000))
            End Using
            ' CreateSubKey opens the key or creates it, so the read after /unregserver gets an
            ' empty key rather than Nothing.
            Using Key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\SLIK-DA\Servers")
                ' After /regserver the value must hold the exe path; after /unregserver GetValue
                ' must return Nothing.
                Assert.Equal(If(sSwitch = "/regserver", sExe, Nothing), Key.GetValue("VBdotNETAdvancedServer"))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub StatisticsRowsRefreshEverySecond()
        Using s As New Server
            ' Changing the period does not redraw the row by itself; the 1200 ms pump must take in
            ' a refresh.
            s.Form.SlikServer1.StatsSamplePeriod = 500
            Server.Pump(1200)
            Assert.Equal("500", s.Row(1))
        End Using
    End Sub

    <Fact>
    Public Sub SamplePeriodDialogShowsTheCurrentPeriodAndOKAppliesIt()
        Using s As New Server
            Dim sShown As String = Nothing
            ' The dialog is modal, so the menu click below returns only after it closes; the timer
            ' fires inside the dialog's loop to read and answer it.
            Server.Later(300, Sub()
                                  sShown = frmEditSP.DefInstance.txtSamplePeriod.Text
                                  frmEditSP.DefInstance.txtSamplePeriod.Text = "60000"
                                  frmEditSP.DefInstance.cmdOK.PerformClick()
                              End Sub)
            s.Form.mnuEditStatPeriod.PerformClick()
            Assert.Equal("1000", sShown)
            Assert.Equal(60000, s.Form.SlikServer1.StatsSamplePeriod)
            Server.Pump(1200)
            Assert.Equal("60000", s.Row(1))
        End Using
        ' The dialog comes from the shared DefInstance and outlives the Server, so it is disposed
        ' here.
        frmEditSP.DefInstance.Dispose()
    End Sub

    <Fact>
    Public Sub SamplePeriodOutOfRangeKeepsTheDialogOpenAndCancelKeepsThePeriod()
        Using s As New Server
            Dim Answers As New List(Of String)
            ' Each bad value arms a second timer before OK, because the message box is modal too;
            ' that timer closes the newest open form and records its caption.
            Server.Later(300, Sub()
                                  Dim Dialog As frmEditSP = frmEditSP.DefInstance
                                  ' One value below the range, one above it and one that is not a
                                  ' number must each bring the same box.
                                  For Each sText As String In {"99", "60001", "abc"}
                                      Dialog.txtSamplePeriod.Text = sText
                                      Server.Later(300, Sub()
                                                            Dim Box As Form = Application.OpenForms.Cast(Of Form)().Last()
                                                            Answers.Add(Box.Text)
                                                            Box.Close()
                                                        End Sub)
                                      Dialog.cmdOK.PerformClick()
                                      ' Visible still True after the box closes shows OK kept the
                                      ' dialog open for another try.
                                      Answers.Add(CStr(Dialog.Visible))
                                  Next
                                  Dialog.txtSamplePeriod.Text = "500"
                                  ' Cancel after typing 500 must leave the period at 1000, as
                                  ' asserted once the modal click returns.
                                  Dialog.cmdCancel.PerformClick()
                              End Sub)
            s.Form.mnuEditStatPeriod.PerformClick()
            Assert.Equal({"Value out of range", "True", "Value out of range", "True", "Value out of range", "True"}, Answers)
            Assert.Equal(1000, s.Form.SlikServer1.StatsSamplePeriod)
        End Using
        frmEditSP.DefInstance.Dispose()
    End Sub

    <Fact>
    Public Sub TraceMenuSetsChecksAndSavesTheLevel()
        Using s As New Server
            Dim Items() As MenuItem = {s.Form.mnuTraceNone, s.Form.mnuTraceConnect, s.Form.mnuTraceGroup, s.Form.mnuTraceItem, s.Form.mnuTraceAll}
            ' Going from All down to None, index i equals the TraceLevelEnum value the item sets,
            ' and only that item may stay checked.
            For i As Integer = 4 To 0 Step -1
                Items(i).PerformClick()
                Assert.Equal(CType(i, TraceLevelEnum), s.Form.SlikServer1.TraceLevel)
                Assert.Equal({i}, Enumerable.Range(0, 5).Where(Function(n) Items(n).Checked))
            Next
            ' Group is left selected so the second Server can show the level was saved and
            ' restored at start.
            s.Form.mnuTraceGroup.PerformClick()
        End Using
        Using s As New Server
            Assert.Equal(TraceLevelEnum.TRACE_GROUP, s.Form.SlikServer1.TraceLevel)
            Assert.True(s.Form.mnuTraceGroup.Checked)
            s.Form.mnuTraceNone.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub TraceViewCutsTheOldestLinesAndClearEmptiesIt()
        Using s As New Server
            ' 40 events of over 1000 characters each, over 40 000 in all, exceed what the view
            ' keeps, so the oldest lines must go.
            For i As Integer = 1 To 40
                s.Form.ReportEvent(New String("x"c, 1000), "Message " & i)
            Next
            Dim sText As String = s.Form.txtTraceMsgs.Text
            Assert.InRange(sText.Length, 20000, 31100)
            ' The colon keeps this from matching Message 10 to 19, so only the first event counts.
            Assert.DoesNotContain("(Message 1: ", sText)
            Assert.Contains("(Message 40: ", sText)
            s.Form.mnuTraceClear.PerformClick()
            Assert.Equal("", s.Form.txtTraceMsgs.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ComCallTracingAndPrivateSecurityToggle()
        Using s As New Server
            ' Each pass clicks both items once, so they turn on in the first pass and off in the
            ' second; menu check and server property must agree.
            For Each bOn As Boolean In {True, False}
                s.Form.mnuTraceCOM.PerformClick()
                s.Form.mnuSecPriv.PerformClick()
                Assert.Equal({bOn, bOn, bOn, bOn}, {s.Form.mnuTraceCOM.Checked, s.Form.SlikServer1.COMCallTracingEnabled, s.Form.mnuSecPriv.Checked, s.Form.SlikServer1.SecurityPrivateEnabled})
            Next
        End Using
    End Sub

    <Fact>
    Public Sub HelpAboutShowsTheTitleAndOKClosesIt()
        Using s As New Server
            Dim sTitle As String = Nothing
            Server.Later(300, Sub()
                                  sTitle = frmAbout.DefInstance.lblTitle.Text
                                  frmAbout.DefInstance.cmdOK.PerformClick()
                              End Sub)
            ' The click blocks while About is open; the timer reads the title and presses OK from
            ' inside that loop.
            s.Form.mnuHelpAbout.PerformClick()
            Assert.Equal("VB .NET Advanced OPC Server", sTitle)
            Assert.False(frmAbout.DefInstance.Visible)
        End Using
        frmAbout.DefInstance.Dispose()
    End Sub

    <Fact>
    Public Sub ExitSavesPositionSizeAndTabForTheNextStart()
        Using s As New Server
            ' Non-default bounds and tab make the restored values distinguishable from the
            ' defaults.
            s.Form.SetBounds(30, 40, 500, 350)
            s.Form.tabMain.SelectedIndex = 1
            ' File > Exit disposes the form, so Server.Dispose skips its Force Exit click.
            s.Form.mnuFileExit.PerformClick()
            Assert.True(s.Form.IsDisposed)
        End Using
        Using s As New Server
            Assert.Equal(New Drawing.Rectangle(30, 40, 500, 350), s.Form.Bounds)
            Assert.Equal(1, s.Form.tabMain.SelectedIndex)
        End Using
        ' Removes the saved bounds and tab so later tests start from the defaults.
        Server.ClearSettings()
    End Sub

    <Fact>
    Public Sub ResizeLaysOutTheTabsAndTheImage()
        Using s As New Server
            s.Form.Size = New Drawing.Size(700, 500)
            ' Pumping lets the resize layout run before the sizes are measured.
            Server.Pump(100)
            Assert.Equal(s.Form.ClientSize.Height - s.Form.fraDescription.Height, s.Form.tabMain.Height)
            ' The image must sit 8 pixels in from the right edge of the client area.
            Assert.Equal(s.Form.ClientSize.Width - s.Form.imgCert.Width - 8, s.Form.imgCert.Left)
            Assert.Equal(s.Form._tabMain_TabPage0.ClientSize, s.Form.lvStats.Size)
        End Using
    End Sub

    <Fact>
    Public Sub ServerStatusToStrNamesEachStatus()
        Dim Names As New List(Of String)
        ' Status 0 is expected to be none of the named ones and to come back as UNKNOWN!.
        For Each nStatus As ServerStatusEnum In {ServerStatusEnum.ServerStatusRunning, ServerStatusEnum.ServerStatusFailed, ServerStatusEnum.ServerStatusNoConfig, ServerStatusEnum.ServerStatusSuspended, ServerStatusEnum.ServerStatusTest, CType(0, ServerStatusEnum)}
            Names.Add(ServerStatusToStr(nStatus))
        Next
        Assert.Equal({"Running", "Failed", "No Configuration", "Suspended", "Test", "UNKNOWN!"}, Names)
    End Sub

End Class
