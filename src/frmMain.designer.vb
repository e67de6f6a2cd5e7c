Option Strict Off
Option Explicit On

Partial Class frmMain
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents tmrTagUpdate As System.Windows.Forms.Timer
	Public WithEvents tmrMain As System.Windows.Forms.Timer
	Public WithEvents mnuFileClientDisc As System.Windows.Forms.MenuItem
	Public WithEvents mnuFileSep1 As System.Windows.Forms.MenuItem
    Public WithEvents mnuFileForceExit As System.Windows.Forms.MenuItem
    Public WithEvents mnuFileSep2 As System.Windows.Forms.MenuItem
    Public WithEvents mnuFileExit As System.Windows.Forms.MenuItem
	Public WithEvents mnuFile As System.Windows.Forms.MenuItem
	Public WithEvents mnuEditStatPeriod As System.Windows.Forms.MenuItem
	Public WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Public WithEvents mnuTraceNone As System.Windows.Forms.MenuItem
	Public WithEvents mnuTraceConnect As System.Windows.Forms.MenuItem
    Public WithEvents mnuTraceGroup As System.Windows.Forms.MenuItem
    Public WithEvents mnuTraceItem As System.Windows.Forms.MenuItem
	Public WithEvents mnuTraceAll As System.Windows.Forms.MenuItem
    Public WithEvents mnuTraceSep1 As System.Windows.Forms.MenuItem
    Public WithEvents mnuTraceClear As System.Windows.Forms.MenuItem
    Public WithEvents mnuTraceSep2 As System.Windows.Forms.MenuItem
    Public WithEvents mnuTraceCOM As System.Windows.Forms.MenuItem
    Public WithEvents mnuTrace As System.Windows.Forms.MenuItem
    Public WithEvents mnuHelpAbout As System.Windows.Forms.MenuItem
    Public WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Public MainMenu1 As System.Windows.Forms.MainMenu
    Public WithEvents tabMain As System.Windows.Forms.TabControl
	Public WithEvents _tabMain_TabPage0 As System.Windows.Forms.TabPage
    Friend WithEvents lvStats As AxMSComctlLib.AxListView
    Public WithEvents _tabMain_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents txtTraceMsgs As System.Windows.Forms.TextBox
    Public WithEvents fraDescription As System.Windows.Forms.GroupBox
    Public WithEvents imgCert As System.Windows.Forms.PictureBox
    Public WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents mnuSec As System.Windows.Forms.MenuItem
    Friend WithEvents SlikServer1 As NDI.SLIKDA.Interop.SLIKServer
    Friend WithEvents mnuSecPriv As System.Windows.Forms.MenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrTagUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.tmrMain = New System.Windows.Forms.Timer(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuFileClientDisc = New System.Windows.Forms.MenuItem
        Me.mnuFileSep1 = New System.Windows.Forms.MenuItem
        Me.mnuFileForceExit = New System.Windows.Forms.MenuItem
        Me.mnuFileSep2 = New System.Windows.Forms.MenuItem
        Me.mnuFileExit = New System.Windows.Forms.MenuItem
        Me.mnuEdit = New System.Windows.Forms.MenuItem
        Me.mnuEditStatPeriod = New System.Windows.Forms.MenuItem
        Me.mnuTrace = New System.Windows.Forms.MenuItem
        Me.mnuTraceNone = New System.Windows.Forms.MenuItem
        Me.mnuTraceConnect = New System.Windows.Forms.MenuItem
        Me.mnuTraceGroup = New System.Windows.Forms.MenuItem
        Me.mnuTraceItem = New System.Windows.Forms.MenuItem
        Me.mnuTraceAll = New System.Windows.Forms.MenuItem
        Me.mnuTraceSep1 = New System.Windows.Forms.MenuItem
        Me.mnuTraceClear = New System.Windows.Forms.MenuItem
        Me.mnuTraceSep2 = New System.Windows.Forms.MenuItem
        Me.mnuTraceCOM = New System.Windows.Forms.MenuItem
        Me.mnuSec = New System.Windows.Forms.MenuItem
        Me.mnuSecPriv = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuHelpAbout = New System.Windows.Forms.MenuItem
        Me.tabMain = New System.Windows.Forms.TabControl
        Me._tabMain_TabPage0 = New System.Windows.Forms.TabPage
        Me.lvStats = New AxMSComctlLib.AxListView
        Me._tabMain_TabPage1 = New System.Windows.Forms.TabPage
        Me.txtTraceMsgs = New System.Windows.Forms.TextBox
        Me.fraDescription = New System.Windows.Forms.GroupBox
        Me.SlikServer1 = New NDI.SLIKDA.Interop.SLIKServer
        Me.imgCert = New System.Windows.Forms.PictureBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.tabMain.SuspendLayout()
        Me._tabMain_TabPage0.SuspendLayout()
        CType(Me.lvStats, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._tabMain_TabPage1.SuspendLayout()
        Me.fraDescription.SuspendLayout()
        CType(Me.SlikServer1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCert, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.tmrTagUpdate.Enabled = True
        Me.tmrTagUpdate.Interval = 1000
        Me.tmrMain.Interval = 1000
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuEdit, Me.mnuTrace, Me.mnuSec, Me.mnuHelp})
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileClientDisc, Me.mnuFileSep1, Me.mnuFileForceExit, Me.mnuFileSep2, Me.mnuFileExit})
        Me.mnuFile.Text = "&File"
        Me.mnuFileClientDisc.Index = 0
        Me.mnuFileClientDisc.Text = "&Request Clients To Disconnect"
        Me.mnuFileSep1.Index = 1
        Me.mnuFileSep1.Text = "-"
        Me.mnuFileForceExit.Index = 2
        Me.mnuFileForceExit.Text = "&Force Server Exit"
        Me.mnuFileSep2.Index = 3
        Me.mnuFileSep2.Text = "-"
        Me.mnuFileExit.Index = 4
        Me.mnuFileExit.Text = "E&xit"
        Me.mnuEdit.Index = 1
        Me.mnuEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEditStatPeriod})
        Me.mnuEdit.Text = "&Edit"
        Me.mnuEditStatPeriod.Index = 0
        Me.mnuEditStatPeriod.Text = "Statistics Sample &Period ..."
        Me.mnuTrace.Index = 2
        Me.mnuTrace.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTraceNone, Me.mnuTraceConnect, Me.mnuTraceGroup, Me.mnuTraceItem, Me.mnuTraceAll, Me.mnuTraceSep1, Me.mnuTraceClear, Me.mnuTraceSep2, Me.mnuTraceCOM})
        Me.mnuTrace.Text = "&Trace"
        Me.mnuTraceNone.Checked = True
        Me.mnuTraceNone.Index = 0
        Me.mnuTraceNone.Text = "&None"
        Me.mnuTraceConnect.Index = 1
        Me.mnuTraceConnect.Text = "&Connect"
        Me.mnuTraceGroup.Index = 2
        Me.mnuTraceGroup.Text = "&Group"
        Me.mnuTraceItem.Index = 3
        Me.mnuTraceItem.Text = "&Item"
        Me.mnuTraceAll.Index = 4
        Me.mnuTraceAll.Text = "&All"
        Me.mnuTraceSep1.Index = 5
        Me.mnuTraceSep1.Text = "-"
        Me.mnuTraceClear.Index = 6
        Me.mnuTraceClear.Text = "C&lear Messages"
        Me.mnuTraceSep2.Index = 7
        Me.mnuTraceSep2.Text = "-"
        Me.mnuTraceCOM.Index = 8
        Me.mnuTraceCOM.Text = "&Enable COM Call Tracing"
        Me.mnuSec.Index = 3
        Me.mnuSec.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSecPriv})
        Me.mnuSec.Text = "&Security"
        Me.mnuSecPriv.Index = 0
        Me.mnuSecPriv.Text = "Enable Private"
        Me.mnuHelp.Index = 4
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpAbout})
        Me.mnuHelp.Text = "&Help"
        Me.mnuHelpAbout.Index = 0
        Me.mnuHelpAbout.Text = "&About ..."
        Me.tabMain.Controls.Add(Me._tabMain_TabPage0)
        Me.tabMain.Controls.Add(Me._tabMain_TabPage1)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.tabMain.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabMain.ItemSize = New System.Drawing.Size(42, 18)
        Me.tabMain.Location = New System.Drawing.Point(0, 0)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(592, 240)
        Me.tabMain.TabIndex = 3
        Me._tabMain_TabPage0.Controls.Add(Me.lvStats)
        Me._tabMain_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._tabMain_TabPage0.Name = "_tabMain_TabPage0"
        Me._tabMain_TabPage0.Size = New System.Drawing.Size(584, 214)
        Me._tabMain_TabPage0.TabIndex = 0
        Me._tabMain_TabPage0.Text = "Statistics"
        Me.lvStats.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvStats.Location = New System.Drawing.Point(0, 0)
        Me.lvStats.Name = "lvStats"
        Me.lvStats.OcxState = CType(resources.GetObject("lvStats.OcxState"), System.Windows.Forms.AxHost.State)
        Me.lvStats.Size = New System.Drawing.Size(584, 214)
        Me.lvStats.TabIndex = 3
        Me._tabMain_TabPage1.Controls.Add(Me.txtTraceMsgs)
        Me._tabMain_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._tabMain_TabPage1.Name = "_tabMain_TabPage1"
        Me._tabMain_TabPage1.Size = New System.Drawing.Size(584, 214)
        Me._tabMain_TabPage1.TabIndex = 1
        Me._tabMain_TabPage1.Text = "Trace Messages"
        Me._tabMain_TabPage1.Visible = False
        Me.txtTraceMsgs.AcceptsReturn = True
        Me.txtTraceMsgs.BackColor = System.Drawing.SystemColors.Window
        Me.txtTraceMsgs.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTraceMsgs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTraceMsgs.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTraceMsgs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTraceMsgs.Location = New System.Drawing.Point(0, 0)
        Me.txtTraceMsgs.MaxLength = 0
        Me.txtTraceMsgs.Multiline = True
        Me.txtTraceMsgs.Name = "txtTraceMsgs"
        Me.txtTraceMsgs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTraceMsgs.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtTraceMsgs.Size = New System.Drawing.Size(584, 214)
        Me.txtTraceMsgs.TabIndex = 4
        Me.fraDescription.BackColor = System.Drawing.SystemColors.Control
        Me.fraDescription.Controls.Add(Me.SlikServer1)
        Me.fraDescription.Controls.Add(Me.imgCert)
        Me.fraDescription.Controls.Add(Me.lblDescription)
        Me.fraDescription.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.fraDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDescription.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDescription.Location = New System.Drawing.Point(0, 226)
        Me.fraDescription.Name = "fraDescription"
        Me.fraDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraDescription.Size = New System.Drawing.Size(592, 83)
        Me.fraDescription.TabIndex = 7
        Me.fraDescription.TabStop = False
        Me.SlikServer1.Enabled = True
        Me.SlikServer1.Location = New System.Drawing.Point(426, 37)
        Me.SlikServer1.Name = "SlikServer1"
        Me.SlikServer1.OcxState = CType(resources.GetObject("SlikServer1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.SlikServer1.Size = New System.Drawing.Size(32, 32)
        Me.SlikServer1.TabIndex = 3
        Me.imgCert.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.imgCert.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgCert.Image = CType(resources.GetObject("imgCert.Image"), System.Drawing.Image)
        Me.imgCert.Location = New System.Drawing.Point(480, 9)
        Me.imgCert.Name = "imgCert"
        Me.imgCert.Size = New System.Drawing.Size(104, 70)
        Me.imgCert.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgCert.TabIndex = 1
        Me.imgCert.TabStop = False
        Me.lblDescription.BackColor = System.Drawing.SystemColors.Control
        Me.lblDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDescription.Location = New System.Drawing.Point(6, 16)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDescription.Size = New System.Drawing.Size(474, 65)
        Me.lblDescription.TabIndex = 2
        Me.lblDescription.Text = resources.GetString("lblDescription.Text")
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(592, 309)
        Me.Controls.Add(Me.fraDescription)
        Me.Controls.Add(Me.tabMain)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Menu = Me.MainMenu1
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "VB .NET Advanced OPC Server"
        Me.tabMain.ResumeLayout(False)
        Me._tabMain_TabPage0.ResumeLayout(False)
        CType(Me.lvStats, System.ComponentModel.ISupportInitialize).EndInit()
        Me._tabMain_TabPage1.ResumeLayout(False)
        Me._tabMain_TabPage1.PerformLayout()
        Me.fraDescription.ResumeLayout(False)
        CType(Me.SlikServer1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCert, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
