Imports LineQueueTicketing.API

''' <summary>
''' Drives frmControlPanel against the inherited m_qspServer through one QueueApi, client name
''' desk9, that seeds the queue and is also handed to the form.
''' </summary>
Public Class ControlPanelTests
    Inherits QueueFormsTest

    Private ReadOnly m_qaApi As New QueueApi(m_qspServer.Url, "desk9", QueueServerProcess.KEY)

    Private Function ShowControlPanel() As frmControlPanel
        LoadSettings(New SettingsStore())
        Dim fControlPanel As New frmControlPanel With {.Api = m_qaApi}
        fControlPanel.Show()
        Return fControlPanel
    End Function

    ''' <summary>
    ''' One string per row, the item's texts joined by |, so a now-serving row reads
    ''' number|created|acquired by|acquired.
    ''' </summary>
    Private Shared Function Rows(lvList As ListView) As String()
        Return lvList.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToArray()
    End Function

    ''' <summary>
    ''' The lists are expected to show times converted to local time in exactly this format.
    ''' </summary>
    Private Shared Function LocalTime(dUtc As Date) As String
        Return dUtc.ToLocalTime().ToString("yyyy/MM/dd HH:mm:ss")
    End Function

    <Fact>
    Public Sub ListsRefreshesAndDeletesTheTickets()
        OnFormsThread(Sub()
            ' Tickets 1 and 2 are enqueued, then the acquire takes the first, leaving 1 now
            ' serving and 2 waiting.
            Dim tFirst As Ticket = Run(Function() m_qaApi.EnqueueAsync())
            Dim tSecond As Ticket = Run(Function() m_qaApi.EnqueueAsync())
            Dim tAcquired As Ticket = Run(Function() m_qaApi.AcquireAsync())

            Dim fControlPanel As frmControlPanel = ShowControlPanel()
            Assert.True(WaitFor(Function() fControlPanel.Enabled AndAlso fControlPanel.lvNowServing.Items.Count = 1))
            Assert.Equal({"2|" & LocalTime(tSecond.CreatedUTC)}, Rows(fControlPanel.lvInQueue))
            Assert.Equal({"1|" & LocalTime(tFirst.CreatedUTC) & "|desk9|" & LocalTime(tAcquired.AcquiredUTC.Value)}, Rows(fControlPanel.lvNowServing))

            ' Ticket 3 appears only after Refresh, giving two waiting rows, 2 and 3.
            Run(Function() m_qaApi.EnqueueAsync())
            fControlPanel.butRefresh.PerformClick()
            Assert.True(WaitFor(Function() fControlPanel.Enabled AndAlso fControlPanel.lvInQueue.Items.Count = 2))

            ' Only the second row, ticket 3, is selected, with the first cleared explicitly, so
            ' Delete removes 3 and keeps 2.
            fControlPanel.lvInQueue.Items(1).Selected = True
            fControlPanel.lvInQueue.Items(0).Selected = False
            fControlPanel.butInQueueDelete.PerformClick()
            Assert.True(WaitFor(Function() fControlPanel.Enabled AndAlso fControlPanel.lvInQueue.Items.Count = 1))
            Assert.Equal("2", fControlPanel.lvInQueue.Items(0).Text)

            ' The now-serving delete removes ticket 1, after which the service holds only ticket
            ' 2, waiting.
            fControlPanel.butNowServingDelete.PerformClick()
            Assert.True(WaitFor(Function() fControlPanel.Enabled AndAlso fControlPanel.lvNowServing.Items.Count = 0))
            Dim qsState As QueueState = Run(Function() m_qaApi.GetQueueAsync())
            Assert.Equal({"2"}, qsState.InQueue.Select(Function(t) t.TicketNumber))
            Assert.Empty(qsState.NowServing)
        End Sub)
    End Sub

    <Fact>
    Public Sub AnUnreachableServiceIsShownInAMessageBoxAndTheDialogStaysUsable()
        OnFormsThread(Sub()
            Dim fControlPanel As frmControlPanel = ShowControlPanel()
            Assert.True(WaitFor(Function() fControlPanel.Enabled))
            ' The server is killed only after the first load has finished, so only the Refresh
            ' call fails.
            m_qspServer.Dispose()

            Dim strCaption As String = Nothing
            ' The handler records the message box caption and closes it, so the form can become
            ' enabled again and the test can go on.
            WhenShown("MessageBoxForm", Sub(fMessage)
                                            strCaption = fMessage.Text
                                            fMessage.Close()
                                        End Sub)
            fControlPanel.butRefresh.PerformClick()
            Assert.True(WaitFor(Function() strCaption IsNot Nothing AndAlso fControlPanel.Enabled))
            Assert.Equal("Error", strCaption)
        End Sub)
    End Sub
End Class
