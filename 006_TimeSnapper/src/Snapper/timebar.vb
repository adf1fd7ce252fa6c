Imports System.ComponentModel

Namespace Snapper

    ''' <summary>
    ''' Draws a horizontal timeline showing times of the day. Sub-classes the
    ''' time line control so that it supports being selected (to show an indicator
    ''' pointing at a time), supports being clicked, and drawing arbitrary icons
    ''' at any time.
    ''' </summary>
    <DefaultEvent("SelectedIndexChanged")> Public Class TimeBar

        ''' <summary>
        ''' Start and end of the drawn range. Both are set to whole hours, and the end is always
        ''' later than the start.
        ''' </summary>
        Private m_startTime As DateTime
        Private m_endTime As DateTime
        ''' <summary>
        ''' Values are DateTime and are read by position. Busy blocks and FindIndexAt treat index
        ''' order as time order.
        ''' </summary>
        Private m_points As SortedList

        ''' <summary>
        ''' Values are DateTime. Each one is drawn as a warning icon above the axis.
        ''' </summary>
        Private m_checkMarks As SortedList
        ''' <summary>
        ''' Key is the start DateTime of a busy block, value is its end DateTime.
        ''' </summary>
        Private m_busyIntervals As SortedList
        Private Const AxisTop As Integer = 20
        Private Const Margin As Integer = 15
        Private Const TickerSize As Integer = 4
        Private m_pointPen As Pen
        Private m_selectedIndex As Integer
        Private m_emphasizeFocus As Boolean
        Public Event SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call
            Init()
        End Sub

        Private Sub Init()
            'Set up styles 
            SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            SetStyle(ControlStyles.UserPaint, True)
            SetStyle(ControlStyles.DoubleBuffer, True)
            Try
                m_emphasizeFocus = False
                ' This range holds until TimePoints is set. Setting it with no points gives 9:00
                ' to 17:00 instead.
                m_startTime = Today.AddHours(8)
                m_endTime = Today.AddHours(16)
                m_pointPen = New Pen(Color.FromKnownColor(KnownColor.ControlLight))
                m_pointPen.DashStyle = Drawing2D.DashStyle.Solid
                m_pointPen.Width = 1
                m_points = New SortedList
                m_checkMarks = New SortedList
                m_busyIntervals = New SortedList
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            DrawTimeAxis(e.Graphics)
        End Sub

        Private Sub DrawSunkenLine(ByVal g As Graphics, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
            g.DrawLine(SystemPens.ControlDark, x1, y1, x2, y2)
            g.DrawLine(SystemPens.ControlLight, x1, y1 + 1, x2, y2 + 1)
        End Sub

        Private Sub DrawTimeAxis(ByVal g As Graphics)
            Dim textIncrement As Integer = 1 ' hours added from one tick caption to the next
            'Draw the line, then the ticks for each hour
            Dim axisDuration As TimeSpan = m_endTime.Subtract(m_startTime)
            ' There is one tick per hour including both ends. For example, 8:00 to 16:00 gives 9
            ' ticks, and a partial hour rounds up to a whole tick.
            Dim nTicks As Integer = CInt(Math.Ceiling(axisDuration.TotalHours)) + 1
            Dim tickIncrement As Single 'how wide one hour is, in pixels
            ' Dividing the usable width by hours gives, for example, (488 - 30) / 8 = 57.25 pixels
            ' per hour.
            tickIncrement = CSng((Me.Width - 2 * Margin) / (nTicks - 1))
            DrawSunkenLine(g, Margin, AxisTop, Me.Width - Margin, AxisTop)

            Dim state As Drawing2D.GraphicsState
            state = g.Save()
            g.TranslateTransform(Margin, AxisTop)
            Dim x As Single = 0
            Dim hour As Integer = m_startTime.Hour
            'avoid drawing a time text caption if it's too close to its neighbouring caption
            Dim prevCaptionEnd As Single = Single.MinValue
            'Give the text caption extra space when computing the end-point of the later one
            Const captionMargin As Integer = 5
            ' y is never assigned and stays 0, so each tick runs from the axis down 4 pixels.
            Dim y As Single
            For i As Integer = 0 To nTicks - 1
                'draw the unit mark for every hour
                g.DrawLine(SystemPens.ControlDark, x, y, x, y + TickerSize)
                'draw the text caption only if it won't be too close to the previous caption (or if it's first) 
                Dim captionSize As SizeF
                captionSize = g.MeasureString(TimeAsString(hour), Me.Font)
                ' prevCaptionEnd starts at Single.MinValue, so the first caption is always drawn.
                If x - captionSize.Width / 2 - captionMargin > prevCaptionEnd Then
                    g.DrawString(TimeAsString(hour), Me.Font, Brushes.Black, x - captionSize.Width / 2, 6)
                    prevCaptionEnd = x + captionSize.Width / 2
                End If
                x += tickIncrement
                ' hour can go past 23. TimeAsString wraps it.
                hour += textIncrement

            Next
            g.Restore(state)
            state = g.Save()
            ' Busy blocks are 5 pixels high and sit just above the axis.
            g.TranslateTransform(Margin, AxisTop - 6)


            'First draw time-sections that are interesting
            Dim busy As DictionaryEntry
            For Each busy In m_busyIntervals
                Dim fromDate As DateTime = DirectCast(busy.Key, DateTime)
                Dim toDate As DateTime = DirectCast(busy.Value, DateTime)
                Dim x1 As Single
                Dim x2 As Single
                x1 = FindX(fromDate)
                x2 = FindX(toDate)
                ' A block of a single point has zero length, and the minimum width keeps it from
                ' vanishing.
                Dim r As New RectangleF(x1, 0, Math.Max(x2 - x1, 0.5F), 5) 'always at least half a pixel wide
                Dim r2 As Rectangle = Rectangle.Round(r)

                g.FillRectangle(SystemBrushes.ControlLightLight, r2)
                ' The outline lies one pixel outside the fill on each side, so even a zero-width
                ' fill gets a visible frame.
                r2.Inflate(1, 1)
                g.DrawRectangle(SystemPens.ControlDark, r2)

            Next
            Dim warning As Icon = SystemIcons.Warning

            ' This adds to the translation already in effect rather than replacing it.
            g.TranslateTransform(Margin, -15 * 2)
            For Each dt As DateTime In m_checkMarks.Values
                x = FindX(dt)
                g.DrawIcon(warning, CInt(x), 0)
            Next


            ' Undoes both translations above.
            g.Restore(state)

            'Enclose the graphics state we're going to mess with inside a save/restore pair
            If m_points.Count > 0 Then
                state = g.Save()

                'Map the coordinate system to fix y orgin AxisTop and x origin Y margin
                g.TranslateTransform(Margin, AxisTop)

                ' FindX is relative to the left margin, which is why the origin was moved there.
                x = FindX(TimePoint(m_selectedIndex))
                Dim p As Pen
                ' focusTimer flips this flag while focused, so the arrow blinks between two
                ' shades.
                If m_emphasizeFocus Then
                    p = New Pen(Color.FromKnownColor(KnownColor.ControlDarkDark), 5)
                Else
                    p = New Pen(Color.FromKnownColor(KnownColor.ControlDark), 5)
                End If
                p.EndCap = Drawing2D.LineCap.ArrowAnchor
                ' Runs from the top of the control down to 6 pixels above the axis.
                g.DrawLine(p, x, -AxisTop, x, -4 - 2) 'don't overlap with the axis
                p.Dispose()
                g.Restore(state)
            End If
        End Sub

        Private Function TimeAsString(ByVal hour As Integer) As String
            ' For example, hour 25 shows as "1:00".
            Return (hour Mod 24).ToString("0") & ":00"
        End Function

        Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
            MyBase.OnResize(e)
            ' Every x position scales with the width, so the whole control must be redrawn.
            Me.Invalidate()
        End Sub

        'Return the X position at which the beginning of the time (0:00) would be drawn
        Private Function StartX() As Single
            Return Margin
        End Function

        'Return the X position at which the beginning of the time (24:00=0:00) would be drawn
        Private Function EndX() As Single
            Return Me.Width - Margin
        End Function

        'Return the X position at which given date&time (on whatever date) would be drawn
        Private Function FindX(ByVal dt As DateTime) As Single
            ' Gives the offset from the left margin, not a client x. For example, with 8:00 to
            ' 16:00 and a width of 488, 12:00 maps to 458 * 4 / 8 = 229. Times outside the range
            ' fall left of 0 or past the right end.
            Return (Me.Width - 2 * Margin) * (dt.ToOADate - m_startTime.ToOADate) / (m_endTime.ToOADate - m_startTime.ToOADate)
        End Function

        <System.ComponentModel.DefaultValue(0)> _
        Public Property SelectedIndex() As Integer
            Get
                Return m_selectedIndex
            End Get
            Set(ByVal Value As Integer)
                ' An unchanged value repaints nothing and raises no event.
                If Value = m_selectedIndex Then Return
                Dim prevIdx As Integer
                prevIdx = m_selectedIndex
                ' Out-of-range values are clamped. With no points, any value of 0 or more sets the
                ' index to -1.
                If Value >= m_points.Count Then
                    m_selectedIndex = m_points.Count - 1
                ElseIf Value < 0 Then
                    m_selectedIndex = 0
                Else
                    m_selectedIndex = Value
                End If
                ' Both strips are invalidated so the old arrow is erased and the new one drawn.
                InvalidateAtIndex(prevIdx)
                InvalidateAtIndex(m_selectedIndex)

                RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property TimePoints() As SortedList
            Get
                Return m_points
            End Get

            Set(ByVal Value As SortedList)
                m_points = Value
                ' Nothing is replaced by an empty list, so other members never see a null list.
                If Value Is Nothing Then m_points = New SortedList
                ' The selection is reset without raising SelectedIndexChanged.
                m_selectedIndex = 0
                'Set the graphical limits to what the points tell us (or 9:00--17:00 if there's no points)
                'rounded out to whole hours
                If m_points.Count > 0 Then
                    ' For example, a first point at 8:42 and a last point at 15:10 give a range of
                    ' 8:00 to 16:00.
                    m_startTime = TimePoint(0)
                    m_startTime = m_startTime.Date.AddHours(m_startTime.Hour)
                    m_endTime = TimePoint(m_points.Count - 1)
                    m_endTime = m_endTime.Date.AddHours(m_endTime.Hour + 1)
                Else
                    m_startTime = Today.AddHours(9)
                    m_endTime = Today.AddHours(17)
                End If
                ' Busy blocks depend on the new points and must be rebuilt before the repaint.
                CalculateBusyIntervals()
                Me.Invalidate()
            End Set
        End Property

        Private Function TimePoint(ByVal idx As Integer) As DateTime
            Return DirectCast(m_points.GetByIndex(idx), DateTime)
        End Function

        ''' <summary>
        ''' Merges consecutive points into busy blocks. A gap of exactly 3 minutes stays in the same
        ''' block. For example, 9:00, 9:02, 9:04 and 9:10 give 9:00–9:04 and 9:10–9:10.
        ''' </summary>
        Private Sub CalculateBusyIntervals()
            m_busyIntervals = New SortedList
            If m_points Is Nothing Then Return
            If m_points.Count = 0 Then Return

            Dim busyStartTime As DateTime = TimePoint(0)
            Dim lastTime As DateTime = TimePoint(0)
            For i As Integer = 1 To m_points.Count - 1
                Dim current As DateTime = TimePoint(i)
                'If the new time point is more than 3 minutes away start a new block
                If current.Subtract(lastTime).TotalMinutes > 3 Then
                    'Close old block, create a new one
                    m_busyIntervals.Add(busyStartTime, lastTime)
                    busyStartTime = current
                    lastTime = current
                Else
                    lastTime = current
                End If
            Next
            ' The last open block is closed after the loop.
            m_busyIntervals.Add(busyStartTime, lastTime)
        End Sub

        Public ReadOnly Property Minimum() As Integer
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property Maximum() As Integer
            Get
                If m_points Is Nothing Then Return 0
                ' Returns -1 when there are no points.
                Return m_points.Count - 1
            End Get
        End Property

        Private Sub InvalidateAtIndex(ByVal idx As Integer)
            If idx < 0 Then Return
            ' Skips indexes that do not match the current list, such as -1 or one left over from a
            ' previous list.
            If idx >= TimePoints.Count Then Return
            'Repaint the strip above the axis around the indicator of this point
            Me.Invalidate(New Rectangle(Margin + CInt(FindX(TimePoint(idx))) - 6, 0, 12, AxisTop))
        End Sub

        Private Sub TimeBar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
            ' Affect the index with page keys only, not up and down 
            ' to preserve the "Focus navigation" behaviour of the respective arrow keys.
            Select Case e.KeyCode
                ' The SelectedIndex setter clamps, so jumping past either end lands on the first
                ' or last point.
                Case Keys.PageUp
                    If e.Control Then
                        SelectedIndex -= 15
                    Else
                        SelectedIndex -= 5
                    End If
                Case Keys.PageDown
                    If e.Control Then
                        SelectedIndex += 15
                    Else
                        SelectedIndex += 5
                    End If
                Case Keys.Home
                    SelectedIndex = 0
                Case Keys.End
                    SelectedIndex = m_points.Count - 1
            End Select
        End Sub

        Private Sub TimeBar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
            If e.Button = MouseButtons.Left Then
                ' If the user clicks in our client area select the closest point
                ' and capture the mouse
                SelectedIndex = FindIndexAt(e.X)
                ' Capturing the mouse keeps MouseMove and MouseUp arriving while the pointer is
                ' dragged outside the control.
                Me.Capture = True
            End If
        End Sub

        Private Sub TimeBar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
            'Limit the response time to mouse down/move to minimize slugglishness
            Static lastMouseMove As DateTime = DateTime.MinValue
            If Me.Capture Then
                ' Selection updates at most once every 50 ms during a drag. The Static value is
                ' kept per control instance.
                If Now.Subtract(lastMouseMove).TotalMilliseconds > 50 Then
                    SelectedIndex = FindIndexAt(e.X)
                    lastMouseMove = Now
                End If
            End If
        End Sub

        Private Sub TimeBar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
            If Me.Capture Then
                ' MouseUp is not throttled, so the final drag position is always applied.
                SelectedIndex = FindIndexAt(e.X)
                Me.Capture = False
            End If

        End Sub

        'Return the index of point closest to the given mouse x coordinate
        Private Function FindIndexAt(ByVal mouseX As Integer) As Integer
            ' An empty list yields index 0.
            If m_points.Count = 0 Then Return 0
            Dim max As DateTime = TimePoint(0)
            Dim distance As Single
            Dim closestIndex As Integer = 0
            Dim minDistance As Single = Single.MaxValue
            'Find the index of the point closest to the mouse position
            For idx As Integer = 0 To m_points.Count - 1
                Dim pointX As Single = FindX(TimePoint(idx))
                ' Mouse x is in client coordinates, while FindX is margin-relative. Because of the
                ' strict comparison, a tie goes to the earlier point.
                distance = Math.Abs(mouseX - Margin - pointX)
                If distance < minDistance Then
                    closestIndex = idx
                    minDistance = distance
                End If
            Next
            Return closestIndex
        End Function

        Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
            ' The timer fires every 800 ms to blink the indicator while the control has focus.
            focusTimer.Start()
            m_emphasizeFocus = True
            RefreshPositionIndicator()
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
            focusTimer.Stop()
            m_emphasizeFocus = False
            RefreshPositionIndicator()
        End Sub

        Private Sub focusTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles focusTimer.Tick
            m_emphasizeFocus = Not m_emphasizeFocus
            RefreshPositionIndicator()
        End Sub

        Private Sub RefreshPositionIndicator()
            InvalidateAtIndex(SelectedIndex)
        End Sub

        ''' <summary>
        ''' Left and Right are taken here, before focus navigation, and returning True marks them
        ''' handled. Up and Down go on to the base class.
        ''' </summary>
        Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
            Select Case keyData
                Case Keys.Left
                    SelectedIndex -= 1
                    Return True
                Case Keys.Right
                    SelectedIndex += 1
                    Return True
                Case Keys.Up, Keys.Down
                    'Let Up and Down do the focus navigation
            End Select
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function
    End Class
End Namespace
