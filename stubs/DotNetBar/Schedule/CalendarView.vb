' Replacement stand-in for DevComponents DotNetBar over WinForms: CalendarView is an owner-drawn
' WinForms Control that shows the appointments of its CalendarModel as coloured boxes with their
' Subject, in one of four views:
'   Day      one column of time slots (TimeSlotDuration minutes; 8:00-17:00 with
'            ShowOnlyWorkDayHours, else 24 hours, with a scroll bar when they do not fit)
'   Week     the same with the seven days of the week of the shown date
'   Month    a grid of the weeks of the month of the shown date
'   TimeLine a horizontal strip of days from the shown date
' A click on an appointment selects it (SelectedAppointments); a click or drag over empty slots or
' days selects that range (DateSelectionStart/DateSelectionEnd); a double-click on the selected
' appointment raises ItemDoubleClick.
Imports System.Collections.ObjectModel
Imports DevComponents.Schedule.Model

Namespace DevComponents.DotNetBar.Schedule

    Public Class CalendarView
        Inherits Control

        Private Const Gutter As Integer = 50          ' width of the time labels (Day, Week)
        Private Const TimeLineDayWidth As Integer = 110

        Private ReadOnly model As New CalendarModel()
        Private ReadOnly scroll As New VScrollBar()
        Private ReadOnly selected As New List(Of AppointmentView)
        Private view As eCalendarView = eCalendarView.Day
        Private shown As Date = Today
        Private workHours As Boolean
        Private slotMinutes As Integer = 30
        Private scrolling As Boolean
        Private selecting As Boolean
        Private anchorSlot As Nullable(Of DateTime)   ' where the mouse selection started
        Private currentSlot As Nullable(Of DateTime)  ' where it is now

        Public Event ItemDoubleClick(sender As Object, e As MouseEventArgs)

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
            BackColor = Color.White
            scroll.Dock = DockStyle.Right
            scroll.Visible = False
            AddHandler scroll.ValueChanged, Sub() Invalidate()
            Controls.Add(scroll)
            AddHandler model.Appointments.Changed, Sub()
                                                      selected.Clear()
                                                      Invalidate()
                                                  End Sub
        End Sub

#Region "Properties"

        ''' <summary>
        ''' The style is stored but never drawn: this stub always paints a white background with
        ''' fixed grid, header and selection colours, unlike DotNetBar, whose CalendarView takes its
        ''' background from the ElementStyle settings.
        ''' </summary>
        Public ReadOnly Property BackgroundStyle As ElementStyle = New ElementStyle()
        Public ReadOnly Property TimeIndicator As TimeIndicator = New TimeIndicator()
        Public Property ContainerControlProcessDialogKey As Boolean
        Public Property Is24HourFormat As Boolean
        Public Property LabelTimeSlots As Boolean
        ''' <summary>
        ''' KeyTipsFont is only stored. The stub draws no key tips.
        ''' </summary>
        Public Property KeyTipsFont As Font
        ''' <summary>
        ''' MultiUserTabHeight is only stored. This stub always shows a single calendar with no
        ''' owner tabs, unlike DotNetBar, which in multi-user mode draws a tab per owner at this
        ''' height above the views.
        ''' </summary>
        Public Property MultiUserTabHeight As Integer
        Public Property LicenseKey As String = ""

        Public ReadOnly Property CalendarModel As CalendarModel
            Get
                Return model
            End Get
        End Property

        ' The selected appointment (one at most), as the kind that fits the current view.
        Public ReadOnly Property SelectedAppointments As ReadOnlyCollection(Of AppointmentView)
            Get
                Return selected.AsReadOnly()
            End Get
        End Property

        Public Property SelectedView As eCalendarView
            Get
                Return view
            End Get
            Set(value As eCalendarView)
                view = value
                ClearSelection()
                UpdateScroll()
            End Set
        End Property

        Public Property ShowOnlyWorkDayHours As Boolean
            Get
                Return workHours
            End Get
            Set(value As Boolean)
                workHours = value
                UpdateScroll()
            End Set
        End Property

        Public Property TimeSlotDuration As Integer
            Get
                Return slotMinutes
            End Get
            Set(value As Integer)
                slotMinutes = value
                ClearSelection()
                UpdateScroll()
            End Set
        End Property

        ' The start of the slots or days selected by the mouse; Nothing when there is none.
        Public ReadOnly Property DateSelectionStart As Nullable(Of DateTime)
            Get
                If Not anchorSlot.HasValue Then Return Nothing
                Return If(anchorSlot.Value < currentSlot.Value, anchorSlot.Value, currentSlot.Value)
            End Get
        End Property

        ' The end (exclusive) of the slots or days selected by the mouse; Nothing when there is none.
        Public ReadOnly Property DateSelectionEnd As Nullable(Of DateTime)
            Get
                If Not anchorSlot.HasValue Then Return Nothing
                Dim last As DateTime = If(anchorSlot.Value > currentSlot.Value, anchorSlot.Value, currentSlot.Value)
                Return last + SlotLength()
            End Get
        End Property

        Public Sub ShowDate(day As Date)
            shown = day.Date
            Invalidate()
        End Sub

#End Region

#Region "Layout"

        Private Function IsDayOrWeek() As Boolean
            Return view = eCalendarView.Day OrElse view = eCalendarView.Week
        End Function

        Private Function Slot() As Integer
            Return Math.Max(5, slotMinutes)
        End Function

        Private Function SlotLength() As TimeSpan
            Return If(IsDayOrWeek(), TimeSpan.FromMinutes(Slot()), TimeSpan.FromDays(1))
        End Function

        Private Function FirstMinute() As Integer
            Return If(workHours, 8 * 60, 0)
        End Function

        Private Function LastMinute() As Integer
            Return If(workHours, 17 * 60, 24 * 60)
        End Function

        Private Function HeaderHeight() As Integer
            Return Font.Height + 8
        End Function

        Private Function RowHeight() As Integer
            Return Font.Height + 8
        End Function

        ' The client area without the scroll bar.
        Private Function Area() As Rectangle
            Dim r As Rectangle = ClientRectangle
            If scrolling Then r.Width -= scroll.Width
            Return r
        End Function

        ' The y of a time of day (in minutes) in the Day and Week views.
        Private Function YOf(minute As Double) As Single
            Return CSng(HeaderHeight() + (minute - FirstMinute()) / Slot() * RowHeight() - If(scrolling, scroll.Value, 0))
        End Function

        Private Function StartOfWeek(day As Date) As Date
            Dim first As Integer = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.FirstDayOfWeek
            Return day.AddDays(-((day.DayOfWeek - first + 7) Mod 7))
        End Function

        ' The days the view shows: its columns (Day, Week, TimeLine) or its cells (Month).
        Private Function Days() As List(Of Date)
            Dim first As Date = shown
            Dim count As Integer = 1
            Select Case view
                Case eCalendarView.Week
                    first = StartOfWeek(shown)
                    count = 7
                Case eCalendarView.Month
                    Dim month As New Date(shown.Year, shown.Month, 1)
                    first = StartOfWeek(month)
                    count = CInt(Math.Ceiling(((month - first).Days + Date.DaysInMonth(month.Year, month.Month)) / 7.0)) * 7
                Case eCalendarView.TimeLine
                    count = Math.Max(1, Area().Width \ TimeLineDayWidth)
            End Select
            Return Enumerable.Range(0, count).Select(Function(i) first.AddDays(i)).ToList()
        End Function

        ' Every slot (Day, Week) or day (Month, TimeLine) the view shows, with its start and rectangle.
        Private Function Cells() As List(Of KeyValuePair(Of DateTime, RectangleF))
            Dim list As New List(Of KeyValuePair(Of DateTime, RectangleF))
            Dim days As List(Of Date) = Me.Days()
            Dim a As Rectangle = Area()
            Dim top As Integer = HeaderHeight()
            Select Case view
                Case eCalendarView.Month
                    Dim w As Single = a.Width / 7.0F
                    Dim h As Single = CSng((a.Height - top) / (days.Count \ 7))
                    For i As Integer = 0 To days.Count - 1
                        list.Add(New KeyValuePair(Of DateTime, RectangleF)(days(i), New RectangleF((i Mod 7) * w, top + (i \ 7) * h, w, h)))
                    Next
                Case eCalendarView.TimeLine
                    Dim w As Single = CSng(a.Width / days.Count)
                    For i As Integer = 0 To days.Count - 1
                        list.Add(New KeyValuePair(Of DateTime, RectangleF)(days(i), New RectangleF(i * w, top, w, a.Height - top)))
                    Next
                Case Else
                    Dim w As Single = CSng((a.Width - Gutter) / days.Count)
                    For i As Integer = 0 To days.Count - 1
                        For m As Integer = FirstMinute() To LastMinute() - 1 Step Slot()
                            list.Add(New KeyValuePair(Of DateTime, RectangleF)(days(i).AddMinutes(m), New RectangleF(Gutter + i * w, YOf(m), w, RowHeight())))
                        Next
                    Next
            End Select
            Return list
        End Function

        ' The last day an appointment covers.
        Private Shared Function EndDay(ap As Appointment) As Date
            Dim last As Date = ap.EndTime.AddTicks(-1).Date
            Return If(last < ap.StartTime.Date, ap.StartTime.Date, last)
        End Function

        ' The box of every appointment the view shows.
        Private Function Boxes() As List(Of KeyValuePair(Of Appointment, RectangleF))
            Dim list As New List(Of KeyValuePair(Of Appointment, RectangleF))
            Dim days As List(Of Date) = Me.Days()
            Dim a As Rectangle = Area()
            Dim top As Integer = HeaderHeight()
            Dim barH As Integer = Font.Height + 4
            Dim apps As List(Of Appointment) = model.Appointments.OrderBy(Function(x) x.StartTime).ToList()
            Select Case view
                Case eCalendarView.Month
                    ' Under the day number, one bar a line while they fit.
                    Dim w As Single = a.Width / 7.0F
                    Dim h As Single = CSng((a.Height - top) / (days.Count \ 7))
                    For i As Integer = 0 To days.Count - 1
                        Dim day As Date = days(i)
                        Dim y As Single = top + (i \ 7) * h + Font.Height + 4
                        For Each ap As Appointment In apps.Where(Function(x) x.StartTime.Date <= day AndAlso EndDay(x) >= day)
                            If y + barH > top + (i \ 7 + 1) * h Then Exit For
                            list.Add(New KeyValuePair(Of Appointment, RectangleF)(ap, New RectangleF((i Mod 7) * w + 2, y, w - 4, barH)))
                            y += barH + 2
                        Next
                    Next
                Case eCalendarView.TimeLine
                    ' A bar over the days it covers, in the first line free there.
                    Dim w As Single = CSng(a.Width / days.Count)
                    Dim laneEnds As New List(Of Integer)
                    For Each ap As Appointment In apps
                        Dim c1 As Integer = Math.Max(0, (ap.StartTime.Date - days(0)).Days)
                        Dim c2 As Integer = Math.Min(days.Count - 1, (EndDay(ap) - days(0)).Days)
                        If c2 < c1 Then Continue For
                        Dim lane As Integer = laneEnds.FindIndex(Function(c) c < c1)
                        If lane < 0 Then
                            lane = laneEnds.Count
                            laneEnds.Add(c2)
                        Else
                            laneEnds(lane) = c2
                        End If
                        list.Add(New KeyValuePair(Of Appointment, RectangleF)(ap, New RectangleF(c1 * w + 2, top + 4 + lane * (barH + 4), (c2 - c1 + 1) * w - 4, barH + 2)))
                    Next
                Case Else
                    ' From start to end in the day's column; overlapping ones side by side.
                    Dim w As Single = CSng((a.Width - Gutter) / days.Count)
                    For i As Integer = 0 To days.Count - 1
                        Dim dayStart As DateTime = days(i).AddMinutes(FirstMinute())
                        Dim dayEnd As DateTime = days(i).AddMinutes(LastMinute())
                        Dim inDay As List(Of Appointment) = apps.Where(Function(x) x.StartTime < dayEnd AndAlso (x.EndTime > dayStart OrElse x.StartTime >= dayStart)).ToList()
                        Dim laneEnds As New List(Of DateTime)
                        Dim lanes As New List(Of Integer)
                        For Each ap As Appointment In inDay
                            Dim lane As Integer = laneEnds.FindIndex(Function(t) t <= ap.StartTime)
                            If lane < 0 Then
                                lane = laneEnds.Count
                                laneEnds.Add(ap.EndTime)
                            Else
                                laneEnds(lane) = ap.EndTime
                            End If
                            lanes.Add(lane)
                        Next
                        Dim lw As Single = w / Math.Max(1, laneEnds.Count)
                        For k As Integer = 0 To inDay.Count - 1
                            Dim ap As Appointment = inDay(k)
                            Dim y1 As Single = YOf(((If(ap.StartTime > dayStart, ap.StartTime, dayStart)) - days(i)).TotalMinutes)
                            Dim y2 As Single = YOf(((If(ap.EndTime < dayEnd, ap.EndTime, dayEnd)) - days(i)).TotalMinutes)
                            list.Add(New KeyValuePair(Of Appointment, RectangleF)(ap, New RectangleF(Gutter + i * w + lanes(k) * lw + 1, y1, lw - 4, Math.Max(y2 - y1, RowHeight() / 2.0F))))
                        Next
                    Next
            End Select
            Return list
        End Function

        Private Function CellAt(p As Point) As Nullable(Of DateTime)
            If p.Y < HeaderHeight() Then Return Nothing
            For Each c As KeyValuePair(Of DateTime, RectangleF) In Cells()
                If c.Value.Contains(p) Then Return c.Key
            Next
            Return Nothing
        End Function

        Private Function AppointmentAt(p As Point) As Appointment
            If p.Y < HeaderHeight() Then Return Nothing
            Return Boxes().Where(Function(b) b.Value.Contains(p)).Select(Function(b) b.Key).LastOrDefault()
        End Function

        Private Sub UpdateScroll()
            Dim total As Integer = CInt(Math.Ceiling((LastMinute() - FirstMinute()) / Slot())) * RowHeight()
            Dim room As Integer = ClientSize.Height - HeaderHeight()
            Dim wasScrolling As Boolean = scrolling
            scrolling = IsDayOrWeek() AndAlso room > 0 AndAlso total > room
            scroll.Visible = scrolling
            If scrolling Then
                scroll.Maximum = total - 1
                scroll.LargeChange = room
                scroll.SmallChange = RowHeight()
                ' When the scroll bar comes, the day starts scrolled to 8:00.
                If Not wasScrolling Then scroll.Value = (8 * 60 - FirstMinute()) \ Slot() * RowHeight()
                scroll.Value = Math.Min(scroll.Value, total - room)
            Else
                scroll.Value = 0
            End If
            Invalidate()
        End Sub

        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e)
            UpdateScroll()
        End Sub

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            UpdateScroll()
        End Sub

#End Region

#Region "Painting"

        Private Function TimeText(minute As Integer) As String
            Return Date.Today.AddMinutes(minute).ToString(If(Is24HourFormat, "H:mm", "h:mm tt"))
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim a As Rectangle = Area()
            Dim top As Integer = HeaderHeight()
            Dim days As List(Of Date) = Me.Days()
            Dim selStart As Nullable(Of DateTime) = DateSelectionStart
            Dim selEnd As Nullable(Of DateTime) = DateSelectionEnd
            Using grid As New Pen(Color.Gainsboro), fore As New SolidBrush(ForeColor), otherMonth As New SolidBrush(Color.FromArgb(245, 245, 245)),
                  selection As New SolidBrush(Color.FromArgb(200, 225, 250)), header As New SolidBrush(Color.FromArgb(235, 240, 240))

                ' Slots or days, with the mouse selection.
                g.SetClip(New Rectangle(0, top, a.Width, a.Height - top))
                For Each c As KeyValuePair(Of DateTime, RectangleF) In Cells()
                    If view = eCalendarView.Month AndAlso c.Key.Month <> shown.Month Then g.FillRectangle(otherMonth, c.Value)
                    If selStart.HasValue AndAlso c.Key >= selStart.Value AndAlso c.Key < selEnd.Value Then g.FillRectangle(selection, c.Value)
                    g.DrawRectangle(grid, c.Value.X, c.Value.Y, c.Value.Width, c.Value.Height)
                    If view = eCalendarView.Month Then g.DrawString(c.Key.Day.ToString(), Font, fore, c.Value.X + 2, c.Value.Y + 2)
                Next

                ' Time labels and the current time (Day, Week).
                If IsDayOrWeek() Then
                    For m As Integer = FirstMinute() To LastMinute() - 1 Step Slot()
                        If m Mod 60 = 0 Then
                            g.DrawString(TimeText(m), Font, fore, 2, YOf(m) + 2)
                        ElseIf LabelTimeSlots Then
                            g.DrawString((m Mod 60).ToString("00"), Font, Brushes.Gray, Gutter - 22, YOf(m) + 2)
                        End If
                    Next
                    Dim now As DateTime = DateTime.Now
                    Dim i As Integer = days.IndexOf(now.Date)
                    If i >= 0 AndAlso now.TimeOfDay.TotalMinutes >= FirstMinute() AndAlso now.TimeOfDay.TotalMinutes < LastMinute() Then
                        Dim w As Single = CSng((a.Width - Gutter) / days.Count)
                        Dim y As Single = YOf(now.TimeOfDay.TotalMinutes)
                        Using line As New Pen(If(TimeIndicator.BorderColor.IsEmpty, Color.Orange, TimeIndicator.BorderColor), 2)
                            g.DrawLine(line, Gutter + i * w, y, Gutter + (i + 1) * w, y)
                        End Using
                    End If
                End If

                ' Appointments.
                For Each b As KeyValuePair(Of Appointment, RectangleF) In Boxes()
                    DrawAppointment(g, b.Key, b.Value)
                Next
                g.ResetClip()

                ' Header: the day names (Month) or the days (Day, Week, TimeLine).
                g.FillRectangle(header, 0, 0, a.Width, top)
                Dim x0 As Integer = If(IsDayOrWeek(), Gutter, 0)
                Dim count As Integer = If(view = eCalendarView.Month, 7, days.Count)
                Dim hw As Single = CSng((a.Width - x0) / count)
                Using format As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center, .FormatFlags = StringFormatFlags.NoWrap}
                    For i As Integer = 0 To count - 1
                        Dim text As String = days(i).ToString(If(view = eCalendarView.Month, "ddd", "M/d (ddd)"))
                        g.DrawString(text, Font, fore, New RectangleF(x0 + i * hw, 0, hw, top), format)
                        g.DrawLine(grid, x0 + i * hw, 0, x0 + i * hw, top)
                    Next
                End Using
                g.DrawLine(grid, 0, top - 1, a.Width, top - 1)
            End Using
        End Sub

        Private Sub DrawAppointment(g As Graphics, ap As Appointment, r As RectangleF)
            Dim back As Color = Color.SteelBlue
            Try
                If Not String.IsNullOrEmpty(ap.CategoryColor) Then back = ColorTranslator.FromHtml(ap.CategoryColor)
            Catch ex As Exception
            End Try
            Dim isSelected As Boolean = selected.Any(Function(v) v.Appointment Is ap)
            Dim light As Boolean = back.R * 0.299 + back.G * 0.587 + back.B * 0.114 > 150
            Dim text As String = ap.Subject
            If Not IsDayOrWeek() Then text = TimeText(CInt(ap.StartTime.TimeOfDay.TotalMinutes)) & " " & text
            Using fill As New SolidBrush(back), fore As New SolidBrush(If(light, Color.Black, Color.White)),
                  border As New Pen(If(isSelected, Color.Black, ControlPaint.Dark(back)), If(isSelected, 2, 1)),
                  format As New StringFormat With {.Trimming = StringTrimming.EllipsisCharacter}
                g.FillRectangle(fill, r)
                g.DrawRectangle(border, r.X, r.Y, r.Width, r.Height)
                g.DrawString(text, Font, fore, RectangleF.Inflate(r, -2, -1), format)
            End Using
        End Sub

#End Region

#Region "Mouse"

        Private Sub ClearSelection()
            selected.Clear()
            anchorSlot = Nothing
            currentSlot = Nothing
            selecting = False
        End Sub

        ' A press on an appointment selects it; a left press on an empty slot or day starts a range.
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Focus()
            ClearSelection()
            Dim hit As Appointment = AppointmentAt(e.Location)
            If hit IsNot Nothing Then
                Select Case view
                    Case eCalendarView.Month
                        selected.Add(New AppointmentMonthView(hit))
                    Case eCalendarView.TimeLine
                        selected.Add(New AppointmentTimeLineView(hit))
                    Case Else
                        selected.Add(New AppointmentWeekDayView(hit))
                End Select
            ElseIf e.Button = MouseButtons.Left Then
                anchorSlot = CellAt(e.Location)
                currentSlot = anchorSlot
                selecting = anchorSlot.HasValue
            End If
            Invalidate()
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            If selecting Then
                Dim slotHere As Nullable(Of DateTime) = CellAt(e.Location)
                If slotHere.HasValue AndAlso slotHere.Value <> currentSlot.Value Then
                    currentSlot = slotHere
                    Invalidate()
                End If
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            selecting = False
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            If selected.Count > 0 AndAlso AppointmentAt(e.Location) Is selected(0).Appointment Then RaiseEvent ItemDoubleClick(Me, e)
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            If scrolling Then
                Dim value As Integer = scroll.Value - Math.Sign(e.Delta) * 3 * RowHeight()
                scroll.Value = Math.Max(0, Math.Min(value, scroll.Maximum - scroll.LargeChange + 1))
            End If
            MyBase.OnMouseWheel(e)
        End Sub

#End Region

    End Class

End Namespace
