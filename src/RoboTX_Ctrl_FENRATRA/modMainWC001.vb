' Polls the carrier's two end inputs and its start button and drives the carrier motor from them.
' On the first call after glWC001FirstLoop is set, WorkingCycle001Init configures those inputs and
' the motor output. glMotorSpeedLeft and glMotorSpeedRight also record the direction of travel:
' 512 means running that way and 0 means stopped. When the carrier stops at either end and
' WorkingCycle002 has left glRawDataReady set, RawDataEncoding runs once and the flag is cleared.
Namespace RoboTX_Ctrl_FENRATRA
Module modMainWC001


    '--------------------------------------
    Public Sub WorkingCycle001()
        'waiting for instructions from operators
        'like pressing start button and moving carrier
        Dim ftStatus As UInteger
        Dim blReading As Boolean
        Dim ionReadingCarrierLeft As Short
        Dim ionReadingCarrierRight As Short
        Dim ionReadingCarrierStart As Short

        ' Configuration has to be sent before the first reads, so it runs on the first call only
        ' and the flag is cleared.
        If glWC001FirstLoop Then
            glWC001FirstLoop = False
            WorkingCycle001Init()
        End If

        ftStatus = classFtMscLib.FtLibDeclarations.ftxGetInIOValue(glFtHdl, 0, 2, ionReadingCarrierLeft, blReading)
        ftStatus = classFtMscLib.FtLibDeclarations.ftxGetInIOValue(glFtHdl, 0, 3, ionReadingCarrierRight, blReading)
        ftStatus = classFtMscLib.FtLibDeclarations.ftxGetInIOValue(glFtHdl, 0, 7, ionReadingCarrierStart, blReading)

        Application.DoEvents()


        ' A stop needs both the end input and the matching speed. Input 2 stops the carrier only
        ' while the right speed is 512, so a run leaving this end with the left speed at 512 is
        ' not cut off while input 2 still reads 1.
        If ionReadingCarrierLeft = 1 And glMotorSpeedRight = 512 Then
            'carrier is at right end position AND carrier is running right
            frmHello.OperationLogAddItem("")
            frmHello.OperationLogAddItem("SFC:    doing status 1.1 operation (carrier is at right end position AND carrier is running right; operation: stop carrier)")
            glMotorSpeedLeft = 0
            glMotorSpeedRight = 0
            ftStatus = classFtMscLib.FtLibDeclarations.ftxSetOutMotorValues(glFtHdl, 0, 0, glMotorSpeedLeft, glMotorSpeedRight, True)
            Application.DoEvents()
            frmHello.picModel.Image = My.Resources.pic01Right
            Application.DoEvents()
            ' The flag is cleared before decoding so that the same scan is not decoded again on
            ' later calls while the carrier rests at the end.
            If glRawDataReady Then
                glRawDataReady = False
                RawDataEncoding()
            End If

        End If

        ' Same as the stop above, but for input 3 and the left speed.
        If ionReadingCarrierRight = 1 And glMotorSpeedLeft = 512 Then
            'carrier is at left end position AND carrier is running left
            frmHello.OperationLogAddItem("")
            frmHello.OperationLogAddItem("SFC:    doing status 1.2 operation (carrier is at left end position AND carrier is running left; operation: stop carrier)")
            glMotorSpeedLeft = 0
            glMotorSpeedRight = 0
            ftStatus = classFtMscLib.FtLibDeclarations.ftxSetOutMotorValues(glFtHdl, 0, 0, glMotorSpeedLeft, glMotorSpeedRight, True)
            Application.DoEvents()
            frmHello.picModel.Image = My.Resources.pic05Left
            Application.DoEvents()

            If glRawDataReady Then
                glRawDataReady = False
                RawDataEncoding()
            End If

        End If

        ' This check runs after the stop checks in the same call. If the carrier has just reached
        ' an end while the button is held, it is stopped and then started back the other way in
        ' one pass. Case 1.3a applies only when both end inputs read 0 and the motor is stopped.
        If ionReadingCarrierStart = 1 Then
            'carrier start button is pressed
            frmHello.OperationLogAddItem("")
            frmHello.OperationLogAddItem("SFC:    doing status 1.3 operation (carrier start button is pressed; operation: start carrier left or right)")
            If glMotorSpeedLeft = 0 And glMotorSpeedRight = 0 And ionReadingCarrierLeft = 0 And ionReadingCarrierRight = 0 Then
                'carrier stands still and is not at right or left end position; start carrier left
                frmHello.OperationLogAddItem("          doing status 1.3a operation (carrier stands still and is not at right or left end point; start carrier left)")
                glMotorSpeedLeft = 512
                glMotorSpeedRight = 0
                ftStatus = classFtMscLib.FtLibDeclarations.ftxSetOutMotorValues(glFtHdl, 0, 0, glMotorSpeedLeft, glMotorSpeedRight, False)
                With frmHello
                    ' Hides the previous result and error label so that a new run starts with a
                    ' blank display.
                    .lblResultNumber.Visible = False
                    .lblError.Visible = False
                End With
                Application.DoEvents()
            End If
            If ionReadingCarrierLeft = 1 Then
                'carrier is at right end point; start carrier left
                frmHello.OperationLogAddItem("          doing status 1.3b operation (carrier is at right end point; start carrier left)")
                glMotorSpeedLeft = 512
                glMotorSpeedRight = 0
                ftStatus = classFtMscLib.FtLibDeclarations.ftxSetOutMotorValues(glFtHdl, 0, 0, glMotorSpeedLeft, glMotorSpeedRight, False)
                With frmHello
                    .lblResultNumber.Visible = False
                    .lblError.Visible = False
                End With
                Application.DoEvents()

                frmHello.picModel.Image = My.Resources.pic02RightMoving
                Application.DoEvents()
            End If
            If ionReadingCarrierRight = 1 Then
                'carrier is at left end point; start carrier right
                frmHello.OperationLogAddItem("          doing status 1.3c operation (carrier is at left end point; start carrier right)")
                glMotorSpeedLeft = 0
                glMotorSpeedRight = 512
                ftStatus = classFtMscLib.FtLibDeclarations.ftxSetOutMotorValues(glFtHdl, 0, 0, glMotorSpeedLeft, glMotorSpeedRight, False)
                With frmHello
                    .lblResultNumber.Visible = False
                    .lblError.Visible = False
                End With
                Application.DoEvents()
                frmHello.picModel.Image = My.Resources.pic04LeftMoving
                Application.DoEvents()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sends the same configuration values to inputs 2, 3 and 7, which WorkingCycle001 reads, and
    ''' configures the motor output that it drives.
    ''' </summary>
    Public Sub WorkingCycle001Init()
        frmHello.OperationLogAddItem("")
        frmHello.OperationLogAddItem("SFC:    doing WC001Init operation")
        Dim ftStatus As UInteger
        ftStatus = classFtMscLib.FtLibDeclarations.ftxSetUniConfig(glFtHdl, 0, 2, 1, True)
        ftStatus = classFtMscLib.FtLibDeclarations.ftxSetUniConfig(glFtHdl, 0, 3, 1, True)
        ftStatus = classFtMscLib.FtLibDeclarations.ftxSetUniConfig(glFtHdl, 0, 7, 1, True)
        ftStatus = classFtMscLib.FtLibDeclarations.ftxSetOutMotorConfig(glFtHdl, 0, 0, True)
    End Sub


End Module
End Namespace
