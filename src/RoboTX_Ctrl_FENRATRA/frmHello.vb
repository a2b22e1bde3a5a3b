' Runs the main window that connects to a controller over a chosen COM channel, starts and stops a
' timer-driven process and keeps an operation log. On load the channel box is filled from
' glComChannels. Picking an entry that starts with COM and a digit enables the connect button, and
' a successful DoComConnection enables the main button. The main button starts two of the three
' 200 ms working-cycle timers; stopping it sends zero motor speeds. The shared handle glFtHdl and
' the gl flags carry state between this form and the routines it calls. On close, the form clears
' the controller message and then stops the transfer area, closes the device and closes the
' library, in that order.
Option Explicit On

Imports classFtMscLib.FtLibDeclarations


Namespace RoboTX_Ctrl_FENRATRA
Public Class frmHello
    ''' <summary>
    ''' Untyped; holds the main button's original colour, captured at load, so the flash timer can
    ''' switch back to it.
    ''' </summary>
    Dim buttonSystemColor

    Private Sub frmHello_FormClosed( _
        ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.FormClosedEventArgs _
        ) Handles Me.FormClosed

        ' Resume Next lets every shutdown step run even if an earlier one fails, for example when
        ' no device was connected; the return codes in iRet are never checked.
        On Error Resume Next
        Dim iRet As UInt32

        iRet = ftxSetRoboTxMessage(glFtHdl, 0, "")
        Application.DoEvents()
        ' The message is cleared and the pause taken before the transfer area is stopped, so the
        ' empty message is issued while the transfer area is still active.
        Threading.Thread.Sleep(500)
        iRet = ftxStopTransferArea(glFtHdl)
        iRet = ftxCloseDevice(glFtHdl)
        iRet = ftxCloseLib()
    End Sub

    Private Sub frmHello_Load( _
       ByVal sender As System.Object, _
       ByVal e As System.EventArgs _
       ) Handles MyBase.Load

        On Error Resume Next

        ' The colour is stored before the button is painted red, since red marks the stopped
        ' state.
        buttonSystemColor = btnMainOperation.BackColor
        btnMainOperation.BackColor = Color.Red

        ListComChannels()

        Dim iEn As Integer = 0
        ' Filling stops at the first "EOF" entry, so glComChannels must end with that entry;
        ' anything after it is not listed.
        Do While glComChannels(iEn) <> "EOF"
            cboComConnections.Items.Add(glComChannels(iEn))
            iEn += 1
        Loop

        Me.Text = Application.ProductName & _
            "   version " & Application.ProductVersion & _
            "   for fischertechnik Robo TX Controller   " & _
            Application.CompanyName

    End Sub

    Private Sub btnMainOperation_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
        ) Handles btnMainOperation.Click

        On Error Resume Next

        ' The button's text is the state flag, so these literals must match the texts set in both
        ' branches exactly.
        If btnMainOperation.Text = "process stopped" Then
            btnMainOperation.Text = "process running"
            btnMainOperation.BackColor = Color.Green
            tmrFlash.Enabled = True
            btnComConnect.Enabled = False
            OperationLogAddItem("")
            OperationLogAddItem("*** manual operation mode changed to 'process running'")

            tmrWorkingCycle001.Interval = 200
            tmrWorkingCycle002.Interval = 200
            tmrWorkingCycle003.Interval = 200
            Application.DoEvents()
            ' The first-loop flags are set before the timers are enabled, so each working cycle
            ' sees its first tick as the first loop; only timers 1 and 2 start here.
            glWC001FirstLoop = True
            glWC002FirstLoop = True
            glWC003FirstLoop = True
            tmrWorkingCycle001.Enabled = True
            tmrWorkingCycle002.Enabled = True
            tmrWorkingCycle003.Enabled = False

        Else
            ' Timers are disabled before the zero speeds are sent, so no later cycle tick can
            ' write motor values after the stop.
            tmrWorkingCycle001.Enabled = False
            tmrWorkingCycle002.Enabled = False
            tmrWorkingCycle003.Enabled = False
            glMotorSpeedLeft = 0
            glMotorSpeedRight = 0
            Dim iRet As UInt32
            iRet = ftxSetOutMotorValues(glFtHdl, 0, 0, _
                glMotorSpeedLeft, glMotorSpeedRight, True)
            Application.DoEvents()

            btnMainOperation.Text = "process stopped"
            btnMainOperation.BackColor = Color.Red
            tmrFlash.Enabled = False
            btnComConnect.Enabled = True
            OperationLogAddItem("")
            OperationLogAddItem("*** manual operation mode changed to 'process stopped'")

        End If

    End Sub

    Sub OperationLogAddItem(ByVal NewItem As Object)

        ' A line from another thread, such as DoOpenComDevice's task, is added on the form's own.
        If InvokeRequired Then
            BeginInvoke(New Action(Of Object)(AddressOf OperationLogAddItem), NewItem)
            Return
        End If
        ' Selecting and then deselecting the new last item scrolls the list to it without leaving
        ' it highlighted.
        lstbOperationLog.Items.Add(NewItem)
        Dim newIndex As Integer = lstbOperationLog.Items.Count - 1
        lstbOperationLog.SetSelected(newIndex, True)
        lstbOperationLog.SetSelected(newIndex, False)

    End Sub


    Private Sub chkShowOperationLog_CheckedChanged( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs _
        ) Handles chkShowOperationLog.CheckedChanged

        On Error Resume Next

        If chkShowOperationLog.Checked = True Then
            ' Showing the log grows the form from 493 to 693 and moves the list from top 52 down
            ' to 470; hiding it reverses both steps.
            Me.Height = 693
            Me.Controls("lstbOperationLog").Top = 470
            lstbOperationLog.Visible = True
        Else
            lstbOperationLog.Visible = False
            Me.Controls("lstbOperationLog").Top = 52
            Me.Height = 493
        End If
    End Sub

    Private Sub tmrWorkingCycle001_Tick( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
        ) Handles tmrWorkingCycle001.Tick
        ' Resume Next keeps an error from WorkingCycle001 from escaping the tick handler; the
        ' timer keeps firing.
        On Error Resume Next

        WorkingCycle001()
    End Sub

    Private Sub tmrWorkingCycle002_Tick( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs _
            ) Handles tmrWorkingCycle002.Tick
        On Error Resume Next

        WorkingCycle002()
    End Sub

    Private Sub tmrWorkingCycle003_Tick( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs _
            ) Handles tmrWorkingCycle003.Tick
        On Error Resume Next

        WorkingCycle003()
    End Sub

    Private Sub tmrFlash_Tick( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs _
            ) Handles tmrFlash.Tick
        On Error Resume Next

        ' Each tick swaps green for the stored system colour and back, so the running button
        ' blinks for as long as tmrFlash is enabled.
        If btnMainOperation.BackColor = Color.Green Then
            btnMainOperation.BackColor = buttonSystemColor
        Else
            btnMainOperation.BackColor = Color.Green
        End If
    End Sub

    Private Sub btnComConnect_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
        ) Handles btnComConnect.Click

        On Error Resume Next

        If btnComConnect.Text = "connect" Then
            ' The flag is reset before the call, so an earlier success cannot be read as this one;
            ' it is read right after DoComConnection returns.
            glThreadComConOK = False
            DoComConnection(cboComConnections.SelectedItem)

            If glThreadComConOK = True Then
                btnComConnect.Text = "disconnect"
                RoboTXControllerInfo()
                cboComConnections.Enabled = False
                btnMainOperation.Enabled = True
            Else
                ' The message names glComSelectionMod, the value kept by DoComConnection, not the
                ' raw combo text.
                MsgBox("Connection to " & glComSelectionMod & " failed. " & vbCr & vbCr & _
                    "Check your hardware setup or select an other com channel.", MsgBoxStyle.Critical, _
                    Application.ProductName & " - connection error")
            End If

        Else
            btnComConnect.Text = "connect"
            ' Leaving the connected state re-enables channel selection and disables the main
            ' button, so the process cannot be started without a device.
            DoComDisonnection()
            cboComConnections.Enabled = True
            btnMainOperation.Enabled = False
        End If
    End Sub

    Private Sub cboComConnections_SelectedIndexChanged( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
        ) Handles cboComConnections.SelectedIndexChanged

        On Error Resume Next

        Dim stext As String = cboComConnections.SelectedItem

        ' Example: "COM3" and "com12" enable the button because the prefix check is
        ' case-insensitive and the fourth character is a digit; "COMX" does not.
        If String.IsNullOrEmpty(stext) Then
            btnComConnect.Enabled = False
        Else
                    If UCase(Strings.Left(stext, 3)) = "COM" AndAlso _
                    (Char.IsNumber(stext, 3) = True) Then
                        btnComConnect.Enabled = True
                    Else
                        btnComConnect.Enabled = False
                    End If
        End If

    End Sub

    Private Sub cboComConnections_TextChanged( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
        ) Handles cboComConnections.TextChanged

        On Error Resume Next
        ' Any typed change disables connecting until a valid entry is picked through
        ' SelectedIndexChanged.
        btnComConnect.Enabled = False

    End Sub

    Private Sub btnInfo_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
         ) Handles btnInfo.Click

        Dim aInfoOut As Object

        ' The text is built by concatenation into an Object; vbCr pairs give blank lines between
        ' blocks in the message box.
        aInfoOut = Application.ProductName & ", vers. " & _
            Application.ProductVersion & vbCr & vbCr

        aInfoOut = aInfoOut & Application.CompanyName & ", 2014" & vbCr
        aInfoOut = aInfoOut & "for fischertechnik Robo TX Controller" & vbCr & vbCr
        aInfoOut = aInfoOut & "Program demonstrates how to use VisualBasic 2010 to control Fischertechnik" & vbCr
        aInfoOut = aInfoOut & "models as an altertative to other developement invironments." & vbCr & vbCr
        aInfoOut = aInfoOut & "You can feel free to copy or distribute the project, but you must pay attention " & vbCr
        aInfoOut = aInfoOut & "to the rights of microsoft, fischertechnik and others." & vbCr & vbCr
        aInfoOut = aInfoOut & "No guarantee, all on your own risk." & vbCr & vbCr
        aInfoOut = aInfoOut & "To publish your results would be appreciated by the community, e.g. under www.ftcommunity.de" & vbCr & vbCr
        aInfoOut = aInfoOut & "Special thanks to Jan Example for basic information and support. Watch his pages:" & vbCr
        aInfoOut = aInfoOut & "http://profile.example/pub/jan-example" & vbCr
        aInfoOut = aInfoOut & "http://homepage.example/users/jan-example/"

        MsgBox(aInfoOut, MsgBoxStyle.Information, Application.ProductName & _
            " - version info")
    End Sub
End Class
End Namespace
