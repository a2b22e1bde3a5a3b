' Declares, through platform invoke, functions exported by a native library loaded from one fixed
' path, and gathers the numeric codes and index values used with them. FtLibDeclarations holds
' only shared external declarations with empty bodies, so every call runs straight in native code
' using the Cdecl convention. FtLibConst holds constants with no behaviour. Every declaration
' returns a UInt32, and 25 of them take a UInt32 named fthdl as their first argument. Text comes
' back by passing a StringBuilder together with a length, and the native side fills that buffer.
Imports System.Text
Namespace RoboTX_MelvoVex
''' <summary>
''' Only nested classes with Shared and Const members sit in this outer class, so nothing here needs
''' an instance; callers reach them as classFtMscLib.FtLibDeclarations and classFtMscLib.FtLibConst.
''' </summary>
Public Class classFtMscLib
    ''' <summary>
    ''' DllImport attribute arguments must be compile-time constants, so the path is a Const and
    ''' every declaration below shares it. The runtime loads the file on the first call to any of
    ''' these functions, not at startup. If the file is absent, that first call throws
    ''' DllNotFoundException, so changing this one value retargets every import at once.
    ''' </summary>
    Public Const dllpath As String = "C:\windows\system32\ftMscLib.dll"

#Region "Function Declarations"
    ''' <summary>
    ''' Every function here has an empty body because DllImport makes the runtime bind it to the
    ''' native export named in EntryPoint. The .NET name can differ from the export, so EntryPoint
    ''' is what must match the library. Cdecl means the caller cleans the stack. If the native
    ''' export used another convention, calls would unbalance the stack.
    ''' </summary>
    Public Class FtLibDeclarations

#Region "Version Info Declarations"
        '' Version Info Declarations **************************************************************
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="ftxGetLibVersionStr", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxGetLibVersionStr(<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal buff As StringBuilder, ByVal len As UInt32) As UInt32
        End Function
        ''' <summary>
        ''' Takes no arguments and returns the version as a plain number, unlike the string form
        ''' above. The string form uses the buffer pattern: pass a StringBuilder created with room
        ''' for len characters, for example New StringBuilder(64) with len 64. The marshaller
        ''' converts the bytes the library writes back into the builder.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="ftxGetLibVersion", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxGetLibVersion() As UInt32
        End Function

#End Region

#Region "Transferarea Handling Declaration"
        '' Transferarea Handling Declarations ******************************************************
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="ftxIsTransferActiv", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxIsTransferActiv(fthdl As UInt32) As UInt32
        End Function
#End Region

#Region "Port Handling Declarations"
        '' Port Handling Declarations **************************************************************
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="GetAvailableComPorts", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxGetAvailableComPorts(ByVal selectMode As Integer) As UInt32
        End Function

        ''' <summary>
        ''' The export is named EnumComPorts without the ftx prefix, so renaming the .NET method is
        ''' harmless but the EntryPoint text must stay exact. comstr follows the same
        ''' StringBuilder-plus-length pattern as the other string getters.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="EnumComPorts", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxEnumComPorts(ByVal idx As UInt32, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal comstr As StringBuilder, ByVal len As UInt32) As UInt32
        End Function
        ''' <summary>
        ''' With no MarshalAs, the String is sent as an ANSI char pointer, which is the DllImport
        ''' default character set. The error code is passed by reference so the library can write
        ''' into it.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="ftxOpenComDevice", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxOpenComDevice(comStr As String, bdr As UInt32, ByRef errCode As UInt32) As UInt32
        End Function
        ''' <summary>
        ''' This takes the same arguments as ftxOpenComDevice, except that the port is given as a
        ''' number.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="ftxOpenComDeviceNr", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxOpenComDeviceNr(comNr As UInt32, bdr As UInt32, ByRef errCode As UInt32) As UInt32
        End Function
        ''' <summary>
        ''' Takes no arguments and returns a status code. FtLibConst has
        ''' FTLIB_ERR_LIB_IS_INITIALIZED and FTLIB_ERR_LIB_IS_NOT_INITIALIZED among the codes such
        ''' results can be compared with.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="ftxInitLib", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxInitLib() As UInt32
        End Function
        ''' <summary>
        ''' Takes no arguments; the UInt32 result is the only information it returns.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="ftxIsLibInit", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxIsLibInit() As UInt32
        End Function
        ''' <summary>
        ''' Takes the fthdl value alone and returns a UInt32, so it can be asked about a value
        ''' before passing it to the other fthdl functions.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="ftxIsHandleValid", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxIsHandleValid(fthdl As UInt32) As UInt32
        End Function
        ''' <summary>
        ''' The export name GetComStatus lacks the ftx prefix that the .NET name adds.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="GetComStatus", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxGetComStatus(fthdl As UInt32) As UInt32
        End Function
        ''' <summary>
        ''' Takes no arguments, unlike ftxCloseDevice below, which takes one fthdl value.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="ftxCloseLib", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxCloseLib() As UInt32
        End Function
        ''' <summary>
        ''' errCode takes a UInt32 such as one of the FtLibConst codes, for example
        ''' FTLIB_ERR_TIMEOUT. The text is written into buff, at most maxLen characters, so maxLen
        ''' should equal the StringBuilder's capacity.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="ftxGetLibErrorString", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxGetLibErrorString(errCode As UInt32, typ As UInt32, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal buff As StringBuilder, maxLen As UInt32) As UInt32
        End Function
        ''' <summary>
        ''' Takes a single fthdl value and returns a status code.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="ftxCloseDevice", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxCloseDevice(fthdl As UInt32) As UInt32
        End Function
#End Region

#Region "RoboTXFunctions"

        ''' <summary>
        ''' Paired with ftxStopTransferArea below; both take only the fthdl value and return a
        ''' status code.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="ftxStartTransferArea", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxStartTransferArea(fthdl As UInt32) As UInt32
        End Function

        ''' <summary>
        ''' Takes the same single fthdl argument as ftxStartTransferArea.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="ftxStopTransferArea", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxStopTransferArea(fthdl As UInt32) As UInt32
        End Function

        ''' <summary>
        ''' id fits the zero-based motor constants ROBOTXC_M1 to ROBOTXC_M4. brake is a .NET
        ''' Boolean, which by default is marshalled as a four-byte Win32 BOOL. ROBOTXC_MODE_BRAKE
        ''' (True) and ROBOTXC_MODE_RUN (False) are the named values for it.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="SetOutMotorValues", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxSetOutMotorValues(fthdl As UInt32, shmId As Integer, id As Integer, duty_p As Integer, duty_m As Integer, brake As Boolean) As UInt32
        End Function

        ''' <summary>
        ''' The export is SetFtMotorConfig although the .NET name says OutMotorConfig. The Boolean
        ''' status fits the constants ROBOTXC_MODE_MOTOR (True) and ROBOTXC_MODE_SINGLEOUT (False).
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="SetFtMotorConfig", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxSetOutMotorConfig(fthdl As UInt32, shmId As Integer, id As Integer, status As Boolean) As UInt32
        End Function
        ''' <summary>
        ''' id fits ROBOTXC_I1 to ROBOTXC_I8, which run from 0 to 7. mode takes one of the Integer
        ''' constants ROBOTXC_MODE_VOLTAGE, ROBOTXC_MODE_RESISTANCE or ROBOTXC_MODE_SUPERSONIC.
        ''' status takes the Boolean ROBOTXC_MODE_DIGITAL (True) or ROBOTXC_MODE_ANALOG (False).
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="SetFtUniConfig", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxSetUniConfig(fthdl As UInt32, shmId As Integer, id As Integer, mode As Integer, status As Boolean) As UInt32
        End Function
        ''' <summary>
        ''' The result comes back through the two ByRef arguments, which are passed as pointers the
        ''' library writes into; the return value is only a status. valRef is a signed 16-bit Short,
        ''' and overrunRef is a four-byte BOOL by default marshalling.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="GetInIOValue", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxGetInIOValue(fthdl As UInt32, shmId As Integer, idx As Integer, ByRef valRef As Short, ByRef overrunRef As Boolean) As UInt32
        End Function
        ''' <summary>
        ''' Uses the same fthdl, shmId and idx triple as ftxGetInCounterValue below and returns only
        ''' a status.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="StartCounterReset", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxStartCounterReset(fthdl As UInt32, shmId As Integer, idx As Integer) As UInt32
        End Function
        ''' <summary>
        ''' Both outputs are unsigned 16-bit values written through ByRef pointers. Declare the
        ''' receiving variables as UInt16, or VB will not pass them by reference to the same
        ''' storage.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="GetInCounterValue", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxGetInCounterValue(fthdl As UInt32, shmId As Integer, idx As Integer, ByRef contRef As UInt16, ByRef valRef As UInt16) As UInt32
        End Function
        ''' <summary>
        ''' The two button states arrive through ByRef UInt16 arguments; the UInt32 return is a
        ''' status.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="GetInDisplayButtonValue", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxGetInDisplayButtonValue(fthdl As UInt32, shmId As Integer, ByRef leftRef As UInt16, ByRef rightRef As UInt16) As UInt32
        End Function
        ''' <summary>
        ''' msg is a plain String with no MarshalAs, so it goes out under the same default string
        ''' marshalling described for ftxOpenComDevice.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="SetRoboTxMessage", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxSetRoboTxMessage(fthdl As UInt32, shmId As Integer, msg As String) As UInt32
        End Function
        ''' <summary>
        ''' Like the other string getters, buff must have room for maxLen characters before the
        ''' call.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="GetRoboTxDevName", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxGetRoboTxDevName(fthdl As UInt32, shmId As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal buff As StringBuilder, maxLen As UInt32) As UInt32
        End Function
        ''' <summary>
        ''' Unlike ftxGetRoboTxSerialStr further down, this takes no shmId, only fthdl and the
        ''' buffer.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="ftxGetSerialNrStrg", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxGetSerialNrStrg(fthdl As UInt32, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal buff As StringBuilder, maxLen As UInt32) As UInt32
        End Function
        ''' <summary>
        ''' Same fthdl, shmId, buffer and maxLen shape as the hardware and library string getters
        ''' that follow.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="GetRoboTxFwStr", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxGetRoboTxFwStr(fthdl As UInt32, shmId As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal buff As StringBuilder, maxLen As UInt32) As UInt32
        End Function
        ''' <summary>
        ''' Fills buff the same way as ftxGetRoboTxFwStr.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="GetRoboTxHwStr", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxGetRoboTxHwStr(fthdl As UInt32, shmId As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal buff As StringBuilder, maxLen As UInt32) As UInt32
        End Function

        ''' <summary>
        ''' Export GetRoboTxDllStr, with the same argument shape as the two getters above.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="GetRoboTxDllStr", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxGetRoboTxDllStr(fthdl As UInt32, shmId As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal buff As StringBuilder, maxLen As UInt32) As UInt32
        End Function
        ''' <summary>
        ''' Takes no shmId; fthdl alone selects what the string describes.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="ftxGetManufacturerStrg", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxGetManufacturerStrg(fthdl As UInt32, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal buff As StringBuilder, maxLen As UInt32) As UInt32
        End Function
        ''' <summary>
        ''' Same shape as ftxGetManufacturerStrg: fthdl, a buffer and its length.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="ftxGetShortNameStrg", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxGetShortNameStrg(fthdl As UInt32, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal buff As StringBuilder, maxLen As UInt32) As UInt32
        End Function
        ''' <summary>
        ''' Same shape as ftxGetShortNameStrg.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="ftxGetLongNameStrg", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxGetLongNameStrg(fthdl As UInt32, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal buff As StringBuilder, maxLen As UInt32) As UInt32
        End Function
        ''' <summary>
        ''' Takes shmId in addition to fthdl, unlike ftxGetSerialNrStrg above.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="GetRoboTxSerialStr", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxGetRoboTxSerialStr(fthdl As UInt32, shmId As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal buff As StringBuilder, maxLen As UInt32) As UInt32
        End Function
        ''' <summary>
        ''' Numeric counterpart of ftxGetRoboTxFwStr; the value is written through the ByRef UInt32
        ''' and the return is a status.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="GetRoboTxFwVal", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxGetRoboTxFwVal(fthdl As UInt32, shmId As Integer, ByRef versionRef As UInt32) As UInt32
        End Function
        ''' <summary>
        ''' Takes only fthdl and shmId; the UInt32 result is all it returns.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="GetRoboTxInfo", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxGetRoboTxInfo(fthdl As UInt32, shmId As Integer) As UInt32
        End Function
#End Region
#Region "FtLibDeclarations"
        ''' <summary>
        ''' Takes no arguments and returns a UInt32.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(dllpath, EntryPoint:="GetSessionId", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function ftxGetSessionId() As UInt32
        End Function
#End Region

    End Class

#End Region

#Region "Public Constants Definitions"

    ''' <summary>
    ''' The error codes carry the UI suffix because a VB hex literal such as &amp;HE0000100 is
    ''' otherwise an Integer with a negative value. Assigning that to a UInt32 constant fails to
    ''' compile. FTLIB_ERR_SUCCESS needs no suffix since zero fits either type.
    ''' </summary>
    Public Class FtLibConst

#Region "Return and Error Codes"
        '' Public Constants Definitions ***********************************************************

        '' Return and Error Codes *****************************************************************
        Public Const FTLIB_ERR_SUCCESS As UInt32 = &H0
        ''' <summary>
        ''' All failure codes start with E in the top hex digit, so any return value of
        ''' &amp;HE0000000UI or more is one of these codes rather than zero for success.
        ''' </summary>
        Public Const FTLIB_ERR_NO_MEMORY As UInt32 = &HE0000100UI
        Public Const FTLIB_ERR_FAILED As UInt32 = &HE0001000UI
        Public Const FTLIB_ERR_TIMEOUT As UInt32 = &HE000100CUI
        Public Const FTLIB_ERR_INVALID_PARAM As UInt32 = &HE0001018UI

        ''device access related  
        Public Const FTLIB_ERR_SOME_DEVICES_ARE_OPEN As UInt32 = &HE0001101UI
        ''' <summary>
        ''' Device codes sit in the &amp;HE00011xx block, next to FTLIB_ERR_SOME_DEVICES_ARE_OPEN
        ''' above.
        ''' </summary>
        Public Const FTLIB_ERR_DEVICE_IS_OPEN As UInt32 = &HE0001102UI
        Public Const FTLIB_ERR_DEVICE_NOT_OPEN As UInt32 = &HE0001103UI
        Public Const FTLIB_ERR_NO_SUCH_DEVICE_INSTANCE As UInt32 = &HE0001104UI

        ''' <summary>
        ''' Library-state codes use the &amp;HE00012 range, for example LIB_IS_NOT_INITIALIZED is
        ''' &amp;HE0001287UI.
        ''' </summary>
        Public Const FTLIB_ERR_UNKNOWN_DEVICE_HANDLE As UInt32 = &HE0001283UI
        Public Const FTLIB_ERR_LIB_IS_INITIALIZED As UInt32 = &HE0001286UI
        Public Const FTLIB_ERR_LIB_IS_NOT_INITIALIZED As UInt32 = &HE0001287UI

        '' Thread Handling **************************************************************
        Public Const FTLIB_ERR_THREAD_NOT_STARTABLE As UInt32 = &HE00012A0UI
        ''' <summary>
        ''' Thread codes continue the &amp;HE00012xx block from &amp;HE00012A0UI up to
        ''' &amp;HE00012B2UI.
        ''' </summary>
        Public Const FTLIB_ERR_THREAD_IS_RUNNING As UInt32 = &HE00012A5UI
        Public Const FTLIB_ERR_THREAD_NOT_RUNNING As UInt32 = &HE00012A6UI
        Public Const FTLIB_ERR_THREAD_SYNCHRONIZED As UInt32 = &HE00012AFUI
        Public Const FTLIB_ERR_TIMEOUT_TA As UInt32 = &HE00012B0UI
        Public Const FTLIB_ERR_CREATE_EVENT As UInt32 = &HE00012B1UI
        Public Const FTLIB_ERR_CREATE_MM_TIMER As UInt32 = &HE00012B2UI


        ''======================================================================
        ''
        '' Uploader
        ''
        ''======================================================================
        Public Const FTLIB_ERR_UPLOAD_FILE_NOT_OPEN As UInt32 = &HE0001400UI
        ''' <summary>
        ''' Upload codes run consecutively from &amp;HE0001400UI to &amp;HE000140EUI.
        ''' </summary>
        Public Const FTLIB_ERR_UPLOAD_FILE_READ_ERR As UInt32 = &HE0001401UI
        Public Const FTLIB_ERR_UPLOAD_INVALID_FSIZE As UInt32 = &HE0001402UI
        Public Const FTLIB_ERR_UPLOAD_START As UInt32 = &HE0001403UI
        Public Const FTLIB_ERR_UPLOAD_CANCELED As UInt32 = &HE0001404UI
        Public Const FTLIB_ERR_UPLOAD_FAILED As UInt32 = &HE0001405UI
        Public Const FTLIB_ERR_UPLOAD_TIMEOUT As UInt32 = &HE0001406UI
        Public Const FTLIB_ERR_UPLOAD_ACK As UInt32 = &HE0001407UI
        Public Const FTLIB_ERR_UPLOAD_NAK As UInt32 = &HE0001408UI
        Public Const FTLIB_ERR_UPLOAD_DONE As UInt32 = &HE0001409UI
        Public Const FTLIB_ERR_UPLOAD_FLASHWRITE As UInt32 = &HE000140AUI
        Public Const FTLIB_ERR_REM_CMD_FAILED As UInt32 = &HE000140BUI
        Public Const FTLIB_ERR_REM_CMD_NOT_SUPPORTED As UInt32 = &HE000140CUI
        Public Const FTLIB_ERR_FWUPD_GET_FILES As UInt32 = &HE000140DUI
        Public Const FTLIB_ERR_FWUPD_NO_FILES As UInt32 = &HE000140EUI
        ''' <summary>
        ''' The access and COM codes jump to &amp;HE00019xx, so a range test over the upload block
        ''' does not include them.
        ''' </summary>
        Public Const FTLIB_ERR_ACCESS_DENIED As UInt32 = &HE0001905UI
        Public Const FTLIB_ERR_OPEN_COM As UInt32 = &HE0001906UI
        Public Const FTLIB_ERR_INIT_COM As UInt32 = &HE0001908UI
        Public Const FTLIB_ERR_INIT_COM_TIMEOUT As UInt32 = &HE0001909UI

        ''======================================================================
        ''
        '' FT Internet
        ''
        ''======================================================================
        Public Const FTLIB_ERR_WRONG_HOSTNAME_LEN As UInt32 = &HE0002000UI

        ''======================================================================
        ''
        '' FW Update and IZUpload TA Status
        ''
        ''======================================================================
        ''TA status values
        Public Const FTLIB_FWUPD_UPLOAD_START As UInt32 = &HE0003000UI
        ''' <summary>
        ''' These status values use the &amp;HE0003xxx block, so they are distinct from every error
        ''' code above and can share the same UInt32 comparisons.
        ''' </summary>
        Public Const FTLIB_FWUPD_UPLOAD_DONE As UInt32 = &HE0003001UI
        Public Const FTLIB_FWUPD_TIMEOUT As UInt32 = &HE0003002UI
        Public Const FTLIB_FWUPD_FLUSH_DISK As UInt32 = &HE0003003UI
        Public Const FTLIB_FWUPD_CLEAN_DISK As UInt32 = &HE0003004UI
        Public Const FTLIB_FWUPD_ERR_FILE_READ As UInt32 = &HE0003005UI
        Public Const FTLIB_FWUPD_UPLOAD_FAILED As UInt32 = &HE0003006UI
        Public Const FTLIB_FWUPD_STARTING As UInt32 = &HE0003007UI
        Public Const FTLIB_FWUPD_FINISHED As UInt32 = &HE0003008UI
        Public Const FTLIB_FWUPD_REM_COMMAND As UInt32 = &HE0003009UI
        Public Const FTLIB_FWUPD_REM_TIMEOUT As UInt32 = &HE000300AUI
        Public Const FTLIB_FWUPD_REM_FAILED As UInt32 = &HE000300BUI
        Public Const FTLIB_FWUPD_IZ_STEPS As UInt32 = &HE000300CUI
        Public Const FTLIB_FWUPD_STEP As UInt32 = &HE000300DUI

        ''======================================================================
        ''
        '' Bluetooth
        ''
        ''======================================================================
        Public Const FTLIB_BT_INVALID_CONIDX As UInt32 = &HE0004000UI
        ''' <summary>
        ''' Bluetooth codes run from &amp;HE0004000UI to &amp;HE0004005UI.
        ''' </summary>
        Public Const FTLIB_BT_CON_NOT_EXISTS As UInt32 = &HE0004001UI
        Public Const FTLIB_BT_CON_ACTIVE As UInt32 = &HE0004002UI
        Public Const FTLIB_BT_CON_INACTIVE As UInt32 = &HE0004003UI
        Public Const FTLIB_BT_CON_WRONG_ADDR As UInt32 = &HE0004004UI
        Public Const FTLIB_BT_CON_WAIT_BUSY As UInt32 = &HE0004005UI

        ''======================================================================
        ''
        '' I2C
        ''
        ''======================================================================
        Public Const FTLIB_I2C_INVALID_DEV_ADDR As UInt32 = &HE0005000UI
        ''' <summary>
        ''' I2C codes use the &amp;HE0005xxx block.
        ''' </summary>
        Public Const FTLIB_I2C_INVALID_FLAGS_ADDRMODE As UInt32 = &HE0005001UI
        Public Const FTLIB_I2C_INVALID_FLAGS_DATAMODE As UInt32 = &HE0005002UI
        Public Const FTLIB_I2C_INVALID_FLAGS_ERRMODE As UInt32 = &HE0005003UI

        ''unknown error message
        Public Const FTLIB_ERR_UNKNOWN As UInt32 = &HEFFFFFFFUI

        ''======================================================================
        ''
        '' ftxGetAvailableComPorts
        ''
        ''======================================================================
        ''ftxGetAvailableComPorts select mode
        Public Const ALL_PORTS As Integer = 0
        ''' <summary>
        ''' These are Integer, matching the selectMode parameter of ftxGetAvailableComPorts.
        ''' </summary>
        Public Const USB_ONLY As Integer = 1
        Public Const BT_ONLY As Integer = 2

        ''======================================================================
        ''
        '' TA Status Values
        ''
        ''======================================================================
        Public Const TA_STATUS_STOP As Integer = 0
        ''' <summary>
        ''' These are Integer while the declarations return UInt32. Comparing the two in VB widens
        ''' both to Long, so the comparison still works without a cast.
        ''' </summary>
        Public Const TA_STATUS_RUN As Integer = 1
        Public Const TA_STATUS_SYNC As Integer = 2

        '' RoboTxAPI Constants ********************************************************************
        Public Const SE_REMIO_REQ As Integer = 0
        ''' <summary>
        ''' Integer constants with values 0 and 1.
        ''' </summary>
        Public Const SE_CONFIG_REQ As Integer = 1

        ''' <summary>
        ''' Integer pair with values 0 and 1.
        ''' </summary>
        Public Const SLAVE_OFFLINE As Integer = 0
        Public Const SLAVE_ONLINE As Integer = 1

        '' Constants from robotx.c from SDK ******************************************************
        Public Const ROBOTXC_MASTER As Integer = 0
        ''' <summary>
        ''' These nine values run from 0 for ROBOTXC_MASTER to 8 for ROBOTXC_SLAVE8 and are Integer
        ''' like the shmId parameters.
        ''' </summary>
        Public Const ROBOTXC_SLAVE1 As Integer = 1
        Public Const ROBOTXC_SLAVE2 As Integer = 2
        Public Const ROBOTXC_SLAVE3 As Integer = 3
        Public Const ROBOTXC_SLAVE4 As Integer = 4
        Public Const ROBOTXC_SLAVE5 As Integer = 5
        Public Const ROBOTXC_SLAVE6 As Integer = 6
        Public Const ROBOTXC_SLAVE7 As Integer = 7
        Public Const ROBOTXC_SLAVE8 As Integer = 8

        ''' <summary>
        ''' Zero-based: ROBOTXC_M2 is 1, not 2, so pass the constant rather than the printed motor
        ''' number.
        ''' </summary>
        Public Const ROBOTXC_M1 As Integer = 0
        Public Const ROBOTXC_M2 As Integer = 1
        Public Const ROBOTXC_M3 As Integer = 2
        Public Const ROBOTXC_M4 As Integer = 3

        ''' <summary>
        ''' MOTOR and BRAKE are both True, and SINGLEOUT and RUN are both False. The values differ
        ''' only in which Boolean parameter they are meant for.
        ''' </summary>
        Public Const ROBOTXC_MODE_MOTOR As Boolean = True
        Public Const ROBOTXC_MODE_SINGLEOUT As Boolean = False
        Public Const ROBOTXC_MODE_BRAKE As Boolean = True
        Public Const ROBOTXC_MODE_RUN As Boolean = False

        ''' <summary>
        ''' Also zero-based: ROBOTXC_I5 is 4.
        ''' </summary>
        Public Const ROBOTXC_I1 As Integer = 0
        Public Const ROBOTXC_I2 As Integer = 1
        Public Const ROBOTXC_I3 As Integer = 2
        Public Const ROBOTXC_I4 As Integer = 3
        Public Const ROBOTXC_I5 As Integer = 4
        Public Const ROBOTXC_I6 As Integer = 5
        Public Const ROBOTXC_I7 As Integer = 6
        Public Const ROBOTXC_I8 As Integer = 7

        ''' <summary>
        ''' The mode values are Integer, while DIGITAL and ANALOG are Boolean, matching the separate
        ''' mode and status parameters of ftxSetUniConfig.
        ''' </summary>
        Public Const ROBOTXC_MODE_VOLTAGE As Integer = 0
        Public Const ROBOTXC_MODE_RESISTANCE As Integer = 1
        Public Const ROBOTXC_MODE_SUPERSONIC As Integer = 3
        Public Const ROBOTXC_MODE_DIGITAL As Boolean = True
        Public Const ROBOTXC_MODE_ANALOG As Boolean = False
#End Region

    End Class
#End Region

End Class
End Namespace
