' Turns the colour sensor samples in glRawReading into one decoded digit and shows it on frmHello.
' RawDataEncoding first collapses the samples into run lengths in glRawSummary. It then sends each
' window of nine runs through calcResultCode and resultEncoder, keeping only the windows that
' match a digit. A scan counts only when exactly one window decodes; otherwise the width scaling
' is nudged until one does or the tries run out.
Namespace RoboTX_Ctrl_FENRATRA
Module modMain

    Public Sub RawDataEncoding()
        With frmHello
            .OperationLogAddItem("")
            .OperationLogAddItem("SFC:    doing raw data encoding, this stops all oher operations")
            'summary massages from raw data
            'initialization & first line
            Dim lastReading As Integer = glRawReading(1)
            ' Each change of reading closes the current run into glRawSummary, and glRawSummary(0)
            ' ends up holding the run count. For example, readings 0,0,1,1,1,0 give runs 2,3,1 and
            ' a count of 3.
            Dim summaryIndex As Integer = 1
            Dim sameCount As Integer = 1
            Dim readingIndex As Integer

            For readingIndex = 2 To glRawReading(0)
                If lastReading = glRawReading(readingIndex) Then
                    sameCount += 1
                Else
                    glRawSummary(summaryIndex) = sameCount
                    lastReading = glRawReading(readingIndex)
                    sameCount = 1
                    summaryIndex += 1
                End If
            Next readingIndex
            glRawSummary(summaryIndex) = sameCount
            glRawSummary(0) = summaryIndex

            'result judging & coding
            Dim result As String
            Dim totalNumber As Integer
            totalNumber = glRawSummary(0)
            result = ""

            Dim i As Integer
            Dim k As String
            ' Window starts go from run 1 to run totalNumber-9, so the final run is never inside a
            ' window. With fewer than ten runs the loop is skipped and result stays empty.
            For i = 1 To (totalNumber - 9)
                k = resultEncoder(calcResultCode(i))
                If k <> "error" Then
                    result = result + k
                End If
            Next i

            ' Zero matches or several matches both fall through to this retry. It tries factors
            ' 0.99, 1.01, 0.98, 1.02 and so on, in steps of 0.01, and stops at the first factor
            ' that yields a single digit; after 100 steps each way the result is "error".
            If Len(result) <> 1 Then
                Dim varAdjustStep As Object = 0.01
                Dim countAdjust As Integer = 1
                While countAdjust <= 100
                    result = ""
                    For i = 1 To (totalNumber - 9)
                        k = resultEncoder(calcResultCode(i, 1 - (countAdjust * varAdjustStep)))
                        If k <> "error" Then
                            result = result + k
                        End If
                    Next i

                    If Len(result) <> 1 Then
                        result = ""
                        For i = 1 To (totalNumber - 9)
                            k = resultEncoder(calcResultCode(i, 1 + (countAdjust * varAdjustStep)))
                            If k <> "error" Then
                                result = result + k
                            End If
                        Next i
                        If Len(result) <> 1 Then
                            countAdjust += 1
                        Else
                            Exit While
                        End If
                    Else
                        Exit While
                    End If
                End While

                If countAdjust > 100 Then
                    'error with optimized results
                    result = "error"
                End If
            End If


            'result display
            If result <> "error" Then
                .lblError.Visible = False
                .lblResultNumber.Text = result
                .lblResultNumber.Visible = True
            Else
                .lblResultNumber.Visible = False
                .lblError.Visible = True
            End If
            .OperationLogAddItem("          scan result=" + result)

            .OperationLogAddItem("")
            .OperationLogAddItem("SFC:    raw data encoding ready, waiting for new commands")
        End With
    End Sub

    ''' <summary>
    ''' Returns the digit for a nine-width string, or "error" when nothing matches. Each digit is
    ''' listed with a pattern and that pattern reversed, so a window read in either order gives the
    ''' same digit.
    ''' </summary>
    Public Function resultEncoder(ByVal InputCode As String) As String
        'Zero
        resultEncoder = "error"
        If InputCode = "111221211" Or InputCode = "112122111" Then resultEncoder = "0"
        'One
        If InputCode = "211211112" Or InputCode = "211112112" Then resultEncoder = "1"
        'Two
        If InputCode = "112211112" Or InputCode = "211112211" Then resultEncoder = "2"
        'Three
        If InputCode = "212211111" Or InputCode = "111112212" Then resultEncoder = "3"
        'Four
        If InputCode = "111221112" Or InputCode = "211122111" Then resultEncoder = "4"
        'Five
        If InputCode = "211221111" Or InputCode = "111122112" Then resultEncoder = "5"
        'Six
        If InputCode = "112221111" Or InputCode = "111122211" Then resultEncoder = "6"
        'Seven
        If InputCode = "111211212" Or InputCode = "212112111" Then resultEncoder = "7"
        'Eight
        If InputCode = "211211211" Or InputCode = "112112112" Then resultEncoder = "8"
        'Nine
        If InputCode = "112211211" Or InputCode = "112112211" Then resultEncoder = "9"
    End Function

    ''' <summary>
    ''' Every pattern in resultEncoder has six 1s and three 2s, which total 12 units, so the window
    ''' sum divided by 12 is one unit. For example, runs 10,10,10,20,20,10,20,10,10 sum to 120, so
    ''' one unit is 10, and the result is "111221211". Right(...,1) keeps only the last digit, so a
    ''' width that rounds to 10 reads as "0".
    ''' </summary>
    Public Function calcResultCode(ByVal StartSign As Integer, Optional ByVal optFactor As Decimal = 1) As String
        'calculating sum value of the letters
        Dim averValueWhite As Decimal = 0
        Dim countWhiteLetter As Integer
        For countWhiteLetter = StartSign To (StartSign + 8)
            averValueWhite += glRawSummary(countWhiteLetter)
        Next countWhiteLetter
        'calculating each letter
        Dim countLetter1 As Integer
        calcResultCode = ""
        For countLetter1 = StartSign To (StartSign + 8)
            calcResultCode = calcResultCode + Right(Str(Math.Round(((glRawSummary(countLetter1) / (averValueWhite / 12)) * optFactor))), 1)
        Next countLetter1
    End Function


End Module
End Namespace
