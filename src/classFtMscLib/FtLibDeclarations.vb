' Declares the ftMscLib.dll entry points used by the RoboTX code, plus a few status constants.
' Most functions return a UInteger code that callers pass to ftxGetLibErrorString to get log text;
' the calling code treats 0 as success except where noted below. Calls take the handle returned by
' ftxOpenComDevice, which the caller keeps in glFtHdl. Text results come back through a
' caller-allocated StringBuilder plus a buffer length. The calling code runs them in this order:
' init the library, open a com device, start the transfer area, then exchange I/O; it stops the
' area before closing the device.
Imports System.Runtime.InteropServices
Imports System.Text


Namespace classFtMscLib

  ''' <summary>
  ''' Public Module, so an Imports of classFtMscLib.FtLibDeclarations makes every declaration
  ''' callable without qualification.
  ''' </summary>
  Public Module FtLibDeclarations

    ''' <summary>
    ''' With the S suffix these hex literals are Shorts with the top bit set, so they are negative:
    ''' &amp;H8000S is -32768 and &amp;H8001S is -32767.
    ''' </summary>
    Public Const glDeviceDNF As Short = &H8000S
    Public Const glDeviceBootMod As Short = &H8001S  ' ftxChgMode to device which in BootMod
    Public Const glDeviceNotOpen As Short = &H8002S  ' ftxGetExtIOValue from a not opened device
    Public Const glDeviceActive As Short = &H8005S   ' ftxCloseDevice to a device which communication is active
    Public Const glDeviceBusy As Short = &H8007S   ' ftxCloseDevice to a device which communication is active
    Public Const glDevicePortOpen As Short = &H8008S
    Public Const glDeviceOpenPackCom As Byte = &H3     '-> Paket Aufbau; Communikation ok
    Public Const glDeviceOpenPackAll As Byte = &H1F    '-> Alles ist ok

    ''' <summary>
    ''' The calling code passes the literal 40 as buffer length, the same value as this constant.
    ''' </summary>
    Public Const glIdLength As Short = 40

    Public Declare Function ftxSetPaketLoss Lib "ftMscLib.dll" (ByVal PaketLoss As Long) As Long
    ''' <summary>
    ''' pPaketLoss is ByRef, so the library writes into the caller's variable.
    ''' </summary>
    Public Declare Function ftxGetPaketLoss Lib "ftMscLib.dll" (ByRef pPaketLoss As Long) As Long
    'Com-Device
    Public Declare Function ftxInitLib Lib "ftMscLib.dll" () As UInteger
    ''' <summary>
    ''' Counterpart of ftxInitLib.
    ''' </summary>
    Public Declare Function ftxCloseLib Lib "ftMscLib.dll" () As UInteger

    ''' <summary>
    ''' Returns the handle. The status comes back separately through ByRef pError, and
    ''' DoOpenComDevice checks that value rather than the return value.
    ''' </summary>
    Public Declare Function ftxOpenComDevice Lib "ftMscLib.dll" (ByVal pComport As String, ByVal Baudrate As UInteger, ByRef pError As UInteger) As UInteger

    ''' <summary>
    ''' The disconnect path calls this after ftxStopTransferArea, then expects ftxIsHandleValid to
    ''' report FTLIB_ERR_DEVICE_NOT_OPEN.
    ''' </summary>
    Public Declare Function ftxCloseDevice Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger) As UInteger
    ' Function returns Devicestatus
    Public Declare Function ftxGetComStatus Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger) As UInteger

    'Zustand des BackupBuffers loeschen
    Public Declare Function ftxBackupReset Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger) As UInteger

    ' Typendeklaration
    Public Declare Function ftxGetSerialNrStrg Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal pSerienNummer As System.Text.StringBuilder, ByVal pBufferLen As UInteger) As UInteger

    ''' <summary>
    ''' A ByVal StringBuilder is passed to the library as a writable buffer; pBufferLen should not
    ''' exceed its capacity. Callers allocate 100 and pass 40.
    ''' </summary>
    Public Declare Function ftxGetManufacturerStrg Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal pManufacturer As System.Text.StringBuilder, ByVal pBufferLen As UInteger) As UInteger

    Public Declare Function ftxGetShortNameStrg Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal pShortName As System.Text.StringBuilder, ByVal pBufferLen As UInteger) As UInteger

    Public Declare Function ftxGetLongNameStrg Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal pLongName As System.Text.StringBuilder, ByVal pBufferLen As UInteger) As UInteger

    Public Declare Function ftxClearPowerUpDone Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger) As UInteger

    ' Ab hier wurde alles geändert ; bzw hinzugefügt
    ''''''''''''''''''''''''''''''''''''''''''''''''

    ' Robotx
    Public Declare Function ftxGetDeviceStatus Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal EaxId As Integer, ByVal pGetStatusPara As UInteger) As UInteger

    ''' <summary>
    ''' The connect path treats 0 as a valid handle.
    ''' </summary>
    Public Declare Function ftxIsHandleValid Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger) As UInteger
    ''' <summary>
    ''' The state is carried in the return code: callers expect FTLIB_ERR_THREAD_IS_RUNNING after a
    ''' start and FTLIB_ERR_THREAD_NOT_RUNNING after a stop.
    ''' </summary>
    Public Declare Function ftxIsTransferActiv Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger) As UInteger
    ''' <summary>
    ''' Success here is FTLIB_ERR_LIB_IS_INITIALIZED, not 0.
    ''' </summary>
    Public Declare Function ftxIsLibInit Lib "ftMscLib.dll" () As UInteger

    ' Library version
    Public Declare Function ftxGetLibVersion Lib "ftMscLib.dll" () As UInteger
    ''' <summary>
    ''' Text form of the version. The numeric form from ftxGetLibVersion is split by VersionEncode
    ''' into 8-bit fields.
    ''' </summary>
    Public Declare Function ftxGetLibVersionStr Lib "ftMscLib.dll" (ByVal pVersionStr As System.Text.StringBuilder, ByVal pBufferLen As UInteger) As UInteger

    ' GUI Functions
    Public Declare Function ftxGetLibErrorString Lib "ftMscLib.dll" (ByVal pErrorCode As UInteger, ByVal pExecutionThreadId As UInteger, ByVal pErrorText As System.Text.StringBuilder, ByVal pBufferLen As UInteger) As UInteger

    ''' <summary>
    ''' Needs a valid handle. The display message and the I/O reads and writes rely on the transfer
    ''' area being active.
    ''' </summary>
    Public Declare Function ftxStartTransferArea Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger) As UInteger
    ''' <summary>
    ''' Stopped before ftxCloseDevice in the disconnect path.
    ''' </summary>
    Public Declare Function ftxStopTransferArea Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger) As UInteger

    ' ChannelSearch
    Public Declare Function ftxGetAvailableComPorts Lib "ftMscLib.dll" (ByVal InitFlag As UInteger) As UInteger
    ''' <summary>
    ''' The Alias names the same export, so it changes no binding. pIndex runs from 0 to the count
    ''' from ftxGetAvailableComPorts minus 1, and ListComChannels accepts return codes below 100 as
    ''' success.
    ''' </summary>
    Public Declare Function ftxEnumComPorts Lib "ftMscLib.dll" Alias "ftxEnumComPorts" (ByVal pIndex As UInteger, ByVal pComPortNameStrg As System.Text.StringBuilder, ByVal pBufferLen As UInteger) As UInteger

    ''' <summary>
    ''' The calling code passes 0 for pRoboTXNr in every RoboTx call.
    ''' </summary>
    Public Declare Function ftxGetRoboTxDevName Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal pRoboTXNr As Integer, ByVal pRoboTxDevName As System.Text.StringBuilder, ByVal pBufferLen As UInteger) As UInteger
    Public Declare Function ftxGetRoboTxSerialStr Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal pRoboTXNr As Integer, ByVal pRoboTxSerial As System.Text.StringBuilder, ByVal pBufferLen As UInteger) As UInteger
    Public Declare Function ftxGetRoboTxFwStr Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal pRoboTXNr As Integer, ByVal pRoboTxFw As System.Text.StringBuilder, ByVal pBufferLen As UInteger) As UInteger
    ''' <summary>
    ''' The value arrives through ByRef pRoboTxFwVal, not as the return code.
    ''' </summary>
    Public Declare Function ftxGetRoboTxFwVal Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal pRoboTXNr As Integer, ByRef pRoboTxFwVal As UInteger) As UInteger
    Public Declare Function ftxGetRoboTxHwStr Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal pRoboTXNr As Integer, ByVal pRobotxHardware As System.Text.StringBuilder, ByVal pBufferLen As UInteger) As UInteger
    Public Declare Function ftxGetRoboTxDllStr Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal pRoboTXNr As Integer, ByVal pRoboTxDll As System.Text.StringBuilder, ByVal pBufferLen As UInteger) As UInteger
    ''' <summary>
    ''' The caller logs the returned number itself rather than converting it to text.
    ''' </summary>
    Public Declare Function ftxGetRoboTxInfo Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal pRoboTXNr As Integer) As UInteger

    ''' <summary>
    ''' Takes no handle.
    ''' </summary>
    Public Declare Function ftxGetSessionId Lib "ftMscLib.dll" () As UInteger

    ''' <summary>
    ''' A Declare without Unicode or Auto passes the String as ANSI. The disconnect path sends an
    ''' empty message.
    ''' </summary>
    Public Declare Function ftxSetRoboTxMessage Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal pRoboTxNr As Integer, ByVal pMessage As String) As UInteger

    ''' <summary>
    ''' WorkingCycle001Init passes ROBOTXC_MODE_RESISTANCE as pMod and ROBOTXC_MODE_DIGITAL as
    ''' pStatus for each input from 0 to 7.
    ''' </summary>
    Public Declare Function ftxSetUniConfig Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal pRoboTXNr As Integer, ByVal pIo As Integer, ByVal pMod As UInteger, ByVal pStatus As Boolean) As UInteger
    Public Declare Function ftxSetOutMotorConfig Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal pRoboTXNr As Integer, ByVal pIo As Integer, ByVal pStatus As Boolean) As UInteger
    Public Declare Function ftxSetOutMotorValues Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal pRoboTXNr As Integer, ByVal pIo As Integer, ByVal pDutyP As Integer, ByVal pDutyM As Integer, ByVal pBrake As Boolean) As UInteger
    ''' <summary>
    ''' pValue and pStatus are ByRef outputs. WorkingCycle001 treats a pValue of 0 or 1 as the
    ''' digital state.
    ''' </summary>
    Public Declare Function ftxGetInIOValue Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal pRoboTXNr As Integer, ByVal pIo As Integer, ByRef pValue As Short, ByRef pStatus As Boolean) As UInteger
    ''' <summary>
    ''' Returns four Short values for one I/O through separate ByRef arguments.
    ''' </summary>
    Public Declare Function ftxGetSpecIOValue Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal pRoboTXNr As Integer, ByVal pIo As Integer, ByRef pValue1 As Short, ByRef pValue2 As Short, ByRef pValue3 As Short, ByRef pValue4 As Short, ByRef pStatus As Boolean) As UInteger
    Public Declare Function ftxSetPwmOutIOValue Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal pRoboTXNr As Integer, ByVal pIo As Integer, ByVal pValue As Short) As UInteger
    Public Declare Function ftxSetOutIOContin Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal pRoboTXNr As Integer, ByVal pValue As Integer) As UInteger
    Public Declare Function ftxSetWaitIOSpecial Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal pRoboTxNr As Integer, ByVal pIo As Integer, ByVal pCounts As Integer, ByVal pDistance As Integer, ByVal pDeltaTime As Integer, ByVal pTotalTime As Integer) As UInteger
    ''' <summary>
    ''' Counter and encoder values are 32-bit, unlike the Short input values.
    ''' </summary>
    Public Declare Function ftxGetCounterIOValue Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal pRoboTXNr As Integer, ByVal pIo As Integer, ByRef pValue As Int32, ByRef pStatus As Boolean) As UInteger
    Public Declare Function ftxGetEncoderIOValue Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal pRoboTXNr As Integer, ByVal pIo As Integer, ByRef pValue As Int32, ByRef pStatus As Boolean) As UInteger
    Public Declare Function ftxSetIOPowerChipMode Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal pRoboTxNr As Integer, ByVal pPowerChipMode As UInteger) As UInteger
    Public Declare Function ftxSetTXServoSpeed Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal pRoboTxNr As Integer, ByVal pServoNumber As UInteger, ByVal pServoSpeed As Int32) As UInteger
    Public Declare Function ftxSetTXServoDirection Lib "ftMscLib.dll" (ByVal pFtHandle As UInteger, ByVal pRoboTxNr As Integer, ByVal pServoNumber As UInteger, ByVal pServoDirection As Int32) As UInteger


  End Module

End Namespace
