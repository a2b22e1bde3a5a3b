''' <summary>
''' The jobs that both programs' frmHello offer alike (channel choice, connection error, operation
''' log, info), tested on each program: its test class inherits these and names its form.
''' </summary>
Public MustInherit Class ProgramTests
    Implements IDisposable

    Protected form As Form

    ''' <summary>
    ''' The program's frmHello default instance, the one My.Application shows.
    ''' </summary>
    Protected MustOverride Function DefaultInstance() As Form

    ''' <summary>
    ''' Runs the program's My.Application, as its Sub Main does.
    ''' </summary>
    Protected MustOverride Sub RunApplication()

    ''' <summary>
    ''' Starts the program through My.Application on a device file and, once the default instance
    ''' is shown as its main form, runs whenShown and closes the form, which ends the program.
    ''' </summary>
    Protected Sub RunProgram(device As String, whenShown As Action)
        UseDevice(device)
        Dim deadline = Date.Now.AddSeconds(20)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                If Date.Now > deadline Then Application.OpenForms(0).Close()
                If Not DefaultInstance().Visible Then Return
                timer.Stop()
                form = DefaultInstance()
                whenShown()
                form.Close()
            End Sub
        timer.Start()
        RunApplication()
        timer.Dispose()
    End Sub

    Protected Sub Start(device As String)
        UseDevice(device)
        form = DefaultInstance()
        form.Show()
        Application.DoEvents()
    End Sub

    Protected Function Find(Of T As Control)(name As String) As T
        Return DirectCast(form.Controls(name), T)
    End Function

    Protected Sub Connect(port As String)
        Find(Of ComboBox)("cboComConnections").SelectedItem = port
        Find(Of Button)("btnComConnect").PerformClick()
    End Sub

    Protected Function Log() As String
        Return LogText(Find(Of ListBox)("lstbOperationLog"))
    End Function

    Private ReadOnly Property ProgramName As String
        Get
            Return form.GetType().Assembly.GetName().Name
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        If form IsNot Nothing AndAlso Not form.IsDisposed Then form.Close()
    End Sub

    <Fact>
    Public Sub OnlyAChosenComEntryEnablesConnect()
        Start("ports.dev")
        Dim channels = Find(Of ComboBox)("cboComConnections")
        Dim connect = Find(Of Button)("btnComConnect")
        channels.SelectedItem = "COM3"
        Assert.True(connect.Enabled)
        channels.SelectedItem = "BT2"
        Assert.False(connect.Enabled)
        channels.SelectedItem = "COM1"
        channels.Text = "COM1x"
        Assert.False(connect.Enabled)
    End Sub

    <Fact>
    Public Sub APortWithoutControllerShowsTheConnectionError()
        Start("ports.dev")
        Assert.Equal(ProgramName & " - connection error", AnswerDialog(Sub() Connect("COM1")))
        Assert.Equal("connect", Find(Of Button)("btnComConnect").Text)
        Assert.False(Find(Of Button)("btnMainOperation").Enabled)
    End Sub

    <Fact>
    Public Sub ShowOperationLogTogglesTheLogAndTheFormHeight()
        Start("ports.dev")
        Dim show = Find(Of CheckBox)("chkShowOperationLog")
        Dim log = Find(Of ListBox)("lstbOperationLog")
        show.Checked = True
        Assert.True(log.Visible)
        Assert.Equal(693, form.Height)
        Assert.Equal(470, log.Top)
        show.Checked = False
        Assert.False(log.Visible)
        Assert.Equal(493, form.Height)
    End Sub

    <Fact>
    Public Sub InfoShowsTheVersionInfo()
        Start("ports.dev")
        Assert.Equal(ProgramName & " - version info", AnswerDialog(Sub() Find(Of Button)("btnInfo").PerformClick()))
    End Sub

End Class
