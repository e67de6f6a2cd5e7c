Option Strict Off
Option Explicit On
Friend Class frmEditSP
	Inherits System.Windows.Forms.Form

#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As frmEditSP
	Private Shared m_InitializingDefInstance As Boolean
	Public Shared Property DefInstance() As frmEditSP
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				' The flag makes the constructor take this new instance as the default.
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmEditSP()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmEditSP)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region

	'Holds the value of the statistics sample period.
	Public m_nStatSamplePeriod As Integer
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		
		' Cancel leaves m_nStatSamplePeriod as it was.
		Me.Close()
	End Sub
	
	'Validates the sample period entered into the sample period edit box and
	'stores it.
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		
		Dim intSP As Integer
		
		Try
			' Non-numeric or Integer-overflowing text throws; 0 then fails the range check, so the
			' range message is shown.
			intSP = txtSamplePeriod.Text
		Catch ex As Exception
			intSP = 0
		End Try
		' Both bounds are inclusive: 100 and 60000 are accepted.
		If intSP >= c_nMinStatSamplePeriod And intSP <= c_nMaxStatSamplePeriod Then
			m_nStatSamplePeriod = intSP
			Me.Close()
		Else
			MsgBox("Enter a value between " & c_nMinStatSamplePeriod & " and " & c_nMaxStatSamplePeriod & ".", MsgBoxStyle.OkOnly, "Value out of range")
		End If
	End Sub
	
	''' <summary>
	''' The box shows whatever the field holds before loading, 0 if never set.
	''' </summary>
	Private Sub frmEditSP_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		'Fills the sample period edit box with information from server settings.
		txtSamplePeriod.Text = CStr(m_nStatSamplePeriod)
	End Sub
End Class
