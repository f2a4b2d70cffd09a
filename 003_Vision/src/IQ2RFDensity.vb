#Region "Imports statements"
Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Math
Imports CenterSpace.NMath.Core
#End Region


''' <summary>
''' Counts how often each pixel is crossed by a smoothed spectrum trace from the Eyes and Qs arrays,
''' renders those counts as colours in DensityPlot and raises PlotReady.
''' </summary>
Class IQ2RFDensity

    Private PairCount As Integer = 4096
    Private FFTPointScaler As Single = 0.74             ' used to adjust the resolution of the FFT - saves time, but drops some points off the ends
    Private Width As Integer = 280                      ' pixel width of the FFT plot
    Private Height As Integer = 200                     ' pixel height of the FFT plot
    ''' <summary>
    ''' Indices run 0 to 272 and 0 to 192. The 272 columns match GraphWidth, while the rows actually
    ''' reached stay between 1 and 169 because GraphHeight is 170.
    ''' </summary>
    Private DensityArray(272, 192) As Short
    Private GraphLeft As Integer = 4
    Private GraphTop As Integer = 4

    Friend Eyes() As Integer                            ' Array of I samples
    Friend Qs() As Integer                              ' Array of Q samples
    Friend Index As Integer                             ' Index is for notifying the calling form which capture has been processed in the event that was passed back
    ''' <summary>
    ''' Field initializers run in declaration order, so Width and Height must stay above this line.
    ''' Otherwise they are still 0 here and the Bitmap constructor throws.
    ''' </summary>
    Friend DensityPlot As New Bitmap(Width, Height)     ' bitmap image of the RF density plot
    Friend StartFreq As String = ""
    Friend StopFreq As String = ""
    Friend RefLevel As Single = -40
    Friend IQCorrectionFactor As Single = 0

    Friend Event PlotReady(ByVal Index As Integer, ByVal MaxValue As Single)

    Friend Sub Dispose()
        DensityPlot.Dispose()
    End Sub

    ' this routine takes the I and Q array and produces a FFT from every PairCount pairs of IQ samples
    Friend Sub CreateDensityPlot()
        ' validate the capture data
        If IsNothing(Eyes) Then Return              ' there is no IQ capture data
        Dim IQSetCount As Integer = Eyes.Length \ 2
        ' An early return here raises no PlotReady event.
        If IQSetCount < 100 Then Return             ' there is not enough data for a meaningful plot
        ' the FFT cannot use more pairs than there are in the capture
        Dim PairCount As Integer = Min(Me.PairCount, IQSetCount)

        ' we can calculate a FFT for every PairCount IQ sample pairs
        Dim Scans As Integer = 0
        Dim LSet As Integer = 0                     ' index into I and Q arrays
        Dim MaxVal As Single = -200
        ' Example: 4096 * 0.74 = 3031.04, stored as 3031 points across the plot width.
        Dim ShavedPoints As Integer = PairCount * FFTPointScaler
        Dim SumArray As New FloatVector(PairCount)              ' holds the smoothed FFT of the current scan

        ' clear the array before starting
        Array.Clear(DensityArray, 0, DensityArray.Length)   ' setting all counts to 0

        ' Only whole blocks are transformed. With 10000 sets and PairCount 4096, Scan takes 0 and
        ' 4096 and the last 1808 sets are ignored.
        For Scan As Integer = 0 To IQSetCount - PairCount Step PairCount
            ' we now have a starting point and can create a FFT based on the supplied PairCount
            ' create an array of complex numbers
            Dim FFTPoints(PairCount) As FloatComplex
            For Index As Integer = 0 To PairCount - 1
                FFTPoints(Index).Real = Qs(Scan + Index)
                FFTPoints(Index).Imag = Eyes(Scan + Index)
            Next
            Dim FFT As New CenterSpace.NMath.Core.FloatComplexForward1DFFT(PairCount)
            ' Scaling by 1 / PairCount keeps bin levels independent of the FFT length.
            FFT.ForwardScaleFactor = 1 / PairCount
            FFT.FFTInPlace(FFTPoints)                               ' FFTInPlace() performs an in-place forward 1D FFT on an array.
            'smooth the fft data - RBW smoothing
            Dim CoeffArray() As Single = {0.2, 0.4, 1.0, 0.4, 0.2}
            For Index As Integer = 0 To PairCount - 1
                SumArray(Index) = 0
                Dim CoeffIndex As Integer = 0
                Dim CoeffSum As Single = 0
                For CIndex As Integer = Index - CoeffArray.Length \ 2 To Index + CoeffArray.Length \ 2
                    If CIndex >= 0 AndAlso CIndex < PairCount Then
                        SumArray(Index) += CSng(CoeffArray(CoeffIndex) * Sqrt(FFTPoints(CIndex).Imag ^ 2 + FFTPoints(CIndex).Real ^ 2))
                    End If
                    ' CoeffSum adds every tap, even those outside the FFT, so the divisor is
                    ' always 2.2 and the first and last two bins come out lower.
                    CoeffSum += CoeffArray(CoeffIndex)
                    CoeffIndex += 1
                Next
                ' 20 * Log10 is used because the bins are magnitudes, not powers. A smoothed sum
                ' of 0 gives negative infinity, which the plot clamps to the bottom row.
                SumArray(Index) = 20 * Log10(SumArray(Index) / CoeffSum)
            Next

            ' must convert complex voltage numbers into power dB
            ' but since the data is quite noisy, the instantaneous dB plot is too busy
            ' so we first smooth it and THEN take the log10
            Dim TraceArray(2 * (ShavedPoints \ 2) - 1) As Single
            ' we want to take the center section  of the data
            Dim StartPoint As Integer = PairCount - ShavedPoints \ 2 - 1

            ' Bins StartPoint to PairCount - 1 are the upper half of the FFT output, so they fill
            ' the left of the trace and place zero frequency near the middle. With PairCount 4096
            ' and ShavedPoints 3031, StartPoint is 2580, and bins 2580 to 4095 fill TraceArray 0
            ' to 1515.
            For Index As Integer = 0 To ShavedPoints \ 2
                ' We don't drop the lower half of the FFT data
                TraceArray(Index) = IQCorrectionFactor + SumArray(Index + StartPoint)
                If TraceArray(Index) > MaxVal Then MaxVal = TraceArray(Index)
            Next
            ' Bins from 0 upward, starting with the zero-frequency bin, fill the right half from
            ' TraceArray(ShavedPoints \ 2) on.
            StartPoint = ShavedPoints \ 2
            For Index As Integer = 0 To ShavedPoints \ 2 - 1
                TraceArray(Index + StartPoint) = IQCorrectionFactor + SumArray(Index)
                If TraceArray(Index + StartPoint) > MaxVal Then MaxVal = TraceArray(Index + StartPoint)
            Next
            AddTrace2Plot(TraceArray)
            Scans += 1
            LSet += PairCount
        Next
        SumArray.ResizeAndClear(0)              ' release the memory used by the sum array
        ' now we render the density array into the bitmap image
        DrawDensityPlot()
        ' The For loop variables named Index are scoped to their loops, so this passes the Index
        ' field set by the caller.
        RaiseEvent PlotReady(Index, MaxVal)
    End Sub

    Private Sub AddTrace2Plot(ByVal TracePoints() As Single)
        Dim PosY As Single = 0
        Dim GraphHeight = Height - 30                       ' pixels
        Dim GraphWidth = Width - 8                          ' pixels
        Dim LastPosX As Integer = 4

        If IsNothing(DensityArray) Then Return
        If TracePoints.Length <= 1 Then Return                ' can't generate a plot with a single point
        For X As Integer = 0 To TracePoints.Length - 1
            Dim PosX As Integer = 4 + X * GraphWidth \ (TracePoints.Length - 1)
            ' The vertical scale is 100 dB over GraphHeight with RefLevel at the top. With Height
            ' 200, RefLevel -40 and a point at -90 dB, PosY = 4 + 170 * 50 / 100 = 89.
            PosY = 4 + GraphHeight * (RefLevel - TracePoints(X)) / 100
            ' Points above or below the graph are clamped to its top or bottom row instead of
            ' being dropped.
            If PosY <= 4 Then PosY = 5
            If PosY >= 4 + GraphHeight Then PosY = 4 + GraphHeight - 1
            ' The count goes in the previous point's column, so the first point lands in column 0.
            Dim DArrayX As Integer = LastPosX - 4
            Dim DArrayY As Integer = PosY - 4
            ' now we must plot pixel x,y and modify the count for plot[x.y] to indicate
            ' that the pixel has been drawn over once again
            Try
                If DArrayX >= 0 AndAlso DArrayX <= UBound(DensityArray, 1) AndAlso DArrayY >= 0 AndAlso DArrayY <= UBound(DensityArray, 1) Then
                    DensityArray(DArrayX, DArrayY) += 1
                End If
            Catch ex As Exception

            End Try
            LastPosX = PosX

        Next

    End Sub

    Private Sub DrawDensityPlot()
        ' validate the array before continuing
        If IsNothing(DensityArray) Then Return

        ' clear out the old graph before drawing the trace data

        Dim gpObj As Graphics = Nothing
        Try
            gpObj = Graphics.FromImage(DensityPlot)
        Catch ex As Exception
            Return
        End Try
        gpObj.Clear(Color.Black)            ' erase all graph elements
        ' The grid and labels must be drawn before LockBits copies the pixels, so they end up in
        ' the copy and the density pixels are painted over them.
        Call DrawTracePlotMT()                ' the only things left are the labels

        Dim XOffset As Integer = 4
        Dim YOffset As Integer = 4

        'determine the highest density count
        Dim MaxCount As Integer = 0
        ' MaxCount is at least 1 whenever DensityColor is called, because only cells with a count
        ' above 0 are coloured.
        For X As Integer = 0 To UBound(DensityArray, 1)
            For Y As Integer = 0 To UBound(DensityArray, 2)
                If DensityArray(X, Y) > MaxCount Then MaxCount = DensityArray(X, Y)
            Next
        Next

        ' now render the bitmap image through a copy of its raw pixel bytes
        ' Set the format you are using, in this case a 24-bit color
        Dim PixelFormat As PixelFormat = Imaging.PixelFormat.Format24bppRgb
        Dim Rect As New Rectangle(0, 0, DensityPlot.Width, DensityPlot.Height)
        ' Get the bitmap data using .net helper functions
        Dim DensBMPData As BitmapData = DensityPlot.LockBits(Rect, ImageLockMode.ReadWrite, PixelFormat)
        Dim pBitmap As IntPtr = DensBMPData.Scan0
        Dim TotalBytes As Integer = DensBMPData.Stride * DensityPlot.Height
        Dim RGBBytes(TotalBytes) As Byte
        'Copy the existing bitmap data into your array
        Marshal.Copy(pBitmap, RGBBytes, 0, TotalBytes)
        ' need to shift the array content over one row
        Array.Copy(RGBBytes, DensBMPData.Stride, RGBBytes, 0, RGBBytes.Length - DensBMPData.Stride)
        For X As Integer = 0 To UBound(DensityArray, 1)
            For Y As Integer = 0 To UBound(DensityArray, 2)
                ' Get the address of the specific pixel (24 bits == 3 bytes)
                If DensityArray(X, Y) > 0 Then
                    ' The array fits inside the bitmap with the 4-pixel offset. Column 272 ends at
                    ' byte 3 * 276 + 2 = 830 of an 840-byte row, and 280 * 3 is already a multiple
                    ' of 4. Row 192 + 4 stays below 200.
                    Dim PixIndex As Integer = (Y + YOffset) * DensBMPData.Stride + 3 * (X + XOffset)
                    Dim PtColor As Color = DensityColor(DensityArray(X, Y), MaxCount)
                    ' Format24bppRgb stores each pixel as blue, green, red in memory.
                    RGBBytes(PixIndex) = PtColor.B                ' Blue
                    RGBBytes(PixIndex + 1) = PtColor.G            ' Green
                    RGBBytes(PixIndex + 2) = PtColor.R            ' Red
                End If
            Next
        Next
        'Make the marshaller copy your data over the original data again
        Marshal.Copy(RGBBytes, 0, pBitmap, TotalBytes)
        ' Unlock the bitmap
        DensityPlot.UnlockBits(DensBMPData)
        gpObj.Dispose()
    End Sub

    Private Sub DrawTracePlotMT()
        Dim TraceImgObj As Graphics = Graphics.FromImage(DensityPlot)
        TraceImgObj.Clear(Color.Black)              ' make sure the background is empty

        Dim TextFont As New Font("Arial", 9)
        Dim GridPen As New Pen(Color.Gray)
        Dim XPos As Integer = 0                     ' for grid lines
        Dim YPos As Single = 0
        Dim GraphHeight = Height - 30               ' pixels
        Dim GraphWidth = Width - 8                  ' pixels
        ' set text formats
        Dim RightJust As New StringFormat
        RightJust.Alignment = StringAlignment.Far
        Dim CenterJust As New StringFormat
        CenterJust.Alignment = StringAlignment.Center

        ' draw in black graph area
        TraceImgObj.FillRectangle(Brushes.Black, GraphLeft, GraphTop, GraphWidth, GraphHeight)

        ' draw graph
        For Y As Integer = 0 To 10
            YPos = GraphTop + Y * GraphHeight \ 10
            TraceImgObj.DrawLine(GridPen, GraphLeft, YPos, GraphLeft + GraphWidth, YPos)   ' horizontal graph lines
        Next
        For X As Integer = 0 To 10
            XPos = GraphLeft + X * GraphWidth \ 10
            TraceImgObj.DrawLine(GridPen, XPos, GraphTop, XPos, GraphTop + GraphHeight)   ' vertical lines
        Next

        ' label REF Level
        TraceImgObj.DrawString(RefLevel.ToString("F0") + " dBm", TextFont, Brushes.White, GraphLeft + 4, GraphTop + 4)

        ' draw in the start and stop frequencies
        TraceImgObj.DrawString(StartFreq, TextFont, Brushes.White, GraphLeft, GraphTop + GraphHeight + 4)
        TraceImgObj.DrawString(StopFreq, TextFont, Brushes.White, GraphLeft + GraphWidth, GraphTop + GraphHeight + 4, RightJust)

        TextFont.Dispose()
        TraceImgObj.Dispose()
        GridPen.Dispose()
        RightJust.Dispose()
        CenterJust.Dispose()

    End Sub

    ''' <summary>
    ''' The count is scaled to 0 to 1000 of maxCount, and each band keeps every colour component
    ''' between 0 and 255.
    ''' </summary>
    Private Function DensityColor(ByVal count As Integer, ByVal maxCount As Integer) As Color
        ' Return a color for a density count, scaled against the highest count in the plot

        Dim DensPercent As Integer = 1000 * count / maxCount
        ' Example: count 3 of maxCount 12 gives 250, a blue-cyan of (0, 250, 252). A count equal
        ' to maxCount gives 1000, pure red.
        If DensPercent < 256 Then       ' blue to cyan
            Return Color.FromArgb(255, 0, DensPercent, 127 + DensPercent \ 2)
        End If
        If DensPercent < 511 Then       ' cyan to yellow
            Return Color.FromArgb(255, DensPercent - 256, 255, (511 - DensPercent))
        Else                            ' yellow to red
            Return Color.FromArgb(255, 255, Max(766 - DensPercent, 0), 0)
        End If

    End Function

End Class
