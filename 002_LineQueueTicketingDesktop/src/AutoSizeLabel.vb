' Draws a label whose text is drawn at the largest whole font size that fits inside the control,
' starting from FontSizeMin and optionally capped by FontSizeMax. Property setters either flag the
' off-screen bitmap for rebuilding through ScheduleRedraw or just invalidate the control. OnPaint
' then rebuilds the bitmap through Redraw when flagged and copies it to the screen. OnResize keeps
' that bitmap matched to the client size. Alignment and border choices are also fed to the native
' window style through CreateParams, using the same alignment mapping that Redraw uses.
Imports System.ComponentModel
Imports System.Diagnostics.CodeAnalysis
Imports System.Drawing.Text

Public Class AutoSizeLabel
    Inherits Control

    ''' <summary>
    ''' Space in pixels kept free on the right and bottom when deciding whether a measured string
    ''' still fits; the measured width is compared against ClientSize.Width minus this value.
    ''' </summary>
    Private Const MARGIN_H As Single = 2
    Private Const MARGIN_V As Single = 2

    ''' <summary>
    ''' Off-screen 32-bit ARGB image the text is rendered into; it is only created when both client
    ''' dimensions are positive, and it is replaced whenever the client size changes.
    ''' </summary>
    Private m_bBackBuffer As Bitmap
    ''' <summary>
    ''' When True, the next OnPaint re-renders the text into m_bBackBuffer before copying it to the
    ''' screen.
    ''' </summary>
    Private m_blnNeedRedraw As Boolean

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Performance", "CA1805:Do not initialize unnecessarily", Justification:="Explicit initialization for code clarity")> _
    Private m_caTextAlign As ContentAlignment = ContentAlignment.MiddleCenter
    ''' <summary>
    ''' Starting point of the font size search; Nothing is read as 0 by Redraw.
    ''' </summary>
    Private m_intFontSizeMin As Nullable(Of Integer) = 8
    ''' <summary>
    ''' Nothing means no upper cap: the nullable comparison in Redraw then yields Nothing, which the
    ''' If treats as False, so only the measured size ends the search.
    ''' </summary>
    Private m_intFontSizeMax As Nullable(Of Integer) = Nothing
    Private m_bsBorderStyle As BorderStyle = BorderStyle.None

    <DefaultValue(True)> _
    <Category("Behavior")> <Description("Indicates whether the control is enabled.")> _
    Public Shadows Property Enabled As Boolean
        Get
            Return MyBase.Enabled
        End Get

        Set(value As Boolean)
            ' Object.Equals skips the redraw when the value is unchanged; the same guard appears
            ' in every setter below.
            If Not Object.Equals(MyBase.Enabled, value) Then
                MyBase.Enabled = value

                ' Disabled state is not used by Redraw, but the bitmap is still rebuilt and
                ' repainted.
                Me.ScheduleRedraw()
            End If
        End Set
    End Property

    <DefaultValue(GetType(Color), "Control")> _
    <Category("Appearance")> <Description("The background color of the component.")> _
    Public Overrides Property BackColor As Color
        Get
            Return MyBase.BackColor
        End Get

        Set(value As Color)
            If Not Object.Equals(MyBase.BackColor, value) Then
                MyBase.BackColor = value

                Me.ScheduleRedraw()
            End If
        End Set
    End Property

    <DefaultValue(GetType(Color), "ControlText")> _
    <Category("Appearance")> <Description("The foreground color of the component.")> _
    Public Overrides Property ForeColor As Color
        Get
            Return MyBase.ForeColor
        End Get

        Set(value As Color)
            If Not Object.Equals(MyBase.ForeColor, value) Then
                MyBase.ForeColor = value

                Me.ScheduleRedraw()
            End If
        End Set
    End Property

    <DefaultValue("")> _
    <Category("Appearance")> <Description("The text associated with the control.")> _
    Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get

        Set(value As String)
            If Not Object.Equals(MyBase.Text, value) Then
                MyBase.Text = value

                Me.ScheduleRedraw()
            End If
        End Set
    End Property

    <Browsable(True)> _
    <EditorBrowsable(EditorBrowsableState.Always)> _
    <Category("Display")> <Description("Sets where text will appear in the control")> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    <DefaultValue(GetType(ContentAlignment), "MiddleCenter")> _
    Public Property TextAlign As ContentAlignment
        Get
            Return m_caTextAlign
        End Get
        Set(value As ContentAlignment)
            If Not Object.Equals(m_caTextAlign, value) Then
                m_caTextAlign = value

                ' Invalidate alone repaints from the bitmap without setting m_blnNeedRedraw,
                ' unlike the Text and colour setters.
                Me.Invalidate()
            End If
        End Set
    End Property

    <Browsable(True)> _
    <EditorBrowsable(EditorBrowsableState.Always)> _
    <Category("Display")> <Description("Determines the minimum font size to use")> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    <DefaultValue(8)> _
    Public Property FontSizeMin As Nullable(Of Integer)
        Get
            Return m_intFontSizeMin
        End Get
        Set(value As Nullable(Of Integer))
            If Not Object.Equals(m_intFontSizeMin, value) Then
                m_intFontSizeMin = value

                Me.Invalidate()
            End If
        End Set
    End Property

    <Browsable(True)> _
    <EditorBrowsable(EditorBrowsableState.Always)> _
    <Category("Display")> <Description("Determines the maximum font size to use")> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    <DefaultValue(GetType(Nullable(Of Integer)), Nothing)> _
    Public Property FontSizeMax As Nullable(Of Integer)
        Get
            Return m_intFontSizeMax
        End Get
        Set(value As Nullable(Of Integer))
            If Not Object.Equals(m_intFontSizeMax, value) Then
                m_intFontSizeMax = value

                Me.Invalidate()
            End If
        End Set
    End Property

    <Browsable(True)> _
    <EditorBrowsable(EditorBrowsableState.Always)> _
    <Category("Display")> <Description("Determines the border style to render around the label")> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    <DefaultValue(GetType(BorderStyle), "None")> _
    Public Property BorderStyle As BorderStyle
        Get
            Return m_bsBorderStyle
        End Get
        Set(value As BorderStyle)
            If Not Object.Equals(m_bsBorderStyle, value) Then
                m_bsBorderStyle = value

                ' Border bits live in the window style, so the handle must be recreated for
                ' CreateParams to be read again; Invalidate would not apply them.
                Me.RecreateHandle()
            End If
        End Set
    End Property

    Protected Overrides ReadOnly Property CreateParams As CreateParams
        <SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors", Justification:="This is the typical VB Pattern")> _
        <SuppressMessage("Microsoft.Performance", "CA1820:TestForEmptyStringsUsingStringLength", Justification:="This is the typical VB Pattern and nothing will break as it does not need to be VB NULL compliant")> _
        <SuppressMessage("Microsoft.Usage", "CA2204:Literalsshouldbespelledcorrectly", MessageId:="Button", Justification:="This is a Windows Defined Word")> _
        <SuppressMessage("Microsoft.Globalization", "CA1303:Donotpassliteralsasparameters", MessageId:="System.Windows.Forms.Label.set_Text(System.String)", Justification:="This control only is intended to be monolingual")> _
        Get
            ' Starts from the base style and only adds bits; Near alignment and BorderStyle.None
            ' add nothing.
            Dim cpParams = MyBase.CreateParams

            ' Uses the same mapping as Redraw, so Left/Center/Right columns of TextAlign become
            ' the native static-control alignment flags.
            Select Case GetHorizontalAlignment(m_caTextAlign)
                Case StringAlignment.Center
                    cpParams.Style = cpParams.Style Or &H1 'SS_CENTER
                Case StringAlignment.Far
                    cpParams.Style = cpParams.Style Or &H2 'SS_RIGHT
            End Select

            Select Case m_bsBorderStyle
                Case BorderStyle.FixedSingle
                    cpParams.Style = cpParams.Style Or &H800000 'WS_BORDER
                Case BorderStyle.Fixed3D
                    cpParams.Style = cpParams.Style Or &H1000 'SS_SUNKEN
            End Select

            Return cpParams
        End Get
    End Property

    <SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors", Justification:="This is the typical VB Pattern")> _
    <SuppressMessage("Microsoft.Performance", "CA1765:DoNotSpecifyDefaultValuesForParameters", Justification:="This label does not support transparency")> _
    Public Sub New()
        ' Painting goes through the control's own bitmap, with OptimizedDoubleBuffer and
        ' AllPaintingInWmPaint set below for the framework's buffering.
        Me.DoubleBuffered = False
        Me.ResizeRedraw = True

        'These options makes Winforms correctly update the background buffer
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.SetStyle(ControlStyles.ResizeRedraw, True)

        ' A zero width or height would make the Bitmap constructor fail, so the buffer is deferred
        ' to OnResize in that case.
        If (Me.ClientSize.Width > 0) Then
            If (Me.ClientSize.Height > 0) Then
                m_bBackBuffer = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height, Imaging.PixelFormat.Format32bppArgb)
                m_blnNeedRedraw = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recreates the bitmap only when the size actually changes to positive dimensions; a collapse
    ''' to zero keeps the old bitmap until a usable size returns.
    ''' </summary>
    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)

        'If our back buffer exists and the instrument properties dimensions match the client size, there is nothing to do
        If (m_bBackBuffer IsNot Nothing) Then
            'Validate that the control size has not changed
            If (Me.ClientSize.Width > 0) Then
                ' Both dimensions must be positive before a Bitmap can be allocated.
                If (Me.ClientSize.Height > 0) Then
                    'Verify that its not our size that has changed (no need to completely recreate the buffer then)
                    If (Me.ClientSize.Width <> m_bBackBuffer.Width) OrElse (Me.ClientSize.Height <> m_bBackBuffer.Height) Then
                        'Clean up the old buffer
                        m_bBackBuffer.Dispose()

                        'Create the new one
                        m_bBackBuffer = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height, Imaging.PixelFormat.Format32bppArgb)
                        ' A new bitmap starts empty, so the text must be rendered again.
                        m_blnNeedRedraw = True
                    End If
                End If
            End If
        Else
            'We need to create a buffer
            If (Me.ClientSize.Width > 0) Then
                If (Me.ClientSize.Height > 0) Then
                    'Create the new one
                    m_bBackBuffer = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height, Imaging.PixelFormat.Format32bppArgb)
                    ' First allocation when the constructor could not create a buffer.
                    m_blnNeedRedraw = True
                End If
            End If
        End If

        'Schedule a redraw
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Rendering happens into m_bBackBuffer and the finished image is blitted at the origin, so the
    ''' screen always shows a full frame.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        'First, make sure we have a proper back buffer
        'This will only get triggered if the form is minimized so many times that it exhausts GDI resources
        If (m_bBackBuffer Is Nothing) Then
            ' Recreates a bitmap released by Dispose or never allocated, using the current client
            ' size.
            m_bBackBuffer = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height, Imaging.PixelFormat.Format32bppArgb)
            m_blnNeedRedraw = True
        End If

        If (m_bBackBuffer IsNot Nothing) Then
            'Update the back buffer if necessary
            'This does not redraw the entire control,
            'It just means that the graphics state has become lost and so we need to re-set them
            If (m_blnNeedRedraw) Then
                ' The Graphics is scoped to this paint so its GDI handle is released right after
                ' Redraw.
                Using gFrameGraphics As Graphics = Graphics.FromImage(m_bBackBuffer)
                    Me.Redraw(gFrameGraphics)
                End Using
            End If

            'Draw the back buffer to the screen
            e.Graphics.DrawImageUnscaled(m_bBackBuffer, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Used by setters whose values Redraw reads (text, colours), so the bitmap content is rebuilt
    ''' rather than just recopied.
    ''' </summary>
    Private Sub ScheduleRedraw()
        m_blnNeedRedraw = True

        Me.Invalidate()
    End Sub

    <SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors", Justification:="This is the typical VB Pattern")> _
    <SuppressMessage("Microsoft.Globalization", "CA1303:Donotpassliteralsasparameters", MessageId:="System.Drawing.Graphics.DrawString(System.String,System.Drawing.Font,System.Drawing.Brush,System.Drawing.RectangleF,System.Drawing.StringFormat)", Justification:="This control only is intended to be monolingual")> _
    Private Sub Redraw(gGraphics As Graphics)
        ' With no FontSizeMin the sizes are tried from the smallest up.
        Dim intFontSize As Integer = m_intFontSizeMin.GetValueOrDefault()

        ' Anti-aliasing affects measured sizes as well as drawing, so it is set before any
        ' MeasureString call.
        gGraphics.TextRenderingHint = TextRenderingHint.AntiAlias

        ' Empty or whitespace-only text skips sizing entirely and just fills the background.
        If (Not String.IsNullOrWhiteSpace(Me.Text)) Then
            Dim sfFormat As StringFormat = Nothing
            Dim sizeOut As SizeF
            Dim fsStyle As FontStyle

            Try
                'Create a format to measure the string with
                sfFormat = New StringFormat(StringFormatFlags.MeasureTrailingSpaces Or StringFormatFlags.NoWrap Or StringFormatFlags.NoClip)
                sfFormat.Alignment = GetHorizontalAlignment(m_caTextAlign)
                sfFormat.LineAlignment = GetVerticalAlignment(m_caTextAlign)

                fsStyle = Me.Font.Style

                ' Grows the size one step at a time until the text no longer fits or reaches
                ' FontSizeMax; each pass measures with intFontSize + 1 points.
                Do
                    intFontSize += 1

                    ' A fresh Font is needed per size because Font size is immutable; Using
                    ' disposes each trial font at once.
                    Using fFont As New Font(Me.Font.Name, intFontSize + 1, fsStyle)
                        sizeOut = gGraphics.MeasureString(Me.Text, fFont, New PointF(0, 0), sfFormat)
                    End Using

                    'Exit this loop if the text is at least as big as the display area or greater, but keep that font size
                    If (sizeOut.Width >= (Me.ClientSize.Width - MARGIN_H)) OrElse (sizeOut.Height >= (Me.ClientSize.Height - MARGIN_V)) OrElse (intFontSize >= m_intFontSizeMax) Then
                        Exit Do
                    End If
                Loop

                'Now that we know the maximum size that can fit, actually use it
                intFontSize -= 1

                ' Same intFontSize + 1 offset as in the measuring loop, so the drawn font matches
                ' the last size measured before the one that failed to fit.
                Using fFont As New Font(Me.Font.Name, intFontSize + 1, fsStyle)
                    Using sbBrush As New SolidBrush(ForeColor)
                        'Clear everything on the control surface
                        gGraphics.Clear(Me.BackColor)

                        'Draw the string onto our diligently qualified rendering surface 
                        gGraphics.DrawString(Me.Text, fFont, sbBrush, New RectangleF(0, 0, Me.Width - 1, Me.Height - 1), sfFormat)
                    End Using
                End Using
            Finally
                ' The format is created inside the Try, so it may still be Nothing if construction
                ' failed.
                If (sfFormat IsNot Nothing) Then
                    sfFormat.Dispose()
                End If
            End Try
        Else
            gGraphics.Clear(Me.BackColor)
        End If
    End Sub

    ''' <summary>
    ''' The bitmap is released whatever the disposing flag; setting it to Nothing lets a later
    ''' OnPaint allocate a new one.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If (m_bBackBuffer IsNot Nothing) Then
            m_bBackBuffer.Dispose()
            m_bBackBuffer = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Maps each column of a ContentAlignment to a StringAlignment; values other than the nine
    ''' named ones fall back to Center.
    ''' </summary>
    Private Shared Function GetHorizontalAlignment(caTextAlign As Drawing.ContentAlignment) As StringAlignment
        Select Case caTextAlign
            Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft
                Return StringAlignment.Near

            Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter
                Return StringAlignment.Center

            Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                Return StringAlignment.Far

            Case Else
                Return StringAlignment.Center
        End Select
    End Function

    ''' <summary>
    ''' Maps each row of a ContentAlignment (Top, Middle, Bottom) to Near, Center or Far, with
    ''' Center for any unnamed value.
    ''' </summary>
    Private Shared Function GetVerticalAlignment(caTextAlign As Drawing.ContentAlignment) As StringAlignment
        Select Case caTextAlign
            Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight
                Return StringAlignment.Near

            Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight
                Return StringAlignment.Center

            Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
                Return StringAlignment.Far

            Case Else
                Return StringAlignment.Center
        End Select
    End Function

End Class
