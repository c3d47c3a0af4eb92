''' <summary>
''' Tests that drive the real desktop forms. Each test runs its body on the shared forms thread
''' through OnFormsThread. LoadSettings writes a SettingsStore to the settings file and loads it
''' into modMain.Settings, and the test then shows frmButton or frmSettings and pumps messages
''' before it asserts. Assertions check both the live controls and what SettingsStore.LoadSettings
''' reads back from disk. Mouse input is sent as real X events through xdotool, so the drag test
''' needs an X display with xdotool on the path.
''' </summary>
Public Class StartTests
    Inherits FormsTest

    <Fact>
    Public Sub TheButtonShowsAtTheSavedPlaceOnTheScreen()
        OnFormsThread(Sub()
            LoadSettings(New SettingsStore With {.ButtonX = 200, .ButtonY = 150})
            Using fButton As frmButton = ShowButton()
                Assert.Equal(New Point(200, 150), fButton.Location)
                Assert.Equal("--", fButton.lblTicketNum.Text)
                Assert.Equal(Color.Red, fButton.BackColor)
            End Using

            Dim rScreen As Rectangle = Screen.PrimaryScreen.Bounds
            ' The saved place is 500 pixels past the right edge and 300 above the top, and the
            ' test expects the button pulled back onto the primary screen with its left edge 64
            ' pixels inside the right edge and its top at the screen's top.
            LoadSettings(New SettingsStore With {.ButtonX = rScreen.Right + 500, .ButtonY = -300})
            Using fButton As frmButton = ShowButton()
                Assert.Equal(New Point(rScreen.Right - 64, rScreen.Top), fButton.Location)
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub TheSettingsDialogShowsTheStoredValuesAndOkSavesTheChanges()
        OnFormsThread(Sub()
            LoadSettings(New SettingsStore With {.ApiBaseUrl = "http://127.0.0.1:1/a/", .ApiKey = "storedkey", .LockButtonPosition = True,
                                                 .SecondaryScreenEnable = False, .SecondaryDisplayMargins = New Margins(1, 2, 3, 4), .SecondaryDisplayPlaySound = False})
            Using fSettings As New frmSettings()
                fSettings.Show()
                Pump(100)
                Assert.Equal("http://127.0.0.1:1/a/", fSettings.txtApiBaseUrl.Text)
                Assert.Equal("", fSettings.txtApiKey.Text)
                Assert.True(fSettings.chkLockButtonPosition.Checked)
                Assert.False(fSettings.chkSecondaryScreenEnable.Checked)
                Assert.False(fSettings.gbSecondaryScreenMargins.Enabled)
                Assert.False(fSettings.chkSecondaryDisplayPlaySound.Enabled)
                Assert.False(fSettings.chkSecondaryDisplayPlaySound.Checked)
                Assert.Equal({1D, 2D, 3D, 4D}, {fSettings.nudSecondaryDisplayMarginsLeft.Value, fSettings.nudSecondaryDisplayMarginsTop.Value,
                                                fSettings.nudSecondaryDisplayMarginsRight.Value, fSettings.nudSecondaryDisplayMarginsBottom.Value})

                ' Setting Checked from code raises the change handling at once, so the enabled
                ' states are asserted with no pump in between.
                fSettings.chkSecondaryScreenEnable.Checked = True
                Assert.True(fSettings.gbSecondaryScreenMargins.Enabled)
                Assert.True(fSettings.chkSecondaryDisplayPlaySound.Enabled)
                fSettings.txtApiBaseUrl.Text = "http://127.0.0.1:1/b/"
                fSettings.nudSecondaryDisplayMarginsRight.Value = 30
                fSettings.butOk.PerformClick()
            End Using

            Dim ssSaved As SettingsStore = SettingsStore.LoadSettings()
            Assert.Equal("http://127.0.0.1:1/b/", ssSaved.ApiBaseUrl)
            Assert.Equal("storedkey", ssSaved.ApiKey)
            Assert.True(ssSaved.SecondaryScreenEnable)
            Assert.Equal(New Margins(1, 2, 30, 4), ssSaved.SecondaryDisplayMargins)
            ' After OK, the settings file and its backup must hold identical text.
            Assert.Equal(File.ReadAllText(SettingsStore.SettingsFile), File.ReadAllText(SettingsStore.SettingsBackupFile))
        End Sub)
    End Sub

    <Fact>
    Public Sub TheSettingsDialogsCancelSavesNothing()
        OnFormsThread(Sub()
            LoadSettings(New SettingsStore With {.ApiKey = "storedkey"})
            Dim strSaved As String = File.ReadAllText(SettingsStore.SettingsFile)
            Using fSettings As New frmSettings()
                fSettings.Show()
                Pump(100)
                fSettings.txtApiKey.Text = "newkey"
                fSettings.chkLockButtonPosition.Checked = True
                fSettings.butCancel.PerformClick()
            End Using

            Assert.Equal(strSaved, File.ReadAllText(SettingsStore.SettingsFile))
            Assert.Equal("storedkey", modMain.Settings.ApiKey)
        End Sub)
    End Sub

    <Fact>
    Public Sub ADragMovesTheButtonAndSavesThePlaceUnlessItIsLocked()
        OnFormsThread(Sub()
            LoadSettings(New SettingsStore With {.ButtonX = 100, .ButtonY = 100, .ApiBaseUrl = "http://127.0.0.1:1/"})
            Using fButton As frmButton = ShowButton()
                ' The press lands 20,20 inside the button at 100,100, and the drag to 160,170
                ' moves the pointer by 40,50, so the expected place is 140,150.
                XDoTool("mousemove 120 120")
                XDoTool("mousedown 1")
                XDoTool("mousemove 160 170")
                XDoTool("mouseup 1")
                Assert.Equal(New Point(140, 150), fButton.Location)
                Assert.Equal({140, 150}, {SettingsStore.LoadSettings().ButtonX, SettingsStore.LoadSettings().ButtonY})

                ' The lock is changed only in memory, not saved, so the file still holding 140
                ' afterwards shows the locked drag saved nothing.
                modMain.Settings.LockButtonPosition = True
                XDoTool("mousedown 1")
                XDoTool("mousemove 200 220")
                XDoTool("mouseup 1")
                Assert.Equal(New Point(140, 150), fButton.Location)
                Assert.Equal(140, SettingsStore.LoadSettings().ButtonX)

                ' A press without a drag.
                modMain.Settings.LockButtonPosition = False
                ' The press and release happen at one spot, so the button must not move.
                XDoTool("mousemove 170 170 click 1")
                Assert.Equal(New Point(140, 150), fButton.Location)
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub TheButtonChecksEveryFiveSecondsThatItIsOnTopAndEverySecondWhileAWindowCoversIt()
        OnFormsThread(Sub()
            LoadSettings(New SettingsStore With {.ButtonX = 100, .ButtonY = 100})
            Using fButton As frmButton = ShowButton()
                ' timOnTop is not public, so the test reads it through reflection as a non-public
                ' instance property.
                Dim timOnTop As Windows.Forms.Timer = CType(GetType(frmButton).GetProperty("timOnTop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(fButton), Windows.Forms.Timer)
                Assert.True(WaitFor(Function() timOnTop.Interval = 5000, 3000))

                ' This borderless form at 90,90, 100 pixels square, covers the button at 100,100.
                ' The 7-second wait leaves room for one 5-second check to notice the cover and
                ' switch the timer to 1000 ms.
                Using fCover As New Form With {.FormBorderStyle = FormBorderStyle.None, .StartPosition = FormStartPosition.Manual, .Bounds = New Rectangle(90, 90, 100, 100)}
                    fCover.Show()
                    Assert.True(WaitFor(Function() timOnTop.Interval = 1000, 7000))
                End Using
            End Using
        End Sub)
    End Sub
End Class
