' Declares the state of a Windows Forms window that shows demodulation measurements: lists of mode
' names, a dictionary for parsed JSON values, text formats and fonts, layout coordinates, one
' instance of each measurement class, brush and colour palettes, and two thread references with a
' stop flag. The constructor only runs InitializeComponent. Dispose releases the designer's
' component container and then always hands off to the base form.
Imports System.ComponentModel
Imports System.Threading
''' <summary>
''' This a the display panel that displays either the 5GNR SA or NSA signals measured by the 3222 signal analyzer.
''' The display is simialr to the Anritsu 8820 display. 
''' The data is based on a JSON string. Look for the Demod.bsa file which is loaded in the Vision Apps folder.
''' </summary>
''' 
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDemodDisplay
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes MyBase.Dispose run even if disposing the container throws, so the base
        ' form is still released.
        Try
            ' The container is released only on an explicit Dispose (disposing True), not during
            ' finalization; Nothing means the designer created no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' This blocks the combo box from running on form load
    ''' </summary>
    Dim LoadingForm As Boolean = True
    ''' <summary>
    ''' Every mode list begins with "Instrument Information"; this one holds only that entry, while
    ''' the LTE and 5G lists each hold eleven names.
    ''' </summary>
    Dim SystemModes As String() = {"Instrument Information"}
    Dim LTEModes As String() = {"Instrument Information",
                "Demod Summary - Summary",
                "Demod Summary - TAE",
                "Demod Summary - RB Power",
                "Channel Power",
                "Channel Spectrum",
                "FDD Carrier Aggregation",
                "FDD Multi-PCI",
                "FDD Control Channel",
                "Constellation",
                "FDD Frame Power"}
    Dim NRADModes As String() = {"Instrument Information",
                "5GNR Summary - Single Beam",
                "5GNR Summary - Multi Beam",
                "OTA Scanner",
                "OTA - Table",
                "OTA - Time Offset",
                "Carrier Aggregation",
                "Channel Power",
                "OBW",
                "Constellation",
                "EIRP"}
    ' Dictionary to store parsed JSON data
    Dim jsonDict As Dictionary(Of String, Object) = New Dictionary(Of String, Object)

#Region "String Formatting"

    ''' <summary>
    ''' A new StringFormat has Near alignment by default, so these three lay text out identically
    ''' until their alignment properties are changed.
    ''' </summary>
    Dim LeftJustify As New StringFormat
    Dim CenterJustify As New StringFormat
    Dim RightJustify As New StringFormat
    Dim PlainFont As New Font("Microsoft San Serif", 10)
    ''' <summary>
    ''' Built from PlainFont, so it keeps the same family and 10-point size, with only the style
    ''' changed to bold.
    ''' </summary>
    Dim BoldFont As New Font(PlainFont, FontStyle.Bold)

#End Region

#Region "Screen Margins and Coordinates of Various Fields"
    ''' <summary>
    ''' These are zero until assigned, so any drawing that uses them earlier starts at the left edge
    ''' with no spacing.
    ''' </summary>
    Dim leftMargin As Integer
    Dim rightMargin As Integer
    Dim pageWidth As Integer
    Dim pageCenter As Integer
    Dim dy As Integer
#End Region

#Region "3222 System Classes"

    Dim Instrument As New clsIInstument
    Dim TraceDisplay As New clsTraceDisplay
    Dim LtePCI As New clsLtePciMeasurement
    Dim SyncPower As New clsSyncPowerMeasurement
    Dim MimoAntennas As New clsMimoAntennasMeasurement
    Dim RrmMeasurement As New clsRrmMeasurement
    Dim DataChannel As New clsDataChannelMeasurement
    Dim SyncEVM As New clsSyncEvmMeasurement
    Dim DemodTAE As New clsTimeAlignmentErrorMeasurement
    Dim CControl As New clsControlChannelMeasurement
    Dim FramePower As New clsFramePowerAnalysisMeasurement
    Dim LTECScanner As New clsLteCellScannerMeasurement
    Dim Constellation As New clsConstellationMeasurement
    Dim ChannelPower As New clsChannelPower
    Dim OccupiedBandwidth As New clsOccupiedBandwidth
    Dim SsbMeasurement As New clsSsbMeasurement
    Dim EIRP As New clsEIRP
    Dim NradPCI As New clsPCIMeasurement
    Dim CScanner As New clsCellScannerMeasurement
    Dim TraceData As New clsNewTraceData
    ''' <summary>
    ''' CAGG(7) gives eight slots, indices 0 to 7, all Nothing; unlike the fields above, no objects
    ''' are created here, so each entry must be assigned before use.
    ''' </summary>
    Dim CAGG(7) As cls5GCCAG
#End Region

#Region "Brushes"

    ''' <summary>
    ''' Across the twelve brushes, red and green rise from 30 to 250 in steps of 20 while blue stays
    ''' at 255, a dark-to-pale blue ramp indexed 0 to 11.
    ''' </summary>
    Dim brshs As Brush() = New Brush() _
                         {New SolidBrush(Color.FromArgb(30, 30, 255)),
                          New SolidBrush(Color.FromArgb(50, 50, 255)),
                          New SolidBrush(Color.FromArgb(70, 70, 255)),
                          New SolidBrush(Color.FromArgb(90, 90, 255)),
                          New SolidBrush(Color.FromArgb(110, 110, 255)),
                          New SolidBrush(Color.FromArgb(130, 130, 255)),
                          New SolidBrush(Color.FromArgb(150, 150, 255)),
                          New SolidBrush(Color.FromArgb(170, 170, 255)),
                          New SolidBrush(Color.FromArgb(190, 190, 255)),
                          New SolidBrush(Color.FromArgb(210, 210, 255)),
                          New SolidBrush(Color.FromArgb(230, 230, 255)),
                          New SolidBrush(Color.FromArgb(250, 250, 255))}

    ''' <summary>
    ''' Index 0 is pure red, indices 1 to 7 are green-dominant shades, and indices 8 to 11 are
    ''' blue-dominant shades that grow paler.
    ''' </summary>
    Dim clrs As Color() = New Color() _
        {Color.FromArgb(255, 0, 0),
        Color.FromArgb(55, 255, 55),
        Color.FromArgb(120, 255, 120),
        Color.FromArgb(160, 255, 160),
        Color.FromArgb(100, 255, 160),
        Color.FromArgb(60, 255, 200),
        Color.FromArgb(135, 255, 155),
        Color.FromArgb(215, 255, 215),
        Color.FromArgb(120, 120, 255),
        Color.FromArgb(180, 180, 255),
        Color.FromArgb(215, 215, 255),
        Color.FromArgb(235, 235, 255)}

#End Region

    ''' <summary>
    ''' Set to stop the event subscription loop and the trace polling loop.
    ''' </summary>
    Dim boolEscape As Boolean = False

    Dim thrdSubscribe As Thread
    Dim thrdSweepTrace As Thread

    ''' <summary>
    ''' Field initializers run before this body, so fonts, palettes and measurement objects already
    ''' exist when InitializeComponent builds the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
