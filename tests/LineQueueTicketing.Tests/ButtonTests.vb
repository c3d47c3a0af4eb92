Imports LineQueueTicketing.API

''' <summary>
''' Drives frmButton against the inherited m_qspServer: m_qaKiosk enqueues tickets and reads the
''' queue under client name kiosk, while the button acquires under Environment.MachineName, as the
''' AcquiredBy assertion shows.
''' </summary>
Public Class ButtonTests
    Inherits QueueFormsTest

    ''' <summary>
    ''' A field initializer runs after the base class constructor, so it sees m_qspServer as the
    ''' base class left it.
    ''' </summary>
    Private ReadOnly m_qaKiosk As New QueueApi(m_qspServer.Url, "kiosk", QueueServerProcess.KEY)

    ''' <summary>
    ''' Position 100,100 puts the screen point 130,130, where the XDoTool presses land, 30 pixels
    ''' inside the button's top-left corner.
    ''' </summary>
    Private Function ShowButtonFor(ssSettings As SettingsStore) As frmButton
        ssSettings.ButtonX = 100
        ssSettings.ButtonY = 100
        ssSettings.ApiBaseUrl = m_qspServer.Url
        ssSettings.ApiKey = QueueServerProcess.KEY
        LoadSettings(ssSettings)
        Return ShowButton()
    End Function

    ''' <summary>
    ''' Gives Nothing while no customer popup is open, which the tests use to tell that the popup
    ''' has closed.
    ''' </summary>
    Private Function Popup() As frmCustomerPopup
        Return Application.OpenForms.OfType(Of frmCustomerPopup)().FirstOrDefault()
    End Function

    <Fact>
    Public Sub APressCallsTheNextTicketTheNextInputServesItAndAnotherPressReleasesIt()
        OnFormsThread(Sub()
            ' Two waiting tickets, 1 and 2; the press takes the first, so 1 is served and 2 still
            ' waits.
            Run(Function() m_qaKiosk.EnqueueAsync())
            Run(Function() m_qaKiosk.EnqueueAsync())
            Dim fButton As frmButton = ShowButtonFor(New SettingsStore With {
                .SecondaryDisplayMargins = New Margins(10, 20, 30, 40), .SecondaryDisplayForeColor = Color.Yellow, .SecondaryDisplayBackColor = Color.Navy})

            ' A real click through XDoTool rather than PerformClick, so the press goes through the
            ' button's own mouse handling.
            XDoTool("mousemove 130 130 click 1")
            Assert.True(WaitFor(Function() Popup() IsNot Nothing AndAlso Popup().Visible))
            Assert.Equal(Color.DarkGreen, fButton.BackColor)
            Assert.Equal("1", fButton.lblTicketNum.Text)
            Dim tAcquired As Ticket = Run(Function() m_qaKiosk.GetQueueAsync()).NowServing.Single()
            Assert.Equal({"1", Environment.MachineName}, {tAcquired.TicketNumber, tAcquired.AcquiredBy})

            Dim fPopup As frmCustomerPopup = Popup()
            ' With only one screen attached the popup is expected on the primary screen.
            Dim scrSecondary As Screen = If(Screen.AllScreens.FirstOrDefault(Function(s) Not s.Primary), Screen.PrimaryScreen)
            Dim rScreen As Rectangle = scrSecondary.Bounds
            ' Margins are left, top, right, bottom: on a 1920x1080 screen at 0,0 the popup must be
            ' at 10,20, sized 1880 (1920 less 10+30) by 1020 (1080 less 20+40).
            Assert.Equal(New Rectangle(rScreen.X + 10, rScreen.Y + 20, rScreen.Width - 40, rScreen.Height - 60), fPopup.Bounds)
            ' Compared as ARGB because Color equality also compares names, so Color.Yellow and an
            ' equal unnamed color would not count as equal.
            Assert.Equal({Color.Yellow.ToArgb(), Color.Navy.ToArgb()}, {fPopup.ForeColor.ToArgb(), fPopup.BackColor.ToArgb()})
            Assert.Equal("1", fPopup.TicketNum)
            Assert.Contains("Now Serving", fPopup.Controls(0).Controls.Cast(Of Control)().Select(Function(c) c.Text))

            ' The clerk's next input: the customer is served.
            Pump(1200)
            ' Moving the pointer away counts as the clerk's input: the popup closes but the button
            ' stays green, so the ticket is still held.
            XDoTool("mousemove 600 500")
            Assert.True(WaitFor(Function() Popup() Is Nothing))
            Assert.Equal(Color.DarkGreen, fButton.BackColor)

            ' A second press on the same spot releases ticket 1, leaving the label at -- on red
            ' and the service's now-serving list empty.
            XDoTool("mousemove 130 130 click 1")
            Assert.True(WaitFor(Function() fButton.lblTicketNum.Text = "--" AndAlso fButton.BackColor = Color.Red))
            Assert.Empty(Run(Function() m_qaKiosk.GetQueueAsync()).NowServing)
        End Sub)
    End Sub

    <Fact>
    Public Sub WithoutTheSecondaryScreenAPressServesTheClientsCurrentTicket()
        OnFormsThread(Sub()
            ' Uses the machine name, the client name the button uses, so the ticket acquired here
            ' is the button's current ticket.
            Dim qaSameClient As New QueueApi(m_qspServer.Url, Environment.MachineName, QueueServerProcess.KEY)
            Run(Function() m_qaKiosk.EnqueueAsync())
            Run(Function() m_qaKiosk.EnqueueAsync())
            Run(Function() qaSameClient.AcquireAsync())
            Dim fButton As frmButton = ShowButtonFor(New SettingsStore With {.SecondaryScreenEnable = False})

            ' With the secondary screen off, the press shows ticket 1, the client's current
            ' ticket, instead of acquiring ticket 2, which stays in the queue.
            fButton.mnuPress.PerformClick()
            Assert.True(WaitFor(Function() fButton.lblTicketNum.Text = "1" AndAlso fButton.lblTicketNum.Visible))
            Assert.Equal(Color.DarkGreen, fButton.BackColor)
            Assert.Null(Popup())
            Assert.Equal({"2"}, Run(Function() m_qaKiosk.GetQueueAsync()).InQueue.Select(Function(t) t.TicketNumber))
        End Sub)
    End Sub

    <Fact>
    Public Sub APressOnAnEmptyQueueLeavesTheButtonIdle()
        OnFormsThread(Sub()
            ' Nothing is enqueued, so the press finds no ticket to acquire.
            Dim fButton As frmButton = ShowButtonFor(New SettingsStore())

            fButton.mnuPress.PerformClick()
            Assert.True(WaitFor(Function() fButton.Enabled AndAlso fButton.lblTicketNum.Visible))
            Assert.Equal({"--", "Red"}, {fButton.lblTicketNum.Text, fButton.BackColor.Name})
            Assert.Null(Popup())
        End Sub)
    End Sub

    <Fact>
    Public Sub AFailedCallLeavesTheButtonIdleForTheNextPress()
        OnFormsThread(Sub()
            Run(Function() m_qaKiosk.EnqueueAsync())
            Dim fButton As frmButton = ShowButtonFor(New SettingsStore())
            fButton.mnuPress.PerformClick()
            Assert.True(WaitFor(Function() Popup() IsNot Nothing))
            ' Killing the server makes the release on the first pass and the acquire on the second
            ' fail; each time the button must be enabled again, showing -- on red, with no popup.
            m_qspServer.Dispose()

            ' The release fails, and so does the next press's call.
            For intPress As Integer = 1 To 2
                fButton.mnuPress.PerformClick()
                Assert.True(WaitFor(Function() fButton.Enabled AndAlso fButton.lblTicketNum.Visible))
                Assert.Equal({"--", "Red"}, {fButton.lblTicketNum.Text, fButton.BackColor.Name})
                Assert.Null(Popup())
            Next
        End Sub)
    End Sub

    <Fact>
    Public Sub ARightClickOrALongPressOpensTheMenuAndExitClosesTheProgram()
        OnFormsThread(Sub()
            Run(Function() m_qaKiosk.EnqueueAsync())
            Dim fButton As frmButton = ShowButtonFor(New SettingsStore())

            ' Button 3 is the right button; below, button 1 is held down and the menu must open
            ' within 2000 ms without a release.
            XDoTool("mousemove 130 130 click 3")
            Assert.True(WaitFor(Function() fButton.cmsContext.Visible))
            fButton.cmsContext.Close()
            Pump(200)
            XDoTool("mousedown 1")
            Assert.True(WaitFor(Function() fButton.cmsContext.Visible, 2000))
            XDoTool("mouseup 1")
            fButton.cmsContext.Close()

            fButton.mnuPress.PerformClick()
            Assert.True(WaitFor(Function() Popup() IsNot Nothing))
            ' Exit must dispose the button and close the popup that is still open.
            fButton.mnuExit.PerformClick()
            Assert.True(WaitFor(Function() fButton.IsDisposed AndAlso Popup() Is Nothing))
        End Sub)
    End Sub

    <Fact>
    Public Sub AChangedUrlAndKeyTakeEffectForTheNextPress()
        OnFormsThread(Sub()
            Run(Function() m_qaKiosk.EnqueueAsync())
            LoadSettings(New SettingsStore With {.ApiBaseUrl = "http://127.0.0.1:1/", .ApiKey = "oldkey", .SecondaryScreenEnable = False})
            Dim fButton As frmButton = ShowButton()

            ' Registered before mnuSettings is clicked so the handler is in place when the dialog
            ' appears; it types the server's URL and key and confirms.
            WhenShown("frmSettings",
                      Sub(fForm)
                          Dim fSettings As frmSettings = CType(fForm, frmSettings)
                          fSettings.txtApiBaseUrl.Text = m_qspServer.Url
                          fSettings.txtApiKey.Text = QueueServerProcess.KEY
                          fSettings.butOk.PerformClick()
                      End Sub)
            fButton.mnuSettings.PerformClick()

            fButton.mnuPress.PerformClick()
            Assert.True(WaitFor(Function() fButton.lblTicketNum.Text = "1"))
        End Sub)
    End Sub
End Class
