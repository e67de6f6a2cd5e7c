' Main window of a tag server. At load it restores window layout and trace level from saved
' settings, handles the register and unregister command-line switches, fills a three-entry user
' table, builds the namespace, then starts the server and the statistics timer. Server read and
' write events are passed to ReadTags and WriteTags. Authenticate and access-check events are
' answered from the user table, and trace events feed a scrolling text view that is trimmed as it
' grows. Menu items change the trace level, the statistics period, COM call tracing and private
' security, and each Popup handler simply forwards to its Click handler. The m_bForceExit flag is
' set by failed startup and by Force Exit, and it decides whether Closing may veto the close while
' clients are connected.
Option Strict On
Option Explicit On 
Imports MSComctlLib
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class frmMain
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Once the trace view holds more than this many characters, LogTraceMessage drops its oldest
	''' lines before appending.
	''' </summary>
	Const c_nMaxTraceViewLen As Integer = 30000
	''' <summary>
	''' Fixed at False, so ReportEvent always writes to the trace view instead of showing a message
	''' box.
	''' </summary>
	Const c_bUseMsgBox As Boolean = False
	
	''' <summary>
	''' Settings key for every GetSetting and SaveSetting call; it is built from the form caption in
	''' frmMain_Load, so nothing may save settings before that.
	''' </summary>
	Public m_sAppName As String
	
	''' <summary>
	''' When True, frmMain_Closing lets the form close even while clients are still connected.
	''' </summary>
	Dim m_bForceExit As Boolean
	
	
	''' <summary>
	''' One entry of the in-memory user table read by SlikServer1_OnAuthenticate and
	''' SlikServer1_OnAccessCheck.
	''' </summary>
	Private Structure SecDBType
		Dim UserName As String
		Dim Password As String
		''' <summary>
		''' Declared Long but narrowed with CInt when handed to the access-check event.
		''' </summary>
		Dim AccessGranted As Long
	End Structure
	
	''' <summary>
	''' Holds four elements (0 to 3), but only indexes 0 to 2 are filled in frmMain_Load, and only
	''' those are searched or looked up.
	''' </summary>
	Dim m_SecDB(3) As SecDBType
	
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	
	''' <summary>
	''' Entry point; any exception that escapes the message loop is shown in a critical message box
	''' instead of ending the process unreported.
	''' </summary>
	<STAThread()> Public Shared Sub Main()
		Try
			Dim fMain As New frmMain
			System.Windows.Forms.Application.Run(fMain) 'starts the form
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.Critical)
		End Try
	End Sub
	
	''' <summary>
	''' Prefixes the text with "DEBUG (" and closes the bracket, so messages reported by the form
	''' can be told apart from server trace lines.
	''' </summary>
	Private Sub LogDebugMessage(ByRef sMsg As String)
		LogTraceMessage("DEBUG (" & sMsg & ")")
	End Sub
	
	''' <summary>
	''' Appends one time-stamped line to the trace view. Above c_nMaxTraceViewLen, it cuts
	''' everything up to the first line break found at or after character 7500.
	''' </summary>
	Private Sub LogTraceMessage(ByRef sMsg As String)

		Dim sDetail As String
        ' The time stamp is written as hh:mm:ss, and each entry ends with CRLF so the next entry
        ' starts on a new line.
        sDetail = VB6.Format(Now, "hh:mm:ss") & " " & sMsg & vbCrLf

        If Len(txtTraceMsgs.Text) > c_nMaxTraceViewLen Then
            ' Example: with 30050 characters and a CRLF whose CR is at 7520, Mid keeps the text
            ' from 7522 on, about 22529 characters, and the cut falls on a line boundary. If no
            ' CRLF lies past 7500, nothing is cut.
            Dim nNewline As Integer = InStr(7500, txtTraceMsgs.Text, vbCrLf, CompareMethod.Text)
            If nNewline > 0 Then
                txtTraceMsgs.Text = Mid(txtTraceMsgs.Text, nNewline + 2)
            End If
        End If
        ' Moving the caret to the end and setting SelectedText appends the line without assigning
        ' the whole Text again.
        txtTraceMsgs.SelectionStart = Len(txtTraceMsgs.Text)
        txtTraceMsgs.SelectedText = sDetail

		
	End Sub
	
	''' <summary>
	''' Single route for errors and notices from every handler, and it never raises.
	''' </summary>
	Public Sub ReportEvent(ByRef sPrompt As String, ByRef sTitle As String)
		If c_bUseMsgBox Then
			MsgBox(sPrompt, MsgBoxStyle.OKOnly, sTitle)
		Else
			LogDebugMessage(sTitle & ": " & sPrompt)
		End If
	End Sub
	
	Private Sub InitializeStatsView()
		' The keys and this order must match the indexes UpdateStatsView writes to.
		lvStats.ListItems.Add(c_nStatSamplePeriod, , "Sample Period (ms)")
		lvStats.ListItems.Add(c_nStatClients, , "Number of Clients")
		lvStats.ListItems.Add(c_nStatGroups, , "Number of Groups")
		lvStats.ListItems.Add(c_nStatItems, , "Number of Items")
		lvStats.ListItems.Add(c_nStatReads, , "Number of Reads (last sample period)")
		lvStats.ListItems.Add(c_nStatWrites, , "Number of Writes (last sample period)")
		lvStats.ListItems.Add(c_nStatChanges, , "Number of Change Notifications (last sample period)")
		lvStats.ListItems.Add(c_nStatLogons, , "Number of Users Logged On")
		
		' Fills the value column at once instead of leaving it blank until the first tmrMain tick.
		UpdateStatsView()
		
	End Sub
	
	''' <summary>
	''' Copies each server statistic into column 1 of its list row. tmrMain calls it every tick, and
	''' InitializeStatsView calls it once.
	''' </summary>
	Private Sub UpdateStatsView()

        Dim Stats As NDI.SLIKDA.Interop.ISLIKStatistics

        On Error GoTo UpdateStatsErrHdlr

        Stats = SlikServer1.SLIKStatistics

        lvStats.ListItems(c_nStatSamplePeriod).SubItems(1) = CStr(Stats.Item(NDI.SLIKDA.Interop.StatsIndexEnum.STATS_SAMPLE_PERIOD))
        lvStats.ListItems(c_nStatClients).SubItems(1) = CStr(Stats.Item(NDI.SLIKDA.Interop.StatsIndexEnum.STATS_TOTAL_CLIENTS))
        lvStats.ListItems(c_nStatGroups).SubItems(1) = CStr(Stats.Item(NDI.SLIKDA.Interop.StatsIndexEnum.STATS_TOTAL_GROUPS))
        lvStats.ListItems(c_nStatItems).SubItems(1) = CStr(Stats.Item(NDI.SLIKDA.Interop.StatsIndexEnum.STATS_TOTAL_ITEMS))
        lvStats.ListItems(c_nStatReads).SubItems(1) = CStr(Stats.Item(NDI.SLIKDA.Interop.StatsIndexEnum.STATS_READ_COUNT))
        lvStats.ListItems(c_nStatWrites).SubItems(1) = CStr(Stats.Item(NDI.SLIKDA.Interop.StatsIndexEnum.STATS_WRITE_COUNT))
        lvStats.ListItems(c_nStatChanges).SubItems(1) = CStr(Stats.Item(NDI.SLIKDA.Interop.StatsIndexEnum.STATS_NOTIFICATIONS))
        lvStats.ListItems(c_nStatLogons).SubItems(1) = CStr(Stats.Item(NDI.SLIKDA.Interop.StatsIndexEnum.STATS_LOGONS))
			
        Exit Sub

UpdateStatsErrHdlr: 
        ' Any failure is logged, not raised. Rows written before the failing read keep their new
        ' values.
        ReportEvent(Err.Description, "Update Statistics View Error")

	End Sub
	
	''' <summary>
	''' Moves the menu checkmark to the given level, then saves the level to settings for the next
	''' start.
	''' </summary>
	Private Sub UpdateTraceOptions(ByVal TraceLevel As NDI.SLIKDA.Interop.TraceLevelEnum)
		
		mnuTraceNone.Checked = False
		mnuTraceConnect.Checked = False
		mnuTraceGroup.Checked = False
		mnuTraceItem.Checked = False
		mnuTraceAll.Checked = False
		
		If TraceLevel = NDI.SLIKDA.Interop.TraceLevelEnum.TRACE_NONE Then
			mnuTraceNone.Checked = True
		ElseIf TraceLevel = NDI.SLIKDA.Interop.TraceLevelEnum.TRACE_CONNECT Then 
			mnuTraceConnect.Checked = True
		ElseIf TraceLevel = NDI.SLIKDA.Interop.TraceLevelEnum.TRACE_GROUP Then 
			mnuTraceGroup.Checked = True
		ElseIf TraceLevel = NDI.SLIKDA.Interop.TraceLevelEnum.TRACE_ITEM Then 
			mnuTraceItem.Checked = True
		ElseIf TraceLevel = NDI.SLIKDA.Interop.TraceLevelEnum.TRACE_ALL Then 
			mnuTraceAll.Checked = True
		End If
		
		' This saves the server's current TraceLevel, not the argument, so it must run after
		' SetTraceInfo has applied the new level.
		Call SaveSetting(m_sAppName, "Settings", "TraceLevel", CStr(SlikServer1.TraceLevel))
	End Sub
	
	Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim sCmd As String
        Dim bExiting As Boolean = False
		
		' Any failure during startup goes to InitializeErrHdlr, which reports it and force-closes
		' the form.
		On Error GoTo InitializeErrHdlr
		
		m_bForceExit = False
		
		m_sAppName = "NordaTix's " & Me.Text
		
		Me.Left = CInt(GetSetting(m_sAppName, "Settings", "MainLeft", CStr(0)))
		Me.Top = CInt(GetSetting(m_sAppName, "Settings", "MainTop", CStr(0)))
		Me.Width = CInt(GetSetting(m_sAppName, "Settings", "MainWidth", CStr(400)))
		Me.Height = CInt(GetSetting(m_sAppName, "Settings", "MainHeight", CStr(300)))
		
		Dim nTabSelected As Integer = CInt(GetSetting(m_sAppName, "Settings", "TabSelected", CStr(0)))
		
		' Clamps a saved tab index that is out of range. For example, a saved 5 with two tab pages
		' becomes 1, and a saved -3 becomes 0.
		If Not (nTabSelected < Me.tabMain.TabPages.Count) Then
			nTabSelected = Me.tabMain.TabPages.Count - 1
		ElseIf nTabSelected < 0 Then
			nTabSelected = 0
		End If
		Me.tabMain.SelectedIndex = nTabSelected
		
		sCmd = Command()
		
		' "unregserver" is tested first because it contains "regserver"; in the other order, an
		' unregister request would register instead.
		If InStr(1, sCmd, "unregserver", CompareMethod.Text) > 0 Then
			SlikServer1.UnregisterServer()
			bExiting = True

		ElseIf InStr(1, sCmd, "regserver", CompareMethod.Text) > 0 Then 
			SlikServer1.RegisterServer()
			bExiting = True
		End If
		
		' Registration runs are one-shot: the flag lets the close go through even if Closing finds
		' the server in use.
		If bExiting Then
			m_bForceExit = True
			Me.Close()
			Exit Sub
		End If

		Dim j As Integer
        ' Entry j gets name "User" & j+1 and password "pw" & j+1, so SlikServer1_OnAuthenticate
        ' hands out UserSID 0, 1 or 2 for these names.
        For j = 0 To 2
            m_SecDB(j).UserName = "User" & CStr(j + 1)
            m_SecDB(j).Password = "pw" & CStr(j + 1)
            If j = 0 Then
                m_SecDB(j).AccessGranted = 3
            ElseIf j = 1 Then
                m_SecDB(j).AccessGranted = 1
            ElseIf j = 2 Then
                m_SecDB(j).AccessGranted = 2
            End If
        Next j

		' The namespace must be built before StartServer; if InitNamespace returns False, the
		' server is never started.
		If Not (InitNamespace(SlikServer1, Me)) Then
			m_bForceExit = True
			Me.Close()
			Exit Sub
		End If

        SlikServer1.StartServer()
        InitializeStatsView()
        ' Turns on the periodic statistics refresh only after the list rows exist, since
        ' UpdateStatsView writes to rows by key.
        tmrMain.Enabled = True
			
		' The saved level is stored as text. It defaults to TRACE_NONE and is converted through
		' Short to the enum.
		Dim nTraceLevel As NDI.SLIKDA.Interop.TraceLevelEnum = CType(CShort(GetSetting(m_sAppName, "Settings", "TraceLevel", CStr(NDI.SLIKDA.Interop.TraceLevelEnum.TRACE_NONE))), NDI.SLIKDA.Interop.TraceLevelEnum)
	
		' Startup sends trace output to DEST_FILE_AND_EVENTS, while the trace menu handlers below
		' use DEST_SLIK_ONLY.
		SlikServer1.SetTraceInfo(nTraceLevel, NDI.SLIKDA.Interop.TraceDestEnum.DEST_FILE_AND_EVENTS, "", 10000000)
		
		UpdateTraceOptions(nTraceLevel)
			
		LogDebugMessage("Server initialization completed.")
		
		Exit Sub
		
InitializeErrHdlr: 
		ReportEvent(Err.Description, "Startup Error")
		m_bForceExit = True
		Me.Close()

	End Sub
	
	''' <summary>
	''' Vetoes the close while the server reports clients in use, unless m_bForceExit is set. Cancel
	''' keeps any veto already requested by the caller.
	''' </summary>
	Private Sub frmMain_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' CShort(True) is -1 and CShort(False) is 0, so any earlier veto shows up as a nonzero
        ' value here.
        Dim Cancel As Short = CShort(eventArgs.Cancel)
        Dim bInUse As Boolean
        bInUse = SlikServer1.InUse

		If bInUse And Not (m_bForceExit) Then
			Cancel = 1
			ReportEvent("The server is unable to shutdown at this time. " & "There are still clients connected. If required, " & "use the 'Force Server Exit' option.", Me.Text)
		End If
		
		tmrMain.Enabled = CBool(Not Cancel)
        eventArgs.Cancel = CBool(Cancel)
	End Sub
	
	''' <summary>
	''' Saves placement only when not minimized, so the coordinates of a minimized window do not
	''' become the next start position. The selected tab is saved either way.
	''' </summary>
	Private Sub frmMain_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        If Me.WindowState <> System.Windows.Forms.FormWindowState.Minimized Then
            Call SaveSetting(m_sAppName, "Settings", "MainLeft", CStr(Me.Left))
            Call SaveSetting(m_sAppName, "Settings", "MainTop", CStr(Me.Top))
            Call SaveSetting(m_sAppName, "Settings", "MainWidth", CStr(Me.Width))
            Call SaveSetting(m_sAppName, "Settings", "MainHeight", CStr(Me.Height))
        End If
        Call SaveSetting(m_sAppName, "Settings", "TabSelected", CStr(Me.tabMain.SelectedIndex))
	End Sub
	
	''' <summary>
	''' Lays out the form: the tab control fills the client area above the description frame, which
	''' sits at the bottom. The list and trace box are made 100 twips narrower than the tab control,
	''' and imgCert is right-aligned 120 twips in from the edge.
	''' </summary>
	Private Sub frmMain_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize

        Dim nTabHeight As Short
        Dim nWhitespace As Short
        Dim nTop As Integer
        Dim nLeft As Integer


        ' Minimized windows report a near-zero client area, so layout is skipped to avoid
        ' shrinking the controls.
        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
            Exit Sub
        End If

        nLeft = Me.ClientRectangle.Left
        nTop = Me.ClientRectangle.Top


        tabMain.Left = CInt(VB6.TwipsToPixelsX(nLeft))
        fraDescription.Left = CInt(VB6.TwipsToPixelsX(nLeft))

        tabMain.Width = Me.ClientRectangle.Width
        fraDescription.Width = Me.ClientRectangle.Width

        imgCert.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Me.ClientRectangle.Width) - VB6.PixelsToTwipsX(imgCert.Width) - 120))


		lvStats.Width = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(tabMain.Width) - 100))
		txtTraceMsgs.Width = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(tabMain.Width) - 100))
		
        ' Vertical space left for the tab control after the description frame, in twips.
        nWhitespace = CShort(VB6.PixelsToTwipsY(Me.ClientRectangle.Height) - VB6.PixelsToTwipsY(fraDescription.Height))
		
		' When the frame alone fills or overflows the client area, the tab control is collapsed to
		' zero height and the frame moves to the top.
		If nWhitespace > 0 Then
			
			tabMain.Top = CInt(VB6.TwipsToPixelsY(nTop))
			tabMain.Height = CInt(VB6.TwipsToPixelsY(nWhitespace))
			
			fraDescription.Top = CInt(VB6.TwipsToPixelsY(nWhitespace))
			
			' The tab pages' content height is the remaining space minus the tab header height
			' minus 120 twips; if that is not positive, the inner controls keep their last height.
			nTabHeight = CShort(nWhitespace - VB6.PixelsToTwipsY(tabMain.ItemSize.Height) - 120)
			If nTabHeight > 0 Then
				lvStats.Height = CInt(VB6.TwipsToPixelsY(nTabHeight))
				txtTraceMsgs.Height = CInt(VB6.TwipsToPixelsY(nTabHeight))
			End If
		Else
			tabMain.Height = 0
			fraDescription.Top = CInt(VB6.TwipsToPixelsY(nTop))
		End If
	End Sub
	
	Private Sub imgLogo_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		VB6.ShowForm(frmAbout.DefInstance, 1, Me)
	End Sub
	
	
	Public Sub mnuEditStatPeriod_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditStatPeriod.Popup
		mnuEditStatPeriod_Click(eventSender, eventArgs)
	End Sub
	
	''' <summary>
	''' Pre-loads the dialog with the current period and then reads the value back. This works
	''' because ShowForm with style 1 is modal and returns only after the dialog closes.
	''' </summary>
	Public Sub mnuEditStatPeriod_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditStatPeriod.Click
		On Error GoTo EditErrHdlr
		
		frmEditSP.DefInstance.m_nStatSamplePeriod = SlikServer1.StatsSamplePeriod
		
		VB6.ShowForm(frmEditSP.DefInstance, 1, Me)
		
		SlikServer1.StatsSamplePeriod = frmEditSP.DefInstance.m_nStatSamplePeriod
		
		Exit Sub
		
EditErrHdlr: 
		ReportEvent(Err.Description, "Statistics Period Update Error")

	End Sub
	
	
	Public Sub mnuFileClientDisc_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileClientDisc.Popup
		mnuFileClientDisc_Click(eventSender, eventArgs)
	End Sub
	
	Public Sub mnuFileClientDisc_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileClientDisc.Click
        On Error GoTo ClientDiscErrHdlr
		
        ' Asks connected clients to disconnect, passing them this text; nothing here waits for
        ' them or closes the form.
        SlikServer1.RequestDisconnect("Server shutdown in 1 minute...")

        Exit Sub
		
ClientDiscErrHdlr: 
        ReportEvent(Err.Description, "Request Disconnect Error")
    End Sub
	
	Public Sub mnuFileExit_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileExit.Popup
		mnuFileExit_Click(eventSender, eventArgs)
	End Sub
	
	Public Sub mnuFileExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileExit.Click
		
		' Goes through frmMain_Closing, which may veto the close while clients are connected.
		Me.Close()
		
	End Sub
	
	Public Sub mnuFileForceExit_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileForceExit.Popup
		mnuFileForceExit_Click(eventSender, eventArgs)
	End Sub
	
	Public Sub mnuFileForceExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileForceExit.Click
		
		' The flag must be set before Close so that frmMain_Closing does not veto it.
		m_bForceExit = True
		Me.Close()
		
	End Sub
	
	Public Sub mnuHelpAbout_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpAbout.Popup
		mnuHelpAbout_Click(eventSender, eventArgs)
	End Sub
	
	Public Sub mnuHelpAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpAbout.Click
		
		VB6.ShowForm(frmAbout.DefInstance, 1, Me)
		
	End Sub
	
	Public Sub mnuTraceAll_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTraceAll.Popup
		mnuTraceAll_Click(eventSender, eventArgs)
	End Sub
	
	Public Sub mnuTraceAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTraceAll.Click
		On Error GoTo ErrHandler
		
		' Each trace-level handler applies the level first, then calls UpdateTraceOptions, which
		' saves what the server now reports.
		SlikServer1.SetTraceInfo(NDI.SLIKDA.Interop.TraceLevelEnum.TRACE_ALL, NDI.SLIKDA.Interop.TraceDestEnum.DEST_SLIK_ONLY, "", 10000000)
		
		UpdateTraceOptions(NDI.SLIKDA.Interop.TraceLevelEnum.TRACE_ALL)
		
		Exit Sub
		
ErrHandler: 
		ReportEvent(Err.Description, "Trace Level Update Error")

	End Sub
	
	Public Sub mnuTraceConnect_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTraceConnect.Popup
		mnuTraceConnect_Click(eventSender, eventArgs)
	End Sub
	
	Public Sub mnuTraceConnect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTraceConnect.Click
		On Error GoTo ErrHandler
		
		SlikServer1.SetTraceInfo(NDI.SLIKDA.Interop.TraceLevelEnum.TRACE_CONNECT, NDI.SLIKDA.Interop.TraceDestEnum.DEST_SLIK_ONLY, "", 10000000)
		
		UpdateTraceOptions(NDI.SLIKDA.Interop.TraceLevelEnum.TRACE_CONNECT)
		
		Exit Sub
		
ErrHandler: 
		ReportEvent(Err.Description, "Trace Level Update Error")

	End Sub
	
	Public Sub mnuTraceGroup_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTraceGroup.Popup
		mnuTraceGroup_Click(eventSender, eventArgs)
	End Sub
	
	Public Sub mnuTraceGroup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTraceGroup.Click
		On Error GoTo ErrHandler
		
		SlikServer1.SetTraceInfo(NDI.SLIKDA.Interop.TraceLevelEnum.TRACE_GROUP, NDI.SLIKDA.Interop.TraceDestEnum.DEST_SLIK_ONLY, "", 10000000)
		
		UpdateTraceOptions(NDI.SLIKDA.Interop.TraceLevelEnum.TRACE_GROUP)
		
		Exit Sub
		
ErrHandler: 
		ReportEvent(Err.Description, "Trace Level Update Error")

    End Sub

    Public Sub mnuTraceItem_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTraceItem.Popup
        mnuTraceItem_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuTraceItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTraceItem.Click
        On Error GoTo ErrHandler

        SlikServer1.SetTraceInfo(NDI.SLIKDA.Interop.TraceLevelEnum.TRACE_ITEM, NDI.SLIKDA.Interop.TraceDestEnum.DEST_SLIK_ONLY, "", 10000000)

        UpdateTraceOptions(NDI.SLIKDA.Interop.TraceLevelEnum.TRACE_ITEM)

        Exit Sub

ErrHandler: 
        ReportEvent(Err.Description, "Trace Level Update Error")

    End Sub

    Public Sub mnuTraceNone_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTraceNone.Popup
		mnuTraceNone_Click(eventSender, eventArgs)
	End Sub
	
	Public Sub mnuTraceNone_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTraceNone.Click
		On Error GoTo ErrHandler
		
		SlikServer1.SetTraceInfo(NDI.SLIKDA.Interop.TraceLevelEnum.TRACE_NONE, NDI.SLIKDA.Interop.TraceDestEnum.DEST_SLIK_ONLY, "", 10000000)
		
		UpdateTraceOptions(NDI.SLIKDA.Interop.TraceLevelEnum.TRACE_NONE)
		
		Exit Sub
		
ErrHandler: 
		ReportEvent(Err.Description, "Trace Level Update Error")

    End Sub

    Public Sub mnuTraceClear_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTraceClear.Popup
        mnuTraceClear_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuTraceClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTraceClear.Click
        txtTraceMsgs.Text = ""
    End Sub


    Public Sub mnuTraceCOM_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTraceCOM.Popup
        mnuTraceCOM_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuTraceCOM_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTraceCOM.Click

        On Error GoTo ToggleErrHdlr

        ' The checkmark is flipped first and then used as the new setting, so the menu state and
        ' COMCallTracingEnabled change together. Because the Popup handler forwards here too, a
        ' Popup event also toggles.
        mnuTraceCOM.Checked = Not mnuTraceCOM.Checked
        SlikServer1.COMCallTracingEnabled = mnuTraceCOM.Checked

        Exit Sub

ToggleErrHdlr:
        ReportEvent(Err.Description, "COM Trace Toggle Error")

    End Sub

    Private Sub mnuSecPriv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSecPriv.Click

        On Error GoTo ToggleErrHdlr

        ' Same toggle pattern as COM tracing, applied to SecurityPrivateEnabled.
        mnuSecPriv.Checked = Not mnuSecPriv.Checked
        SlikServer1.SecurityPrivateEnabled = mnuSecPriv.Checked

        Exit Sub

ToggleErrHdlr:
        ReportEvent(Err.Description, "OPC Private Security Enable Toggle Error")

    End Sub

    Private Sub SlikServer1_OnRead(ByVal eventSender As Object, ByVal eventArgs As NDI.SLIKDA.Interop.SLIKServer.OnReadEventArgs) Handles SlikServer1.OnRead
        On Error GoTo ReadErrHdlr

        ReadTags(eventArgs.Count, eventArgs.Tags, eventArgs.Errors, eventArgs.Result)

        Exit Sub

ReadErrHdlr:
        ReportEvent(Err.Description, "OnRead Event Error")
        ' A failed read is reported back to the client as E_FAIL instead of being raised into the
        ' server.
        eventArgs.Result = NDI.SLIKDA.Interop.HRESULTS.E_FAIL
    End Sub

    Private Sub SlikServer1_OnWrite(ByVal eventSender As Object, ByVal eventArgs As NDI.SLIKDA.Interop.SLIKServer.OnWriteEventArgs) Handles SlikServer1.OnWrite
        On Error GoTo WriteErrHdlr

        ' Plain writes have no qualities or timestamps, so empty arrays stand in for them and one
        ' WriteTags routine serves both this event and OnWriteVQT.
        WriteTags(eventArgs.Count, eventArgs.Tags, eventArgs.Values, New Short() {}, New Date() {}, eventArgs.Errors, eventArgs.Result)

        Exit Sub

WriteErrHdlr:
        ReportEvent(Err.Description, "OnWrite Event Error")
        eventArgs.Result = NDI.SLIKDA.Interop.HRESULTS.E_FAIL
    End Sub

    Private Sub SlikServer1_OnWriteVQT(ByVal eventSender As Object, ByVal eventArgs As NDI.SLIKDA.Interop.SLIKServer.OnWriteVQTEventArgs) Handles SlikServer1.OnWriteVQT
        On Error GoTo WriteVQTErrHdlr

        WriteTags(eventArgs.Count, eventArgs.Tags, eventArgs.Values, eventArgs.Qualities, eventArgs.Timestamps, eventArgs.Errors, eventArgs.Result)

        Exit Sub

WriteVQTErrHdlr:
        ReportEvent(Err.Description, "OnWriteVQT Event Error")
        eventArgs.Result = NDI.SLIKDA.Interop.HRESULTS.E_FAIL
    End Sub

    Private Sub SlikServer1_OnTrace(ByVal sender As System.Object, ByVal eventArgs As NDI.SLIKDA.Interop.SLIKServer.OnTraceEventArgs) Handles SlikServer1.OnTrace

        Dim traceMsg As String

        traceMsg = eventArgs.TraceMessage
        ' Drops the final character of the server's message before logging, because
        ' LogTraceMessage adds its own CRLF.
        eventArgs.TraceMessage = Mid(traceMsg, 1, Len(traceMsg) - 1)
        LogTraceMessage(eventArgs.TraceMessage)

    End Sub

    Private Sub SlikServer1_OnAuthenticate(ByVal sender As System.Object, ByVal eventArgs As NDI.SLIKDA.Interop.SLIKServer.OnAuthenticateEventArgs) Handles SlikServer1.OnAuthenticate

        On Error GoTo AuthErrHdlr

        Dim j As Integer
        ' The result is preset to a failure HRESULT, so any name and password pair that matches no
        ' entry is rejected.
        eventArgs.Result = &H80070005
        For j = 0 To 2
            ' A login succeeds only when name and password both match the same entry. The index of
            ' that entry becomes the UserSID that SlikServer1_OnAccessCheck later uses to index
            ' m_SecDB.
            If eventArgs.UserName = m_SecDB(j).UserName And eventArgs.Password = m_SecDB(j).Password Then
                eventArgs.UserSID = j
                eventArgs.Result = NDI.SLIKDA.Interop.HRESULTS.S_OK
                Exit For
            End If
        Next

        Exit Sub

AuthErrHdlr:
        ReportEvent(Err.Description, "OnAuthenticate Event Error")
        eventArgs.Result = NDI.SLIKDA.Interop.HRESULTS.E_FAIL

    End Sub


    Private Sub SlikServer1_OnAccessCheck(ByVal sender As System.Object, ByVal eventArgs As NDI.SLIKDA.Interop.SLIKServer.OnAccessCheckEventArgs) Handles SlikServer1.OnAccessCheck

        On Error GoTo AccessCheckErrHdlr

        ' Only SIDs 0 to 2 are looked up; larger values get a failure HRESULT. A negative SID
        ' fails the array access and reaches the handler, which returns E_FAIL.
        If eventArgs.UserSID <= 2 Then
            eventArgs.AccessGranted = CInt(m_SecDB(eventArgs.UserSID).AccessGranted)
            eventArgs.Result = NDI.SLIKDA.Interop.HRESULTS.S_OK
        Else
            eventArgs.Result = &H80070057
        End If

        Exit Sub

AccessCheckErrHdlr:
        ReportEvent(Err.Description, "OnAccessCheck Event Error")
        eventArgs.Result = NDI.SLIKDA.Interop.HRESULTS.E_FAIL

    End Sub

    Private Sub tmrMain_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrMain.Tick
        UpdateStatsView()
    End Sub

	Private Sub tmrTagUpdate_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrTagUpdate.Tick

        ' Skips ticks that arrive while the timer is switched off.
        If tmrTagUpdate.Enabled = False Then Exit Sub

		' The timer is disabled while UpdateTags runs and re-enabled afterwards, so a slow update
		' cannot be re-entered by the next tick.
		tmrTagUpdate.Enabled = False
		UpdateTags(SlikServer1.SLIKTags)
		tmrTagUpdate.Enabled = True

	End Sub

End Class
