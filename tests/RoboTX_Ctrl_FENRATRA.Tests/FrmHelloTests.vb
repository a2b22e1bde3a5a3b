Imports System.Linq
Imports classFtMscLib.FtLibDeclarations
Imports RoboTX_Ctrl_FENRATRA

''' <summary>
''' The jobs of RoboTX_Ctrl_FENRATRA, run through its form's default instance, as
''' My.Application starts it, on the ftMscLib stand-in and the device files beside these tests.
''' </summary>
Public Class FrmHelloTests
    Inherits ProgramTests

    ''' <summary>
    ''' Returns the default instance that My.Application shows, so ProgramTests.Start and RunProgram
    ''' both drive the very form the program itself uses.
    ''' </summary>
    Protected Overrides Function DefaultInstance() As Form
        Return My.MyProject.Forms.frmHello
    End Function

    ''' <summary>
    ''' Runs the application with no command-line arguments; the call returns only once the main
    ''' form closes, which RunProgram's timer does after its callback.
    ''' </summary>
    Protected Overrides Sub RunApplication()
        My.MyProject.Application.Run(New String() {})
    End Sub

    ''' <summary>
    ''' Typed view of the shared form field; it is only meaningful after Start has set form or
    ''' inside RunProgram's callback.
    ''' </summary>
    Private ReadOnly Property Hello As frmHello
        Get
            Return DirectCast(form, frmHello)
        End Get
    End Property

    <Fact>
    Public Sub StartOpensTheFormTitlesItLogsTheLibraryAndListsItsPorts()
        ' The values are captured inside the callback, because RunProgram closes the form right
        ' after the callback and the application loop then ends.
        Dim title = "", log = "", channels As String() = Nothing
        RunProgram("ports.dev", Sub()
                                    title = form.Text
                                    log = Me.Log()
                                    channels = Hello.cboComConnections.Items.Cast(Of String)().ToArray()
                                End Sub)
        Assert.StartsWith("RoboTX_Ctrl_FENRATRA   version 1.0.0", title)
        Assert.Contains("access to fischertechnik system library", log)
        Assert.Contains("OK:    initalization of libarary result: success", log)
        ' The order of the channels matters here: Assert.Equal compares the arrays item by item.
        Assert.Equal({"BT2", "COM1", "COM3"}, channels)
    End Sub

    <Fact>
    Public Sub ConnectOpensTheControllerAndLogsItsInfo()
        Start("ports.dev")
        ' On ports.dev a controller answers on COM3, while COM1 gives the connection error tested
        ' in ProgramTests.
        Connect("COM3")
        Assert.Equal("disconnect", Hello.btnComConnect.Text)
        Assert.Contains("INFO:  RoboTX Controller device name result: TX stand-in", Log())
        Assert.Contains("INFO:  RoboTX Controller firmware version result (type 2): 1.2.30", Log())
        Assert.Contains("INFO:  RoboTX Controller session id result: ", Log())
        Assert.False(Hello.cboComConnections.Enabled)
        Assert.True(Hello.btnMainOperation.Enabled)
        ' While connected, the handle the form stored in glFtHdl must pass the library's handle
        ' check with result 0.
        Assert.Equal(0UI, ftxIsHandleValid(glFtHdl))
    End Sub

    <Fact>
    Public Sub DisconnectClosesTheDevice()
        Start("ports.dev")
        Connect("COM3")
        ' The same button, now labelled disconnect, toggles the connection off.
        Hello.btnComConnect.PerformClick()
        Assert.Equal("connect", Hello.btnComConnect.Text)
        Assert.True(Hello.cboComConnections.Enabled)
        Assert.False(Hello.btnMainOperation.Enabled)
        Assert.Contains("OK:    shut down transfer area result: success", Log())
        Assert.Contains("OK:    handle check to RoboTX controller result: device is not open", Log())
        ' After disconnect, the same handle gives the nonzero result that the close test also
        ' expects.
        Assert.Equal(&HE0001103UI, ftxIsHandleValid(glFtHdl))
    End Sub

    <Fact>
    Public Sub ProcessRunsItsCyclesAndStopsTheMotor()
        Start("ports.dev")
        Connect("COM3")
        Hello.btnMainOperation.PerformClick()
        Assert.Equal("process running", Hello.btnMainOperation.Text)
        Assert.True(Hello.tmrWorkingCycle001.Enabled AndAlso Hello.tmrWorkingCycle002.Enabled AndAlso Hello.tmrFlash.Enabled)
        Assert.Equal(200, Hello.tmrWorkingCycle001.Interval)
        Assert.False(Hello.btnComConnect.Enabled)
        ' Sets a nonzero speed by hand, so the next assert proves that stopping the process writes
        ' 0 back, not merely that the speed was never set.
        glMotorSpeedLeft = 512
        Hello.btnMainOperation.PerformClick()
        Assert.Equal("process stopped", Hello.btnMainOperation.Text)
        Assert.False(Hello.tmrWorkingCycle001.Enabled OrElse Hello.tmrWorkingCycle002.Enabled OrElse Hello.tmrFlash.Enabled)
        Assert.Equal(0, glMotorSpeedLeft)
        Assert.True(Hello.btnComConnect.Enabled)
    End Sub

    <Fact>
    Public Sub StartButtonAndEndSwitchesDriveTheCarrier()
        Start("carrier.dev")
        Connect("COM3")
        Hello.btnMainOperation.PerformClick()
        ' WaitFor pumps messages, so the process timers tick until state 1.3b is logged, for at
        ' most 15 s.
        Assert.True(WaitFor(Function() Log().Contains("status 1.3b")))
        ' Left to I4, right to I3, then left again, each step logged in this order.
        Dim steps = {"1.3a", "1.2 ", "1.3c", "1.1 ", "1.3b"}.Select(Function(s) Log().IndexOf("doing status " & s)).ToArray()
        Assert.DoesNotContain(-1, steps)
        ' A sorted copy equals the original only if the indexes ascend; for example, if "1.2 "
        ' were logged before "1.3a", the arrays would differ.
        Assert.Equal(steps.OrderBy(Function(i) i), steps)
        Assert.Equal(512, glMotorSpeedLeft)
        Assert.NotNull(Hello.picModel.Image)
        Hello.btnMainOperation.PerformClick()
        Assert.Equal(0, glMotorSpeedLeft)
    End Sub

    <Fact>
    Public Sub WhiteSamplesTheCardAndTheStopShowsItsDigit()
        Start("scan.dev")
        Connect("COM3")
        Hello.btnMainOperation.PerformClick()
        ' Scanning takes longer, so the wait is raised from the default 15 s to 25 s.
        Assert.True(WaitFor(Function() Log().Contains("scan result="), 25))
        Assert.Contains("raw data items collected", Log())
        ' Item 0 of glRawReading holds the count of readings, as Readings mirrors; more than 1000
        ' samples must have been taken.
        Assert.True(glRawReading(0) > 1000)
        Assert.Contains("          scan result=7", Log())
        Assert.True(Hello.lblResultNumber.Visible)
        Assert.Equal("7", Hello.lblResultNumber.Text)
        Assert.False(Hello.lblError.Visible)
    End Sub

    ''' <summary>
    ''' Fills glRawReading as a sampling by WorkingCycle002 would: runs of white (1) and dark (0)
    ''' readings in turn, their count in item 0.
    ''' </summary>
    Private Shared Sub Readings(ParamArray runs As Integer())
        ' Readings start at item 1 because item 0 is kept for the count.
        Dim index = 0
        For run = 0 To runs.Length - 1
            For i = 1 To runs(run)
                index += 1
                ' Run 0 gives (0+1) Mod 2 = 1, which is white, and run 1 gives 0, so the runs
                ' alternate starting with white; for example, Readings(2, 1) sets items 1 and 2 to
                ' 1, item 3 to 0 and item 0 to 3.
                glRawReading(index) = CUShort((run + 1) Mod 2)
            Next
        Next
        glRawReading(0) = CUShort(index)
    End Sub

    <Fact>
    Public Sub RescalesWidthsThatDoNotRoundToACode()
        Start("ports.dev")
        ' The expected code covers runs 2 through 10 and drops the first and last runs:
        ' 10,10,10,35,35,10,35,10,10 read as 1,1,1,3,3,1,3,1,1, which is the "111331311" expected
        ' in calcResultCode(2).
        Readings(10, 10, 10, 10, 35, 35, 10, 35, 10, 10, 10)
        RawDataEncoding()
        Assert.Equal("111331311", calcResultCode(2))
        Assert.Equal("0", Hello.lblResultNumber.Text)
    End Sub

    <Fact>
    Public Sub DecodesAScanOfMoreThanAHundredRuns()
        Start("ports.dev")
        ' A hundred narrow runs of noise, then the bars of "0" and one last run.
        Readings(Enumerable.Repeat(1, 100).Concat({10, 10, 10, 20, 20, 10, 20, 10, 10, 10}).ToArray())
        RawDataEncoding()
        Assert.Equal("0", Hello.lblResultNumber.Text)
    End Sub

    <Fact>
    Public Sub ShowsErrorWhenNoWidthsGiveOneDigit()
        Start("ports.dev")
        ' All eleven runs have the same width, and the test expects no digit from them, so the
        ' error label shows in place of the result.
        Readings(10, 10, 10, 10, 10, 10, 10, 10, 10, 10, 10)
        RawDataEncoding()
        Assert.True(Hello.lblError.Visible)
        Assert.False(Hello.lblResultNumber.Visible)
        Assert.Contains("          scan result=error", Log())
    End Sub

    <Fact>
    Public Sub CloseShutsTheDeviceAndTheLibrary()
        Start("ports.dev")
        Connect("COM3")
        ' The form is closed without disconnecting first; closing alone must leave both the handle
        ' check and the library check at the nonzero codes asserted below.
        form.Close()
        Assert.Equal(&HE0001103UI, ftxIsHandleValid(glFtHdl))
        Assert.Equal(&HE0001287UI, ftxIsLibInit())
    End Sub

    <Fact>
    Public Sub VersionEncodeJoinsTheLowThreeBytesAndNeedsAllThree()
        ' From &H7010203 the low three bytes 01, 02 and 03 give "1.2.3" and the top byte is
        ' ignored; &HFFFF has 0 in its third byte and gives Nothing.
        Assert.Equal("1.2.3", VersionEncode(&H7010203))
        Assert.Null(VersionEncode(&HFFFF))
    End Sub

End Class
