Imports classFtMscLib.FtLibDeclarations

Namespace RoboTX_MelvoVex
Module modMainWC001

  ''' <summary>
  ''' Appends one row per call. The row index is raised before writing, so glDataColMax must be
  ''' below 20000 on entry, and the first row written is 1.
  ''' </summary>
  Public Sub WorkingCycle001()

    'first Working Cycle
    If glWC001FirstLoop Then
      glWC001FirstLoop = False
      WorkingCycle001Init()
    End If

    'Program Code
    Dim lErrCde As UInteger
    Dim lStatus As Boolean
    Dim lInErIn0 As Short
    Dim lInErIn1 As Short
    Dim lInErIn2 As Short
    Dim lInErIn3 As Short
    Dim lInErIn4 As Short
    Dim lInErIn5 As Short
    Dim lInErIn6 As Short
    Dim lInErIn7 As Short

    lErrCde = ftxGetInIOValue(glFtHdl, 0, 0, lInErIn0, lStatus)       'get data
    lErrCde = ftxGetInIOValue(glFtHdl, 0, 1, lInErIn1, lStatus)       'get data
    lErrCde = ftxGetInIOValue(glFtHdl, 0, 2, lInErIn2, lStatus)       'get data
    lErrCde = ftxGetInIOValue(glFtHdl, 0, 3, lInErIn3, lStatus)       'get data
    lErrCde = ftxGetInIOValue(glFtHdl, 0, 4, lInErIn4, lStatus)       'get data
    lErrCde = ftxGetInIOValue(glFtHdl, 0, 5, lInErIn5, lStatus)       'get data
    lErrCde = ftxGetInIOValue(glFtHdl, 0, 6, lInErIn6, lStatus)       'get data
    lErrCde = ftxGetInIOValue(glFtHdl, 0, 7, lInErIn7, lStatus)       'get data

    glDataColMax = glDataColMax + 1

    ' Input n goes to column n + 1, with 0 stored as 0 and 1 stored as 100. For example, input 3
    ' reading 1 puts 100 in column 4. Any other value leaves the cell unchanged.
    If lInErIn0 = 0 Then
      glDataCol(glDataColMax, 1) = 0
    End If
    If lInErIn0 = 1 Then
      glDataCol(glDataColMax, 1) = 100
    End If

    If lInErIn1 = 0 Then
      glDataCol(glDataColMax, 2) = 0
    End If
    If lInErIn1 = 1 Then
      glDataCol(glDataColMax, 2) = 100
    End If

    If lInErIn2 = 0 Then
      glDataCol(glDataColMax, 3) = 0
    End If
    If lInErIn2 = 1 Then
      glDataCol(glDataColMax, 3) = 100
    End If

    If lInErIn3 = 0 Then
      glDataCol(glDataColMax, 4) = 0
    End If
    If lInErIn3 = 1 Then
      glDataCol(glDataColMax, 4) = 100
    End If

    If lInErIn4 = 0 Then
      glDataCol(glDataColMax, 5) = 0
    End If
    If lInErIn4 = 1 Then
      glDataCol(glDataColMax, 5) = 100
    End If

    If lInErIn5 = 0 Then
      glDataCol(glDataColMax, 6) = 0
    End If
    If lInErIn5 = 1 Then
      glDataCol(glDataColMax, 6) = 100
    End If

    If lInErIn6 = 0 Then
      glDataCol(glDataColMax, 7) = 0
    End If
    If lInErIn6 = 1 Then
      glDataCol(glDataColMax, 7) = 100
    End If

    If lInErIn7 = 0 Then
      glDataCol(glDataColMax, 8) = 0
    End If
    If lInErIn7 = 1 Then
      glDataCol(glDataColMax, 8) = 100
    End If

    frmHello.WritePicFrame()

  End Sub

  Public Sub WorkingCycle001Init()
    frmHello.OperationLogAddItem("")
    frmHello.OperationLogAddItem("SFC:    doing WC001Init operation")

    'Program Code
    Dim lErrCde As UInteger

    ' Configures inputs 0 to 7 with mode 1 before the first read in WorkingCycle001.
    lErrCde = ftxSetUniConfig(glFtHdl, 0, 0, 1, True)
    lErrCde = ftxSetUniConfig(glFtHdl, 0, 1, 1, True)
    lErrCde = ftxSetUniConfig(glFtHdl, 0, 2, 1, True)
    lErrCde = ftxSetUniConfig(glFtHdl, 0, 3, 1, True)
    lErrCde = ftxSetUniConfig(glFtHdl, 0, 4, 1, True)
    lErrCde = ftxSetUniConfig(glFtHdl, 0, 5, 1, True)
    lErrCde = ftxSetUniConfig(glFtHdl, 0, 6, 1, True)
    lErrCde = ftxSetUniConfig(glFtHdl, 0, 7, 1, True)

  End Sub

End Module
End Namespace
