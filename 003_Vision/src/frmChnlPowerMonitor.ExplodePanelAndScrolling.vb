' Adds several pieces to the channel power monitor form: the layout of the expanded-view panel,
' the exit and hold-trace menu handlers, and a debounced repaint for the horizontal PvT scroll
' bar. It also declares nested enums, the MaskDef record and callback delegates. The expand panel
' stacks up to three picture boxes under its header and uses each box's Tag to decide whether that
' box takes a share of the height. Scroll events only restart PvTScrollTimer, and the form is
' invalidated once when the timer fires.
#Region " Imports "

Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports System.Threading
Imports System.IO.File
Imports System.Math

#End Region

Partial Public Class frmChnlPowerMonitor
    Inherits System.Windows.Forms.Form

#Region " Class-level Variables"

    Public Delegate Sub ExitVisionEventHandler(ByVal sender As Object, ByVal e As EventArgs)

    Friend Enum FileSaveTriggers
        FileSize
        FileTime
    End Enum

    Friend Enum ImageDestination
        Normal
        Expanded
        Printer
        File
    End Enum

    Friend Enum RSSIValue
        Average
        Peak
    End Enum

    ''' <summary>
    ''' One mask segment: a frequency span from StartFreq to StopFreq with a single level.
    ''' </summary>
    Public Structure MaskDef
        Dim StartFreq As Double
        Dim StopFreq As Double
        Dim Level As Single
    End Structure

    ''' <summary>
    ''' ChannelDef is passed by value, so the callee gets its own copy of the structure's fields,
    ''' while the arrays passed alongside are shared by reference.
    ''' </summary>
    Public Delegate Sub SetTraceCallback(ByVal strTrace As String, ByVal ChannelDef As CMPSam.ChannelDefinition, ByVal GPS As String, ByVal MinHoldTraceData() As Single, ByVal MaxHoldTraceData() As Single)

#End Region

#Region " New Form controls"

    ''' <summary>
    ''' Each picture box's Tag is converted to an integer and counts as in use when it is above -1;
    ''' a Tag of Nothing converts to 0 and so also counts as in use. Boxes in use split the height
    ''' below the header equally and stack in the order 1, 2, 3 from the header's bottom edge.
    ''' Unused boxes collapse to height 0 at top 0.
    ''' </summary>
    Private Sub pnlExplode_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlExplode.Resize

        Dim intImg1Index As Integer = pctrExplodeImage1.Tag
        Dim intImg2Index As Integer = pctrExplodeImage2.Tag
        Dim intImg3Index As Integer = pctrExplodeImage3.Tag

        pctrExplodeImage1.Width = pnlExplode.ClientRectangle.Width
        pctrExplodeImage2.Width = pnlExplode.ClientRectangle.Width
        pctrExplodeImage3.Width = pnlExplode.ClientRectangle.Width

        ' Example: a client height of 620 and a header of 20 give intH 600; with all three boxes
        ' in use, each is 200 high at tops 20, 220 and 420.
        Dim intH As Integer = pnlExplode.ClientRectangle.Height - pnlExploteHead.Height

        If intImg1Index > -1 Then
            If intImg2Index > -1 Then
                If intImg3Index > -1 Then                                           '1=123
                    ' The / operator divides as Double, and the assignment rounds to Integer with
                    ' banker's rounding. So 601 / 3 = 200.33 becomes 200 and three boxes fill 600
                    ' of 601 pixels, while 300.5 rounds to the even 300.
                    pctrExplodeImage1.Height = intH / 3
                    pctrExplodeImage1.Top = pnlExploteHead.Height
                    pctrExplodeImage2.Height = intH / 3
                    pctrExplodeImage2.Top = pctrExplodeImage1.Top + pctrExplodeImage1.Height
                    pctrExplodeImage3.Height = intH / 3
                    pctrExplodeImage3.Top = pctrExplodeImage2.Top + pctrExplodeImage2.Height
                Else
                    pctrExplodeImage1.Height = intH / 2                             '1=12
                    pctrExplodeImage1.Top = pnlExploteHead.Height
                    pctrExplodeImage2.Height = intH / 2
                    pctrExplodeImage2.Top = pctrExplodeImage1.Top + pctrExplodeImage1.Height
                    pctrExplodeImage3.Height = 0
                    pctrExplodeImage3.Top = 0
                End If
            ElseIf intImg3Index > -1 Then                                       '1=13
                pctrExplodeImage1.Height = intH / 2
                pctrExplodeImage1.Top = pnlExploteHead.Height
                pctrExplodeImage2.Height = 0
                pctrExplodeImage2.Top = 0
                pctrExplodeImage3.Height = intH / 2
                pctrExplodeImage3.Top = pctrExplodeImage1.Top + pctrExplodeImage1.Height
            Else                                                            '1=1
                pctrExplodeImage1.Height = intH
                pctrExplodeImage1.Top = pnlExploteHead.Height
                pctrExplodeImage2.Height = 0
                pctrExplodeImage2.Top = 0
                pctrExplodeImage3.Height = 0
                pctrExplodeImage3.Top = 0
            End If
        Else
            If intImg2Index > -1 Then
                If intImg3Index > -1 Then                                       '1=23
                    pctrExplodeImage1.Height = 0
                    pctrExplodeImage1.Top = 0
                    pctrExplodeImage2.Height = intH / 2
                    pctrExplodeImage2.Top = pnlExploteHead.Height
                    pctrExplodeImage3.Height = intH / 2
                    pctrExplodeImage3.Top = pctrExplodeImage2.Top + pctrExplodeImage2.Height
                Else
                    pctrExplodeImage1.Height = 0                                '1=2
                    pctrExplodeImage1.Top = 0
                    pctrExplodeImage2.Height = intH
                    pctrExplodeImage2.Top = pnlExploteHead.Height
                    pctrExplodeImage3.Height = 0
                    pctrExplodeImage3.Top = 0
                End If
            ElseIf intImg3Index > -1 Then
                pctrExplodeImage1.Height = 0
                pctrExplodeImage1.Top = 0
                pctrExplodeImage2.Height = 0
                pctrExplodeImage2.Top = 0
                pctrExplodeImage3.Height = intH
                pctrExplodeImage3.Top = pnlExploteHead.Height
            Else
                ' With no box in use the panel is hidden rather than resized; the widths above
                ' have still been set.
                pnlExplode.Visible = False                                      '1=0
            End If
        End If

    End Sub


    ''' <summary>
    ''' Only forwards the click to ExitVision, leaving shutdown to whoever handles that event.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click

        RaiseEvent ExitVision(sender, e)

    End Sub

#End Region

#Region " View Menu Controls  "
    Private Sub MinHoldTraceDisplayToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MinHoldTraceDisplayToolStripMenuItem.Click

        ' The checked state is flipped before redrawing, so RedrawGraphs runs with the new state
        ' in place; the Using block disposes the Graphics from CreateGraphics.
        MinHoldTraceDisplayToolStripMenuItem.Checked = Not MinHoldTraceDisplayToolStripMenuItem.Checked
        Using g As System.Drawing.Graphics = Me.CreateGraphics
            RedrawGraphs(g)
        End Using

    End Sub

    Private Sub MaxHoldTraceDisplayToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaxHoldTraceDisplayToolStripMenuItem.Click
        ' Same toggle-then-redraw sequence as the min-hold item.
        MaxHoldTraceDisplayToolStripMenuItem.Checked = Not MaxHoldTraceDisplayToolStripMenuItem.Checked
        Using g As System.Drawing.Graphics = Me.CreateGraphics
            RedrawGraphs(g)
        End Using
    End Sub


#End Region

#Region " Scrolling  "

    Public Delegate Function GetHScrollMaximumDelegate() As Integer
    Public Delegate Function GetHScrollValueDelegate() As Integer
    Public Delegate Sub SetHScrollMaximumDelegate(ByVal Value As Integer)
    Public Delegate Sub SetHScrollValueDelegate(ByVal Value As Integer)

    Private Sub hscrollPvT_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles hscrollPvT.Scroll

        ' Stopping and restarting the timer on each scroll event pushes the repaint back, so a
        ' burst of events ends in a single Invalidate. That happens once scrolling pauses for 100
        ' ms while boolRunning is set, or 20 ms otherwise.
        PvTScrollTimer.Stop()
        PvTScrollTimer.Interval = If(boolRunning, 100, 20)
        PvTScrollTimer.Start()
        Console.WriteLine("----------")

    End Sub
    Private Sub PvTScrollTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PvTScrollTimer.Tick

        ' The timer is stopped first so each burst repaints once instead of on every interval;
        ' Invalidate queues a repaint of the whole form.
        PvTScrollTimer.Stop()
        Invalidate()

    End Sub


#End Region
End Class
