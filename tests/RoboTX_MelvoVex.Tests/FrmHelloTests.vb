Imports System.Linq
Imports RoboTX_MelvoVex

''' <summary>
''' The jobs of RoboTX_MelvoVex, run through its form's default instance, as
''' My.Application starts it, on the ftMscLib stand-in and the device files beside these tests.
''' </summary>
Public Class FrmHelloTests
    Inherits ProgramTests

    ''' <summary>
    ''' Returns the default instance that My.Application shows, the same form Start and RunProgram
    ''' drive.
    ''' </summary>
    Protected Overrides Function DefaultInstance() As Form
        Return My.MyProject.Forms.frmHello
    End Function

    ''' <summary>
    ''' Returns only when the main form closes, which RunProgram does after its callback.
    ''' </summary>
    Protected Overrides Sub RunApplication()
        My.MyProject.Application.Run(New String() {})
    End Sub

    Private ReadOnly Property Hello As frmHello
        Get
            Return DirectCast(form, frmHello)
        End Get
    End Property

    ''' <summary>
    ''' Connects, runs the process and records at 25 ms until the chart holds the given samples.
    ''' </summary>
    Private Sub Record(samples As Integer)
        Start("inputs.dev")
        Connect("COM3")
        Hello.btnMainOperation.PerformClick()
        ' The rate is chosen before cmdStart because changing it clears the recording, as the rate
        ' test shows.
        Hello.cboDrawRate.SelectedItem = "25ms"
        Hello.cmdStart.PerformClick()
        ' glDataColMax counts the samples recorded so far; at 25 ms a tick, WaitFor pumps messages
        ' for at most 15 s.
        Assert.True(WaitFor(Function() glDataColMax >= samples))
    End Sub

    Private Function Labels() As String()
        ' These are the five time labels under the chart, from left to right.
        Return {Hello.txtLD_info1.Text, Hello.txtLD_info2.Text, Hello.txtLD_info3.Text, Hello.txtLD_info4.Text, Hello.txtLD_info5.Text}
    End Function

    <Fact>
    Public Sub StartOpensTheChartWithItsPictureAndIconAndListsThePorts()
        ' The values are captured inside the callback, since the form is closed right after it.
        Dim title = "", rate = "", log = "", icon As Drawing.Icon = Nothing, picture As Drawing.Image = Nothing, channels As String() = Nothing
        RunProgram("ports.dev", Sub()
                                    title = form.Text
                                    icon = form.Icon
                                    picture = Hello.picLogikDiagram.Image
                                    rate = Hello.cboDrawRate.Text
                                    log = Me.Log()
                                    channels = Hello.cboComConnections.Items.Cast(Of String)().ToArray()
                                End Sub)
        Assert.StartsWith("RoboTX_MelvoVex   version 1.0.0", title)
        Assert.NotNull(icon)
        Assert.NotNull(picture)
        Assert.Equal("1s", rate)
        Assert.Contains("OK:    initalization of libarary result: success", log)
        Assert.Equal({"BT2", "COM1", "COM3"}, channels)
    End Sub

    <Fact>
    Public Sub ConnectOpensTheControllerAndLogsItsInfo()
        Start("ports.dev")
        Connect("COM3")
        Assert.Equal("disconnect", Hello.btnComConnect.Text)
        Assert.Contains("INFO:  RoboTX Controller device name result: TX stand-in", Log())
        Assert.Contains("INFO:  RoboTX Controller firmware version result (type 2): 1.2.30", Log())
        Assert.False(Hello.cboComConnections.Enabled)
        Assert.True(Hello.btnMainOperation.Enabled)
    End Sub

    <Fact>
    Public Sub DisconnectClosesTheDevice()
        Start("ports.dev")
        Connect("COM3")
        Hello.btnComConnect.PerformClick()
        Assert.Equal("connect", Hello.btnComConnect.Text)
        Assert.True(Hello.cboComConnections.Enabled)
        Assert.Contains("OK:    handle check to RoboTX controller result: device is not open", Log())
        Assert.Equal(&HE0001103UI, classFtMscLib.FtLibDeclarations.ftxIsHandleValid(glFtHdl))
    End Sub

    <Fact>
    Public Sub ProcessEnablesStartClearAndScroll()
        Start("ports.dev")
        Connect("COM3")
        Hello.btnMainOperation.PerformClick()
        Assert.Equal("process running", Hello.btnMainOperation.Text)
        Assert.True(Hello.cmdStart.Enabled AndAlso Hello.cmdClear.Enabled AndAlso Hello.picLogikDiagramScrollBar.Enabled)
        ' Starting the process only enables the recording controls; the sampling timer stays off
        ' until cmdStart.
        Assert.False(Hello.tmrWorkingCycle001.Enabled)
        Hello.btnMainOperation.PerformClick()
        Assert.Equal("process stopped", Hello.btnMainOperation.Text)
        Assert.False(Hello.cmdStart.Enabled OrElse Hello.cmdClear.Enabled OrElse Hello.picLogikDiagramScrollBar.Enabled)
    End Sub

    <Fact>
    Public Sub SamplingReadsTheInputsAndShiftsTheChartWhenItFills()
        ' At 25 ms the labels step 250 ms, which is 10 samples each, so the chart spans 40
        ' samples; the 40th sample shifts it by 20, and the first label becomes 20 × 25 = 500ms.
        Record(41)
        ' Input n goes to column n + 1 as 0 or 100.
        For Each row In Enumerable.Range(1, 41)
            ' Every one of the 41 rows must hold the same values, so each sample must have read
            ' the same input states from inputs.dev.
            Assert.Equal({0, 100, 0, 0, 100, 0, 0, 0}, Enumerable.Range(1, 8).Select(Function(c) CInt(glDataCol(row, c))))
        Next
        ' The 40th sample shifts the chart by 20 samples of 25 ms.
        Assert.Equal({"500ms", "750ms", "1000ms", "1250ms", "1500ms"}, Labels())
    End Sub

    <Fact>
    Public Sub StopHaltsAndEnablesSaveAndContinueGoesOn()
        Record(45)
        Hello.cmdStop.PerformClick()
        ' Taken after the stop, so that the later comparisons use a fixed count.
        Dim stopped = glDataColMax
        Assert.False(Hello.tmrWorkingCycle001.Enabled)
        Assert.True(Hello.cmdSave.Enabled AndAlso Hello.picLogikDiagramScrollBar.Enabled)
        ' The value is a percentage, so with 45 samples, for example, it is Int(20 / 45 * 100) =
        ' 44.
        Assert.Equal("continue", Hello.cmdStart.Text)
        ' 20 samples scrolled off the left, as a share of all samples.
        Assert.Equal(Int(20 / stopped * 100), Hello.picLogikDiagramScrollBar.Value)
        Hello.cmdStart.PerformClick()
        ' More than five new samples show that the recording resumed; save is disabled again while
        ' recording.
        Assert.True(WaitFor(Function() glDataColMax > stopped + 5))
        Assert.False(Hello.cmdSave.Enabled)
    End Sub

    <Fact>
    Public Sub ProcessOffAndOnThenContinueKeepsTheChartsTime()
        Record(45)
        Hello.btnMainOperation.PerformClick()
        ' The labels are read while the process is off.
        Dim shown = Labels()
        Hello.btnMainOperation.PerformClick()
        ' Turning the process off and on, then continuing, must not reset the chart's time origin.
        Hello.cmdStart.PerformClick()
        Assert.Equal(shown, Labels())
        Assert.True(Hello.tmrWorkingCycle001.Enabled)
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheChartAndTheData()
        Record(5)
        Hello.cmdStop.PerformClick()
        Hello.cmdClear.PerformClick()
        Assert.Equal(0, glDataColMax)
        ' Clearing returns the first label to 0ms, with 250 ms steps for the 25 ms rate.
        Assert.Equal({"0ms", "250ms", "500ms", "750ms", "1000ms"}, Labels())
        Assert.Equal("start", Hello.cmdStart.Text)
        Assert.False(Hello.cmdSave.Enabled)
    End Sub

    <Fact>
    Public Sub RateSetsTheTimerAndTheLabelsAndClearsTheRecording()
        Record(3)
        ' The process is turned off before the rate is changed.
        Hello.btnMainOperation.PerformClick()
        Hello.cboDrawRate.SelectedItem = "250ms"
        Assert.Equal(250, Hello.tmrWorkingCycle001.Interval)
        ' At 250 ms a sample, a step of 10 samples is 2500 ms.
        Assert.Equal({"0ms", "2500ms", "5000ms", "7500ms", "10000ms"}, Labels())
        Assert.Equal("start", Hello.cmdStart.Text)
        ' The three recorded samples were discarded by the rate change.
        Assert.Equal(0, glDataColMax)
    End Sub

    <Fact>
    Public Sub ScrollRedrawsFromTheChosenPlaceHeldAtTheLastGroup()
        Record(45)
        Hello.cmdStop.PerformClick()
        Dim samples = glDataColMax
        ' The user drags the thumb to the end; the last group of 10 samples is shown.
        Hello.picLogikDiagramScrollBar.Value = 100
        ' Setting Value does not raise Scroll, so the protected OnScroll is invoked by reflection
        ' with a thumb-position event, as a drag would raise it.
        GetType(ScrollBar).GetMethod("OnScroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(Hello.picLogikDiagramScrollBar, {New ScrollEventArgs(ScrollEventType.ThumbPosition, 100)})
        ' Integer division snaps to a group of 10; for 45 samples, 45 \ 10 = 4, and 4 × 10 × 25
        ' gives 1000ms as the first label.
        Assert.Equal((samples \ 10) * 10 * 25 & "ms", Hello.txtLD_info1.Text)
    End Sub

    <Fact>
    Public Sub SaveWritesTheRowsAsCsv()
        Record(3)
        Hello.cmdStop.PerformClick()
        ' A fresh GUID name in the temp folder keeps test runs from sharing a file.
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".csv")
        AnswerDialog(Sub() Hello.cmdSave.PerformClick(),
                     Sub(dialog)
                         ' The dialog's first ComboBox with empty text receives the full path
                         ' before Save is clicked.
                         dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.Text = "").Text = file
                         ClickButton(dialog, "Save")
                     End Sub)
        Dim lines = IO.File.ReadAllLines(file)
        ' The file is deleted before the asserts, so a failing assert still leaves no file behind.
        IO.File.Delete(file)
        ' The file holds one header line plus one line per sample.
        Assert.Equal(glDataColMax + 1, lines.Length)
        Assert.Equal("No;time in ms;line 1;line 2;line 3;line 4;line 5;line 6;line 7;line 8", lines(0))
        Assert.Equal("3;50;0;100;0;0;100;0;0;0", lines(3))
    End Sub

    <Fact>
    Public Sub CloseShutsTheDeviceAndTheLibrary()
        Start("ports.dev")
        Connect("COM3")
        ' Closing without disconnecting must still release both the handle and the library.
        form.Close()
        Assert.Equal(&HE0001103UI, classFtMscLib.FtLibDeclarations.ftxIsHandleValid(glFtHdl))
        Assert.Equal(&HE0001287UI, classFtMscLib.FtLibDeclarations.ftxIsLibInit())
    End Sub

End Class
