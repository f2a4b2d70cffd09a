' Declares the state shared by the locator form's other partial parts: three density-plot objects,
' each paired with a thread bound to its CreateDensityPlot, a sigma grid, three-entry arrays for
' live links, points and circles, frequency weighting factors, fonts, colors and a resize timer.
' Dispose releases the component container before handing off to the base form.
Imports Sam
Imports VB = Microsoft.VisualBasic


Partial Public Class frmLocator
  Inherits System.Windows.Forms.Form

#Region "Managed Classes"
    Private WithEvents Density1 As New IQ2RFDensity
    ''' <summary>
    ''' Relies on Density1 being created on the line above, since field initializers run in
    ''' declaration order; the thread is built here but not started.
    ''' </summary>
    Private threadD1 As New Threading.Thread(AddressOf Density1.CreateDensityPlot)
    Private WithEvents Density2 As New IQ2RFDensity
    Private threadD2 As New Threading.Thread(AddressOf Density2.CreateDensityPlot)
    Private WithEvents Density3 As New IQ2RFDensity
    Private threadD3 As New Threading.Thread(AddressOf Density3.CreateDensityPlot)
#End Region
#Region " Dimensions "
    Dim DetectionMode As LocaterMode = LocaterMode.ThreeMonitorPoA

    Private booFailedOnly As Boolean = False
    Private boolLimitSearchArea As Boolean = False
    Private SectoredChannels As Boolean = False

    Private Cells As Integer = 100
    ''' <summary>
    ''' The bounds are inclusive, so Cells = 100 gives a 101 by 101 grid; changing Cells afterwards
    ''' does not resize the array.
    ''' </summary>
    Private Sigmas As Double(,) = New Double(Cells, Cells) {}

    Private Live1Count As Integer = 0
    Private Live2Count As Integer = 0
    Private Live3Count As Integer = 0

    Private boolZoomTraces As Boolean = False

    Private DoCalc As Boolean = True 'flag used to time or halt Sigma calcuations, otherwise far too many calcs in a short time are necissary
    ''' <summary>
    ''' Bound 2 yields three entries, indexes 0 to 2.
    ''' </summary>
    Private LiveConnection(2) As Boolean
    Private MetersPerPixel As Double = 1

    Private GraphLeft As Int32 = 32
    Public FreqXmitter As Double = 750 'Couldn't use a constant due to the declaration of an array with many instances
    Private pnlToolBarHeight As Integer = 28
    Private DataSet(2) As MyPoints
    Private Circles(2) As MyCircles

    Private MinPower As Single = -100
    Private MaxPower As Single = 0

    Private chkUseGrid As Boolean = True
    Private chkUseCircles As Boolean = False

#Region "membership variables for weigting factor"

#Region " Ratios of Frequencies"
    Private F1 As Double = 1
    Private F2 As Double = 1
    Private F3 As Double = 1
#End Region


#Region " Difference of Frequencies"
    Private Offset1 As Double = 0
    Private Offset2 As Double = 0
    Private Offset3 As Double = 0
#End Region

#Region " Ratios of Frequency Different Combinations"
    Private F01 As Double = 1
    Private F02 As Double = 1
    Private F12 As Double = 1
#End Region


#End Region


#Region "Initialization of colors for use with density plot"
    Dim Alpha As Single = 80
#End Region

#Region "Initialization of fonts"
    ''' <summary>
    ''' Runs during field initialization, before the constructor body, so the family comes from the
    ''' form's font at that moment.
    ''' </summary>
    Dim RegularFont As New Font(Me.Font.FontFamily, 9, FontStyle.Regular)
    Dim BoldFont As New Font(Me.Font.FontFamily, 9, FontStyle.Bold)
#End Region

    Dim YScrollScale As Single = 0.1
    Friend TrackingEndState As TrackingState = TrackingState.Idle

    Dim clrCheckedBackground As Color = Color.FromArgb(255, 202, 255, 202)
    Private clrUnCheckedBackground As Color = Color.FromArgb(255, 240, 240, 240)


#End Region

    Private WithEvents timerResize As New System.Windows.Forms.Timer

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only when disposing is True, not when called from
            ' finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Inside Finally so the base form is disposed even if releasing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

End Class
