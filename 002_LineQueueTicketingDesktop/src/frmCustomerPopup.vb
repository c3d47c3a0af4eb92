' Shows a ticket number in a popup placed on the secondary screen within configured margins, using
' configured colors and optionally playing a sound on load.
Imports LineQueueTicketing.API

Public Class frmCustomerPopup

    Public Property TicketNum As String
        Get
            Return aslTicketNum.Text
        End Get
        Set
            aslTicketNum.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Resolved once at construction, so the popup is positioned on whichever screen was secondary
    ''' then.
    ''' </summary>
    Private m_sScreen As Screen = GetSecondaryScreen()

    Private Sub frmCustomerPopup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ForeColor = Settings.SecondaryDisplayForeColor
        BackColor = Settings.SecondaryDisplayBackColor

        SetPositionAndSize()

        If Settings.SecondaryDisplayPlaySound Then
            ' Background mode returns at once, so loading finishes while the sound plays.
            My.Computer.Audio.Play(My.Resources.NowServing, AudioPlayMode.Background)
        End If
    End Sub

    Private Sub SetPositionAndSize()
        ' Margins are applied to the screen's full bounds, not its working area.
        Dim rect As Rectangle = Settings.SecondaryDisplayMargins.ToRectangle(m_sScreen.Bounds)
        Location = rect.Location
        Size = rect.Size
    End Sub

End Class
