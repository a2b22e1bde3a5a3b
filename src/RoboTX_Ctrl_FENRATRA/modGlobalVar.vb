Namespace RoboTX_Ctrl_FENRATRA
Module modGlobalVar

    'FT USB Device handler
    Public glFtHdl As Object
    'Working cycle first loop sign
    Public glWC001FirstLoop As Boolean
    Public glWC002FirstLoop As Boolean
    Public glWC003FirstLoop As Boolean
    'Motor speed value
    Public glMotorSpeedLeft As Integer
    Public glMotorSpeedRight As Integer
    'Com channel handling
    Public glThreadComConOK As Boolean
    Public glComSelectionMod As String
    Public glComChannels(100) As String

    'Raw reading initialization
    'Raw data is modulated in binary code with "10" definition
    'maximum data item number is 10000, item 0 is the total item number
    Public glRawReading(10000) As UInt16
    Public glRawDataReady As Boolean = False
    ''' <summary>
    ''' Run lengths of equal readings built from glRawReading; item 0 holds the run count. A scan
    ''' has no more runs than readings, so it is as long as glRawReading.
    ''' </summary>
    Public glRawSummary(10000) As UInt32

End Module
End Namespace
