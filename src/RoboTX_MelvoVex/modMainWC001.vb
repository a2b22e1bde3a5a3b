' Samples the eight universal inputs of RoboTX controller 0 on each call and appends one row to
' the shared table glDataCol. On a call where glWC001FirstLoop is True, it clears the flag and
' runs WorkingCycle001Init first, which sets inputs 0 to 7 to digital resistance mode. Each read
' goes through the handle in glFtHdl, so an open connection with an active transfer area must come
' first. Each reading of 1 is stored as 100 and each reading of 0 as 0, and then the form redraws
' its picture.
Imports classFtMscLib.FtLibDeclarations
Imports RoboTX_MelvoVex.classFtMscLib.FtLibConst

Namespace RoboTX_MelvoVex
Module modMainWC001

  Public Sub WorkingCycle001()

    'first Working Cycle
    If glWC001FirstLoop Then
      ' The flag is cleared before the init call, so later cycles skip the configuration and go
      ' straight to reading.
      glWC001FirstLoop = False
      WorkingCycle001Init()
    End If

    'Program Code
    Dim lErrCde As UInteger
    Dim lStatus As Boolean
    Dim lInput0 As Short
    Dim lInput1 As Short
    Dim lInput2 As Short
    Dim lInput3 As Short
    Dim lInput4 As Short
    Dim lInput5 As Short
    Dim lInput6 As Short
    Dim lInput7 As Short

    ' Controller 0, input n. lErrCde and lStatus are shared by all eight reads, so only the result
    ' of input 7 remains, and neither is checked.
    lErrCde = ftxGetInIOValue(glFtHdl, 0, 0, lInput0, lStatus)       'get data
    lErrCde = ftxGetInIOValue(glFtHdl, 0, 1, lInput1, lStatus)       'get data
    lErrCde = ftxGetInIOValue(glFtHdl, 0, 2, lInput2, lStatus)       'get data
    lErrCde = ftxGetInIOValue(glFtHdl, 0, 3, lInput3, lStatus)       'get data
    lErrCde = ftxGetInIOValue(glFtHdl, 0, 4, lInput4, lStatus)       'get data
    lErrCde = ftxGetInIOValue(glFtHdl, 0, 5, lInput5, lStatus)       'get data
    lErrCde = ftxGetInIOValue(glFtHdl, 0, 6, lInput6, lStatus)       'get data
    lErrCde = ftxGetInIOValue(glFtHdl, 0, 7, lInput7, lStatus)       'get data

    ' The row index is advanced before writing. If glDataColMax starts at 0, the first sample
    ' lands in row 1 and row 0 stays unused, so glDataColMax equals the number of rows written.
    glDataColMax = glDataColMax + 1

    ' Column = input number + 1. Example: input 0 reads 1, so column 1 of the new row becomes 100.
    ' A reading other than 0 or 1 leaves that cell as it was.
    If lInput0 = 0 Then
      glDataCol(glDataColMax, 1) = 0
    End If
    If lInput0 = 1 Then
      glDataCol(glDataColMax, 1) = 100
    End If

    If lInput1 = 0 Then
      glDataCol(glDataColMax, 2) = 0
    End If
    If lInput1 = 1 Then
      glDataCol(glDataColMax, 2) = 100
    End If

    If lInput2 = 0 Then
      glDataCol(glDataColMax, 3) = 0
    End If
    If lInput2 = 1 Then
      glDataCol(glDataColMax, 3) = 100
    End If

    If lInput3 = 0 Then
      glDataCol(glDataColMax, 4) = 0
    End If
    If lInput3 = 1 Then
      glDataCol(glDataColMax, 4) = 100
    End If

    If lInput4 = 0 Then
      glDataCol(glDataColMax, 5) = 0
    End If
    If lInput4 = 1 Then
      glDataCol(glDataColMax, 5) = 100
    End If

    If lInput5 = 0 Then
      glDataCol(glDataColMax, 6) = 0
    End If
    If lInput5 = 1 Then
      glDataCol(glDataColMax, 6) = 100
    End If

    If lInput6 = 0 Then
      glDataCol(glDataColMax, 7) = 0
    End If
    If lInput6 = 1 Then
      glDataCol(glDataColMax, 7) = 100
    End If

    If lInput7 = 0 Then
      glDataCol(glDataColMax, 8) = 0
    End If
    If lInput7 = 1 Then
      glDataCol(glDataColMax, 8) = 100
    End If

    ' Called after all eight columns of the new row are set, so the redraw sees a complete row.
    frmHello.WritePicFrame()

  End Sub

  ''' <summary>
  ''' Runs once from WorkingCycle001. It uses glFtHdl, so a device must already be open.
  ''' </summary>
  Public Sub WorkingCycle001Init()
    frmHello.OperationLogAddItem("")
    frmHello.OperationLogAddItem("SFC:    doing WC001Init operation")

    'Program Code
    Dim lErrCde As UInteger

    ' Configures inputs 0 to 7 as digital resistance inputs before WorkingCycle001 reads them.
    lErrCde = ftxSetUniConfig(glFtHdl, 0, 0, ROBOTXC_MODE_RESISTANCE, ROBOTXC_MODE_DIGITAL)
    lErrCde = ftxSetUniConfig(glFtHdl, 0, 1, ROBOTXC_MODE_RESISTANCE, ROBOTXC_MODE_DIGITAL)
    lErrCde = ftxSetUniConfig(glFtHdl, 0, 2, ROBOTXC_MODE_RESISTANCE, ROBOTXC_MODE_DIGITAL)
    lErrCde = ftxSetUniConfig(glFtHdl, 0, 3, ROBOTXC_MODE_RESISTANCE, ROBOTXC_MODE_DIGITAL)
    lErrCde = ftxSetUniConfig(glFtHdl, 0, 4, ROBOTXC_MODE_RESISTANCE, ROBOTXC_MODE_DIGITAL)
    lErrCde = ftxSetUniConfig(glFtHdl, 0, 5, ROBOTXC_MODE_RESISTANCE, ROBOTXC_MODE_DIGITAL)
    lErrCde = ftxSetUniConfig(glFtHdl, 0, 6, ROBOTXC_MODE_RESISTANCE, ROBOTXC_MODE_DIGITAL)
    lErrCde = ftxSetUniConfig(glFtHdl, 0, 7, ROBOTXC_MODE_RESISTANCE, ROBOTXC_MODE_DIGITAL)

  End Sub

End Module
End Namespace
