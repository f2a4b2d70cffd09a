''' <summary>
''' Paints a one-week schedule: seven day columns from the Sunday of the current week, with the 24
''' hours running top to bottom. For each pixel row of each column it turns the row into a date and
''' time, asks DatabaseSchedulerService.GetClosestScheduleSetup which entry of ScheduleSetupList
''' applies, and fills the row in that entry's color. Labels, grid lines and the border are drawn
''' last, over the fills.
''' </summary>
Public Class SchedulerImagePainter
    Inherits Control
    ''' <summary>
    ''' Read afresh on each paint, so changes to it show at the next repaint.
    ''' </summary>
    Public ScheduleSetupList As List(Of ScheduleSetupObjectModel) = New List(Of ScheduleSetupObjectModel)

    Protected Sub Resize(sender As System.Object, e As System.EventArgs) Handles MyBase.Resize
        'Always invalidates on resize.
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        Dim MARGINS As Integer = 5 'Pixels
        Dim TOTAL_MINUTES As Integer = 24 * 60
        Dim HEADER_HEIGHT As Integer = 6 + MARGINS * 2 'DEFINES / PIXELS
        Dim HEADER_WIDTH As Integer = 24 + MARGINS * 2 'DEFINES / PIXELS
        Dim DATE_HEADERS() As String = {"Su", "Mo", "Tu", "We", "Th", "Fr", "Sa"}
        Dim TIME_HEADERS() As String = {"00:00", "", "", "", "", "", "06:00", "", "", "", "", "", "12:00", "", "", "", "", "", "18:00", "", "", "", "", ""}
        ' Chart area left after the header space; for a 400 x 300 control it is X 39, Y 21, width
        ' 356 and height 274, so its right edge 39 + 356 = 395 equals ImgRectR.
        Dim ImgRect As New RectangleF(HEADER_WIDTH + MARGINS, HEADER_HEIGHT + MARGINS, Me.Width - (HEADER_WIDTH + MARGINS * 2), Me.Height - (HEADER_HEIGHT + MARGINS * 2))
        Dim ImgRectX As Single = ImgRect.X
        Dim ImgRectY As Single = ImgRect.Y
        Dim ImgRectR As Integer = Me.Width - MARGINS
        Dim ImgRectB As Integer = Me.Height - MARGINS
        Dim ImgRectWidth As Single = ImgRect.Width
        Dim ImgRectHeight As Single = ImgRect.Height
        Dim RectDayW As Single = ImgRect.Width / (DATE_HEADERS.Length)
        Dim RectMinuteH As Single = ImgRect.Height / TIME_HEADERS.Length
        Dim DT As DateTime

        g.Clear(Color.LightGray)
        g.FillRectangle(Brushes.WhiteSmoke, ImgRect)
        'Here we build that base
        'We lay each of the schedule objects.

        Dim StartingDayForImage As Date = Today
        ' Steps back to Sunday so column 0 matches "Su"; on a Wednesday DayOfWeek is 3 and the
        ' date moves back three days.
        StartingDayForImage = StartingDayForImage.AddDays(0 - Today.DayOfWeek)

        'Day Cycle:
        For n As Integer = 0 To DATE_HEADERS.Length - 1
            For t As Integer = 0 To ImgRectHeight
                DT = DateAdd(DateInterval.Day, n, StartingDayForImage)
                ' Scales the pixel row to minutes of the day: with a 288-pixel-high chart each row
                ' is 1440 / 288 = 5 minutes, so row 144 maps to 12:00.
                DT = DateAdd(DateInterval.Minute, TOTAL_MINUTES / ImgRectHeight * t, DT)
                Dim CurrentScheduleSetup As ScheduleSetupObjectModel = DatabaseSchedulerService.GetClosestScheduleSetup(ScheduleSetupList, DT)

                'Find in a time t
                'That matches with our blocks.
                ' libgdiplus (Mono) fills nothing less than a pixel high: there each row is one pixel.
                If Not IsNothing(CurrentScheduleSetup) Then
                    g.FillRectangle(New SolidBrush(CurrentScheduleSetup.Color), n * RectDayW + ImgRectX, t + ImgRectY, RectDayW, If(Type.GetType("Mono.Runtime") IsNot Nothing, 1, ImgRectHeight / TOTAL_MINUTES))
                End If
            Next
        Next

        'End

        For n As Integer = 0 To DATE_HEADERS.Length - 1
            g.DrawString(DATE_HEADERS(n), Font, Brushes.Black, n * RectDayW + ImgRectX, MARGINS)
            g.DrawLine(Pens.Black, n * RectDayW + ImgRectX, ImgRectY, n * RectDayW + ImgRectX, ImgRectB)
        Next
        ' Runs one past the last entry so a 25th line closes the bottom edge; the Mod wraps that
        ' line's label back to "00:00".
        For n As Integer = 0 To TIME_HEADERS.Length
            g.DrawString(TIME_HEADERS(n Mod TIME_HEADERS.Length), Font, Brushes.Black, MARGINS, n * RectMinuteH + HEADER_HEIGHT / 2 + MARGINS)
            g.DrawLine(Pens.Black, ImgRectX, n * RectMinuteH + ImgRectY, ImgRectR, n * RectMinuteH + ImgRectY)
        Next
        g.DrawRectangle(Pens.Black, ImgRectX, ImgRectY, ImgRectWidth, ImgRectHeight)
    End Sub
End Class
