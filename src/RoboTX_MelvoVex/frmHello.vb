Option Explicit On

#Region "Imports"
Imports System.Threading
Imports System.IO.Ports
Imports RoboTX_MelvoVex.frmHello
#End Region

#Region "Form1"
Namespace RoboTX_MelvoVex
''' <summary>
''' glDataCol, glDataColMax, glFtHdl and the other gl-prefixed names are not members of this class;
''' the form reads and writes them as shared state together with the WorkingCycle and connection
''' routines.
''' </summary>
Public Class frmHello

#Region "Declarations"
    'global flash button variables
    Dim buttonSystemColor
    'picture box output - reg x-position
    Dim xPos As Int32
    ''' <summary>
    ''' Spacing between two samples, counted in intervUnit; with 250 and "ms", ten samples span 2500
    ''' ms on the labels and in the CSV time column.
    ''' </summary>
    Dim intervValue As Integer
    ''' <summary>
    ''' Either "s" or "ms", as set by cboDrawRate_SelectedIndexChanged; it is appended to every
    ''' label and to the CSV time header.
    ''' </summary>
    Dim intervUnit As String
    ''' <summary>
    ''' Time of the leftmost visible sample in intervUnit; scrolling sets it, and the 20-sample
    ''' shift in WritePicFrame advances it.
    ''' </summary>
    Dim intervStartVisible As Int32
    ''' <summary>
    ''' The next three values are written by cmdStop_Click and read back by cmdStart_Click to
    ''' restore the view before recording continues.
    ''' </summary>
    Dim Store_intervStartVisible As Int32
    Dim Store_picLogikDiagramScrollBar As Int32
    Dim store_DataColCountVisible As Int32
    'picture box vertical sybol positions; optimized according to Robo TX LCD character display
    Dim yPos1_0 As Integer = 28
    ''' <summary>
    ''' Each line has one y for value 0 and one for value 100, about 14 px apart. Picture box y
    ''' grows downward, so the 100 level is drawn below the 0 level.
    ''' </summary>
    Dim yPos1_100 As Integer = 42
    Dim yPos2_0 As Integer = 55
    Dim yPos2_100 As Integer = 69
    Dim yPos3_0 As Integer = 80
    Dim yPos3_100 As Integer = 94
    Dim yPos4_0 As Integer = 106
    Dim yPos4_100 As Integer = 120
    Dim yPos5_0 As Integer = 131
    Dim yPos5_100 As Integer = 145
    Dim yPos6_0 As Integer = 157
    Dim yPos6_100 As Integer = 171
    Dim yPos7_0 As Integer = 183
    Dim yPos7_100 As Integer = 197
    Dim yPos8_0 As Integer = 209
    Dim yPos8_100 As Integer = 223
    ''' <summary>
    ''' Pixels per sample; 40 samples fill 1000 px, the span covered by the five labels written by
    ''' WriteLabels.
    ''' </summary>
    Dim xStep As Integer = 25

#End Region

#Region "generated code"
    ''' <summary>
    ''' With On Error Resume Next, each shutdown step runs even if an earlier one fails, and the
    ''' return codes are not checked. The order is: clear the display, stop the transfer area, close
    ''' the device, then close the library.
    ''' </summary>
    Private Sub frmHello_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        '+++ parameters: none +++
        On Error Resume Next
        'close the Robo TX display
        Dim iReturnCode As UInt32
        ' Sends an empty message so the controller display is cleared before communication ends.
        iReturnCode = classFtMscLib.FtLibDeclarations.ftxSetRoboTxMessage(glFtHdl, 0, "")
        Application.DoEvents()
        ' DoEvents and the 500 ms pause give the display message time to go out before the
        ' transfer area is stopped.
        Thread.Sleep(500)
        iReturnCode = classFtMscLib.FtLibDeclarations.ftxStopTransferArea(glFtHdl)
        ' closes the communication connection to the Robo TX Controller
        iReturnCode = classFtMscLib.FtLibDeclarations.ftxCloseDevice(glFtHdl)
        ' closes the library
        iReturnCode = classFtMscLib.FtLibDeclarations.ftxCloseLib()
    End Sub

    ''' <summary>
    ''' Saves the system button color for tmrFlash_Tick to restore, fills the COM list, and resets
    ''' the diagram state to a 1 s sample rate.
    ''' </summary>
    Private Sub frmHello_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' initialized the tablle indices
        On Error Resume Next
        'save the system btn color to glogal variable
        buttonSystemColor = btnMainOperation.BackColor
        btnMainOperation.BackColor = Color.Red
        'list Com channels to select one for Robo TX controller connection
        Call ListComChannels()
        ' write com channels to  combo box
        Dim comIndex As Integer = 0
        ' glComChannels is read until the "EOF" entry, which marks the end of the list filled by
        ' ListComChannels.
        While glComChannels(comIndex) <> "EOF"
            cboComConnections.Items.Add(glComChannels(comIndex))
            comIndex += 1
        End While
        'write form title to form
        Me.Text = Application.ProductName & "   version " & Application.ProductVersion & "   for fischertechnik Robo TX Controller   " & Application.CompanyName
        'initialize logic analizer table
        glDataColMax = 0
        xPos = 0
        ' Row 0 is zeroed because WritePicFrame compares each new row with the row before it; for
        ' the first sample, that is row 0.
        glDataCol(0, 1) = 0
        glDataCol(0, 2) = 0
        glDataCol(0, 3) = 0
        glDataCol(0, 4) = 0
        glDataCol(0, 5) = 0
        glDataCol(0, 6) = 0
        glDataCol(0, 7) = 0
        glDataCol(0, 8) = 0
        ' These defaults match the "1s" choice in cboDrawRate, so the labels read 0s, 10s and so
        ' on before any rate is picked.
        intervStartVisible = 0
        intervValue = 1
        intervUnit = "s"
        'deactivate startpos. scrollbar
        picLogikDiagramScrollBar.Enabled = False
    End Sub
#End Region

#Region "btnMainOperation 'PROCESS'"
    ''' <summary>
    ''' The mode is decided by the button text, so "process stopped" and "process running" must
    ''' match the texts set here exactly.
    ''' </summary>
    Private Sub btnMainOperation_Click(sender As Object, e As EventArgs) Handles btnMainOperation.Click
        '+++ parameters: none +++
        'define error handling
        On Error Resume Next
        If btnMainOperation.Text = "process stopped" Then
            'change to process running
            btnMainOperation.Text = "process running"
            btnMainOperation.BackColor = Color.Green
            ' While running, tmrFlash alternates the button between green and the saved system
            ' color; the COM button is locked so the connection cannot be closed mid-process.
            tmrFlash.Enabled = True
            btnComConnect.Enabled = False
            Call OperationLogAddItem("")
            Call OperationLogAddItem("*** manual operation mode changed to 'process running'")

            ' set & start working cycle (timer)
            tmrWorkingCycle001.Interval = 1000
            ' All three cycle timers get 1000 ms and stay disabled; only cmdStart enables
            ' tmrWorkingCycle001, and cboDrawRate may change its interval first.
            tmrWorkingCycle002.Interval = 1000
            tmrWorkingCycle003.Interval = 1000
            Application.DoEvents()
            ' The first-loop flags are set to True before any cycle timer is enabled again.
            glWC001FirstLoop = True
            glWC002FirstLoop = True
            glWC003FirstLoop = True
            tmrWorkingCycle001.Enabled = False
            tmrWorkingCycle002.Enabled = False
            tmrWorkingCycle003.Enabled = False

            Application.DoEvents()
            ' Start and Clear become usable; Stop stays disabled until cmdStart runs, so cmdStop
            ' can only be clicked during a recording.
            cmdClear.Enabled = True
            cmdStart.Enabled = True
            cmdStop.Enabled = False
            'activate startpos. scrollbar
            picLogikDiagramScrollBar.Enabled = True
        Else
            'change to process stopped; a running recording is stopped as by cmdStop, which saves
            'the values that cmdStart restores
            Call cmdStop.PerformClick()
            ' PerformClick raises Click only when cmdStop can be selected, that is enabled and
            ' visible, so stopping while no recording runs leaves the saved view values unchanged.
            tmrWorkingCycle001.Enabled = False
            tmrWorkingCycle002.Enabled = False
            tmrWorkingCycle003.Enabled = False

            Application.DoEvents()
            btnMainOperation.Text = "process stopped"
            btnMainOperation.BackColor = Color.Red
            tmrFlash.Enabled = False
            btnComConnect.Enabled = True
            Call OperationLogAddItem("")
            Call OperationLogAddItem("*** manual operation mode changed to 'process stopped'")
            cmdClear.Enabled = False
            cmdStart.Enabled = False
            cmdStop.Enabled = False
            'deactivate startpos. scrollbar
            picLogikDiagramScrollBar.Enabled = False
        End If
    End Sub
#End Region

#Region "lstbOperationLog.AddLogItem"
    ''' <summary>
    '''Adds an item to the List Box.
    '''Uses the same parameter that you would pass to Items.Add() and passes it to
    '''that method.
    ''' </summary>
    ''' <param name="NewItem"></param>
    ''' <remarks></remarks>
    Public Sub OperationLogAddItem(ByVal NewItem As Object)
        ' A line from another thread, such as DoOpenComDevice's task, is added on the form's own.
        If InvokeRequired Then
            ' BeginInvoke queues the call on the form's thread and returns at once, so the caller
            ' does not wait. Queued lines keep their order.
            BeginInvoke(New Action(Of Object)(AddressOf OperationLogAddItem), NewItem)
            Return
        End If
        ' Add the item 
        lstbOperationLog.Items.Add(NewItem)
        ' Identifies the index of the last item in the ListBox.Items collection.
        Dim intLastItem As Integer = lstbOperationLog.Items.Count - 1
        ' Causes the last item to scroll into view by selecting it then unselecting it.
        lstbOperationLog.SetSelected(intLastItem, True)
        ' Selecting the last item scrolls it into view, and unselecting it right away leaves no
        ' highlight behind.
        lstbOperationLog.SetSelected(intLastItem, False)
    End Sub
#End Region

#Region "chkShowOperationLog.CheckedChanged"
    ''' <summary>
    ''' The checkbox grows the form to make room for the log below the diagram; when unchecked, the
    ''' log is hidden and the form is shrunk.
    ''' </summary>
    Private Sub chkShowOperationLog_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowOperationLog.CheckedChanged
        On Error Resume Next
        If chkShowOperationLog.Checked = True Then
            Me.Height = 693
            Me.Controls("lstbOperationLog").Top = 470
            lstbOperationLog.Visible = True
        Else
            lstbOperationLog.Visible = False
            Me.Controls("lstbOperationLog").Top = 52
            Me.Height = 493
        End If
    End Sub
#End Region

#Region "tmr_WorkingCycle001_Tick()"
    ''' <summary>
    ''' Runs WorkingCycle001 once per interval; the interval is 1000 ms unless cboDrawRate has set
    ''' another.
    ''' </summary>
    Private Sub tmrWorkingCycle001_Tick(sender As Object, e As EventArgs) Handles tmrWorkingCycle001.Tick
        On Error Resume Next
        Call WorkingCycle001()
    End Sub
#End Region

#Region "tmr_WorkingCycle002_Tick()"
    Private Sub tmrWorkingCycle002_Tick(sender As Object, e As EventArgs) Handles tmrWorkingCycle002.Tick
        ' working cycle timer 002 is not used in this project
        On Error Resume Next
        Call WorkingCycle002()
    End Sub
#End Region

#Region "tmrWorkingCycle003_Tick()"
    Private Sub tmrWorkingCycle003_Tick(sender As Object, e As EventArgs) Handles tmrWorkingCycle003.Tick
        ' working cycle timer 003 is not used in this project
        On Error Resume Next
        Call WorkingCycle003()
    End Sub

#End Region 'tmrWorkingCycle003_Tick()


#Region "Flashing, if process is running"
    ''' <summary>
    ''' Called on each tmrFlash tick while the process runs: green switches to the saved system
    ''' color, and any other color switches to green.
    ''' </summary>
    Private Sub tmrFlash_Tick(sender As Object, e As EventArgs) Handles tmrFlash.Tick
        On Error Resume Next 'syntax error handling
        If btnMainOperation.BackColor = Color.Green Then
            ' buttonSystemColor is declared without a type, so it holds an Object and must be cast
            ' back to Color.
            btnMainOperation.BackColor = CType(buttonSystemColor, System.Drawing.Color)
        Else
            btnMainOperation.BackColor = Color.Green
        End If
    End Sub
#End Region

#Region "btnComConnect 'connect com port'"
    ''' <summary>
    ''' The button text records the connection state. Connect runs only for "connect"; any other
    ''' text disconnects.
    ''' </summary>
    Private Sub btnComConnect_Click(sender As Object, e As EventArgs) Handles btnComConnect.Click
        On Error Resume Next
        If btnComConnect.Text = "connect" Then
            ' the serial port isn't open
            glThreadComConOK = False
            Call DoComConnection(cboComConnections.SelectedItem)
            If glThreadComConOK = True Then
                ' the serial port is open
                btnComConnect.Text = "disconnect"
                ' Controller information is read only after the connection succeeded. The COM
                ' choice is then locked, and process control is unlocked.
                Call RoboTXControllerInfo()
                cboComConnections.Enabled = False
                btnMainOperation.Enabled = True
            Else
                ' com connection not OK!
                MsgBox("Connection to " & glComSelectionMod & " failed. " & vbCr & vbCr &
                       "Check your hardware setup or select an other com channel.", _
                       MsgBoxStyle.Critical, Application.ProductName & " - connection error")
            End If
        Else
            ' the serial port is open
            btnComConnect.Text = "connect"
            ' Disconnecting unlocks the COM choice again and disables process control, which needs
            ' an open connection.
            Call DoComDisonnection()
            cboComConnections.Enabled = True
            btnMainOperation.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Connect is enabled only for an item whose text starts with "COM" in any letter case and
    ''' whose fourth character is a digit. For example, "COM3" and "com12" qualify, while "COMX"
    ''' does not.
    ''' </summary>
    Private Sub cboComConnections_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboComConnections.SelectedIndexChanged
        On Error Resume Next
        Dim comSelection As String = CType(cboComConnections.SelectedItem, String)
        If String.IsNullOrEmpty(comSelection) Then
            btnComConnect.Enabled = False
        Else
            If (UCase(Strings.Left(comSelection, 3)) = "COM") AndAlso (Char.IsNumber(comSelection, 3)) Then
                btnComConnect.Enabled = True
            Else
                btnComConnect.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any text change disables Connect; only SelectedIndexChanged enables it, after checking the
    ''' chosen item.
    ''' </summary>
    Private Sub cboComConnections_TextChanged(sender As Object, e As EventArgs) Handles cboComConnections.TextChanged
        On Error Resume Next
        btnComConnect.Enabled = False
    End Sub
#End Region

#Region "btnInfo ..."
    ''' <summary>
    ''' Builds the text line by line with vbCr breaks and shows it in one information box; nothing
    ''' else in the form depends on it.
    ''' </summary>
    Private Sub btnInfo_Click(sender As Object, e As EventArgs) Handles btnInfo.Click
        Dim myInfo = Application.ProductName & ", " & "vers. " & Application.ProductVersion & vbCr
        myInfo &= vbCr
        myInfo = myInfo & Application.CompanyName & ", 2015" & vbCr
        myInfo = myInfo & "for fischertechnik Robo TX Controller" & vbCr
        myInfo &= vbCr
        myInfo &= "Program demonstrates how to use VisualBasic 2010 to control Fischertechnik" & vbCr
        myInfo &= "models as an altertative to other developement invironments." & vbCr
        myInfo &= vbCr
        myInfo &= "You can feel free to copy or distribute the project, but you must pay attention " & vbCr
        myInfo &= "to the rights of microsoft, fischertechnik and others." & vbCr
        myInfo &= vbCr
        myInfo &= "No guarantee, all on your own risk." & vbCr
        myInfo &= vbCr
        myInfo &= "To publish your results would be appreciated by the community, e.g. under www.ftcommunity.de" & vbCr
        myInfo &= vbCr
        myInfo &= "Special thanks to Jan Smit for basic information and support. Watch his pages:" & vbCr
        myInfo &= "http://profiles.example/pub/jan-smit" & vbCr
        myInfo &= "http://pages.example/users/jsmit-dev/"
        Call MsgBox(myInfo, MsgBoxStyle.Information, Application.ProductName & " - version info")
    End Sub
#End Region

#Region "writePictureBoxFrame()"
    ''' <summary>
    ''' Draws the segment for the newest row, glDataColMax. xPos is advanced first, so the segment
    ''' runs from xPos-xStep to xPos. For example, after Clear, sample 1 moves xPos from 0 to 25 and
    ''' fills 0 to 25. A value of 0 or 100 gets a horizontal line at that level, while any other
    ''' value gets none. A change from the previous row gets a vertical edge at the segment's left
    ''' end.
    ''' </summary>
    Public Sub WritePicFrame()
        'write vertical line on xPos-25 for buffer overflow
        'xPos just got incremented by 25 (xStep)

        xPos = xPos + xStep
        ' CreateGraphics draws straight onto the control, so Refresh or a repaint erases it; that
        ' is why the table is redrawn with ReWritePicFrame rather than kept as an image.
        Dim g As Graphics = picLogikDiagram.CreateGraphics()
        ' output line 1
        If glDataCol(glDataColMax, 1) = 0 Then
            g.DrawLine(New Pen(Color.Red, 2), xPos - xStep, yPos1_0, xPos, yPos1_0)
        End If
        If glDataCol(glDataColMax, 1) = 100 Then
            g.DrawLine(New Pen(Color.Red, 2), xPos - xStep, yPos1_100, xPos, yPos1_100)
        End If
        ' This compares with row glDataColMax-1, so a row written right after Clear is compared
        ' with row 0.
        If glDataCol(glDataColMax, 1) <> glDataCol(glDataColMax - 1, 1) Then
            g.DrawLine(New Pen(Color.Red, 2), xPos - xStep, yPos1_100, xPos - xStep, yPos1_0)
        End If
        ' output line 2
        If glDataCol(glDataColMax, 2) = 0 Then
            g.DrawLine(New Pen(Color.Blue, 2), xPos - xStep, yPos2_0, xPos, yPos2_0)
        End If
        If glDataCol(glDataColMax, 2) = 100 Then
            g.DrawLine(New Pen(Color.Blue, 2), xPos - xStep, yPos2_100, xPos, yPos2_100)
        End If
        If glDataCol(glDataColMax, 2) <> glDataCol(glDataColMax - 1, 2) Then
            g.DrawLine(New Pen(Color.Blue, 2), xPos - xStep, yPos2_100, xPos - xStep, yPos2_0)
        End If
        ' output line 3
        If glDataCol(glDataColMax, 3) = 0 Then
            g.DrawLine(New Pen(Color.Green, 2), xPos - xStep, yPos3_0, xPos, yPos3_0)
        End If
        If glDataCol(glDataColMax, 3) = 100 Then
            g.DrawLine(New Pen(Color.Green, 2), xPos - xStep, yPos3_100, xPos, yPos3_100)
        End If
        If glDataCol(glDataColMax, 3) <> glDataCol(glDataColMax - 1, 3) Then
            g.DrawLine(New Pen(Color.Green, 2), xPos - xStep, yPos3_100, xPos - xStep, yPos3_0)
        End If
        ' output line 4
        If glDataCol(glDataColMax, 4) = 0 Then
            g.DrawLine(New Pen(Color.Orange, 2), xPos - xStep, yPos4_0, xPos, yPos4_0)
        End If
        If glDataCol(glDataColMax, 4) = 100 Then
            g.DrawLine(New Pen(Color.Orange, 2), xPos - xStep, yPos4_100, xPos, yPos4_100)
        End If
        If glDataCol(glDataColMax, 4) <> glDataCol(glDataColMax - 1, 4) Then
            g.DrawLine(New Pen(Color.Orange, 2), xPos - xStep, yPos4_100, xPos - xStep, yPos4_0)
        End If
        ' output line 5
        If glDataCol(glDataColMax, 5) = 0 Then
            g.DrawLine(New Pen(Color.Magenta, 2), xPos - xStep, yPos5_0, xPos, yPos5_0)
        End If
        If glDataCol(glDataColMax, 5) = 100 Then
            g.DrawLine(New Pen(Color.Magenta, 2), xPos - xStep, yPos5_100, xPos, yPos5_100)
        End If
        If glDataCol(glDataColMax, 5) <> glDataCol(glDataColMax - 1, 5) Then
            g.DrawLine(New Pen(Color.Magenta, 2), xPos - xStep, yPos5_100, xPos - xStep, yPos5_0)
        End If
        ' output line 6
        If glDataCol(glDataColMax, 6) = 0 Then
            g.DrawLine(New Pen(Color.DarkCyan, 2), xPos - xStep, yPos6_0, xPos, yPos6_0)
        End If
        If glDataCol(glDataColMax, 6) = 100 Then
            g.DrawLine(New Pen(Color.DarkCyan, 2), xPos - xStep, yPos6_100, xPos, yPos6_100)
        End If
        If glDataCol(glDataColMax, 6) <> glDataCol(glDataColMax - 1, 6) Then
            g.DrawLine(New Pen(Color.DarkCyan, 2), xPos - xStep, yPos6_100, xPos - xStep, yPos6_0)
        End If
        ' output line 7
        If glDataCol(glDataColMax, 7) = 0 Then
            g.DrawLine(New Pen(Color.Brown, 2), xPos - xStep, yPos7_0, xPos, yPos7_0)
        End If
        If glDataCol(glDataColMax, 7) = 100 Then
            g.DrawLine(New Pen(Color.Brown, 2), xPos - xStep, yPos7_100, xPos, yPos7_100)
        End If
        If glDataCol(glDataColMax, 7) <> glDataCol(glDataColMax - 1, 7) Then
            g.DrawLine(New Pen(Color.Brown, 2), xPos - xStep, yPos7_100, xPos - xStep, yPos7_0)
        End If
        ' output line 8
        If glDataCol(glDataColMax, 8) = 0 Then
            g.DrawLine(New Pen(Color.BlueViolet, 2), xPos - xStep, yPos8_0, xPos, yPos8_0)
        End If
        If glDataCol(glDataColMax, 8) = 100 Then
            g.DrawLine(New Pen(Color.BlueViolet, 2), xPos - xStep, yPos8_100, xPos, yPos8_100)
        End If
        If glDataCol(glDataColMax, 8) <> glDataCol(glDataColMax - 1, 8) Then
            g.DrawLine(New Pen(Color.BlueViolet, 2), xPos - xStep, yPos8_100, xPos - xStep, yPos8_0)
        End If
        'check if 20 lines are printed and shift print by 20 lines to the left. Delete first 20 oil lines
        If (glDataColMax / 20 = Int(glDataColMax / 20)) And (glDataColMax > 30) Then
            Call picLogikDiagram.Refresh()  'delete image
            xPos = xPos - 20 * xStep 'reset xPos = left start position
            intervStartVisible = intervStartVisible + 20 * intervValue
            Call WriteLabels()
            ' This redraws rows 20 to 40, which is 21 rows. Row 20 lands outside the box at
            ' -25..0, and row 40 ends at 500, the new xPos, so the next sample continues
            ' seamlessly.
            Call ReWritePicFrame(glDataColMax - 20, 20)
        End If
        g.Dispose()
    End Sub
#End Region 'writePictureBoxFrame()

    ''' <summary>
    ''' Draws rows DataStart through DataStart+DataCounter inclusive, starting with xPosInitial at
    ''' 0. The first row's segment falls at -xStep..0, outside the box, so DataCounter segments are
    ''' visible, ending at DataCounter*xStep. The i &gt; 0 checks skip the edge test for row 0,
    ''' which has no previous row.
    ''' </summary>
    Private Sub ReWritePicFrame(DataStart As Integer, DataCounter As Integer)
        'initialize the logic diagram at "xInitialPos" / 1
        Dim g As Graphics = picLogikDiagram.CreateGraphics()
        Dim xPosInitial = 0
        For i = DataStart To DataStart + DataCounter
            ' output line 1
            If glDataCol(i, 1) = 0 Then
                g.DrawLine(New Pen(Color.Red, 2), xPosInitial - xStep, yPos1_0, xPosInitial, yPos1_0)
            End If
            If glDataCol(i, 1) = 100 Then
                g.DrawLine(New Pen(Color.Red, 2), xPosInitial - xStep, yPos1_100, xPosInitial, yPos1_100)
            End If
            If (i > 0) Then
                If glDataCol(i, 1) <> glDataCol(i - 1, 1) Then
                    g.DrawLine(New Pen(Color.Red, 2), xPosInitial - xStep, yPos1_100, xPosInitial - xStep, yPos1_0)
                End If
            End If
            ' output line 2
            If glDataCol(i, 2) = 0 Then
                g.DrawLine(New Pen(Color.Blue, 2), xPosInitial - xStep, yPos2_0, xPosInitial, yPos2_0)
            End If
            If glDataCol(i, 2) = 100 Then
                g.DrawLine(New Pen(Color.Blue, 2), xPosInitial - xStep, yPos2_100, xPosInitial, yPos2_100)
            End If
            If (i > 0) Then
                If glDataCol(i, 2) <> glDataCol(i - 1, 2) Then
                    g.DrawLine(New Pen(Color.Blue, 2), xPosInitial - xStep, yPos2_100, xPosInitial - xStep, yPos2_0)
                End If
            End If
            ' output line 3
            If glDataCol(i, 3) = 0 Then
                g.DrawLine(New Pen(Color.Green, 2), xPosInitial - xStep, yPos3_0, xPosInitial, yPos3_0)
            End If
            If glDataCol(i, 3) = 100 Then
                g.DrawLine(New Pen(Color.Green, 2), xPosInitial - xStep, yPos3_100, xPosInitial, yPos3_100)
            End If
            If (i > 0) Then
                If glDataCol(i, 3) <> glDataCol(i - 1, 3) Then
                    g.DrawLine(New Pen(Color.Green, 2), xPosInitial - xStep, yPos3_100, xPosInitial - xStep, yPos3_0)
                End If
            End If
            ' output line 4
            If glDataCol(i, 4) = 0 Then
                g.DrawLine(New Pen(Color.Orange, 2), xPosInitial - xStep, yPos4_0, xPosInitial, yPos4_0)
            End If
            If glDataCol(i, 4) = 100 Then
                g.DrawLine(New Pen(Color.Orange, 2), xPosInitial - xStep, yPos4_100, xPosInitial, yPos4_100)
            End If
            If (i > 0) Then
                If glDataCol(i, 4) <> glDataCol(i - 1, 4) Then
                    g.DrawLine(New Pen(Color.Orange, 2), xPosInitial - xStep, yPos4_100, xPosInitial - xStep, yPos4_0)
                End If
            End If
            ' output line 5
            If glDataCol(i, 5) = 0 Then
                g.DrawLine(New Pen(Color.Magenta, 2), xPosInitial - xStep, yPos5_0, xPosInitial, yPos5_0)
            End If
            If glDataCol(i, 5) = 100 Then
                g.DrawLine(New Pen(Color.Magenta, 2), xPosInitial - xStep, yPos5_100, xPosInitial, yPos5_100)
            End If
            If (i > 0) Then
                If glDataCol(i, 5) <> glDataCol(i - 1, 5) Then
                    g.DrawLine(New Pen(Color.Magenta, 2), xPosInitial - xStep, yPos5_100, xPosInitial - xStep, yPos5_0)
                End If
            End If
            ' output line 6
            If glDataCol(i, 6) = 0 Then
                g.DrawLine(New Pen(Color.DarkCyan, 2), xPosInitial - xStep, yPos6_0, xPosInitial, yPos6_0)
            End If
            If glDataCol(i, 6) = 100 Then
                g.DrawLine(New Pen(Color.DarkCyan, 2), xPosInitial - xStep, yPos6_100, xPosInitial, yPos6_100)
            End If
            If (i > 0) Then
                If glDataCol(i, 6) <> glDataCol(i - 1, 6) Then
                    g.DrawLine(New Pen(Color.DarkCyan, 2), xPosInitial - xStep, yPos6_100, xPosInitial - xStep, yPos6_0)
                End If
            End If
            ' output line 7
            If glDataCol(i, 7) = 0 Then
                g.DrawLine(New Pen(Color.Brown, 2), xPosInitial - xStep, yPos7_0, xPosInitial, yPos7_0)
            End If
            If glDataCol(i, 7) = 100 Then
                g.DrawLine(New Pen(Color.Brown, 2), xPosInitial - xStep, yPos7_100, xPosInitial, yPos7_100)
            End If
            If (i > 0) Then
                If glDataCol(i, 7) <> glDataCol(i - 1, 7) Then
                    g.DrawLine(New Pen(Color.Brown, 2), xPosInitial - xStep, yPos7_100, xPosInitial - xStep, yPos7_0)
                End If
            End If
            ' output line 8
            If glDataCol(i, 8) = 0 Then
                g.DrawLine(New Pen(Color.BlueViolet, 2), xPosInitial - xStep, yPos8_0, xPosInitial, yPos8_0)
            End If
            If glDataCol(i, 8) = 100 Then
                g.DrawLine(New Pen(Color.BlueViolet, 2), xPosInitial - xStep, yPos8_100, xPosInitial, yPos8_100)
            End If
            If (i > 0) Then
                If glDataCol(i, 8) <> glDataCol(i - 1, 8) Then
                    g.DrawLine(New Pen(Color.BlueViolet, 2), xPosInitial - xStep, yPos8_100, xPosInitial - xStep, yPos8_0)
                End If
            End If
            xPosInitial = xPosInitial + xStep
        Next i
        g.Dispose()
    End Sub


    ''' <summary>
    ''' Each rate sets the timer interval and the matching intervValue and intervUnit; for example,
    ''' "250ms" gives 250 ms ticks and labels of 0ms, 2500ms, 5000ms and so on. A text matching none
    ''' of the choices leaves the interval at 1000 ms.
    ''' </summary>
    Private Sub cboDrawRate_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDrawRate.SelectedIndexChanged
        tmrWorkingCycle001.Enabled = False
        cmdStart.Text = "start"
        tmrWorkingCycle001.Interval = 1000

        If cboDrawRate.Text = "1s" Then
            tmrWorkingCycle001.Interval = 1000
            intervValue = 1
            intervUnit = "s"
        End If
        If cboDrawRate.Text = "2s" Then
            tmrWorkingCycle001.Interval = 2000
            intervValue = 2
            intervUnit = "s"
        End If

        If cboDrawRate.Text = "5s" Then
            tmrWorkingCycle001.Interval = 5000
            intervValue = 5
            intervUnit = "s"
        End If

        If cboDrawRate.Text = "10s" Then
            tmrWorkingCycle001.Interval = 10000
            intervValue = 10
            intervUnit = "s"
        End If

        If cboDrawRate.Text = "25ms" Then
            tmrWorkingCycle001.Interval = 25
            intervValue = 25
            intervUnit = "ms"
        End If

        If cboDrawRate.Text = "50ms" Then
            tmrWorkingCycle001.Interval = 50
            intervValue = 50
            intervUnit = "ms"
        End If

        If cboDrawRate.Text = "100ms" Then
            tmrWorkingCycle001.Interval = 100
            intervValue = 100
            intervUnit = "ms"
        End If

        If cboDrawRate.Text = "250ms" Then
            tmrWorkingCycle001.Interval = 250
            intervValue = 250
            intervUnit = "ms"
        End If

        If cboDrawRate.Text = "500ms" Then
            tmrWorkingCycle001.Interval = 500
            intervValue = 500
            intervUnit = "ms"
        End If
        ' Samples taken at the old rate would not fit the new time scale, so stop and clear are
        ' triggered before the labels are written again. Clear runs even while its button is
        ' disabled, as it is with the process stopped.
        Call cmdStop.PerformClick()
        Call cmdClear_Click(cmdClear, EventArgs.Empty)
        Call WriteLabels()
    End Sub


    ''' <summary>
    ''' With data present, the view saved by cmdStop is restored. For example, xPos 500 stored 20
    ''' columns, so rows glDataColMax-20 to glDataColMax are redrawn and end at x 500. The next
    ''' WritePicFrame call then continues at 525, because scrolling never moves xPos.
    ''' </summary>
    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click
        'start process
        If glDataColMax > 0 Then
            Call picLogikDiagram.Refresh()
            picLogikDiagramScrollBar.Value = Store_picLogikDiagramScrollBar
            intervStartVisible = Store_intervStartVisible
            Call ReWritePicFrame(glDataColMax - store_DataColCountVisible, store_DataColCountVisible)
            picLogikDiagramScrollBar.Select()
        End If
        tmrWorkingCycle001.Enabled = True
        cmdStop.Enabled = True
        cmdStart.Enabled = False
        cmdSave.Enabled = False
        ' The scrollbar is locked while recording, so scrolling cannot change intervStartVisible
        ' while WritePicFrame is advancing it.
        picLogikDiagramScrollBar.Enabled = False
        Call WriteLabels()
    End Sub


    ''' <summary>
    ''' Stops the sample timer and saves the view for cmdStart. The scroll value is the left edge's
    ''' sample index as a percentage of glDataColMax. For example, 20 s at 1 s spacing with 45 rows
    ''' gives Int(20/45*100) = 44.
    ''' </summary>
    Private Sub cmdStop_Click(sender As Object, e As EventArgs) Handles cmdStop.Click
        On Error Resume Next
        'stop process, set scrollbar value
        tmrWorkingCycle001.Enabled = False
        cmdStop.Enabled = False
        cmdStart.Enabled = True
        cmdStart.Text = "continue"
        cmdSave.Enabled = True

        Dim myScrollBarValue As Integer
        If glDataColMax > 0 Then myScrollBarValue = CType(Int(intervStartVisible / intervValue / glDataColMax * 100), Integer)
        ' A result of 0 is stored as 1, and so is the value when there is no data and the division
        ' is skipped.
        If myScrollBarValue = 0 Then myScrollBarValue = 1
        picLogikDiagramScrollBar.Value = myScrollBarValue
        picLogikDiagramScrollBar.Enabled = True
        Store_picLogikDiagramScrollBar = myScrollBarValue
        Store_intervStartVisible = intervStartVisible
        ' The number of sample columns drawn up to xPos; for example, Int(500/25) gives 20, which
        ' cmdStart uses as the redraw count.
        store_DataColCountVisible = CType(Int(xPos / xStep), Integer)
    End Sub

    ''' <summary>
    ''' Only the counters and the picture are reset; the rows of glDataCol keep their values, and
    ''' row 1 is the next one compared with row 0.
    ''' </summary>
    Private Sub cmdClear_Click(sender As Object, e As EventArgs) Handles cmdClear.Click
        'clear display
        glDataColMax = 0
        intervStartVisible = 0
        xPos = 0
        Call WriteLabels()
        picLogikDiagram.Refresh()
        picLogikDiagramScrollBar.Value = 1
        cmdSave.Enabled = False
        cmdStart.Text = "start"
    End Sub

    ''' <summary>
    ''' Writes five labels, ten samples apart, from intervStartVisible. For example, with a start of
    ''' 20, spacing 1 and unit "s", they read 20s, 30s, 40s, 50s and 60s, one label every 250 px.
    ''' </summary>
    Private Sub WriteLabels()
        txtLD_info1.Text = intervStartVisible & intervUnit
        txtLD_info2.Text = intervStartVisible + 10 * intervValue & intervUnit
        txtLD_info3.Text = intervStartVisible + 20 * intervValue & intervUnit
        txtLD_info4.Text = intervStartVisible + 30 * intervValue & intervUnit
        txtLD_info5.Text = intervStartVisible + 40 * intervValue & intervUnit
    End Sub

    ''' <summary>
    ''' The data is split into blocks of 10 samples, and the scroll percentage picks a block as the
    ''' left edge. For example, with 45 rows and a scroll of 50, there are 5 blocks; block Int(2.5)
    ''' = 2 starts at 20 samples, and rows 20 to 45 are drawn.
    ''' </summary>
    Private Sub picLogikDiagramScrollBar_Scroll(sender As Object, e As ScrollEventArgs) Handles picLogikDiagramScrollBar.Scroll
        Call picLogikDiagram.Refresh()
        Dim picLogikDiagramScroll = picLogikDiagramScrollBar.Value
        Dim myIntervalCount As Integer
        Dim myIntervIndex As Integer
        Dim myDataCount As Integer
        'calculate the count of intervals
        myIntervalCount = CType((Int(glDataColMax / 10) + 1), Integer)
        'calculate the new interval postition according to the scroll value
        myIntervIndex = CType(Int(myIntervalCount * (picLogikDiagramScroll / 100)), Integer)
        ' At a scroll of 100, the index equals the block count, so it is clamped to the last
        ' block. For example, with 45 rows, block 4 starts at 40 with 5 rows.
        If myIntervIndex = myIntervalCount Then myIntervIndex = myIntervalCount - 1
        intervStartVisible = myIntervIndex * 10 * intervValue
        Call WriteLabels()
        'calculate the count of datafields to be displayed
        myDataCount = glDataColMax - myIntervIndex * 10
        ' This caps the redraw at 40 samples, the 1000 px width covered by the five labels.
        If myDataCount > 40 Then myDataCount = 40
        Call ReWritePicFrame(myIntervIndex * 10, myDataCount)
    End Sub

    ''' <summary>
    ''' Exports the whole table, not just the visible window. The columns are separated by ";", and
    ''' the rows run from 1 to glDataColMax, so row 0 is left out.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        SaveFileDialog1.Filter = "table (*.csv)|*.csv"
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            Dim myFile = SaveFileDialog1.FileName
            ' Create or overwrite the file.
            Dim fs As IO.StreamWriter = IO.File.CreateText(myFile)
            ' Add headers to the file.
            fs.WriteLine("No" & ";" & "time in " & intervUnit & ";" & "line 1" & ";" & "line 2" & ";" & "line 3" & ";" & "line 4" & ";" & "line 5" & ";" & "line 6" & ";" & "line 7" & ";" & "line 8")
            ' Add data to the file.
            Dim i As Int32
            For i = 1 To glDataColMax
                ' The time column is (i-1)*intervValue, so the first sample is at 0; with 250 ms
                ' spacing, row 3 is written as 500.
                fs.WriteLine(i & ";" & (i - 1) * intervValue & ";" & glDataCol(i, 1) & ";" & glDataCol(i, 2) & ";" & glDataCol(i, 3) & ";" & glDataCol(i, 4) & ";" & glDataCol(i, 5) & ";" & glDataCol(i, 6) & ";" & glDataCol(i, 7) & ";" & glDataCol(i, 8))
            Next
            ' Close the file.
            fs.Close()
        End If
    End Sub

End Class

End Namespace
#End Region
