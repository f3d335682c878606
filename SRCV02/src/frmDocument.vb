' Reads the tool's frames from the serial port, checks each one, echoes it and shows and records
' new fastenings. Load sets the language texts, opens the port named by pStrTransport and starts
' the two timers. tmrRXD_Tick collects text and hands each complete frame to L_RXDFrame.
' L_RXDFrame checks the frame, has L_EchobackTxd build and send the answer, then updates the
' boxes, the PC batch count and, in Document Mode, the save file. tmrDate keeps pStrDate current
' for the file lines, and Closing stops the timers and the port before frmOpening returns.
Imports VB = Microsoft.VisualBasic
''' <summary>
''' The window of Adjustment Mode and Document Mode: it receives the tool's fastening data (mode 3),
''' answers each frame with its echo and shows each new record. Document Mode also appends the
''' record to pStrSavefile.
''' </summary>
Public Class frmDocument

    ''' <summary>
    ''' Received text not yet ended by "%"; a partial frame waits here until a later tick completes
    ''' it.
    ''' </summary>
    Private mStrRXD As String
    Private mStrTXD As String
    Private mStrTXSUM As String
    ''' <summary>
    ''' Starts empty, so the first valid frame always counts as new, because its data number begins
    ''' with "3".
    ''' </summary>
    Private mStrLastDatano As String
    ''' <summary>
    ''' OK results in the current PC batch; set back to 0 once it reaches pstrPCbatchsize.
    ''' </summary>
    Private mLngBatchcount As Long
    Private mStrScrewFasteningDataReceiving As String
    Private mStrBatchComplete As String
    Private mStrTitle As String
    Private mStrErrCOMPort As String
    Private mStrCOMport As String

    Private Sub frmDocument_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If pLanguageID = 1 Then
            mStrScrewFasteningDataReceiving = "Ricezione dati coppia di serraggio"
            mStrBatchComplete = "Lotto completato."
            mStrTitle = "SRCV02  Errore "
            mStrErrCOMPort = "Error set COM Port"
            mStrCOMport = "Porta COM = "
            lblToolID.Text = "ID utensile"
            lblTorque.Text = "Coppia"
            lblAngle.Text = "Angolo"
            lblResult.Text = "Risultato"
            lblBatch.Text = "Lotto PC"
        Else
            mStrScrewFasteningDataReceiving = "Screw fastenig data receiving."
            mStrBatchComplete = "PC batch complete."
            mStrTitle = "SRCV02  Error "
            mStrErrCOMPort = "Error set COM Port"
            mStrCOMport = "COM Port = "
        End If
        Me.Text = pStrModeF
        txtBatch.Text = ""
        If pstrPCbatchF = "1" Then
            txtBatch.Text = "0 / " & pstrPCbatchsize
        End If
        ' Called once by hand so pStrDate is set before the timer first fires.
        tmrDate_Tick(sender, e)
        tmrDate.Enabled = True

        Try
            SerialPort1.PortName = pStrTransport
            SerialPort1.Open()
        Catch ex As Exception
            MsgBox(mStrErrCOMPort & vbCr & mStrCOMport & pStrTransport, vbCritical, mStrTitle & "No.111")
        End Try
        ' Enabled even when the open failed; tmrRXD_Tick then returns at once while the port is
        ' closed.
        tmrRXD.Enabled = True
    End Sub

    ''' <summary>
    ''' Gathers "%"-terminated frames from the port and handles each complete one.
    ''' </summary>
    Private Sub tmrRXD_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRXD.Tick
        Dim lngEnd As Integer
        If SerialPort1.IsOpen = False Then Exit Sub
        Try
            If SerialPort1.BytesToRead > 0 Then mStrRXD = mStrRXD & SerialPort1.ReadExisting
        Catch ex As Exception
            Exit Sub
        End Try
        ' Example: with "L31$R0$SCF$%L32$" buffered, the first frame is handled and "L32$" stays
        ' for the next tick.
        lngEnd = InStr(1, mStrRXD, "%")
        Do While lngEnd > 0
            L_RXDFrame(VB.Left(mStrRXD, lngEnd - 1))
            mStrRXD = Mid(mStrRXD, lngEnd + 1)
            lngEnd = InStr(1, mStrRXD, "%")
        Loop
    End Sub

    ''' <summary>
    ''' A fastening-data frame, "L3s$Q<id>$T<torque x 400>$W<angle>$R<0 OK, 1 NG>$S<sum>$", whose
    ''' fields read as hex sum to 0 modulo 256, is echoed. A data number other than the last one
    ''' is a new record; the same one is a repeat and is only echoed.
    ''' </summary>
    Private Sub L_RXDFrame(ByVal strFrame As String)
        Dim strField As String
        Dim lngSum As Long
        Dim strDatano As String = ""
        Dim strToolID As String = ""
        Dim dblTorque As Double
        Dim lngAngle As Long
        Dim strResult As String = ""

        For Each strField In Split(strFrame, "$")
            If strField <> "" Then
                ' Each field's data after its tag counts as hex, the S field included; the
                ' trailing "&" makes Val return a Long. Example: the fields L31, R0 and SCF sum to
                ' 0x31+0+0xCF = 0x100, which is 0 modulo 256.
                lngSum = lngSum + Val("&H" & Mid(strField, 2) & "&")
                Select Case VB.Left(strField, 1)
                    Case "L"
                        strDatano = Mid(strField, 2)
                    Case "Q"
                        strToolID = Mid(strField, 2)
                    Case "T"
                        ' The tool sends torque times 400, so 1F40 = 8000 shows as 20.0 Nm.
                        dblTorque = Val("&H" & Mid(strField, 2) & "&") / 400
                    Case "W"
                        lngAngle = Val("&H" & Mid(strField, 2) & "&")
                    Case "R"
                        ' Any nonzero value reads as NG.
                        strResult = IIf(Val(Mid(strField, 2)) = 0, "OK", "NG")
                End Select
            End If
        Next
        ' Frames that fail the sum, are not mode 3 or lack R get no echo at all.
        If lngSum Mod 256 <> 0 Or VB.Left(strDatano, 1) <> "3" Or strResult = "" Then Exit Sub

        ' The echo comes before the duplicate test, so a repeated frame is still answered.
        L_EchobackTxd(strDatano)
        If strDatano = mStrLastDatano Then Exit Sub
        mStrLastDatano = strDatano

        txtToolID.Text = strToolID
        txtTorque.Text = Format(dblTorque, "0.0") & " Nm"
        txtAngle.Text = lngAngle & " deg"
        txtResult.Text = strResult

        If pstrPCbatchF = "1" Then
            ' NG results are shown and written but do not advance the count.
            If strResult = "OK" Then mLngBatchcount = mLngBatchcount + 1
            txtBatch.Text = mLngBatchcount & " / " & pstrPCbatchsize
        End If
        If pStrModeF = "Document Mode" Or pStrModeF = "Modo Documento" Then
            FileOpen(2, pStrSavefile, OpenMode.Append)
            PrintLine(2, pStrDate & "," & strToolID & "," & Format(dblTorque, "0.0") & "," & lngAngle & "," & strResult & "," & mLngBatchcount)
            FileClose(2)
        End If
        ' A size of 0 or a non-numeric size never completes a batch. The count is reset only after
        ' the file line, so the completing record is logged with the count equal to the size.
        If pstrPCbatchF = "1" And mLngBatchcount >= Val(pstrPCbatchsize) And Val(pstrPCbatchsize) > 0 Then
            txtStatus.AppendText(vbCrLf & mStrBatchComplete)
            mLngBatchcount = 0
        End If
    End Sub

    Private Sub CommOutput()
        Try
            SerialPort1.Write(mStrTXD)
        Catch ex As Exception
            txtStatus.AppendText(vbCrLf & mStrErrCOMPort & " " & mStrCOMport & pStrTransport)
        End Try
    End Sub

    Private Sub L_EchobackTxd(ByVal strDatano As String)

        Dim lngLen As Long
        Dim dblDatano As Double
        Dim strSum As String

        ' Static locals that keep their values between calls. They track status-line repeats apart
        ' from mStrLastDatano.
        Static strLastDatano As String
        Static intRepeats As Integer

        ' Example: data number "31" is 49, minus 49 gives a hex string ending in "CF", and
        ' 0x31+0xCF = 0x100.
        dblDatano = Val("&H" & strDatano)
        strSum = 0 - dblDatano
        mStrTXSUM = Hex(strSum)

        lngLen = Len(mStrTXSUM)
        If lngLen >= 2 Then
            mStrTXSUM = Strings.Right(mStrTXSUM, 2)
        ElseIf lngLen < 2 Then
            mStrTXSUM = Strings.Right(mStrTXSUM, lngLen)
        End If

        mStrTXD = "L" & strDatano & "$S" & mStrTXSUM & "$%"

        If SerialPort1.IsOpen = False Then Exit Sub  'if not open the com port, then do nothing.

        Call CommOutput()
        ' Each repeat of the same number adds "..". After 50 repeats a fresh status line starts
        ' and the counter restarts.
        If strLastDatano = strDatano Then
            If intRepeats < 50 Then
                txtStatus.AppendText("..")
            Else
                txtStatus.AppendText(vbCrLf + mStrScrewFasteningDataReceiving)
                intRepeats = 0
            End If
            intRepeats = intRepeats + 1
        ElseIf strLastDatano <> strDatano Then
            txtStatus.AppendText(vbCrLf + mStrScrewFasteningDataReceiving)
            strLastDatano = strDatano
            intRepeats = 0
        End If

    End Sub

    Private Sub tmrDate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrDate.Tick
        pStrDate = "'" & Format(Now(), "yyyy-MM-dd HH:mm:ss")
    End Sub

    Private Sub frmDocument_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' The port is closed and the timers stopped before the opening form is shown again.
        tmrRXD.Enabled = False
        tmrDate.Enabled = False
        If SerialPort1.IsOpen Then SerialPort1.Close()

        Dim objFrmOpening As frmOpening
        ' A new opening form is created each time this window closes.
        objFrmOpening = New frmOpening
        objFrmOpening.Show()
    End Sub

End Class
