' Waits for the colour sensor on input 0 to read nonzero, then records a 4-second burst of its
' readings into glRawReading. Samples fill items 1 onward and item 0 gets the count.
' glRawDataReady then hands the scan to WorkingCycle001, which decodes it once the carrier stops.
Namespace RoboTX_Ctrl_FENRATRA
Module modMainWC002


    '--------------------------------------
    Public Sub WorkingCycle002()
        'waiting for sensor response
        Dim ftStatus As UInteger
        Dim blReading As Boolean
        Dim ionReadingColorSensor As Short
        Dim loopCount As Long
        Dim loopDeadline As Date
        Dim loopCurrentDate As Date

        If glWC002FirstLoop Then
            glWC002FirstLoop = False
            WorkingCycle002Init()
        End If

        ftStatus = classFtMscLib.FtLibDeclarations.ftxGetInIOValue(glFtHdl, 0, 0, ionReadingColorSensor, blReading)
        If ionReadingColorSensor = 0 Then
            'waiting for white
        Else
            'sensor detect white
            frmHello.OperationLogAddItem("")
            frmHello.OperationLogAddItem("SFC:    doing status 2.1 operation (sensor detected white; operation: start reading sequence)")
            frmHello.picModel.Image = My.Resources.pic03Reading
            Application.DoEvents()

            'signal reading cycle
            loopCurrentDate = Now()
            loopDeadline = loopCurrentDate.AddSeconds(4)
            frmHello.OperationLogAddItem("          " & Now() & " to " & loopDeadline)

            loopCount = 1
            ' Do...Loop While always takes at least one sample. The loop holds the caller for the
            ' full 4 seconds with no DoEvents inside, sleeping 1 ms between readings.
            Do
                ftStatus = classFtMscLib.FtLibDeclarations.ftxGetInIOValue(glFtHdl, 0, 0, ionReadingColorSensor, blReading)
                glRawReading(loopCount) = ionReadingColorSensor
                loopCount += 1
                Threading.Thread.Sleep(1)
            Loop While loopDeadline > Now()
            ' loopCount is one past the last item written, so subtracting 1 gives the number of
            ' samples.
            glRawReading(0) = loopCount - 1
            frmHello.OperationLogAddItem("          " & glRawReading(0) & " raw data items collected")
            glRawDataReady = True
        End If

    End Sub

    Public Sub WorkingCycle002Init()
        frmHello.OperationLogAddItem("")
        frmHello.OperationLogAddItem("SFC:    doing WC002Init operation")
        Dim ftStatus As UInteger
        ftStatus = classFtMscLib.FtLibDeclarations.ftxSetUniConfig(glFtHdl, 0, 0, 0, True)
    End Sub


End Module
End Namespace
