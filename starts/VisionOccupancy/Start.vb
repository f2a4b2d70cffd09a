''' <summary>
''' VisionOccupancy.exe (the name Sam.OccupancyGeneratorPath expects): the Channel Occupancy
''' report generator on its own, as Occupancy_Module.Main in Vision's assembly runs it: /API serves
''' the VisionOccupancyPipe named pipe, otherwise the window opens.
''' </summary>
Module Start
    <STAThread>
    Sub Main()
        Vision.Occupancy_Module.Main()
    End Sub
End Module
