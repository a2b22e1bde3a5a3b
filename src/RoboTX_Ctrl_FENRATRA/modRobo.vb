' Drives a controller through the ftMscLib library: it lists serial ports, opens and closes a
' connection, and reads device details, writing each result as an OK, ERROR or INFO line to
' frmHello's operation log. ListComChannels calls ftxInitLib and fills glComChannels with port
' names. DoComConnection checks that library state, derives glComSelectionMod from the chosen
' entry and opens the device on a background task through DoOpenComDevice, which stores the handle
' in glFtHdl. That shared handle is then used by the later connect checks, by RoboTXControllerInfo
' and by DoComDisonnection, which stops the transfer area before closing the device. Every routine
' except DoOpenComDevice uses On Error Resume Next, so a failing statement is passed over and the
' routine carries on.
Imports classFtMscLib.FtLibDeclarations

Namespace RoboTX_Ctrl_FENRATRA
Module modRobo

    ''' <summary>
    ''' Turns a packed number into a dotted three-part string by reading its binary text eight
    ''' digits at a time from the right. The lowest byte becomes the last part, the next byte the
    ''' middle part, and the lowest eight remaining bits the first part, so bits above the lowest 24
    ''' are dropped. For example 66051 is binary 1 00000010 00000011, which yields "1.2.3".
    ''' </summary>
    Public Function VersionEncode(ByVal VersionCode As Long) As String
        On Error Resume Next

        Dim s64Bit As String
        Dim sDestVers01 As String
        Dim sDestVers02 As String
        Dim sDestVers03 As String
        Dim lLen As Integer

        ' build string with 64 bit encoded in binary ()
        s64Bit = Convert.ToString(VersionCode, 2)

        ' get least significant byte
        lLen = Len(s64Bit)
        If lLen >= 8 Then
            sDestVers03 = Microsoft.VisualBasic.Right(s64Bit, 8)
        Else
            sDestVers03 = "x"
        End If
        ' Cuts off the eight digits just taken so the next Right call reaches the following byte;
        ' for 66051 the 17-digit text shrinks to "100000010".
        s64Bit = Microsoft.VisualBasic.Left(s64Bit, lLen - 8)

        ' get least significant byte
        lLen = Len(s64Bit)
        If lLen >= 8 Then
            sDestVers02 = Microsoft.VisualBasic.Right(s64Bit, 8)
        Else
            sDestVers02 = "x"
        End If
        s64Bit = Microsoft.VisualBasic.Left(s64Bit, lLen - 8)

        ' get least significant byte
        sDestVers01 = Microsoft.VisualBasic.Right(s64Bit, 8)

        ' compose version string as result
        VersionEncode = Convert.ToUInt32(sDestVers01, 2) & "." & _
                        Convert.ToUInt32(sDestVers02, 2) & "." & _
                        Convert.ToUInt32(sDestVers03, 2)

    End Function

    ''' <summary>
    ''' Logs whether the library file is present and initializes the library. It then asks for the
    ''' number of serial ports and stores each port name in glComChannels at its index. An "EOF"
    ''' entry is written just past the last index so readers of the array can find where the list
    ''' ends.
    ''' </summary>
    Public Sub ListComChannels()
        On Error Resume Next

        Dim uiComAvilableMax As UInteger
        Dim uiErrorValue As UInteger
        Dim uiTextResult As UInteger
        Dim comIndex As Integer

        Dim sTextZtc As New System.Text.StringBuilder(45)
        Dim sTextCom As New System.Text.StringBuilder(45)

        frmHello.OperationLogAddItem("")
        frmHello.OperationLogAddItem("*** automatic operation")
        frmHello.OperationLogAddItem("")


        ' is library avaible?
        If System.IO.File.Exists("C:\windows\system32\ftMscLib.dll") = True Then
            ' The presence check only writes to the log; initialization below runs whether or not
            ' the file was found.
            frmHello.OperationLogAddItem("OK:    access to fischertechnik system library (C:\windows\system32\ftMscLib.dll) sucsessfull")
        Else
            frmHello.OperationLogAddItem("ERROR: access to fischertechnik system library (C:\windows\system32\ftMscLib.dll) failed")
            frmHello.OperationLogAddItem("       problem solution: copy the file 'ftMscLib.dll' to the named folder")
        End If

        ' assign library
        uiErrorValue = ftxInitLib()
        sTextZtc = New System.Text.StringBuilder(100)
        ' The status code is turned into readable text first so both the OK and the ERROR line can
        ' show it; the same pattern follows every library call below.
        uiTextResult = ftxGetLibErrorString(uiErrorValue, 1, sTextZtc, 40)
        frmHello.OperationLogAddItem("")
        If uiErrorValue = 0 Then
            frmHello.OperationLogAddItem("OK:    initalization of libarary result: " & sTextZtc.ToString)
        Else
            frmHello.OperationLogAddItem("ERROR: initalization of libarary result: " & sTextZtc.ToString)
        End If

        ' how many ports are avaible?
        uiComAvilableMax = ftxGetAvailableComPorts(Nothing)
        frmHello.OperationLogAddItem("")
        ' With zero ports the loop runs no times and the end marker lands at index 0.
        For comIndex = 0 To CInt(uiComAvilableMax) - 1
            sTextZtc = New System.Text.StringBuilder(100)
            sTextCom = New System.Text.StringBuilder(100)
            uiErrorValue = ftxEnumComPorts(comIndex, sTextZtc, 100)
            ' A result below 100 is taken as a found port. Any other value is looked up as error
            ' text, and that index of glComChannels is left as it was.
            If uiErrorValue < 100 Then
                ' get requestes com ports
                glComChannels(comIndex) = sTextZtc.ToString
                frmHello.OperationLogAddItem("OK:    found channel " & sTextZtc.ToString)
            Else
                ftxGetLibErrorString(uiErrorValue, 1, sTextCom, 40)
                frmHello.OperationLogAddItem("ERROR: com channel search: " & sTextCom.ToString)
            End If
        Next
        ' Written at index uiComAvilableMax, one past the last port index, even when some ports in
        ' between failed.
        glComChannels(uiComAvilableMax) = "EOF"

    End Sub


    ''' <summary>
    ''' Runs the connect sequence: it confirms the library state, logs the library version two ways
    ''' and opens the chosen port on a background task. It then checks the handle and the link
    ''' status, starts the transfer area and posts a host message to the controller. Only the
    ''' library check and the handle check end the routine early; the later steps just log OK or
    ''' ERROR and go on.
    ''' </summary>
    Public Sub DoComConnection(ByVal ComSelection)
        On Error Resume Next

        Dim uiErrorValue As UInteger
        Dim uiTextResult As UInteger
        Dim sTextZtc As New System.Text.StringBuilder(45)

        Dim sUiDestValue As String
        Dim uiDestValue As UInteger

        Dim MyTask As System.Threading.Tasks.Task

        frmHello.OperationLogAddItem("")
        frmHello.OperationLogAddItem("*** manual operation 'connect button'")

        ' assign library

        uiErrorValue = ftxIsLibInit()
        sTextZtc = New System.Text.StringBuilder(100)
        uiTextResult = ftxGetLibErrorString(uiErrorValue, 1, sTextZtc, 40)
        frmHello.OperationLogAddItem("")
        ' The init check is compared with one fixed status code rather than zero; any other value
        ' ends the connect attempt before a port is opened.
        If uiErrorValue = 3758101126 Then
            frmHello.OperationLogAddItem("OK:    initalization check of libarary result: " & sTextZtc.ToString)
        Else
            frmHello.OperationLogAddItem("ERROR: initalization check of libarary result: " & sTextZtc.ToString)
            Exit Sub
        End If

        ' assign library version
        sUiDestValue = VersionEncode(ftxGetLibVersion())
        frmHello.OperationLogAddItem("")
        frmHello.OperationLogAddItem("INFO:  check library (ftMscLib.dll) version (method 1): " & sUiDestValue)


        sTextZtc = New System.Text.StringBuilder(100)
        ' Only the buffer text is logged; the return value kept in uiDestValue is not used
        ' further.
        uiDestValue = ftxGetLibVersionStr(sTextZtc, 100)
        frmHello.OperationLogAddItem("INFO:  check library (ftMscLib.dll) version (method 2): " & sTextZtc.ToString)

        'connect to the RoboTX via COM device
        frmHello.OperationLogAddItem("INFO:  connection operation will last up to 1 minute, so please be patient ...")
        ' Keeps the first five characters of the selection and removes spaces, so "COM3 (USB)"
        ' becomes "COM3 " and then "COM3"; DoOpenComDevice opens the port named by this global.
        glComSelectionMod = Replace(Microsoft.VisualBasic.Left(ComSelection, 5), " ", "")


        ' connect to serial com device; the task logs to this thread's form, not to its own
        MyTask = System.Threading.Tasks.Task.Factory.StartNew( _
            Sub(logForm)
                ' frmHello is passed as the task's state, so logForm arrives typed as Object and
                ' is converted to frmHello for this call.
                DoOpenComDevice(logForm)
            End Sub, frmHello)

        ' wait until task is closed, then let its log lines in
        MyTask.Wait()
        ' Reached even when the task failed: Wait rethrows the task's error wrapped in an
        ' AggregateException, On Error Resume Next passes over it, and the failed open then shows
        ' up in the handle check below.
        System.Windows.Forms.Application.DoEvents()


        ' check connection result
        uiErrorValue = ftxIsHandleValid(glFtHdl)

        sTextZtc = New System.Text.StringBuilder(100)
        uiTextResult = ftxGetLibErrorString(uiErrorValue, 1, sTextZtc, 40)
        frmHello.OperationLogAddItem("")
        If uiErrorValue = 0 Then
            frmHello.OperationLogAddItem("OK:    handle check to RoboTX controller result: " & sTextZtc.ToString)
            ' glThreadComConOK is set only for a valid handle; the failing branch returns without
            ' touching it, so it keeps its earlier value.
            glThreadComConOK = True
        Else
            frmHello.OperationLogAddItem("ERROR: handle check to RoboTX controller result: " & sTextZtc.ToString)
            Exit Sub
        End If


        ' From here on a non-zero result is only logged, and the routine still starts the transfer
        ' area and sends the message.
        uiErrorValue = ftxGetComStatus(glFtHdl)

        sTextZtc = New System.Text.StringBuilder(100)
        uiTextResult = ftxGetLibErrorString(uiErrorValue, 1, sTextZtc, 40)
        frmHello.OperationLogAddItem("")
        If uiErrorValue = 0 Then
            frmHello.OperationLogAddItem("OK:    communication check to RoboTX controller result: " & sTextZtc.ToString)
        Else
            frmHello.OperationLogAddItem("ERROR: communication check to RoboTX controller result: " & sTextZtc.ToString)
        End If


        ' start transfer area
        uiErrorValue = ftxStartTransferArea(glFtHdl)

        sTextZtc = New System.Text.StringBuilder(100)
        uiTextResult = ftxGetLibErrorString(uiErrorValue, 1, sTextZtc, 40)
        frmHello.OperationLogAddItem("")
        If uiErrorValue = 0 Then
            frmHello.OperationLogAddItem("OK:    start transfer area for data exchange result: " & sTextZtc.ToString)
        Else
            frmHello.OperationLogAddItem("ERROR: start transfer area for data exchange result: " & sTextZtc.ToString)
        End If

        ' is transfer area active - system call blocked?
        uiErrorValue = ftxIsTransferActiv(glFtHdl)

        sTextZtc = New System.Text.StringBuilder(100)
        uiTextResult = ftxGetLibErrorString(uiErrorValue, 1, sTextZtc, 40)
        frmHello.OperationLogAddItem("")
        ' An active transfer is recognised by one fixed status code, not by zero.
        If uiErrorValue = 3758101157 Then
            frmHello.OperationLogAddItem("OK:    transfer area check result: " & sTextZtc.ToString)
        Else
            frmHello.OperationLogAddItem("ERROR: transfer area check result: " & sTextZtc.ToString)
        End If


        ' set messages to display in RoboPro when connected to the controller
        ' The text names this computer so the controller shows which host is connected.
        uiErrorValue = ftxSetRoboTxMessage(glFtHdl, 0, "wireless remote I/O in operation, current master is " & System.Windows.Forms.SystemInformation.ComputerName())

        sTextZtc = New System.Text.StringBuilder(100)
        uiTextResult = ftxGetLibErrorString(uiErrorValue, 1, sTextZtc, 40)
        frmHello.OperationLogAddItem("")
        If uiErrorValue = 0 Then
            frmHello.OperationLogAddItem("OK:    message transfer to RoboTXController result: " & sTextZtc.ToString)
        Else
            frmHello.OperationLogAddItem("ERROR: message transfer to RoboTXController result: " & sTextZtc.ToString)
        End If

    End Sub

    ''' <summary>
    ''' Undoes the connection step by step: it clears the controller message, pauses, stops the
    ''' transfer area and checks its state. It then closes the device and checks that the handle is
    ''' no longer accepted. Every step runs and logs whatever the earlier results were.
    ''' </summary>
    Public Sub DoComDisonnection()
        On Error Resume Next

        Dim uiErrorValue As UInteger
        Dim uiTextResult As UInteger
        Dim sTextZtc As New System.Text.StringBuilder(45)

        frmHello.OperationLogAddItem("")
        frmHello.OperationLogAddItem("*** manual operation 'disconnect button'")

        ' set messages to display in RoboPro when connected to the controller
        uiErrorValue = ftxSetRoboTxMessage(glFtHdl, 0, "")

        sTextZtc = New System.Text.StringBuilder(100)
        uiTextResult = ftxGetLibErrorString(uiErrorValue, 1, sTextZtc, 40)
        frmHello.OperationLogAddItem("")
        If uiErrorValue = 0 Then
            frmHello.OperationLogAddItem("OK:    message transfer to RoboTXController result: " & sTextZtc.ToString)
        Else
            frmHello.OperationLogAddItem("ERROR: message transfer to RoboTXController result: " & sTextZtc.ToString)
        End If

        ' wait 500ms
        System.Windows.Forms.Application.DoEvents()
        ' The empty message is sent while the transfer area is still running, and the stop call
        ' follows only after this pause.
        System.Threading.Thread.Sleep(500)


        'shut down the transfer area
        uiErrorValue = ftxStopTransferArea(glFtHdl)

        sTextZtc = New System.Text.StringBuilder(100)
        uiTextResult = ftxGetLibErrorString(uiErrorValue, 1, sTextZtc, 40)
        frmHello.OperationLogAddItem("")
        If uiErrorValue = 0 Then
            frmHello.OperationLogAddItem("OK:    shut down transfer area result: " & sTextZtc.ToString)
        Else
            frmHello.OperationLogAddItem("ERROR: shut down transfer area result: " & sTextZtc.ToString)
        End If

        ' is transfer area activ - syncall - blocked
        uiErrorValue = ftxIsTransferActiv(glFtHdl)

        sTextZtc = New System.Text.StringBuilder(100)
        uiTextResult = ftxGetLibErrorString(uiErrorValue, 1, sTextZtc, 40)
        frmHello.OperationLogAddItem("")
        ' The code accepted here differs from the one the connect sequence accepts after starting
        ' the transfer area.
        If uiErrorValue = 3758101158 Then
            frmHello.OperationLogAddItem("OK:    transfer area check result: " & sTextZtc.ToString)
        Else
            frmHello.OperationLogAddItem("ERROR: transfer area check result: " & sTextZtc.ToString)
        End If


        'close the RoboTX COM device
        uiErrorValue = ftxCloseDevice(glFtHdl)

        sTextZtc = New System.Text.StringBuilder(100)
        uiTextResult = ftxGetLibErrorString(uiErrorValue, 1, sTextZtc, 40)
        frmHello.OperationLogAddItem("")
        If uiErrorValue = 0 Then
            frmHello.OperationLogAddItem("OK:    stop communication result: " & sTextZtc.ToString)
        Else
            frmHello.OperationLogAddItem("ERROR: stop communication result: " & sTextZtc.ToString)
        End If


        ' check connection result
        uiErrorValue = ftxIsHandleValid(glFtHdl)

        sTextZtc = New System.Text.StringBuilder(100)
        uiTextResult = ftxGetLibErrorString(uiErrorValue, 1, sTextZtc, 40)
        frmHello.OperationLogAddItem("")
        ' After closing, success means ftxIsHandleValid returns this particular code, so a zero
        ' result would be logged as ERROR.
        If uiErrorValue = 3758100739 Then
            frmHello.OperationLogAddItem("OK:    handle check to RoboTX controller result: " & sTextZtc.ToString)
        Else
            frmHello.OperationLogAddItem("ERROR: handle check to RoboTX controller result: " & sTextZtc.ToString)
        End If

    End Sub

    ''' <summary>
    ''' Reads descriptive data from the connected controller through glFtHdl and logs each item as
    ''' an INFO line. Each string query gets a fresh 100-character buffer. The return values kept in
    ''' soVarValue are never checked, so a failed query just logs whatever text the buffer holds.
    ''' </summary>
    Public Sub RoboTXControllerInfo()
        On Error Resume Next

        Dim uiErrorValue As UInteger
        Dim sTextZtc As New System.Text.StringBuilder(45)

        Dim soVarValue As Object
        Dim soFwVersion As Object
        Dim uiDestValue As UInteger

        sTextZtc = New System.Text.StringBuilder(100)
        soVarValue = ftxGetRoboTxDevName(glFtHdl, 0, sTextZtc, 40)
        frmHello.OperationLogAddItem("")
        frmHello.OperationLogAddItem("INFO:  RoboTX Controller device name result: " & sTextZtc.ToString)

        ' read out RoboTX serial number
        sTextZtc = New System.Text.StringBuilder(100)
        soVarValue = ftxGetSerialNrStrg(glFtHdl, sTextZtc, 40)
        frmHello.OperationLogAddItem("INFO:  RoboTX Controller serial number result (method 1): " & sTextZtc.ToString)

        ' read out RoboTX serial number
        sTextZtc = New System.Text.StringBuilder(100)
        soVarValue = ftxGetRoboTxSerialStr(glFtHdl, 0, sTextZtc, 40)
        frmHello.OperationLogAddItem("INFO:  RoboTX Controller serial number result (method 2): " & sTextZtc.ToString)


        ' read out RoboTX firmware version
        sTextZtc = New System.Text.StringBuilder(100)
        soVarValue = ftxGetRoboTxFwStr(glFtHdl, 0, sTextZtc, 40)
        frmHello.OperationLogAddItem("INFO:  RoboTX Controller firmware version result (type 1): " & sTextZtc.ToString)

        ' read out RoboTX firmware version
        uiErrorValue = ftxGetRoboTxFwVal(glFtHdl, 0, uiDestValue)
        ' The firmware number that ftxGetRoboTxFwVal is given uiDestValue for is formatted by
        ' VersionEncode into dotted form, beside the text form from the call above.
        soFwVersion = VersionEncode(uiDestValue)
        frmHello.OperationLogAddItem("INFO:  RoboTX Controller firmware version result (type 2): " & soFwVersion)

        ' read out RoboTX hardware version
        sTextZtc = New System.Text.StringBuilder(100)
        soVarValue = ftxGetRoboTxHwStr(glFtHdl, 0, sTextZtc, 40)
        frmHello.OperationLogAddItem("INFO:  RoboTX Controller hardware version result: " & sTextZtc.ToString)

        ' read out RoboTX library version
        sTextZtc = New System.Text.StringBuilder(100)
        soVarValue = ftxGetRoboTxDllStr(glFtHdl, 0, sTextZtc, 40)
        frmHello.OperationLogAddItem("INFO:  RoboTX Controller hardware ROBOLIB.DLL version result: " & sTextZtc.ToString)

        ' read out RoboTX Controller producer
        sTextZtc = New System.Text.StringBuilder(100)
        soVarValue = ftxGetManufacturerStrg(glFtHdl, sTextZtc, 40)
        frmHello.OperationLogAddItem("INFO:  RoboTX Controller manufacturer result: " & sTextZtc.ToString)

        ' read out RoboTX Controller short name
        sTextZtc = New System.Text.StringBuilder(100)
        soVarValue = ftxGetShortNameStrg(glFtHdl, sTextZtc, 40)
        frmHello.OperationLogAddItem("INFO:  RoboTX Controller short name result: " & sTextZtc.ToString)

        ' read out RoboTX Controller long name
        sTextZtc = New System.Text.StringBuilder(100)
        soVarValue = ftxGetLongNameStrg(glFtHdl, sTextZtc, 40)
        frmHello.OperationLogAddItem("INFO:  RoboTX Controller long name result: " & sTextZtc.ToString)

        ' read out further RoboTX Controller information
        soVarValue = ftxGetRoboTxInfo(glFtHdl, 0)
        ' The results of ftxGetRoboTxInfo and ftxGetSessionId are joined straight into the log
        ' text rather than read from a buffer.
        frmHello.OperationLogAddItem("INFO:  RoboTX Controller info result: " & soVarValue)
        soVarValue = ftxGetSessionId()
        frmHello.OperationLogAddItem("INFO:  RoboTX Controller session id result: " & soVarValue)

    End Sub

    ''' <summary>
    ''' No On Error Resume Next here, so failures surface to the task that runs this routine. It logs
    ''' to logForm, the form of the thread that started the task.
    ''' </summary>
    Public Sub DoOpenComDevice(ByVal logForm As frmHello)

        Dim uiErrorValue As UInteger
        Dim openError As UInteger
        Dim sTextZtc As New System.Text.StringBuilder(45)

        ' glFtHdl receives the device handle and openError the error code, which is checked.
        glFtHdl = ftxOpenComDevice(glComSelectionMod, 38400, openError)

        ' The status text is looked up from openError, not from the returned handle, and success
        ' is judged by that error code alone.
        sTextZtc = New System.Text.StringBuilder(100)
        uiErrorValue = ftxGetLibErrorString(openError, 1, sTextZtc, 40)
        ' glFtHdl stays set for the caller, which checks it separately with ftxIsHandleValid once
        ' the task has ended.
        logForm.OperationLogAddItem("")
        If openError = 0 Then
            logForm.OperationLogAddItem("OK:    connection to RoboTX controller result: " & sTextZtc.ToString)
        Else
            logForm.OperationLogAddItem("ERROR: connection to RoboTX controller result: " & sTextZtc.ToString)
        End If

    End Sub

End Module
End Namespace
