''' <summary>
''' VisionScanner.exe: the Port Scanner (High-Speed Port Scanner) on its own, as CPM_Module.Main
''' in Vision's assembly runs it: a .cpc path opens it with that file, /API serves the
''' VisionScannerPipe named pipe, no argument opens the window.
''' </summary>
Module Start
    <STAThread>
    Sub Main()
        Vision.CPM_Module.Main()
    End Sub
End Module
