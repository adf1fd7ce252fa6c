' Draws a horizontal hour axis with a bar of busy intervals, coloured by productivity, plus date
' flags and a pointer on the selected time point, and lets the user pick a point or a range with
' the mouse or keyboard. TimePoints feeds everything: setting it recomputes the visible hour
' window in UpdateStartAndEndTime and the coloured runs in CalculateIntervals. FindX maps a time
' to a pixel and FindIndexAt maps a pixel back to the nearest showable point. Every selection
' change goes through SelectedIndexSet, which clamps the index, keeps or clears the range anchor,
' pans a zoomed window and raises SelectedIndexChanged. The flags m_isProgrammaticSelection,
' m_leftMouseButtonDown and m_forceSelectedIndexChange must be set before a call into
' SelectedIndexSet to take effect.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel


<DefaultEvent("SelectedIndexChanged")> _
Partial Public Class TimeBar
    ''' <summary>
    ''' Chooses which bar runs are drawn and which points navigation may land on; CanShow and
    ''' DrawIntervalsProtected read it.
    ''' </summary>
    Public Enum DisplayMode
        IgnoreProductivity = 0
        ShowProductiviteAndUnproductive
        ShowProductiveOnly
        ShowUnproductiveOnly
    End Enum

    ''' <summary>
    ''' One run of consecutive time points sharing a productivity value. The start time is the key
    ''' it is stored under in m_busyIntervals, and EndTime is the time of the run's last point, not
    ''' of the next point.
    ''' </summary>
    Private Class Interval
        Private _endTime As Date
        ''' <summary>
        ''' Nothing means the run's points carry no productivity value; drawing treats that as
        ''' neither productive nor unproductive.
        ''' </summary>
        Private _productive As Boolean? = Nothing

        Public Property EndTime() As Date
            Get
                Return _endTime
            End Get
            Set(ByVal Value As Date)
                _endTime = Value
            End Set
        End Property

        Public Property Productive() As Boolean?
            Get
                Return _productive
            End Get
            Set(ByVal Value As Boolean?)
                _productive = Value
            End Set
        End Property

        Public Sub New(ByVal endTime As Date)
            _endTime = endTime
        End Sub

        Public Sub New(ByVal productive As Boolean?)
            _productive = productive
        End Sub

        Public Sub New(ByVal endTime As Date, ByVal productive As Boolean?)
            _endTime = endTime
            _productive = productive
        End Sub

    End Class


#Region " Properties "
    ''' <summary>
    ''' The hour window mapped across the control's width. Outside a zoom it is recomputed from
    ''' points and flags; while zoomed in it is set by ZoomIntoSelection and panned by
    ''' SelectedIndexSet.
    ''' </summary>
    Dim m_startTime, m_endTime As DateTime
    ''' <summary>
    ''' Flag dates (keys) mapped to flag ids; SortedList keeps them in date order, so Flag(0) is the
    ''' earliest.
    ''' </summary>
    Private m_flags As SortedList
    ''' <summary>
    ''' Flag dates mapped to ARGB integers, read with the same date key as m_flags when a flag is
    ''' painted. Until FlagColors is set this field is Nothing.
    ''' </summary>
    Dim m_flagColors As SortedList
    Private m_nowShowing As DisplayMode = DisplayMode.IgnoreProductivity

    ''' <summary>
    ''' Each shown time point mapped to its productivity, where Nothing means unknown. Positions in
    ''' this list are the indexes that SelectedIndex and the selection anchor refer to.
    ''' </summary>
    Private m_points As SortedList(Of DateTime, Nullable(Of Boolean))

    ''' <summary>
    ''' Runs built from m_points by CalculateIntervals, keyed by run start time.
    ''' </summary>
    Private m_busyIntervals As SortedList(Of DateTime, Interval)


    Private m_leftMouseButtonDown As Boolean = False

    ''' <summary>
    ''' Index where a range selection was anchored; -1 means no range is active.
    ''' </summary>
    Private m_selectionStart As Integer = -1

    ''flag indicating whether selection is drawn at the moment
    Private m_selectionDrawn As Boolean = False

    ''' <summary>
    ''' Set around code-driven selection so SelectedIndexSet fires even when the index is unchanged
    ''' and treats the change as extending a range.
    ''' </summary>
    Private m_isProgrammaticSelection As Boolean = False

    ''' <summary>
    ''' One-shot flag: makes the next SelectedIndexSet fire even for an unchanged index, and is
    ''' cleared once it fires.
    ''' </summary>
    Private m_forceSelectedIndexChange As Boolean = False

    ''' <summary>
    ''' While True, UpdateStartAndEndTime leaves the window alone so the zoomed hours are not
    ''' replaced.
    ''' </summary>
    Private m_isZoomedIn As Boolean = False

    Private Const AxisTop As Integer = 30, BarHeight As Integer = 16, MarginX As Integer = 15, TickerSize As Integer = 4, ThePointerHeight As Integer = 5, ThePointerWidth As Integer = 5
    Private softcolor As Color = System.Drawing.Color.FromArgb(CType(255, Byte), CType(80, Byte), CType(160, Byte), CType(255, Byte))
    Private saturatedColor As Color = System.Drawing.Color.FromArgb(CType(255, Byte), CType(8, Byte), CType(64, Byte), CType(140, Byte))
    Private productiveSoftcolor As Color = Color.PaleGreen
    Private productiveSaturatedColor As Color = Color.Green
    Private unproductiveSoftcolor As Color = System.Drawing.Color.FromArgb(CType(255, Byte), CType(255, Byte), CType(80, Byte), CType(40, Byte))
    Private unproductiveSaturatedColor As Color = System.Drawing.Color.FromArgb(CType(255, Byte), CType(140, Byte), CType(32, Byte), CType(4, Byte))

    Private m_pointPen As Pen

    Private m_selectedIndex As Integer

    'flag indicating whether should frame focused item 
    Private m_emphasizeFocus As Boolean

    'an array of flags that is updated with every "paint" operation, used for quick hit testing
    Private m_flagsHitTest As ArrayList

    Public Event SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event FlagEnter(ByVal sender As Object, ByVal flag As Flag)
    Public Event FlagLeave(ByVal sender As Object, ByVal flag As Flag)
    Public Event OnFlagClicked(ByVal sender As Object, ByVal flag As Flag)
#End Region

    ''' <summary>
    ''' Init must run after InitializeComponent, which is expected to create focusTimer used by the
    ''' focus handlers.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Init()
    End Sub

    ''' <summary>
    ''' Sets double-buffered user painting and sets up empty point, flag and interval lists with a
    ''' default window of 9:00 to 17:00 today. m_flagColors is not created here.
    ''' </summary>
    Private Sub Init()

        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)

        Try
            m_emphasizeFocus = False

            m_startTime = Today.AddHours(9)
            m_endTime = Today.AddHours(17)
            m_pointPen = New Pen(Drawing.Color.FromKnownColor(KnownColor.ControlLight))
            m_pointPen.DashStyle = Drawing.Drawing2D.DashStyle.Solid
            m_pointPen.Width = 1
            m_points = New SortedList(Of DateTime, Nullable(Of Boolean))
            m_flags = New SortedList
            m_busyIntervals = New SortedList(Of DateTime, Interval)
        Catch ex As Exception
            Windows.Forms.MessageBox.Show("A problem occurred while initialising the TimeBar. That is rather odd." & vbCrLf & ex.Message, "TimeBar Init Error", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)

        End Try
    End Sub

    ''' <summary>
    ''' Any exception thrown while drawing is caught and discarded, so painting stops where it
    ''' failed and does not reach the caller.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        MyBase.OnPaint(e)

        Try
            DrawTimeAxisProtected(e.Graphics)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Draws a dark line with a light line one pixel below it, giving the axis a sunken look.
    ''' </summary>
    Private Sub DrawSunkenLineProtected(ByVal g As Graphics, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        g.DrawLine(SystemPens.ControlDark, x1, y1, x2, y2)
        g.DrawLine(SystemPens.ControlLight, x1, y1 + 1, x2, y2 + 1)
    End Sub

    ''' <summary>
    ''' Paints in layers: axis and hour labels, interval bar, flags, then pointer and selection.
    ''' Each section saves the Graphics state, translates to its origin and restores it, so later
    ''' sections start from untranslated coordinates.
    ''' </summary>
    Private Sub DrawTimeAxisProtected(ByVal g As Graphics)
        Dim i As Integer

        Dim dX As Single, dY As Single
        Dim state As System.Drawing.Drawing2D.GraphicsState
        Dim nTickerSpacing As Integer = 1
        Dim ts As TimeSpan = m_endTime.Subtract(m_startTime)
        ' One tick per hour including both ends. Example: 9:00 to 17:00 is 8 hours, giving 9
        ' ticks, with cells (Width - AxisTop)/8 wide; at Width 330 each cell is 37.5 px.
        Dim nCells As Integer = Math.Ceiling(ts.TotalHours) + 1

        Dim fCellWidth As Single = (Me.Width - AxisTop) / (nCells - 1)


        DrawSunkenLineProtected(g, MarginX, AxisTop, Me.Width - MarginX, AxisTop)

        state = g.Save()
        g.TranslateTransform(MarginX, AxisTop)

        '/ Draw the time markings'/'/'/'/'/'/'/'/'/'/'/'/'
        dX = 0
        Dim hour As Integer = m_startTime.Hour
        Dim leftBound As Single = Single.MinValue

        For i = 0 To nCells - 1
            g.DrawLine(SystemPens.ControlDark, dX, dY, dX, dY + TickerSize)
            Dim s As Drawing.SizeF = g.MeasureString(TimeAsString(hour), Font)
            ' A label is drawn only if its left edge clears the previous label's right edge by
            ' more than 5 px, so crowded hours are left unlabelled while their ticks stay.
            If dX - s.Width / 2 - 5 > leftBound Then
                g.DrawString(TimeAsString(hour), Font, Drawing.Brushes.Black, dX - s.Width / 2, 6)
                leftBound = dX + s.Width / 2
            End If
            dX = dX + fCellWidth
            hour = hour + nTickerSpacing
        Next

        g.Restore(state)
        state = g.Save()
        g.TranslateTransform(MarginX, 14)
        Dim rectBounds As RectangleF = New RectangleF(0, 0, Me.Width, BarHeight)
        If Me.Width = 0 Or rectBounds = Nothing Then
            rectBounds = New RectangleF(0, 0, 1, 1)

        End If
        Dim PrimaryGradientBrush As LinearGradientBrush
        Dim SecondaryGradientBrush As LinearGradientBrush
        ' Chooses gradients by mode; only the mode showing both productive and unproductive runs
        ' needs the second brush, which paints unproductive runs.
        Select Case m_nowShowing
            Case DisplayMode.IgnoreProductivity
                PrimaryGradientBrush = New LinearGradientBrush(rectBounds, softcolor, saturatedColor, Drawing.Drawing2D.LinearGradientMode.Vertical)
                SecondaryGradientBrush = Nothing
            Case DisplayMode.ShowProductiveOnly
                PrimaryGradientBrush = New LinearGradientBrush(rectBounds, productiveSoftcolor, productiveSaturatedColor, Drawing.Drawing2D.LinearGradientMode.Vertical)
                SecondaryGradientBrush = Nothing
            Case DisplayMode.ShowProductiviteAndUnproductive
                PrimaryGradientBrush = New LinearGradientBrush(rectBounds, productiveSoftcolor, productiveSaturatedColor, Drawing.Drawing2D.LinearGradientMode.Vertical)
                SecondaryGradientBrush = New LinearGradientBrush(rectBounds, unproductiveSoftcolor, unproductiveSaturatedColor, Drawing.Drawing2D.LinearGradientMode.Vertical)
            Case DisplayMode.ShowUnproductiveOnly
                PrimaryGradientBrush = New LinearGradientBrush(rectBounds, unproductiveSoftcolor, unproductiveSaturatedColor, Drawing.Drawing2D.LinearGradientMode.Vertical)
                SecondaryGradientBrush = Nothing
            Case Else
                PrimaryGradientBrush = New LinearGradientBrush(rectBounds, softcolor, saturatedColor, Drawing.Drawing2D.LinearGradientMode.Vertical)
                SecondaryGradientBrush = Nothing
        End Select
        DrawIntervalsProtected(g, m_busyIntervals, m_nowShowing, PrimaryGradientBrush, SecondaryGradientBrush)
        PrimaryGradientBrush.Dispose()
        If SecondaryGradientBrush IsNot Nothing Then SecondaryGradientBrush.Dispose()

        g.Restore(state)

        Dim dt As DateTime

        ' The hit-test list is rebuilt on every paint, so flag hovering and clicks always use the
        ' positions last drawn. Flag X is FindX plus MarginX because flags are drawn untranslated.
        m_flagsHitTest = New ArrayList
        For Each dt In m_flags.Keys
            Dim flag As New Flag
            flag.X = CInt(FindX(dt)) + MarginX
            flag.Y = 22
            flag.FlagDate = dt
            flag.FlagId = m_flags.Item(dt)
            flag.Color = Drawing.Color.FromArgb(CInt(m_flagColors.Item(dt)))
            flag.DrawFlag(g, False)
            m_flagsHitTest.Add(flag)
        Next

        If m_points.Count > 0 Then
            ' If the points list shrank below the stored index, the index is pulled to the last
            ' point and listeners are told, since the selection changed without SelectedIndexSet.
            If m_selectedIndex >= m_points.Count Then
                m_selectedIndex = m_points.Count - 1
                RaiseEvent SelectedIndexChanged(Me, New EventArgs())

            End If

            state = g.Save()
            g.TranslateTransform(MarginX, AxisTop)
            dX = FindX(m_points.Keys(m_selectedIndex))
            'draw top part
            Dim vpointerPen As Pen
            ' focusTimer toggles m_emphasizeFocus while focused, so the pointer alternates between
            ' blue and orange.
            If m_emphasizeFocus Then
                vpointerPen = New Pen(Color.Blue, 5.0F)
            Else


                vpointerPen = New Pen(Color.Orange, 5.0F)

            End If

            vpointerPen.EndCap = LineCap.ArrowAnchor

            g.DrawLine(vpointerPen, dX, -20, dX, -15)
            vpointerPen.Dispose()

            If Me.Focused Then
                'draw bottom part
                Const ellipseHeight As Single = 2
                Dim ellipsePen As New Pen(Color.Black, 2)
                ellipsePen.DashStyle = DashStyle.Dot
                g.DrawRectangle(ellipsePen, dX - ThePointerWidth - ThePointerHeight, -16 + ellipseHeight, ThePointerWidth * 4, -15)
                ellipsePen.Dispose()

            End If

            g.Restore(state)
        End If


        ' A range is drawn only when an anchor exists and differs from the selection;
        ' m_selectionDrawn records this so MouseUp can tell a drawn range from a plain click.
        If (m_selectionStart <> -1) AndAlso (m_selectedIndex <> -1) AndAlso (m_selectionStart <> m_selectedIndex) Then

            DrawSelection(g)
            m_selectionDrawn = True
        Else
            m_selectionDrawn = False
        End If


    End Sub

    ''' <summary>
    ''' In single-kind modes, runs of the opposite kind are skipped and runs with no productivity
    ''' value are still drawn. Coordinates are relative to the bar origin set by the caller.
    ''' </summary>
    Private Sub DrawIntervalsProtected(ByVal g As Graphics, ByVal busyIntervals As SortedList(Of DateTime, Interval), ByVal nowShowing As DisplayMode, ByVal lgbPrimary As LinearGradientBrush, ByVal lgbSecondary As LinearGradientBrush)
        For Each pair As KeyValuePair(Of DateTime, Interval) In busyIntervals
            If nowShowing = DisplayMode.ShowProductiveOnly Then

                If pair.Value.Productive.HasValue AndAlso Not pair.Value.Productive.Value Then
                    Continue For
                End If
            End If
            If nowShowing = DisplayMode.ShowUnproductiveOnly Then
                If pair.Value.Productive.HasValue AndAlso pair.Value.Productive.Value Then
                    Continue For
                End If
            End If
            'draw the productive intervals in a soft color.
            Dim startTime As DateTime = pair.Key
            Dim endTime As DateTime = pair.Value.EndTime
            Dim x1 As Single = FindX(startTime)
            Dim x2 As Single = FindX(endTime)

            ' A run of one point has equal start and end, so the width is raised to at least 1 px
            ' to keep it visible.
            Dim intervalRect As Rectangle = System.Drawing.Rectangle.Round(New RectangleF(x1, 0, Math.Max(x2 - x1, 1), BarHeight))
            If nowShowing = DisplayMode.ShowProductiviteAndUnproductive AndAlso pair.Value.Productive.HasValue AndAlso Not pair.Value.Productive.Value Then
                g.FillRectangle(lgbSecondary, intervalRect)
            Else
                g.FillRectangle(lgbPrimary, intervalRect)
            End If

            intervalRect.Inflate(1, 1)

        Next
    End Sub

    ''' <summary>
    ''' Fills a translucent rectangle between the anchor and selected point. Indexes are first
    ''' clamped to the last point in case the list shrank. Adding 13 and widening by 4 makes the box
    ''' run from MarginX - 2 px left of the first point to MarginX + 2 px right of the second,
    ''' covering the bar.
    ''' </summary>
    Private Sub DrawSelection(ByVal g As Graphics)

        If m_selectedIndex >= m_points.Keys.Count Then
            m_selectedIndex = m_points.Keys.Count - 1
        End If

        If (m_selectionStart >= m_points.Keys.Count) Then
            m_selectionStart = m_points.Keys.Count - 1
        End If
        Dim x1 As Single, x2 As Single

        x1 = FindX(m_points.Keys(m_selectionStart))
        x2 = FindX(m_points.Keys(m_selectedIndex))
        ' The anchor may lie to the right of the selection, so the two ends are ordered before the
        ' width is computed.
        If x1 > x2 Then
            Swap(x1, x2)
        End If
        x1 = x1 + 13
        x2 = x2 + 13

        g.CompositingMode = CompositingMode.SourceOver

        Dim selectionColor As Color
        selectionColor = SystemColors.ActiveCaption
        Dim selectionPen As New Pen(Color.FromArgb(255, selectionColor.R, selectionColor.G, selectionColor.B))
        g.DrawRectangle(selectionPen, x1, 13, x2 - x1 + 4, 17)
        selectionPen.Dispose()

        Dim fillBrush As New SolidBrush(Color.FromArgb(100, selectionColor.R, selectionColor.G, selectionColor.B))
        g.FillRectangle(fillBrush, x1, 13, x2 - x1 + 4, 17)
        fillBrush.Dispose()
    End Sub

    Public Sub Swap(ByRef x1 As Single, ByRef x2 As Single)
        Dim t As Single
        t = x1
        x1 = x2
        x2 = t
    End Sub


    ''' <summary>
    ''' For 12-hour cultures, whose short pattern contains "tt", the minutes part is removed so
    ''' labels show only hour and designator; for example "h:mm tt" becomes "h tt". Other cultures
    ''' get the full short time.
    ''' </summary>
    Private Function TimeAsString(ByVal hour As Integer) As String

        Dim shortPattern As String = Application.CurrentCulture.DateTimeFormat.ShortTimePattern
        Dim dt As DateTime = Today.AddHours(hour)
        If shortPattern.Contains("tt") Then
            Dim pattern As String = shortPattern.Replace(":" + "mm", "").Replace("." + "mm", "")
            Return dt.ToString(pattern, Application.CurrentCulture)
        End If
        Return dt.ToShortTimeString
    End Function

    ''' <summary>
    ''' Every x position scales with Width, so a resize repaints everything.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Linear map from the window to 0..(Width - AxisTop), using OLE dates as fractional days.
    ''' Example: window 9:00 to 17:00, Width 330, time 13:00 gives 300 * 4/8 = 150. Times outside
    ''' the window give values below 0 or above the width.
    ''' </summary>
    Private Function FindX(ByVal dt As DateTime) As Single
        FindX = (Me.Width - AxisTop) * (dt.ToOADate() - m_startTime.ToOADate()) / (m_endTime.ToOADate() - m_startTime.ToOADate())
    End Function

    ''' <summary>
    ''' Returns DateTime.MinValue when there are no points.
    ''' </summary>
    Public Property SelectedTime() As DateTime
        Get
            If (m_points Is Nothing) OrElse (m_points.Count = 0) Then
                Return DateTime.MinValue
            Else
                Return m_points.Keys(m_selectedIndex)
            End If
        End Get
        Set(ByVal value As DateTime)

            ' Marks the change as code-driven so SelectedIndexSet fires even when the index stays
            ' the same; the anchor is cleared afterwards so no range remains.
            Me.m_isProgrammaticSelection = True
            Dim idx As Integer = m_points.IndexOfKey(value)

            ' Keys are sorted, so distance to the wanted time falls and then rises; the loop stops
            ' at the first point that is no closer. Example: points 9:00, 9:05, 9:10 and value
            ' 9:06 give distances 6, 1 and 4 minutes, so index 1 is chosen. On a tie the earlier
            ' point wins.
            If idx < 0 Then
                Dim diffTicks As Double = Double.MaxValue
                idx = 0
                For i As Integer = 0 To m_points.Count - 1
                    Dim curDiff As Double = Math.Abs(m_points.Keys(i).Subtract(value).Ticks)
                    If curDiff >= diffTicks Then
                        Exit For
                    Else
                        diffTicks = curDiff
                        idx = i
                    End If
                Next
            End If

            Me.SelectedIndexSet = idx
            m_isProgrammaticSelection = False

            m_selectionStart = -1

            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' A selection change extends a range when made by code, while the left button is held, or
    ''' while Shift is down.
    ''' </summary>
    Private ReadOnly Property IsSelectingRange() As Boolean
        Get
            Return Me.m_isProgrammaticSelection OrElse Me.m_leftMouseButtonDown OrElse ((Control.ModifierKeys And Keys.Shift) <> 0)
        End Get
    End Property

    <DefaultValue(0)> _
    Public ReadOnly Property SelectedIndex() As Integer
        Get
            ' Reports -1 for an empty list even though the stored index may differ.
            If m_points.Count = 0 Then
                Return -1
            Else
                Return m_selectedIndex
            End If
        End Get
    End Property

    Private WriteOnly Property SelectedIndexSet() As Integer
        Set(ByVal Value As Integer)
            ' Skips unchanged indexes unless forced or code-driven, so repeated seeks to the same
            ' point still notify listeners when asked to.
            If (Value <> m_selectedIndex) OrElse m_forceSelectedIndexChange OrElse Me.m_isProgrammaticSelection Then


                Dim prevSelected As Integer = m_selectedIndex
                ' Clamps to the valid range: too large goes to the last point and negative goes to
                ' 0.
                If Value >= TimePoints.Count Then
                    m_selectedIndex = TimePoints.Count - 1
                ElseIf Value < 0 Then
                    m_selectedIndex = 0
                Else
                    m_selectedIndex = Value
                End If

                ' Outside range mode the anchor is dropped. In range mode the first change anchors
                ' at the previously selected index and later changes keep that anchor.
                If Not Me.IsSelectingRange Then
                    m_selectionStart = -1
                Else
                    If m_selectionStart = -1 Then
                        m_selectionStart = prevSelected

                    End If
                End If

                ' When zoomed, the window is shifted by whole hours so the new point lands inside
                ' it. Example: window 10:00 to 11:00 and selected 11:20 gives a 20-minute
                ' overshoot, rounded up to 1 hour, giving 11:00 to 12:00.
                If Me.m_isZoomedIn Then
                    'what we are going to do now may change 
                    'm_startTime and m_endTime and then 
                    'render the timebar invalid
                    If m_points.Keys(Me.m_selectedIndex) > m_endTime Then

                        Dim dt As DateTime = m_points.Keys(Me.m_selectedIndex)
                        Dim diff As TimeSpan = dt.Subtract(m_endTime)

                        Dim nrOfHourstoAdd As Integer = Math.Ceiling(diff.TotalHours)
                        m_startTime = m_startTime.AddHours(nrOfHourstoAdd)
                        m_endTime = m_endTime.AddHours(nrOfHourstoAdd)
                    ElseIf m_points.Keys(Me.m_selectedIndex) < m_startTime Then
                        Dim diff As TimeSpan = m_startTime.Subtract(m_points.Keys(Me.m_selectedIndex))
                        Dim nrOfHourstoSubtract As Integer = Math.Ceiling(diff.TotalHours)
                        m_startTime = m_startTime.AddHours(-nrOfHourstoSubtract)
                        m_endTime = m_endTime.AddHours(-nrOfHourstoSubtract)

                    End If
                End If

                Me.Invalidate()
                RaiseEvent SelectedIndexChanged(Me, System.EventArgs.Empty)
                m_forceSelectedIndexChange = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decides whether navigation may stop on a point. Both show-all modes accept every index, and
    ''' out-of-range indexes are accepted so that SelectedIndexSet can clamp them. In single-kind
    ''' modes only points of that kind pass; a point with no value compares to Nothing and is
    ''' rejected.
    ''' </summary>
    Private Function CanShow(ByVal index As Integer) As Boolean
        If m_nowShowing = DisplayMode.IgnoreProductivity OrElse m_nowShowing = DisplayMode.ShowProductiviteAndUnproductive Then
            Return True
        End If
        If index < 0 Then
            Return True
        End If

        If TimePoints Is Nothing OrElse TimePoints.Count = 0 OrElse TimePoints.Count - 1 < index Then
            Return True
        End If
        If (m_nowShowing = DisplayMode.ShowUnproductiveOnly AndAlso m_points.Values(index) = False) OrElse (m_nowShowing = DisplayMode.ShowProductiveOnly AndAlso m_points.Values(index) = True) Then
            Return True
        End If
        Return False
    End Function

    Public Function FirstImage() As Integer
        Return SeekAtIndex(0, +1)
    End Function

    Public Function LastImage() As Integer
        Return SeekAtIndex(m_points.Count - 1, -1)
    End Function

    Public Function NextImage() As Integer
        Return MoveImage(1)
    End Function

    Public Function PreviousImage() As Integer
        ' Crawls backward so that if the target is hidden, the nearest showable point below it is
        ' taken.
        Return MoveImage(-1, -1)
    End Function

    Public Function MoveImage(ByVal SkipNumberOfFrames As Integer) As Integer
        Return MoveImage(SkipNumberOfFrames, 1)
    End Function

    ''' <summary>
    ''' Targets current index plus the skip, then crawls in the given direction past hidden points.
    ''' At the last point, moving forward targets Count, which CanShow accepts and SelectedIndexSet
    ''' clamps back to the last point, so forward moves do not wrap.
    ''' </summary>
    Public Function MoveImage(ByVal SkipNumberOfFrames As Integer, ByVal crawlToSeek As Integer) As Integer
        Return SeekAtIndex(SelectedIndex + SkipNumberOfFrames, crawlToSeek)
    End Function

    ''' <summary>
    ''' Walks from indexToSeek in the direction of crawlToSeek until CanShow accepts an index,
    ''' wrapping at either end; if no point is showable it stops back at indexToSeek. It then
    ''' forces SelectedIndexChanged even when the index is unchanged.
    ''' </summary>
    Public Function SeekAtIndex(ByVal indexToSeek As Integer, ByVal crawlToSeek As Integer) As Integer
        Dim steps As Integer = 0
        While Not CanShow(indexToSeek) AndAlso steps < Me.m_points.Count
            indexToSeek = indexToSeek + crawlToSeek
            steps = steps + 1

            If crawlToSeek > 0 And indexToSeek >= Me.m_points.Count Then
                indexToSeek = 0
            ElseIf crawlToSeek < 0 And indexToSeek < 0 Then
                indexToSeek = Me.m_points.Count - 1
            End If

        End While
        m_forceSelectedIndexChange = True
        Me.SelectedIndexSet = indexToSeek
        Return m_selectedIndex
    End Function

    ''' <summary>
    ''' -1 when no range is active.
    ''' </summary>
    Public ReadOnly Property SelectionStartIndex() As Integer
        Get
            Return m_selectionStart
        End Get
    End Property

    Public ReadOnly Property SelectedActivityCount() As Integer
        Get
            ' Inclusive count of points between anchor and selection. Example: anchor 2 and
            ' selection 5 give 4. Without an anchor the single selected point counts.
            If m_selectionStart = -1 Then
                Return 1
            End If
            Return Math.Abs(m_selectedIndex - m_selectionStart) + 1
        End Get
    End Property

    ''' <summary>
    ''' Nothing is replaced by an empty list. Flags widen the visible window, so it is recomputed.
    ''' </summary>
    Public Property Flags() As SortedList
        Get
            Return m_flags
        End Get
        Set(ByVal Value As SortedList)
            If Not Value Is Nothing Then
                m_flags = Value
            Else
                m_flags = New SortedList
            End If
            UpdateStartAndEndTime()
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Colours do not affect layout, so only a repaint is needed.
    ''' </summary>
    Public Property FlagColors() As SortedList
        Get
            Return m_flagColors
        End Get
        Set(ByVal Value As SortedList)
            If Not Value Is Nothing Then
                m_flagColors = Value
            Else
                m_flagColors = New SortedList
            End If
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the runs with default granularity and returns to single-colour drawing.
    ''' </summary>
    Public Sub HideProductivity()
        m_nowShowing = DisplayMode.IgnoreProductivity
        m_busyIntervals = CalculateIntervals(m_points)
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Runs already carry productivity, so switching the mode only needs a repaint.
    ''' </summary>
    Public Sub ShowProductivity(ByVal displayMode As DisplayMode)
        m_nowShowing = displayMode

        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Setting the time points that should be shown.
    ''' </summary>
    ''' <value>The time points.</value>
    ''' <remarks></remarks>
    Public Property TimePoints() As SortedList(Of DateTime, Nullable(Of Boolean))
        Get
            Return m_points
        End Get
        Set(ByVal value As SortedList(Of DateTime, Nullable(Of Boolean)))
            ' New points always reset the display mode and recompute runs and the window. An empty
            ' or Nothing list makes the control unselectable and sets the index to -1.
            m_points = value

            If value Is Nothing OrElse value.Count = 0 Then

                m_points = New SortedList(Of DateTime, Nullable(Of Boolean))

                Me.SetStyle(ControlStyles.Selectable, False)
                m_selectedIndex = -1
            Else
                Me.SetStyle(ControlStyles.Selectable, True)

                ' With MaintainSelection on, the old index and anchor survive a new list. They are
                ' clamped below and listeners notified if they fell off the end; for example index
                ' 7 with a new list of 5 becomes 4. An anchor of -1 stays -1 under Math.Min.
                If Not m_maintainSelection OrElse m_selectedIndex < 0 Then
                    m_selectedIndex = 0
                End If
            End If
            If Not m_maintainSelection Then
                m_selectionStart = -1
            End If
            UpdateStartAndEndTime()

            m_nowShowing = DisplayMode.IgnoreProductivity
            m_busyIntervals = CalculateIntervals(m_points)

            If m_maintainSelection Then
                If m_selectionStart >= m_points.Count OrElse m_selectedIndex >= m_points.Count Then
                    m_selectionStart = Math.Min(m_selectionStart, m_points.Count - 1)
                    m_selectedIndex = Math.Min(m_selectedIndex, m_points.Count - 1)
                    'raise an SelectedIndexChanged
                    RaiseEvent SelectedIndexChanged(Me, New EventArgs())
                End If
            End If
            Me.Invalidate()
        End Set
    End Property

    Dim m_maintainSelection As Boolean
    Public Property MaintainSelection() As Boolean
        Get
            Return m_maintainSelection
        End Get
        Set(ByVal value As Boolean)
            m_maintainSelection = value
        End Set
    End Property

    ''' <summary>
    ''' Spans the earliest and latest of all points and flags, widened to whole hours. Example:
    ''' points 9:40 to 14:10 give 9:00 to 15:00; an end exactly on 14:00 still becomes 15:00. With
    ''' neither points nor flags, the window falls back to 9:00 to 17:00 today.
    ''' </summary>
    Private Sub UpdateStartAndEndTime()
        If m_isZoomedIn Then
            Return
        End If
        m_startTime = DateTime.MaxValue
        m_endTime = DateTime.MinValue
        If (Not m_points Is Nothing) AndAlso (m_points.Count > 0) Then


            m_startTime = m_points.Keys(0)
            m_endTime = m_points.Keys(m_points.Count - 1)
        End If

        If (Not m_flags Is Nothing) AndAlso (m_flags.Count > 0) Then
            m_startTime = Min(Flag(0), m_startTime)
            m_endTime = Max(Flag(m_flags.Count - 1), m_endTime)
        End If


        If m_startTime <> Date.MaxValue Then
            m_startTime = m_startTime.Date.AddHours(m_startTime.Hour)

            m_endTime = m_endTime.Date.AddHours(m_endTime.Hour + 1)

        Else
            m_startTime = Today.AddHours(9)
            m_endTime = Today.AddHours(17)

        End If

    End Sub

    Private Function Min(ByVal dt1 As DateTime, ByVal dt2 As DateTime) As DateTime
        If dt1 < dt2 Then
            Return dt1
        Else
            Return dt2
        End If
    End Function

    Private Function Max(ByVal dt1 As DateTime, ByVal dt2 As DateTime) As DateTime
        If dt1 > dt2 Then
            Return dt1
        Else
            Return dt2
        End If
    End Function

    ''' <summary>
    ''' Returns the date of the flag at a sorted position, so 0 is the earliest and Count-1 the
    ''' latest.
    ''' </summary>
    Private Function Flag(ByVal idx As Integer) As DateTime
        Return DirectCast(m_flags.GetKey(idx), DateTime)

    End Function

    ''' <summary>
    ''' Calculates the Intervals from the TimePoints
    ''' </summary>
    ''' <param name="timePoints">The time points.</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' An interval ends where the productivity of two
    ''' consecutive time points differs or where the time difference
    ''' between two consecutive time points is larger than
    ''' the given granularity.
    ''' </remarks>
    Private Function CalculateIntervals(ByVal timePoints As SortedList(Of DateTime, Nullable(Of Boolean)), Optional ByVal granularitySeconds As Integer = 180) As SortedList(Of DateTime, Interval)
        Dim busyIntervals As SortedList(Of DateTime, Interval) = New SortedList(Of DateTime, Interval)
        If timePoints Is Nothing OrElse timePoints.Count = 0 Then
            Return busyIntervals
        End If

        ' Walks the points in order and closes the current run before a point that changes
        ' productivity or follows a gap larger than granularitySeconds. Example with 180 s: 10:00
        ' P, 10:02 P, 10:10 P, 10:11 U give runs 10:00-10:02 P, 10:10-10:10 P and 10:11-10:11 U.
        Dim intervalStartTime As DateTime = timePoints.Keys(0)
        Dim previousTime As DateTime = timePoints.Keys(0)

        Dim summaryInterval As Interval
        Dim previousProductive As Nullable(Of Boolean) = timePoints.Values(0)

        For i As Integer = 0 To timePoints.Count - 1
            Dim currentTime As DateTime = timePoints.Keys(i)
            Dim currentProductivity As Nullable(Of Boolean) = timePoints(currentTime)

            ' On the first pass the point is compared with itself, so nothing splits there. If
            ' either value is Nothing the inequality is Nothing and does not split, so a switch to
            ' or from unknown productivity alone starts no new run.
            If currentProductivity <> previousProductive OrElse currentTime.Subtract(previousTime).TotalSeconds > granularitySeconds Then
                summaryInterval = New Interval(previousTime, previousProductive)
                busyIntervals.Add(intervalStartTime, summaryInterval)
                intervalStartTime = currentTime
                previousTime = currentTime

                previousProductive = currentProductivity
            Else
                previousTime = currentTime
                previousProductive = currentProductivity
            End If
        Next
        ' Closes the last open run; for a non-empty list at least one run is always added.
        summaryInterval = New Interval(previousTime, previousProductive)
        busyIntervals.Add(intervalStartTime, summaryInterval)
        Return busyIntervals
    End Function

    ''' <summary>
    ''' Last valid index; an empty list also gives -1.
    ''' </summary>
    Public ReadOnly Property Maximum() As Integer
        Get
            If m_points Is Nothing Then
                Return -1
            Else
                Return m_points.Count - 1
            End If

        End Get
    End Property

    ''' <summary>
    ''' Invalidates only a strip around the pointer, ThePointerWidth + 1 px each side from the top
    ''' down to the axis, so focus blinking repaints little.
    ''' </summary>
    Private Sub InvalidateAtIndex(ByVal idx As Integer)

        If idx >= 0 AndAlso idx < TimePoints.Count Then
            Dim x As Integer = FindX(m_points.Keys(idx))
            Invalidate(New Rectangle(MarginX + x - (ThePointerWidth + 1), 0, ThePointerWidth * 2 + 2, AxisTop))
        End If
    End Sub

    'this method is being invoked when the control has focus and Left/Right/Up/Down/PageDown/PageUp/Home/End keys are pressed.
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If ProcessManualMovement(keyData) Then
            Return True
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
    Public Sub TimeBar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ProcessManualMovement(e.KeyData)
    End Sub

    ''' <summary>
    ''' Returns True when the key changed the selection. Ctrl held alone is ignored. Shift is not
    ''' tested here: IsKeyPressed compares only the key code, and IsSelectingRange reads Shift, so
    ''' Shift+arrow extends a range.
    ''' </summary>
    Public Function ProcessManualMovement(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = (Keys.Control + Keys.ControlKey) Then
            Return False
        End If
        If TimePoints.Count = 0 Then
            Return False
        End If
        If IsKeyPressed(keyData, Keys.Left) Then
            Me.PreviousImage()
        ElseIf IsKeyPressed(keyData, Keys.Right) Then
            Me.NextImage()
        ElseIf IsKeyPressed(keyData, Keys.PageUp) Then
            m_forceSelectedIndexChange = True
            If IsKeyPressed(keyData, Keys.Control) Then
                Me.MoveImage(-15, -1)

            Else
                Me.MoveImage(-5, -1)
            End If
        ElseIf IsKeyPressed(keyData, Keys.PageDown) Then
            m_forceSelectedIndexChange = True
            If IsKeyPressed(keyData, Keys.Control) Then
                Me.MoveImage(15)
            Else
                Me.MoveImage(5)
            End If
        ElseIf IsKeyPressed(keyData, Keys.Home) Then
            m_forceSelectedIndexChange = True
            Me.FirstImage()
        ElseIf IsKeyPressed(keyData, Keys.End) Then
            m_forceSelectedIndexChange = True
            Me.LastImage()
        ElseIf IsKeyPressed(keyData, Keys.Control) AndAlso IsKeyPressed(keyData, Keys.A) Then
            SelectAll()
        Else
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Modifier targets are tested bit by bit, so Ctrl+PageUp counts as Ctrl. Plain keys compare
    ''' only the key-code part, so modifiers held with them do not block a match.
    ''' </summary>
    Private Function IsKeyPressed(ByVal pressedKey As Keys, ByVal keyToCheckFor As Keys) As Boolean
        If (keyToCheckFor And Keys.Modifiers) <> Keys.None Then
            Return ((pressedKey And keyToCheckFor) = keyToCheckFor)
        Else
            Return ((pressedKey And Keys.KeyCode) = keyToCheckFor)
        End If
    End Function

    ''' <summary>
    ''' Anchors at the first point and selects the last; the code-driven flag makes SelectedIndexSet
    ''' keep the anchor at 0.
    ''' </summary>
    Public Sub SelectAll()
        If m_points.Count > 0 Then
            m_isProgrammaticSelection = True
            m_selectionStart = 0
            Me.SelectedIndexSet = m_points.Count - 1
            m_isProgrammaticSelection = False
            Me.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Sets the window to whole hours covering the range, or the single selected point. Example:
    ''' anchor 10:25 and selection 12:40 give 10:00 to 13:00. It expects at least one point, since
    ''' SelectedIndex is -1 otherwise.
    ''' </summary>
    Public Sub ZoomIntoSelection()
        If SelectionStartIndex = -1 Then
            m_startTime = m_points.Keys(SelectedIndex)
        Else
            m_startTime = m_points.Keys(SelectionStartIndex)
        End If

        m_endTime = m_points.Keys(SelectedIndex)
        If m_startTime > m_endTime Then
            Dim t As DateTime
            t = m_startTime
            m_startTime = m_endTime
            m_endTime = t
        End If
        m_startTime = New DateTime(m_startTime.Year, m_startTime.Month, m_startTime.Day, m_startTime.Hour, 0, 0)

        m_endTime = New DateTime(m_endTime.Year, m_endTime.Month, m_endTime.Day, m_endTime.Hour, 0, 0)
        m_endTime = m_endTime.AddHours(1)
        m_isZoomedIn = True
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Clearing the zoom flag first lets UpdateStartAndEndTime recompute the full window.
    ''' </summary>
    Public Sub ZoomOut()
        m_isZoomedIn = False
        UpdateStartAndEndTime()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' True only when the window spans more than one hour, since a zoom never goes below one whole
    ''' hour.
    ''' </summary>
    Public Function CanZoomIn() As Boolean
        If TimePoints.Count > 0 Then
            Dim ts As TimeSpan = m_endTime.Subtract(m_startTime)

            If ts.TotalHours > 1 Then
                Return True
            Else
                Return False
            End If
        Else

            Return False
        End If
    End Function

    Public Function IsZoomedIn() As Boolean
        Return m_isZoomedIn
    End Function

    ''' <summary>
    ''' A plain click anchors the range at the clicked point. With Shift held the existing anchor is
    ''' kept, or the previous selection becomes the anchor. Capturing the mouse sends later moves
    ''' here, which drag the selection.
    ''' </summary>
    Private Sub TimeBar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If (e.Button = MouseButtons.Left) Then
            m_leftMouseButtonDown = True
            Me.Capture = True
            Dim idx As Integer = FindIndexAt(e.X)
            If idx <> -1 AndAlso (System.Windows.Forms.Control.ModifierKeys And Keys.Shift) = 0 Then

                If m_selectionStart <> -1 AndAlso idx = SelectedIndex Then
                    Me.Invalidate()
                    SelectedIndexSet = idx

                    m_selectionStart = m_selectedIndex
                End If

                m_selectionStart = idx
            End If


            SelectedIndexSet = idx
            ' A click on a flag raises OnFlagClicked and releases capture so the click does not
            ' start a drag.
            FlagTest(e)

        End If
    End Sub
    Private Sub FlagTest(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim flag As Flag = HitTestFlag(e.X, e.Y)
        If Not flag Is Nothing Then
            RaiseEvent OnFlagClicked(Me, flag)
            Me.Capture = False
            m_leftMouseButtonDown = False
            Dim g As Graphics = Me.CreateGraphics()
            flag.DrawFlag(g, False)
            g.Dispose()
        End If
    End Sub

    Private Sub TimeBar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' Static across calls: while dragging, selection updates are limited to one every 50 ms.
        Static mouseMoveTime As DateTime = DateTime.MinValue
        If e.Button <> MouseButtons.Right Then
            If Me.Capture Then
                If Now.Subtract(mouseMoveTime).TotalMilliseconds > 50 Then
                    Dim idx As Integer = FindIndexAt(e.X)
                    Me.SeekAtIndex(idx, 1)
                    mouseMoveTime = Now
                    Return
                End If
            End If
            ' Without capture the mouse only tracks flag hovering. Flags are redrawn directly on a
            ' new Graphics instead of invalidating the control, with FlagLeave raised for flags
            ' the cursor has left and FlagEnter for a newly hovered one.
            If Not Me.Capture Then

                If Not m_flagsHitTest Is Nothing Then
                    Dim flag As Flag = HitTestFlag(e.X, e.Y)

                    For Each curFlag As Flag In m_flagsHitTest
                        If curFlag.Hovered AndAlso curFlag IsNot flag Then
                            Dim g As Graphics = Me.CreateGraphics()

                            curFlag.DrawFlag(g, False)
                            g.Dispose()
                            RaiseEvent FlagLeave(Me, curFlag)
                        End If
                    Next
                    If Not flag Is Nothing AndAlso Not flag.Hovered Then

                        Dim g As Graphics = Me.CreateGraphics()
                        flag.DrawFlag(g, True)
                        g.Dispose()
                        RaiseEvent FlagEnter(Me, flag)

                    End If
                End If
            End If

        End If
    End Sub

    Private Sub TimeBar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        ' Seeks to the point under the cursor on release, which also fires SelectedIndexChanged.
        If e.Button <> System.Windows.Forms.MouseButtons.Left AndAlso Not Me.Capture Then Return
        Dim newIndex As Integer = FindIndexAt(e.X)
        SeekAtIndex(newIndex, 1)

        Me.Capture = False
        m_leftMouseButtonDown = False

        ' Releasing on the anchor after a range was drawn collapses the range to the single point.
        If (Me.SelectedIndex = m_selectionStart) AndAlso Me.m_selectionDrawn Then
            m_selectionDrawn = False
            m_selectionStart = -1

            Me.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Returns the first flag in date order whose HitTest accepts the point, or Nothing.
    ''' </summary>
    Private Function HitTestFlag(ByVal x As Integer, ByVal y As Integer) As Flag
        If m_flagsHitTest Is Nothing Then
            Return Nothing
        Else
            Dim flag As Flag
            For Each flag In m_flagsHitTest
                If flag.HitTest(x, y) Then
                    Return flag
                End If
            Next

        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Finds the index of the ScreenShot according to mouse X
    ''' </summary>
    ''' <param name="mouseX">mouse X</param>
    ''' <returns>The ScreenshotIndex</returns>
    ''' <remarks></remarks>
    Private Function FindIndexAt(ByVal mouseX As Integer) As Integer
        ' Picks the showable point nearest the cursor. MarginX is subtracted so the cursor matches
        ' FindX coordinates. Ties keep the lower index, and if no point is showable the result is
        ' 0.
        If m_points.Count = 0 Then
            Return -1
        End If
        Dim idx As Integer = 0

        Dim minDiff As Single = Single.MaxValue
        Dim diff As Single

        For i As Integer = 0 To m_points.Count - 1
            If CanShow(i) Then
                Dim xpos As Single = FindX(m_points.Keys(i))
                diff = Math.Abs((mouseX - MarginX) - xpos)
                If diff < minDiff Then
                    idx = i
                    minDiff = diff
                End If
            End If
        Next

        Return idx
    End Function

    ''' <summary>
    ''' Starts the blink timer and shows the emphasized pointer at once.
    ''' </summary>
    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        MyBase.OnGotFocus(e)
        focusTimer.Start()
        m_emphasizeFocus = True
        RefreshPositionIndicator()
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        MyBase.OnLostFocus(e)
        focusTimer.Stop()
        m_emphasizeFocus = False
        ' A disabled control is not repainted here.
        If Me.Enabled Then
            RefreshPositionIndicator()
        End If
    End Sub

    ''' <summary>
    ''' Each tick flips the pointer colour and repaints only the pointer strip.
    ''' </summary>
    Private Sub focusTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles focusTimer.Tick
        m_emphasizeFocus = Not m_emphasizeFocus
        RefreshPositionIndicator()
    End Sub

    Private Sub RefreshPositionIndicator()
        InvalidateAtIndex(SelectedIndex)
    End Sub
End Class
