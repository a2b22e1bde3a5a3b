Imports System.Text
Imports System.Threading
Imports classFtMscLib.FtLibDeclarations


Namespace RoboTX_MelvoVex
Module modRobo

  ''' <summary>
  ''' Splits the binary form into bytes, with the lowest byte last. &amp;H010203 (66051) gives
  ''' "1.2.3", while &amp;H01020304 gives "2.3.4" because bits above the third byte are dropped.
  ''' Below 65536 a conversion throws and the result is Nothing.
  ''' </summary>
  Public Function VersionEncode(ByVal VersionCode As Long) As String
    On Error Resume Next

    Dim lVersionCode As String
    Dim lVersionCodeTmp As String
    Dim lV1, lV2, lV3 As String
    Dim lLenght As Integer

    ' Base 2 output has no leading zeros, so the length depends on the value and each 8-digit
    ' slice is length-checked first.
    lVersionCode = Convert.ToString(VersionCode, 2)
    lLenght = Len(lVersionCode)

    If lLenght >= 8 Then
      lV3 = Microsoft.VisualBasic.Right(lVersionCode, 8)
    Else
      lV3 = "x"
    End If
    lVersionCodeTmp = Microsoft.VisualBasic.Left(lVersionCode, lLenght - 8)
    lLenght = Len(lVersionCodeTmp)

    If lLenght >= 8 Then
      lV2 = Microsoft.VisualBasic.Right(lVersionCodeTmp, 8)
    Else
      lV2 = "x"
    End If
    lVersionCodeTmp = Microsoft.VisualBasic.Left(lVersionCodeTmp, lLenght - 8)

    lV1 = Microsoft.VisualBasic.Right(lVersionCodeTmp, 8)

    VersionEncode = Convert.ToUInt32(lV1, 2) & "." & _
                    Convert.ToUInt32(lV2, 2) & "." & _
                    Convert.ToUInt32(lV3, 2)

  End Function

  ''' <summary>
  ''' Fills glComChannels from index 0 and writes "EOF" after the last name. Slots past "EOF" are
  ''' not cleared and may hold names from an earlier call, so readers must stop at the marker.
  ''' </summary>
  Public Sub ListComChannels()
    On Error Resume Next

    ' do communication to a RoboTXController

    Dim lErrCde As UInteger
    Dim lErrRes As UInteger
    Dim lErrMsg As StringBuilder = New StringBuilder(45)
    Dim lComDeviceName As StringBuilder = New StringBuilder(45)

    ' ======================================================================

    ' check on existence of the library

    frmHello.OperationLogAddItem("")
    frmHello.OperationLogAddItem("*** automatic operation")

    'check if the file is accessible, result(true or false)
    'use instruction IO.File.Exists
    frmHello.OperationLogAddItem("")
    ' This only logs. Execution continues either way, and the Declare calls load ftMscLib.dll
    ' through the normal DLL search order, not from this path.
    If IO.File.Exists("C:\windows\system32\ftMscLib.dll") Then
      frmHello.OperationLogAddItem("OK:    access to fischertechnik system library (C:\windows\system32\ftMscLib.dll) sucsessfull")
    Else
      frmHello.OperationLogAddItem("ERROR: access to fischertechnik system library (C:\windows\system32\ftMscLib.dll) failed")
      frmHello.OperationLogAddItem("       problem solution: copy the file 'ftMscLib.dll' to the named folder")
    End If

    ' initalize library

    ' initalize library, return value
    lErrCde = ftxInitLib()

    ' initalize library, get result
    lErrMsg = New StringBuilder(100)
    lErrRes = ftxGetLibErrorString(lErrCde, 1, lErrMsg, 40)
    frmHello.OperationLogAddItem("")
    If (lErrCde = 0) Then
      frmHello.OperationLogAddItem("OK:    initalization of libarary result: " + lErrMsg.ToString)
    Else
      frmHello.OperationLogAddItem("ERROR: initalization of libarary result: " + lErrMsg.ToString)
    End If

    ' detect number of available com channels

    ' detect number of available com channels
    Dim lComGet As UInteger
    Dim lComChannel As StringBuilder
    Dim n As Integer

    lComGet = ftxGetAvailableComPorts(classFtMscLib.FtLibConst.ALL_PORTS)

    frmHello.OperationLogAddItem("")
    For n = 0 To CInt(lComGet) - 1
      ' get next com channel and its result
      lComChannel = New StringBuilder(100)
      lErrMsg = New StringBuilder(100)
      lErrCde = ftxEnumComPorts(n, lComChannel, 100)
      ' Codes below 100 count as success; on failure slot n keeps its earlier content.
      If lErrCde < 100 Then
        glComChannels(n) = lComChannel.ToString
        frmHello.OperationLogAddItem("OK:    found channel " + lComChannel.ToString)
      Else
        ftxGetLibErrorString(lErrCde, 1, lErrMsg, 40)
        frmHello.OperationLogAddItem("ERROR: com channel search: " + lErrMsg.ToString)
      End If
    Next

    ' glComChannels holds indexes 0 to 100, so this marker fits only with at most 100 ports.
    glComChannels(lComGet) = "EOF"

  End Sub

  ''' <summary>
  ''' Connects to the port named in ComSelection and prepares it for I/O. It stops when the library
  ''' is not initialised or the handle check fails; all later failures are only logged.
  ''' </summary>
  Public Sub DoComConnection(ByVal ComSelection As Object)
    On Error Resume Next


    ' do communication to a RoboTXController

    Dim lErrCde As UInteger
    Dim lErrRes As UInteger
    Dim lErrMsg As StringBuilder = New StringBuilder(45)

    frmHello.OperationLogAddItem("")
    frmHello.OperationLogAddItem("*** manual operation 'connect button'")

    Dim lTask As Task

    ' ======================================================================

    ' 1.0 check if library is initialized (important)

    ' 1.1 check if library is initialized (important), return value
    lErrCde = ftxIsLibInit()
    '1.2 check if library is initialized (important), get result
    lErrMsg = New StringBuilder(100)
    lErrRes = ftxGetLibErrorString(lErrCde, 1, lErrMsg, 40)
    frmHello.OperationLogAddItem("")
    ' ftxIsLibInit reports an initialised library with this code, not 0.
    If (lErrCde = classFtMscLib.FtLibConst.FTLIB_ERR_LIB_IS_INITIALIZED) Then
      frmHello.OperationLogAddItem("OK:    initalization check of libarary result: " + lErrMsg.ToString)
    Else
      frmHello.OperationLogAddItem("ERROR: initalization check of libarary result: " + lErrMsg.ToString)
      Exit Sub
    End If

    ' 2.0 so-far-so-good

    ' get the library version of the library (just to inform you)

    ' get library firmware version method 1, return value
    Dim lVersion As String
    lVersion = VersionEncode(ftxGetLibVersion())
    frmHello.OperationLogAddItem("")
    frmHello.OperationLogAddItem("INFO:  check library (ftMscLib.dll) version (method 1): " & lVersion)

    ' get library firmware version method 2, return value
    lErrMsg = New StringBuilder(100)

    lErrCde = ftxGetLibVersionStr(lErrMsg, 100)
    frmHello.OperationLogAddItem("INFO:  check library (ftMscLib.dll) version (method 2): " + lErrMsg.ToString)

    ' ======================================================================

    ' start communication to RoboTX Controller

    frmHello.OperationLogAddItem("INFO:  connection operation will last up to 1 minute, so please be patient ...")

    ' Keeps the first five characters and drops spaces. "COM3 (USB)" gives "COM3" and "COM12 xyz"
    ' gives "COM12", but COM123 is cut to "COM12".
    glComSelectionMod = Replace(Microsoft.VisualBasic.Left(ComSelection, 5), " ", "")
    ' glComSelectionMod must be set before this, because DoOpenComDevice reads it. Wait blocks
    ' this thread until the open returns, which can take up to a minute; DoEvents then lets in
    ' the lines that the task logged to this thread's form.
    lTask = Task.Factory.StartNew(Sub(logForm) DoOpenComDevice(logForm), frmHello)
    lTask.Wait()
    Application.DoEvents()

    ' 2.2 check the handle to the RoboTX controller, return value

    lErrCde = ftxIsHandleValid(glFtHdl)

    ' 2.2 check the handle to the RoboTX controller, get result

    lErrMsg = New StringBuilder(100)
    lErrRes = ftxGetLibErrorString(lErrCde, 1, lErrMsg, 40)
    frmHello.OperationLogAddItem("")
    If (lErrCde = 0) Then
      frmHello.OperationLogAddItem("OK:    handle check to RoboTX controller result: " + lErrMsg.ToString)
      glThreadComConOK = True
    Else
      frmHello.OperationLogAddItem("ERROR: handle check to RoboTX controller result: " + lErrMsg.ToString)
      Exit Sub
    End If

    ' work on communication method

    ' 3.1 check comunication on a RoboTXController return value
    lErrCde = ftxGetComStatus(glFtHdl)

    '3.2 check comunication on a RoboTXController get result
    lErrMsg = New StringBuilder(100)
    lErrRes = ftxGetLibErrorString(lErrCde, 1, lErrMsg, 40)
    frmHello.OperationLogAddItem("")
    If (lErrCde = 0) Then
      frmHello.OperationLogAddItem("OK:    communication check to RoboTX controller result: " + lErrMsg.ToString)
    Else
      frmHello.OperationLogAddItem("ERROR: communication check to RoboTX controller result: " + lErrMsg.ToString)
    End If

    ' 4.0 start a transfer area so that you can access I/O-values on the RoboTXController

    ' 4.1 start a transfer area so that you can access I/O-values on the RoboTXController, return value

    lErrCde = ftxStartTransferArea(glFtHdl)

    ' 4.2 start a transfer area so that you can access I/O-values on the RoboTXController, get result

    lErrMsg = New StringBuilder(100)
    lErrRes = ftxGetLibErrorString(lErrCde, 1, lErrMsg, 40)
    frmHello.OperationLogAddItem("")
    If (lErrCde = 0) Then
      frmHello.OperationLogAddItem("OK:    start transfer area for data exchange result: " + lErrMsg.ToString)
    Else
      frmHello.OperationLogAddItem("ERROR: start transfer area for data exchange result: " + lErrMsg.ToString)
    End If


    ' because transfer area takes a while it is good to work on a working-cycle-thread
    ' here, but for fischertechnik-community only simple operations:
    ' test if a transfer area for data exchange is avtive

    ' test if a transfer area for data exchange is avtive, return value

    lErrCde = ftxIsTransferActiv(glFtHdl)

    ' test if a transfer area for data exchange is avtive, get result

    lErrMsg = New StringBuilder(100)
    lErrRes = ftxGetLibErrorString(lErrCde, 1, lErrMsg, 40)
    frmHello.OperationLogAddItem("")
    ' This code counts as an active transfer area after the start. DoComDisonnection expects
    ' FTLIB_ERR_THREAD_NOT_RUNNING after the stop.
    If (lErrCde = classFtMscLib.FtLibConst.FTLIB_ERR_THREAD_IS_RUNNING) Then
      frmHello.OperationLogAddItem("OK:    transfer area check result: " + lErrMsg.ToString)
    Else
      frmHello.OperationLogAddItem("ERROR: transfer area check result: " + lErrMsg.ToString)
    End If

    ' work on communication method

    ' 5.0 transfer a message to RoboTXController Display, and do not forget; the transfer
    'area has to be active

    ' 5.1 transfer a message to RoboTXController Display, return value

    lErrCde = ftxSetRoboTxMessage(glFtHdl, 0, "wireless remote I/O in operation, current master is " & System.Windows.Forms.SystemInformation.ComputerName)

    ' 5.2 transfer a message to RoboTXController Display, get result

    lErrMsg = New StringBuilder(100)
    lErrRes = ftxGetLibErrorString(lErrCde, 1, lErrMsg, 40)
    frmHello.OperationLogAddItem("")
    If (lErrCde = 0) Then
      frmHello.OperationLogAddItem("OK:    message transfer to RoboTXController result: " + lErrMsg.ToString)
    Else
      frmHello.OperationLogAddItem("ERROR: message transfer to RoboTXController result: " + lErrMsg.ToString)
      Exit Sub
    End If

  End Sub

  ''' <summary>
  ''' The message is cleared while the transfer area is still active; then the area is stopped and
  ''' the device closed. Every step runs even if an earlier one fails, and glFtHdl is not cleared.
  ''' </summary>
  Public Sub DoComDisonnection()
    On Error Resume Next

    ' do communication to a RoboTXController

    Dim lErrCde As UInteger
    Dim lErrRes As UInteger
    Dim lErrMsg As StringBuilder = New StringBuilder(45)

    ' ======================================================================

    ' 1.0

    ' 1.1 transfer a message to RoboTXController Display, return value
    frmHello.OperationLogAddItem("")
    frmHello.OperationLogAddItem("*** manual operation 'disconnect button'")

    lErrCde = ftxSetRoboTxMessage(glFtHdl, 0, "")

    ' 1.2 transfer a message to RoboTXController Display, get result
    lErrMsg = New StringBuilder(100)
    lErrRes = ftxGetLibErrorString(lErrCde, 1, lErrMsg, 40)
    frmHello.OperationLogAddItem("")
    If (lErrCde = 0) Then
      frmHello.OperationLogAddItem("OK:    message transfer to RoboTXController result: " + lErrMsg.ToString)
    Else
      frmHello.OperationLogAddItem("ERROR: message transfer to RoboTXController result: " + lErrMsg.ToString)
    End If

    ' 1.3 wait for... to have the transfer information
    ' because of waitung make here alway eventhandling (application.doevents)

    Application.DoEvents()
    Thread.Sleep(500)

    ' 2.0

    ' 2.1 stop the transfer area from the RoboTXController, return value
    lErrCde = ftxStopTransferArea(glFtHdl)

    ' 2.2 stop the transfer area from the RoboTXController, get result
    lErrMsg = New StringBuilder(100)
    lErrRes = ftxGetLibErrorString(lErrCde, 1, lErrMsg, 40)
    frmHello.OperationLogAddItem("")
    If (lErrCde = 0) Then
      frmHello.OperationLogAddItem("OK:    shut down transfer area result: " + lErrMsg.ToString)
    Else
      frmHello.OperationLogAddItem("ERROR: shut down transfer area result: " + lErrMsg.ToString)
    End If

    ' because transfer area takes a while it is good to stop a working-cycle-thread
    ' here, but for fischertechnik-community only simple operations:
    ' test if a transfer area for data exchange is avtive

    ' test if a transfer area for data exchange is avtive, return value
    lErrCde = ftxIsTransferActiv(glFtHdl)

    ' test if a transfer area for data exchange is avtive, get result
    lErrMsg = New StringBuilder(100)
    lErrRes = ftxGetLibErrorString(lErrCde, 1, lErrMsg, 40)
    frmHello.OperationLogAddItem("")
    If (lErrCde = classFtMscLib.FtLibConst.FTLIB_ERR_THREAD_NOT_RUNNING) Then
      frmHello.OperationLogAddItem("OK:    transfer area check result: " + lErrMsg.ToString)
    Else
      frmHello.OperationLogAddItem("ERROR: transfer area check result: " + lErrMsg.ToString)
    End If

    ' work on communication method


    ' 4.0 stop communication, free memory, disconnect from serial port

    'first stop transfer area, and then if it's necessary stop communication port
    'because of slow speed transfer areasearchs faster for him waste

    ' 4.1 stop communication to RoboTXController, return value

    lErrCde = ftxCloseDevice(glFtHdl)

    ' 4.2 stop communication to RoboTXController, get result
    lErrMsg = New StringBuilder(100)
    lErrRes = ftxGetLibErrorString(lErrCde, 1, lErrMsg, 40)
    frmHello.OperationLogAddItem("")
    If (lErrCde = 0) Then
      frmHello.OperationLogAddItem("OK:    stop communication result: " + lErrMsg.ToString)
    Else
      frmHello.OperationLogAddItem("ERROR: stop communication result: " + lErrMsg.ToString)
    End If

    ' test if there is a handle to RoboTXController, return value

    lErrCde = ftxIsHandleValid(glFtHdl)

    ' test if there is a handle to RoboTXController, get result
    lErrMsg = New StringBuilder(100)
    lErrRes = ftxGetLibErrorString(lErrCde, 1, lErrMsg, 40)
    frmHello.OperationLogAddItem("")
    ' After closing, this code is expected from the handle check, unlike 0 when connecting.
    If (lErrCde = classFtMscLib.FtLibConst.FTLIB_ERR_DEVICE_NOT_OPEN) Then
      frmHello.OperationLogAddItem("OK:    handle check to RoboTX controller result: " + lErrMsg.ToString)
    Else
      frmHello.OperationLogAddItem("ERROR: handle check to RoboTX controller result: " + lErrMsg.ToString)
    End If

  End Sub

  ''' <summary>
  ''' Logs details of controller 0. Return codes of the string calls are not checked, so each text
  ''' is whatever the library left in its buffer.
  ''' </summary>
  Public Sub RoboTXControllerInfo()
    On Error Resume Next

    ' work on communication method

    ' get properties and other information of RoboTXController

    Dim lErrCde As UInteger
    Dim lErrMsg As StringBuilder = New StringBuilder(45)

    ' ======================================================================

    ' 1.0 get RoboTXController device names

    ' 1.1 get RoboTXController device name, return value
    lErrMsg = New StringBuilder(100)
    lErrCde = ftxGetRoboTxDevName(glFtHdl, 0, lErrMsg, 40)
    frmHello.OperationLogAddItem("")
    frmHello.OperationLogAddItem("INFO:  RoboTX Controller device name result: " + lErrMsg.ToString)

    ' 1.2 get RoboTXController serial number, return value
    lErrMsg = New StringBuilder(100)
    lErrCde = ftxGetSerialNrStrg(glFtHdl, lErrMsg, 40)
    frmHello.OperationLogAddItem("INFO:  RoboTX Controller serial number result (method 1): " + lErrMsg.ToString)

    ' 1.3 get RoboTXController serial number, return value
    lErrMsg = New StringBuilder(100)
    lErrCde = ftxGetRoboTxSerialStr(glFtHdl, 0, lErrMsg, 40)
    frmHello.OperationLogAddItem("INFO:  RoboTX Controller serial number result (method 2): " + lErrMsg.ToString)

    ' 1.4 get RoboTXController firmware version method 1, return value
    lErrMsg = New StringBuilder(100)
    lErrCde = ftxGetRoboTxFwStr(glFtHdl, 0, lErrMsg, 40)
    frmHello.OperationLogAddItem("INFO:  RoboTX Controller firmware version result (type 1): " + lErrMsg.ToString)

    ' 1.5 get RoboTXController firmware version method 2, return value
    Dim lFwVersion As UInteger
    Dim lVersion As String
    ' The value arrives through lFwVersion and is decoded by VersionEncode. Below 65536 the decoded
    ' text is Nothing, and only the label is logged.
    lErrCde = ftxGetRoboTxFwVal(glFtHdl, 0, lFwVersion)
    lVersion = VersionEncode(lFwVersion)
    frmHello.OperationLogAddItem("INFO:  RoboTX Controller firmware version result (type 2): " + lVersion)

    ' 1.6 get RoboTXController hardware version, return value
    lErrMsg = New StringBuilder(100)
    lErrCde = ftxGetRoboTxHwStr(glFtHdl, 0, lErrMsg, 40)
    frmHello.OperationLogAddItem("INFO:  RoboTX Controller hardware version result: " + lErrMsg.ToString)

    ' 1.7 get RoboTXController ROBOLIB.DLL version, return value
    lErrMsg = New StringBuilder(100)
    lErrCde = ftxGetRoboTxDllStr(glFtHdl, 0, lErrMsg, 40)
    frmHello.OperationLogAddItem("INFO:  RoboTX Controller hardware ROBOLIB.DLL version result: " + lErrMsg.ToString)

    ' 1.8 get RoboTXController manufacturer
    lErrMsg = New StringBuilder(100)
    lErrCde = ftxGetManufacturerStrg(glFtHdl, lErrMsg, 40)
    frmHello.OperationLogAddItem("INFO:  RoboTX Controller manufacturer result: " + lErrMsg.ToString)

    ' 1.9 get RoboTXController short name
    lErrMsg = New StringBuilder(100)
    lErrCde = ftxGetShortNameStrg(glFtHdl, lErrMsg, 40)
    frmHello.OperationLogAddItem("INFO:  RoboTX Controller short name result: " + lErrMsg.ToString)

    ' 1.10 get RoboTXController long name
    lErrMsg = New StringBuilder(100)
    lErrCde = ftxGetLongNameStrg(glFtHdl, lErrMsg, 40)
    frmHello.OperationLogAddItem("INFO:  RoboTX Controller long name result: " + lErrMsg.ToString)

    ' 1.11 get RoboTXController info
    lErrCde = ftxGetRoboTxInfo(glFtHdl, 0)
    frmHello.OperationLogAddItem("INFO:  RoboTX Controller info result: " + lErrCde.ToString)

    ' 1.12 get RoboTXController session identification
    lErrCde = ftxGetSessionId()
    frmHello.OperationLogAddItem("INFO:  RoboTX Controller session id result: " + lErrCde.ToString)

  End Sub

  ''' <summary>
  ''' Runs through a Task from DoComConnection. It has no On Error handler, so an exception here is
  ''' rethrown by lTask.Wait there. The baud rate is fixed at 38400. It logs to logForm, the form
  ''' of the thread that started the task.
  ''' </summary>
  Public Sub DoOpenComDevice(ByVal logForm As frmHello)
    Dim lErrCde As UInteger
    Dim lOpenErrCde As UInteger

    Dim lErrMsg As StringBuilder = New StringBuilder(45)

    ' 2.1 set com device parameters for com communication return value
    glFtHdl = ftxOpenComDevice(glComSelectionMod, 38400, lOpenErrCde)

    ' 2.2 set com device parameters for com communication get result

    lErrMsg = New StringBuilder(100)
    lErrCde = ftxGetLibErrorString(lOpenErrCde, 1, lErrMsg, 40)
    logForm.OperationLogAddItem("")
    If lOpenErrCde = 0 Then
      logForm.OperationLogAddItem("OK:    connection to RoboTX controller result: " + lErrMsg.ToString)
    Else
      logForm.OperationLogAddItem("ERROR: connection to RoboTX controller result: " + lErrMsg.ToString)
    End If

  End Sub

End Module
End Namespace
