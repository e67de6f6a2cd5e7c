Option Strict Off
Option Explicit On
''' <summary>
''' A sole shared form: DefInstance makes it and stores it.
''' </summary>
Friend Class frmAbout
	Inherits System.Windows.Forms.Form

#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As frmAbout
	Private Shared m_InitializingDefInstance As Boolean
	''' <summary>
	''' Returns one shared form and makes a new one when there is none or the last was disposed, so
	''' the dialog can be shown again after it closes.
	''' </summary>
	Public Shared Property DefInstance() As frmAbout
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				' The flag makes the constructor take this new instance as the default.
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmAbout()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmAbout)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region

	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		' A form shown modeless is disposed on Close, so the next DefInstance call builds a new
		' one.
		Me.Close()
	End Sub

	'Shows the program's title and version.
	Private Sub frmAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Text = "About " & My.Application.Info.Title
		lblTitle.Text = My.Application.Info.Title
		lblVersion.Text = "Version " & My.Application.Info.Version.ToString()
	End Sub
End Class
