' Draws a spinning busy indicator as a ring of rounded bars whose opacity rises with their index
' and whose ring rotates one bar position per timer tick. Each tick advances a shared step counter
' and invalidates the control. Painting renders into a cached 24-bit bitmap and copies it to the
' screen. The bitmap is rebuilt when the client size changes, dropped when either color changes,
' and redrawn only when the step has moved.
Imports System.ComponentModel

Public Class LoadingAnimation
    Inherits Control

    Private m_bBackBuffer As Bitmap
    Private m_intAnimationStep As Integer
    Private m_intPropNumBars As Integer = 12
    Private m_intPropInterval As Integer = 100
    Private m_blnPropHighQuality As Boolean = True
    ''' <summary>
    ''' Enabled from construction onward, so the animation runs as soon as the control exists.
    ''' </summary>
    Private ReadOnly m_tTimer As Windows.Forms.Timer

    <DefaultValue(12)>
    Public Property NumBars As Integer
        Get
            Return m_intPropNumBars
        End Get
        Set
            If m_intPropNumBars = Value Then Exit Property
            m_intPropNumBars = Value
            Invalidate()
        End Set
    End Property

    <DefaultValue(100)>
    Public Property Interval As Integer
        Get
            Return m_intPropInterval
        End Get
        Set(ByVal value As Integer)
            m_intPropInterval = value
            ' Changes the timer's tick period at once; the Windows Forms timer rejects values
            ' below 1.
            m_tTimer.Interval = value
        End Set
    End Property

    <DefaultValue(True)>
    Public Property HighQuality As Boolean
        Get
            Return m_blnPropHighQuality
        End Get
        Set
            If m_blnPropHighQuality = Value Then Exit Property
            m_blnPropHighQuality = Value
            Invalidate()
        End Set
    End Property

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint, True)
        m_tTimer = New Windows.Forms.Timer With {.Interval = m_intPropInterval, .Enabled = True}
        AddHandler m_tTimer.Tick, AddressOf TimerExpire
    End Sub

    ''' <summary>
    ''' Runs on the UI thread on every Interval tick, so the step and the repaint stay on that thread.
    ''' </summary>
    Private Sub TimerExpire(ByVal sender As Object, ByVal e As EventArgs)
        ' Wraps the step into 0..NumBars-1; with 12 bars, step 11 becomes 0.
        m_intAnimationStep = (m_intAnimationStep + 1) Mod m_intPropNumBars
        Invalidate()
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs) 'Leave blank to avoid background being redrawn.
    End Sub

    Protected Overrides Sub OnBackColorChanged(ByVal e As EventArgs)
        If m_bBackBuffer IsNot Nothing Then
            ' Dropping the buffer makes the next paint build a fresh one and redraw it in the new
            ' color.
            m_bBackBuffer.Dispose()
            m_bBackBuffer = Nothing
        End If
        MyBase.OnBackColorChanged(e)
    End Sub

    Protected Overrides Sub OnForeColorChanged(ByVal e As EventArgs)
        If m_bBackBuffer IsNot Nothing Then
            m_bBackBuffer.Dispose()
            m_bBackBuffer = Nothing
        End If
        MyBase.OnForeColorChanged(e)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' When the client area has zero width or height, no buffer exists, so the control is only
        ' cleared to BackColor.
        RedrawBackbuffer()
        If m_bBackBuffer IsNot Nothing Then
            e.Graphics.DrawImageUnscaled(m_bBackBuffer, 0, 0)
            Return
        End If
        e.Graphics.Clear(BackColor)
    End Sub

    Private Sub RedrawBackbuffer()
        ' Being Static, this survives between calls and keeps the step that was last drawn, so
        ' unchanged frames skip the redraw.
        Static intLastAnimationStep As Integer

        ' Resets a step left over from a larger NumBars so the rotation stays within one turn.
        If m_intAnimationStep > m_intPropNumBars Then m_intAnimationStep = 0

        Dim blnRedraw As Boolean
        If m_bBackBuffer Is Nothing Then
            If ClientSize.Width > 0 Then
                If ClientSize.Height > 0 Then
                    blnRedraw = True
                    m_bBackBuffer = New Bitmap(ClientSize.Width, ClientSize.Height, Imaging.PixelFormat.Format24bppRgb)
                End If
            End If
        ElseIf ClientSize.Width <> m_bBackBuffer.Width Or ClientSize.Height <> m_bBackBuffer.Height Then
            blnRedraw = True
            m_bBackBuffer.Dispose()
            m_bBackBuffer = New Bitmap(ClientSize.Width, ClientSize.Height, Imaging.PixelFormat.Format24bppRgb)
        ElseIf intLastAnimationStep <> m_intAnimationStep Then
            blnRedraw = True
            intLastAnimationStep = m_intAnimationStep
        End If

        If blnRedraw = False Then Return

        Dim gpBar As New Drawing2D.GraphicsPath
        gpBar.StartFigure()
        ' Builds one capsule-shaped bar in unit space, 0.1 wide, pointing down from the centre and
        ' spanning radius 0.3 to 0.85.
        gpBar.AddArc(-0.05F, 0.75F, 0.1F, 0.1F, 0F, 180F)
        gpBar.AddLine(-0.05F, 0.3F, -0.05F, 0.7F)
        gpBar.AddArc(-0.05F, 0.3F, 0.1F, 0.1F, 180F, 180F)
        gpBar.AddLine(0.05F, 0.7F, 0.05F, 0.3F)
        gpBar.CloseFigure()

        Dim mtxBar As Drawing2D.Matrix

        If m_bBackBuffer IsNot Nothing Then
            Using g As Graphics = Graphics.FromImage(m_bBackBuffer)
                g.Clear(BackColor)
                If m_blnPropHighQuality Then
                    g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                    g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                Else
                    g.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed
                    g.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
                End If
                For loopIndex As Integer = 0 To m_intPropNumBars - 1
                    ' Alpha runs from index/NumBars*255 truncated, so with 12 bars index 0 is
                    ' invisible and index 11 gets 233.
                    Using b As New SolidBrush(Color.FromArgb(CInt(Int((CSng(loopIndex) / CSng(m_intPropNumBars)) * 255.0F)), ForeColor))
                        ' Maps the square from -1 to 1 onto the whole buffer, placing the centre
                        ' mid-control; a non-square control stretches the ring into an ellipse.
                        mtxBar = New Drawing2D.Matrix(New RectangleF(-1, -1, 2, 2), {New PointF(0, 0), New PointF(m_bBackBuffer.Width, 0), New PointF(0, m_bBackBuffer.Height)})
                        ' Rotate prepends, so it turns the bar in unit space before mapping; with
                        ' 12 bars, index 3 at step 2 gets 90 + 60 = 150 degrees.
                        mtxBar.Rotate((CSng(loopIndex) / CSng(m_intPropNumBars)) * 360.0F + ((CSng(m_intAnimationStep) / CSng(m_intPropNumBars)) * 360.0F))
                        g.Transform = mtxBar
                        g.FillPath(b, gpBar)
                        mtxBar.Dispose()
                    End Using
                Next
            End Using
        End If
        gpBar.Dispose()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Stops and releases the timer before the buffer so no further ticks touch a disposed
        ' control.
        m_tTimer.Dispose()
        If m_bBackBuffer IsNot Nothing Then
            m_bBackBuffer.Dispose()
            m_bBackBuffer = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
