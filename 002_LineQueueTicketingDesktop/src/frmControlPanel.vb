' Shows a ticket queue in two list views and lets an operator delete individual tickets from
' either one. Every refresh or deletion goes through the Api object and then rebuilds both lists
' from a fresh queue snapshot returned by GetQueueAsync. Each event handler disables the whole
' form while its awaits run, so the user cannot start overlapping calls. It reports any exception
' in an error dialog and re-enables the form in Finally, whether the call succeeds or fails.
Imports LineQueueTicketing.API

Public Class frmControlPanel

    ''' <summary>
    ''' Must be assigned before the form loads, because the Load handler immediately calls through
    ''' it.
    ''' </summary>
    Public Property Api As QueueApi

    Private Sub lvInQueue_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvInQueue.SelectedIndexChanged

        ' The delete button stays enabled only while a row is selected; RefreshQueues selects the
        ' first row, which raises this event again.
        butInQueueDelete.Enabled = lvInQueue.SelectedItems.Count > 0

    End Sub

    Private Sub lvNowServing_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvNowServing.SelectedIndexChanged

        butNowServingDelete.Enabled = lvNowServing.SelectedItems.Count > 0

    End Sub

    Private Async Sub frmControlPanel_Load(sender As Object, e As EventArgs) Handles Me.Load

        Me.Enabled = False

        Try
            Await RefreshQueues()
        Catch ex As Exception
            MessageBox.Show(Me, String.Format("There was an error performing this operation.{0}{1}{2}: {3}", vbCrLf, vbCrLf, ex.GetType().Name, ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on success and failure alike, so an error dialog never leaves the form locked.
            Me.Enabled = True
        End Try

    End Sub

    Private Async Sub butRefresh_Click(sender As Object, e As EventArgs) Handles butRefresh.Click

        Me.Enabled = False

        Try
            Await RefreshQueues()
        Catch ex As Exception
            MessageBox.Show(Me, String.Format("There was an error performing this operation.{0}{1}{2}: {3}", vbCrLf, vbCrLf, ex.GetType().Name, ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Enabled = True
        End Try

    End Sub

    Private Async Sub butInQueueDelete_Click(sender As Object, e As EventArgs) Handles butInQueueDelete.Click

        Me.Enabled = False

        Try

            If (lvInQueue.SelectedItems.Count > 0) Then
                ' Text is the first column of the row, which RefreshQueues fills with the ticket
                ' number.
                Dim ticketNumber As String = lvInQueue.SelectedItems(0).Text
                Await Api.DeleteAsync(ticketNumber)
                Await RefreshQueues()
            End If

        Catch ex As Exception
            MessageBox.Show(Me, String.Format("There was an error performing this operation.{0}{1}{2}: {3}", vbCrLf, vbCrLf, ex.GetType().Name, ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Enabled = True
        End Try

    End Sub

    Private Async Sub butNowServingDelete_Click(sender As Object, e As EventArgs) Handles butNowServingDelete.Click

        Me.Enabled = False

        Try

            If (lvNowServing.SelectedItems.Count > 0) Then
                Dim ticketNumber As String = lvNowServing.SelectedItems(0).Text
                Await Api.DeleteAsync(ticketNumber)
                Await RefreshQueues()
            End If

        Catch ex As Exception
            MessageBox.Show(Me, String.Format("There was an error performing this operation.{0}{1}{2}: {3}", vbCrLf, vbCrLf, ex.GetType().Name, ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Enabled = True
        End Try

    End Sub

#Region "Helper Methods"

    Private Async Function RefreshQueues() As Task

        ' Both lists are cleared only after the snapshot arrives, so a failed fetch leaves the
        ' previous contents on screen.
        Dim queueState As QueueState = (Await Api.GetQueueAsync())

        '---In Queue Tickets---
        lvInQueue.Items.Clear()

        For Each ticket As Ticket In queueState.InQueue
            ' SpecifyKind marks the stored time as UTC before converting it to local time; for
            ' example, 14:00:00 UTC appears as 16:00:00 on a UTC+2 machine.
            Dim item As New ListViewItem(New String() {
                                         ticket.TicketNumber,
                                         DateTime.SpecifyKind(ticket.CreatedUTC, DateTimeKind.Utc).ToLocalTime().ToString("yyyy/MM/dd HH:mm:ss")})
            lvInQueue.Items.Add(item)
        Next

        If (lvInQueue.Items.Count > 0) Then
            ' Selecting the top row enables the matching delete button through the
            ' SelectionChanged handler.
            lvInQueue.Items(0).Selected = True
        End If

        '---Now Serving Tickets---
        lvNowServing.Items.Clear()

        For Each ticket As Ticket In queueState.NowServing
            ' Uses AcquiredUTC.Value, so every now-serving ticket must carry an acquisition time;
            ' a missing one throws, and the error dialog reports it.
            Dim item As New ListViewItem(New String() {
                                         ticket.TicketNumber,
                                         DateTime.SpecifyKind(ticket.CreatedUTC, DateTimeKind.Utc).ToLocalTime().ToString("yyyy/MM/dd HH:mm:ss"),
                                         ticket.AcquiredBy,
                                         DateTime.SpecifyKind(ticket.AcquiredUTC.Value, DateTimeKind.Utc).ToLocalTime().ToString("yyyy/MM/dd HH:mm:ss")})
            lvNowServing.Items.Add(item)
        Next

        If (lvNowServing.Items.Count > 0) Then
            lvNowServing.Items(0).Selected = True
        End If

    End Function

#End Region
End Class
