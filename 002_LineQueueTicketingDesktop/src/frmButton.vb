' A small round floating form drives a queue-ticket workflow through QueueApi. A press moves it
' from idle to the current or newly acquired ticket, then to calling or serving the customer, and
' the next press releases that ticket. Progress is held in m_asState and m_tTicket, and
' UpdateVisualState recolours the button after each change. Mouse handlers on the ticket label
' tell apart a click, a drag that moves the form and saves its position, and a long press that
' opens the context menu. Timers keep the window on top and, while a customer is being called,
' watch system-wide input to close the customer popup.
Imports System.ComponentModel
Imports LineQueueTicketing.API

Public Class frmButton
	Private m_asState As AppState
	Private m_tTicket As Ticket
	Private m_qaApi As QueueApi

	''' <summary>
	''' The setter also resizes the form, and frmButton_Resize forces the form back to m_sMySize, so
	''' the size only changes through this field.
	''' </summary>
	Private Property MySize As Size
		Get
			Return m_sMySize
		End Get
		Set(value As Size)
			m_sMySize = value
			Me.Size = m_sMySize
		End Set
	End Property
	Private m_sMySize As Size = New Size(64, 64)

	Private m_fCustomerPopup As frmCustomerPopup
	''' <summary>
	''' Last-input tick count from GetLastInputInfo; HasUserInputOccurred compares against it.
	''' </summary>
	Private m_intLastActivityTickTime As UInteger


	Private Sub frmButton_Load(sender As Object, e As EventArgs) Handles Me.Load
		' The saved position is shifted so the whole button rectangle lies on screen.
		Me.Location = ClipButtonOntoScreen(New Point(Settings.ButtonX, Settings.ButtonY))
		m_qaApi = New QueueApi(Settings.ApiBaseUrl, My.Computer.Name, Settings.ApiKey)
	End Sub
	Private Sub frmButton_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
		Call HideCustomerPopup()
	End Sub
	Private Async Sub frmButton_Click(sender As Object, e As EventArgs) Handles Me.Click
		' Disabling the form blocks a second press while the request is awaited, and Finally
		' re-enables it even after a failure.
		Me.Enabled = False
		Try
			Await AcquireServeReleaseCustomer()
		Catch ex As Exception
			' A failed call leaves the button idle; a ticket that is still acquired is found again by
			' CurrentAsync on the next press.
			lblTicketNum.Text = "--"
			Call HideCustomerPopup()
			m_asState = AppState.Idle
			Call UpdateVisualState()
		Finally
			Me.Enabled = True
		End Try
	End Sub
	Private Async Sub mnuPress_Click(sender As Object, e As EventArgs) Handles mnuPress.Click
		Me.Enabled = False
		Try
			Await AcquireServeReleaseCustomer()
		Catch ex As Exception
			lblTicketNum.Text = "--"
			Call HideCustomerPopup()
			m_asState = AppState.Idle
			Call UpdateVisualState()
		Finally
			Me.Enabled = True
		End Try
	End Sub
	''' <summary>
	''' Idle acquires a ticket and Calling or Serving releases it; Requesting and Releasing fall
	''' through and do nothing.
	''' </summary>
	Private Async Function AcquireServeReleaseCustomer() As Task
		Select Case m_asState
			Case AppState.Idle
				m_asState = AppState.RequestingCustomer
				Call UpdateVisualState()

				' The current ticket is asked for first so that one already held is resumed, and a
				' new one is acquired only when none comes back.
				m_tTicket = Await m_qaApi.CurrentAsync()
				If m_tTicket Is Nothing Then
					m_tTicket = Await m_qaApi.AcquireAsync()
				End If

				If m_tTicket IsNot Nothing Then
					lblTicketNum.Text = m_tTicket.TicketNumber
					If Settings.SecondaryScreenEnable Then
						m_asState = AppState.CallingCustomer
						Call UpdateVisualState()
						Call ShowCustomerPopup(m_tTicket.TicketNumber)
					Else
						m_asState = AppState.ServingCustomer
						Call UpdateVisualState()
					End If
				Else
					' If neither call returns a ticket, the button goes back to Idle.
					m_asState = AppState.Idle
					Call UpdateVisualState()
				End If

				' The input baseline is taken now, so only input after this point counts. The
				' monitor runs in every outcome, but its tick acts only in CallingCustomer.
				Call ResetActivityMonitor()
				Me.timActivityMonitor.Enabled = True
				Me.timActivityMonitor.Interval = 1000
			Case AppState.CallingCustomer, AppState.ServingCustomer
				Me.timActivityMonitor.Enabled = False
				Me.timActivityMonitor.Interval = 1000

				m_asState = AppState.ReleasingCustomer
				Call UpdateVisualState()

				' If ReleaseAsync throws, the caller's Catch still resets the label, popup and
				' state to Idle.
				Await m_qaApi.ReleaseAsync(m_tTicket.TicketNumber)

				lblTicketNum.Text = "--"
				Call HideCustomerPopup()
				m_asState = AppState.Idle
				Call UpdateVisualState()
		End Select
	End Function
	Private Sub frmButton_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick
		If e.Button = MouseButtons.Right Then
			cmsContext.Show(Me, New Point(Me.Width / 2, Me.Height / 2))
		End If
	End Sub
	Private Sub mnuControlPanel_Click(sender As Object, e As EventArgs) Handles mnuControlPanel.Click
		Using frmControlPanel As New frmControlPanel
			frmControlPanel.Api = m_qaApi
			frmControlPanel.ShowDialog(Me)
		End Using
	End Sub
	Private Sub mnuSettings_Click(sender As Object, e As EventArgs) Handles mnuSettings.Click
		Using frmSettings As New frmSettings
			frmSettings.ShowDialog(Me)

			' The API object is rebuilt after the dialog closes so changed URL or key settings
			' take effect.
			m_qaApi = New QueueApi(Settings.ApiBaseUrl, My.Computer.Name, Settings.ApiKey)
		End Using
	End Sub
	Private Sub mnuExit_Click(sender As Object, e As EventArgs) Handles mnuExit.Click
		Me.Close()
	End Sub
	Private Sub timOnTop_Tick(sender As Object, e As EventArgs) Handles timOnTop.Tick
		' ReSharper disable once UseBinaryOperator
		Dim ip As IntPtr = Win32.WindowFromPoint(New Point(Me.Location.X + Me.Size.Width / 2, Me.Location.Y + Me.Size.Height / 2))
		' The point can hit a child control such as the label, so the root ancestor is compared
		' with the form handle.
		If (Me.Handle <> ip) Then
			ip = Win32.GetAncestor(ip, Win32.GetAncestor_Flags.GetRoot)
		End If

		If (Me.Handle <> ip) Then
			' Toggling TopMost raises the window again. The check then repeats every second while
			' covered and every five seconds while on top.
			Me.TopMost = False
			Me.TopMost = True
			Me.timOnTop.Interval = 1000
		Else
			Me.timOnTop.Interval = 5000
		End If
	End Sub
	Private Sub timActivityMonitor_Tick(sender As Object, e As EventArgs) Handles timActivityMonitor.Tick
		If (m_asState = AppState.CallingCustomer) Then
			' Polling speeds up to 100 ms while a customer is being called, so input is noticed
			' quickly.
			Me.timActivityMonitor.Interval = 100
			' Any keyboard or mouse input in the session after the call counts as the customer
			' being served.
			If HasUserInputOccurred() Then
				Me.timActivityMonitor.Enabled = False
				Me.timActivityMonitor.Interval = 1000

				m_asState = AppState.ServingCustomer
				Call UpdateVisualState()
				Call HideCustomerPopup()
			End If
		End If
	End Sub
	Private Sub UpdateVisualState()
		Me.BackColor = GetBackgroundColor()

		' While a request is in flight, the loading indicator replaces the ticket number.
		Dim blnIsLoading As Boolean = (m_asState = AppState.RequestingCustomer OrElse m_asState = AppState.ReleasingCustomer)

		lblTicketNum.Visible = Not blnIsLoading
		laLoading.Visible = blnIsLoading
	End Sub
	Private Function GetBackgroundColor() As Color
		Select Case m_asState
			Case AppState.Idle
				Return Color.Red
			Case AppState.RequestingCustomer
				Return Color.Brown
			Case AppState.CallingCustomer, AppState.ServingCustomer
				Return Color.DarkGreen
			Case AppState.ReleasingCustomer
				Return Color.Brown
			Case Else
				Return Color.Red
		End Select
	End Function
	Private Function ClipButtonOntoScreen(pNewLocation As Point) As Point
		Return ScreenHelper.ShiftRectToBeFullyOnScreen(New Rectangle(pNewLocation.X, pNewLocation.Y, m_sMySize.Width, m_sMySize.Height)).Location
	End Function
	Private Sub ShowCustomerPopup(strTicketNum As String)
		If m_fCustomerPopup IsNot Nothing Then
			' An open popup is reused and only its number is updated.
			m_fCustomerPopup.TicketNum = strTicketNum
		Else
			m_fCustomerPopup = New frmCustomerPopup
			m_fCustomerPopup.TicketNum = strTicketNum
			m_fCustomerPopup.Show(Me)
		End If
	End Sub
	Private Sub HideCustomerPopup()
		If m_fCustomerPopup IsNot Nothing Then
			m_fCustomerPopup.Hide()
			' The popup is disposed and cleared so the next ShowCustomerPopup builds a new one.
			m_fCustomerPopup.Dispose()
			m_fCustomerPopup = Nothing
		End If
	End Sub
	Private Sub ResetActivityMonitor()
		m_intLastActivityTickTime = GetTicksTimeOfLastInput()
	End Sub
	Private Function HasUserInputOccurred() As Boolean
		Dim intTickOfLastInput As UInteger = GetTicksTimeOfLastInput()
		' Inequality rather than greater-than is used, so a change is still detected when the
		' 32-bit tick count wraps.
		If intTickOfLastInput <> m_intLastActivityTickTime Then
			m_intLastActivityTickTime = intTickOfLastInput
			Return True
		Else
			Return False
		End If
	End Function
	Private Function GetTicksTimeOfLastInput() As UInteger
		Dim li As New Win32.LASTINPUTINFO
		li.cbSize = System.Runtime.InteropServices.Marshal.SizeOf(li)
		li.dwTime = 0
		If (Win32.GetLastInputInfo(li)) Then
			Return li.dwTime
		Else
			Return 0
		End If
	End Function

	Public Sub New()
		' This call is required by the designer.
		InitializeComponent()

		' Using the full width and height as the corner ellipse makes the window region an
		' ellipse.
		m_ipHRegion = Win32.CreateRoundRectRgn(0, 0, Me.Width, Me.Height, Me.Width, Me.Height)
		Me.Region = Region.FromHrgn(m_ipHRegion)
	End Sub


	Private Sub frmButton_Resize(sender As Object, e As EventArgs) Handles Me.Resize
		Me.Size = m_sMySize
	End Sub
	Private Const DRAG_START_DISTANCE As Integer = 5
	Private m_blnPressed As Boolean
	Private m_intDownPosX As Integer
	Private m_intDownPosY As Integer
	Private m_blnMouseDown As Boolean
	Private m_blnDragging As Boolean
	Private m_ipHRegion As IntPtr
	Private Sub frmButton_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lblTicketNum.MouseDown
		If (e.Button And MouseButtons.Left) <> 0 Then
			m_intDownPosX = e.X
			m_intDownPosY = e.Y
			m_blnMouseDown = True
			m_blnPressed = True
			Call UpdateVisualState()
			timLongPressTimer.Enabled = True
		End If
	End Sub
	Private Sub frmButton_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lblTicketNum.MouseMove
		If m_blnMouseDown = True And m_blnDragging = False Then
			' Moving 3 px stays a press, but 5 px on either axis starts a drag and cancels the
			' long press.
			If Math.Abs(e.X - m_intDownPosX) >= DRAG_START_DISTANCE OrElse Math.Abs(e.Y - m_intDownPosY) >= DRAG_START_DISTANCE Then
				m_blnDragging = True
				m_blnPressed = False
				Call UpdateVisualState()
				timLongPressTimer.Enabled = False
			End If
		End If
		If m_blnDragging AndAlso Settings.LockButtonPosition = False Then
			Dim pNewLocation As New Point
			' e.X is relative to the label, which moves with the form, so the grab point stays
			' under the cursor. For example, a press at (10,10) followed by a move to (15,12)
			' shifts the form by (5,2).
			pNewLocation.X = Me.Location.X + e.X - m_intDownPosX
			pNewLocation.Y = Me.Location.Y + e.Y - m_intDownPosY
			pNewLocation = ClipButtonOntoScreen(pNewLocation)
			Me.Location = pNewLocation
		End If
	End Sub
	Private Sub frmButton_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lblTicketNum.MouseUp
		If (e.Button And MouseButtons.Left) <> 0 Then
			timLongPressTimer.Enabled = False
			' A release without a drag raises the form's Click, which runs frmButton_Click.
			If m_blnMouseDown = True AndAlso m_blnDragging = False Then
				Me.OnClick(EventArgs.Empty)
			End If
			m_blnMouseDown = False
			m_blnDragging = False
			m_blnPressed = False
			Call UpdateVisualState()

			' The position is saved on every left release, even when no drag happened.
			If Settings.LockButtonPosition = False Then
				Settings.ButtonX = Me.Location.X
				Settings.ButtonY = Me.Location.Y
				Settings.SaveSettings()
			End If
		ElseIf (e.Button And MouseButtons.Right) <> 0 Then
			If m_blnDragging = False Then
				' A right release without a drag raises MouseClick, which opens the context menu
				' at the button centre.
				Me.OnMouseClick(New MouseEventArgs(MouseButtons.Right, 1, m_intDownPosX, m_intDownPosY, 0))
			End If
		End If
	End Sub
	''' <summary>
	''' The timer only fires while the button is still held. Clearing m_blnMouseDown stops the later
	''' MouseUp from also raising Click.
	''' </summary>
	Private Sub timLongPressTimer_Tick(sender As Object, e As EventArgs) Handles timLongPressTimer.Tick
		timLongPressTimer.Enabled = False

		m_blnMouseDown = False
		m_blnDragging = False
		m_blnPressed = False
		Call UpdateVisualState()

		Me.OnMouseClick(New MouseEventArgs(MouseButtons.Right, 1, m_intDownPosX, m_intDownPosY, 0))
	End Sub
End Class
