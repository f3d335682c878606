' Runs a polled request-and-reply exchange over SerialPort1, one step per tmrRXD tick. Each tick
' counts toward a timeout chosen by mLngDatanoF and appends whatever bytes have arrived to the
' shared buffer mStrRXD. Once a frame ending in "%" is present, the tick cuts letter-tagged hex
' fields out of it, checks a one-byte additive checksum and compares the frame's data number with
' the number last sent in mStrTXDatano. A missing frame or a mismatch counts up mLngTXTime and,
' after four ticks, calls the current mode's L_ routine. A match either advances the sequence
' number and calls that routine for the next exchange, or copies the decoded values into form
' fields and controls and stops the timer. Before the timer is enabled, mLngDatanoF, mStrTXDatano
' and, for the load modes, mIntDatanosta must already hold the values this handler compares
' against.
Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each tick works in a fixed order: the timeout test, the serial read, the frame test, field
    ''' extraction, the checksum and then the per-mode sequence check. The timeout test comes first
    ''' so that a closed port or a stalled exchange restores the form even on a tick when no bytes
    ''' arrive. Paths that end the exchange set tmrRXD.Enabled to False themselves; every other path
    ''' simply returns and waits for the next tick.
    ''' </summary>
    Private Sub tmrRXD_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRXD.Tick
        ' Stays empty on a tick with nothing to read or on a tick that reopened the port, so the
        ' append to mStrRXD below adds nothing on those ticks.
        Dim strInput As String = ""
        ' Holds the position of the first "%" in mStrRXD, then is reused as the position of the
        ' "$" that closes each field.
        Dim lngDataEndC As Long
        Dim strDB As String
        ' Reused as the position of each field marker and later as the length of the hex checksum
        ' text.
        Dim lngByte As Integer
        Dim strToolID As String = ""
        Dim strRunmin As String
        Dim strRunmax As String
        Dim strOption As String
        Dim strRunstart As String
        Dim strSetTorque As String = ""
        Dim strTfactor As String
        Dim strAllowed As String = ""
        Dim strSetAngle As String = ""
        Dim strBTOption As String
        Dim strAngleAllowed As String = ""
        Dim strJfactor As String
        Dim strGear As String
        Dim strRfactor As String
        Dim strIfactor As String
        Dim strReOption As String
        Dim strGfactor As String
        Dim strDfactor As String
        Dim strDatano As String
        Dim strAfactor As String
        Dim strReBatchsize As String
        Dim strSum As String
        Dim strBatchsize As String
        Dim strCfactor As String
        ' Timeout limit in ticks for the current mode, compared with mLngTXMAXTime, which grows by
        ' one each tick and is cleared in this handler only by the timeout branch.
        Dim lngTotal As Long
        ' Running sum of every raw field value, taken before any scaling; after the hex step it
        ' holds just the low byte, which must be 0 for the frame to be accepted.
        Dim lngData As Long
        Dim dblToolID As Double
        Dim dblSetTorque As Double
        Dim dblAllowed As Double
        Dim dblSetAngle As Double
        Dim dblAngleAllowed As Double
        Dim dblGfactor As Double
        Dim dblAfactor As Double
        Dim dblCfactor As Double
        Dim dblOption As Double
        Dim dblTfactor As Double
        Dim dblJfactor As Double
        Dim dblIfactor As Double
        Dim dblRunmin As Double
        Dim dblRunmax As Double
        Dim dblRfactor As Double
        Dim dblDfactor As Double
        Dim dblReOption As Double
        Dim dblReBatchsize As Double
        Dim dblBTOption As Double
        Dim dblDatano As Double
        Dim dblSum As Double
        Dim lngRunstart As Long
        ' Scratch value: first the raw batch size, then each decoded option hex digit as its flag
        ' bits are peeled off, then the truncated run speeds.
        Dim lngValue As Long
        ' The sent data number with the mode added as its high hex digit, so it can be compared
        ' directly with the L field of the reply; for example, mode 5 with mStrTXDatano "3" gives
        ' 5 * 16 + 3 = 83, which is hex 53.
        Dim dblTXDatano As Double
        Dim dblGear As Double
        ' Holds the doubled R factor rounded to a whole number as text, so halving it yields steps
        ' of 0.5.
        Dim strRounded As String
        Dim lngStartL As Long
        strOption = ""
        strRunmin = ""
        strRunmax = ""
        strRunstart = ""
        strBatchsize = ""
        strTfactor = ""
        strRfactor = ""
        strIfactor = ""
        strGear = ""
        strGfactor = ""
        strAfactor = ""
        strCfactor = ""
        strJfactor = ""
        strDfactor = ""
        strReOption = ""
        strReBatchsize = ""
        strBTOption = ""
        strDatano = ""
        strSum = ""
        '-----------------------------------------------
        '   TXD time over
        mLngTXMAXTime = mLngTXMAXTime + 1
        ' Modes, by their status messages: 0 loads the tool ID and settings, 1 and 2 send tool
        ' settings and factors, 4 loads and 5 sends the receiver setting, 6 searches Bluetooth, 7
        ' loads and 8 sends the transmitter setting. Limits are in ticks of 100 ms: 50 is 5 s. Any
        ' other mode leaves lngTotal at 0, so the timeout branch runs on the first tick.
        If mLngDatanoF = 0 Or mLngDatanoF = 4 Or mLngDatanoF = 5 Or mLngDatanoF = 7 Or mLngDatanoF = 8 Then
            lngTotal = 50   'ID setting, re-setting,MBM LOad,MBM SetTXD time OVer=5sec
        ElseIf mLngDatanoF = 1 Or mLngDatanoF = 2 Then
            lngTotal = 100  'Change Factor setting data of tool  : 10sec.
        ElseIf mLngDatanoF = 6 Then
            lngTotal = 300  'Bluetooth configuration time over=30sec
        End If

        ' A closed port ends the exchange on this tick whatever the count. Otherwise, with
        ' lngTotal at 100 for modes 1 and 2, the 100th tick since the counter was last cleared
        ' takes this branch: it restores the form, clears both counters, stops the timer and
        ' reports the failure for the mode.
        If mLngTXMAXTime >= lngTotal Or SerialPort1.IsOpen = False Then
            ' Controls are re-enabled according to what earlier loads left behind. txtToolID,
            ' which in this handler is filled only by the mode 0 completion branch, gates the tool
            ' settings; mStrReOption gates the receiver settings and S_BTOption gates the
            ' transmitter group.
            grpToolConnect.Enabled = True
            If txtToolID.Text <> "" Then
                cboTestsel.Enabled = True
                cboSftstart.Enabled = True
                If chkRundown.Checked = True Then
                    GrpRun.Enabled = True
                End If
                ' Batch size can be edited only when chkPCconnect and chkBatchCount are both
                ' checked. In every other case grpBatchSize is disabled and txtBatchSize is put
                ' back to the loaded mLngBatchsize, replacing whatever was typed there.
                If chkPCconnect.Checked = False Then
                    chkBatchCount.Enabled = False
                    grpBatchSize.Enabled = False
                    If txtToolID.Text <> "" Then
                        txtBatchSize.Text = Format(mLngBatchsize, "0")
                    End If
                ElseIf chkPCconnect.Checked = True Then
                    chkBatchCount.Enabled = True
                    If chkBatchCount.Checked = False Then
                        grpBatchSize.Enabled = False
                        If txtToolID.Text <> "" Then
                            txtBatchSize.Text = Format(mLngBatchsize, "0")
                        End If
                    ElseIf chkBatchCount.Checked = True Then
                        grpBatchSize.Enabled = True
                    End If
                End If
                butFchange.Enabled = False
                chkFchange.Enabled = True
            End If
            ' mStrReOption is set by a completed receiver load in mode 4, which substitutes "00"
            ' for an option that did not arrive, so this test passes once such a load has
            ' finished.
            If mStrReOption <> "" Then
                butRetxd.Enabled = True
                chkReceiver.Enabled = True
                chkReBatch.Enabled = True
                grpReceiver.Enabled = True
                ' The receiver batch size box follows chkReBatch the same way the tool batch size
                ' follows chkBatchCount, and it is reset to mDblReBatch while disabled.
                If chkReBatch.Checked = False Then
                    grpReBatch.Enabled = False
                    If mStrReOption <> "" Then
                        txtReBatchsize.Text = Format(mDblReBatch, "0")
                    End If
                ElseIf chkReBatch.Checked = True Then
                    grpReBatch.Enabled = True
                End If
            End If
            ' S_BTOption is filled by a completed transmitter load in mode 7.
            If S_BTOption <> "" Then
                grpTrans.Enabled = True
            End If
            Me.Cursor = Cursors.Default
            butRXD.Enabled = True
            butCancel.Enabled = True
            TabSS.Enabled = True
            ' Both counters are cleared so the next exchange starts with a full timeout and a
            ' fresh retry count.
            mLngTXMAXTime = 0
            mLngTXTime = 0
            tmrRXD.Enabled = False
            ' The failure message names the operation for the mode; a mode outside the listed
            ' values restores the form and stops the timer without adding any text.
            If mLngDatanoF = 0 Then
                '---------------------------------------------------------------------------
                txtStatus.AppendText(vbCrLf & mStrToolSettingDataLoading & vbCrLf & mStrCouldNotLoadToolSet & mStrCheckCommuniStatus)
                '---------------------------------------------------------------------------
            ElseIf mLngDatanoF = 1 Or mLngDatanoF = 2 Then
                '---------------------------------------------------------------------------
                txtStatus.AppendText(vbCrLf & mStrToolSetDataSending & vbCrLf & mStrCouldNotSendToolSet & mStrCheckCommuniStatus)
                '---------------------------------------------------------------------------
            ElseIf mLngDatanoF = 4 Then
                '---------------------------------------------------------------------------
                txtStatus.AppendText(vbCrLf & mStrReceiverSettingLoading & vbCrLf & mStrCouldNotLoadReceiverSetting & mStrCheckCommuniStatus)
                '---------------------------------------------------------------------------
            ElseIf mLngDatanoF = 5 Then
                '---------------------------------------------------------------------------
                txtStatus.AppendText(vbCrLf & mStrReceiverSettingSending & vbCrLf & mStrCouldNotSendReceiverSetting & mStrCheckCommuniStatus)
                '---------------------------------------------------------------------------
            ElseIf mLngDatanoF = 6 Then
                '---------------------------------------------------------------------------
                txtStatus.AppendText(vbCrLf & mStrSearchingBluetooth & vbCrLf & mStrBluetoothConnectionFailure)
                '---------------------------------------------------------------------------
            ElseIf mLngDatanoF = 7 Then
                '---------------------------------------------------------------------------
                txtStatus.AppendText(vbCrLf & mStrTransmitterSettingLoading & vbCrLf & mStrCouldNotLoadTransmitterSetting & mStrCheckCommuniStatus)
                '---------------------------------------------------------------------------
            ElseIf mLngDatanoF = 8 Then
                '---------------------------------------------------------------------------
                txtStatus.AppendText(vbCrLf & mStrTransmitterSettingSending & vbCrLf & mStrCouldNotLoadTransmitterSetting & mStrCheckCommuniStatus)
                '---------------------------------------------------------------------------
            End If
            Exit Sub
        ElseIf mErrTF = True Then
            ' mErrTF is True from a failed read until SerialPort1 reopens; a tick that runs in
            ' that window returns here without reading, provided the timeout test above did not
            ' fire.
            Exit Sub
        End If

        '---------------------------------------------------------------------
        '                          LOAD DATA FROM RS232C
        '---------------------------------------------------------------------
        Do
            ' The loop runs once on a normal read; it repeats only when reopening the port fails,
            ' so the read and the error prompt come back until the port opens.
            Try
                ' Read only what has come: under Mono, ReadExisting on an empty line waits for data.
                If SerialPort1.BytesToRead > 0 Then strInput = SerialPort1.ReadExisting
            Catch ex As Exception
                Do
                    mErrTF = True
                    ' The message combines Err.Number with the SetPort.pStrTransport value and the
                    ' localized port texts, under a title tagged No.309.
                    mMsg = mStrErrNumber & Err.Number & vbCr & mStrCOMport & SetPort.pStrTransport & vbCr & mStrIllegalCOMport
                    mTitle = mStrTitle & "No.309"
                    mButton = vbCritical + vbYesNo
                    ' The prompt repeats until the user answers Yes.
                    mResponse = MsgBox(mMsg, mButton, mTitle)
                Loop While mResponse <> vbYes
                ' The port is closed first if it is still open, because Open on an open SerialPort
                ' throws. A successful Open clears mErrTF and falls through to Exit Do, with
                ' strInput still empty for this tick.
                Try
                    If SerialPort1.IsOpen = True Then
                        SerialPort1.Close()
                    End If
                    SerialPort1.Open()
                    mErrTF = False
                Catch
                    mErrTF = True
                    ' Continue Do restarts the loop, so the read is tried again on the unopened
                    ' port; that read throws, and the prompt returns, repeating until Open
                    ' succeeds.
                    Continue Do
                End Try
            End Try
            Exit Do
        Loop
        '---------------------------------------------------------------------
        mStrRXD = mStrRXD & strInput
        ' Only a "%" marks a complete frame; until one arrives, the partial text stays in mStrRXD
        ' across ticks and no fields are parsed.
        lngDataEndC = InStr(1, mStrRXD, "%")
        '---------------------------------------------------------------------
        '     Discrimination process of load data completion
        '---------------------------------------------------------------------
        If lngDataEndC <= 0 Then
            ' No Data
            mLngTXTime = mLngTXTime + 1
            ' Four ticks without a complete frame lead to a call to the mode's L_ routine, about
            ' 0.4 s at the 100 ms tick, while mLngTXMAXTime keeps counting toward the overall
            ' timeout.
            If mLngTXTime >= 4 Then
                txtStatus.AppendText("..")
                ' The same mode-to-routine table appears again for a failed checksum at the end; a
                ' mode with no entry makes no call and just returns.
                If mLngDatanoF = 0 Then
                    L_IDTXD()
                ElseIf mLngDatanoF = 1 Then
                    L_CHANGETXD()
                ElseIf mLngDatanoF = 2 Then
                    L_CHANGEfactor()
                ElseIf mLngDatanoF = 4 Then
                    L_RETXD()
                ElseIf mLngDatanoF = 5 Then
                    L_CHANGERETXD()
                ElseIf mLngDatanoF = 6 Then
                    L_ToolconnectTXD()
                ElseIf mLngDatanoF = 7 Then
                    L_BTMLOADTXD()
                ElseIf mLngDatanoF = 8 Then
                    L_CHANGEBTMTXD()
                End If
                Exit Sub
            End If
        Else    'Data Read 
            'Exist data after data completion
            lngByte = InStr(1, mStrRXD, "Q")
            ' Every field below is cut out the same way: find the first occurrence of its marker
            ' anywhere in mStrRXD, find the next "$" at or after it, and take the text between
            ' them. For a buffer starting "Q1A$", the marker is at 1 and the "$" at 4, so the
            ' length is 4 - 1 - 1 = 2 and strToolID becomes "1A".
            If lngByte <= 0 Then    'Q=Tool ID
                strToolID = ""
            ElseIf lngByte > 0 Then
                ' Searching from the marker's own position is enough, because the marker itself is
                ' never a "$".
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                ' A length of zero, as in "Q$", or below gives an empty field; a negative length
                ' comes from InStr returning 0 when no "$" follows the marker.
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strToolID = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strToolID = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            '       ID loading process
            lngByte = InStr(1, mStrRXD, "T")
            ' The raw torque stays unscaled here; it is added to the checksum before it is divided
            ' by 400 further down.
            If lngByte <= 0 Then    'T=Set torque
                strSetTorque = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strSetTorque = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strSetTorque = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            ' None of the marker letters is one of the hex digits A to F, so field text written in
            ' upper-case hex is never taken for another field's marker.
            lngByte = InStr(1, mStrRXD, "U")
            If lngByte <= 0 Then    'U=Torque allowed
                strAllowed = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strAllowed = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strAllowed = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "W")
            If lngByte <= 0 Then    'W=Set angle
                strSetAngle = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strSetAngle = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strSetAngle = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "Y")
            If lngByte <= 0 Then    'Y=Angle allowed
                strAngleAllowed = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strAngleAllowed = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strAngleAllowed = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            '----------------------------------------------
            lngByte = InStr(1, mStrRXD, "O")
            ' The option field is decoded later as hex digits two, three and four of a
            ' four-character string.
            If lngByte <= 0 Then    'O=Option Setting
                strOption = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strOption = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strOption = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            '----------------------------------------------
            lngByte = InStr(1, mStrRXD, "?")
            ' In mode 6 this same field carries a status read as a decimal number, 0, 1 or 2,
            ' rather than a factor.
            If lngByte <= 0 Then    '?=T factor
                strTfactor = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strTfactor = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strTfactor = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "H")
            If lngByte <= 0 Then    'H= R factor
                strRfactor = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strRfactor = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strRfactor = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "I")
            If lngByte <= 0 Then    'I=I factor
                strIfactor = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strIfactor = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strIfactor = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "G")
            ' The raw gear value enters the checksum first and is divided by 5 afterwards.
            If lngByte <= 0 Then    'G= Gear Setting 
                strGear = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strGear = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strGear = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "K")
            If lngByte <= 0 Then    'K= G factor
                strGfactor = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strGfactor = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strGfactor = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "P")
            If lngByte <= 0 Then    'P= A factor
                strAfactor = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strAfactor = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strAfactor = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "M")
            If lngByte <= 0 Then    'M= C factor
                strCfactor = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strCfactor = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strCfactor = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "J")
            If lngByte <= 0 Then    'J= j factor
                strJfactor = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strJfactor = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strJfactor = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "N")
            If lngByte <= 0 Then    'N= d factor
                strDfactor = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strDfactor = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strDfactor = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "g")
            If lngByte <= 0 Then    'g= run min
                strRunmin = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strRunmin = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strRunmin = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "h")
            If lngByte <= 0 Then    'h= run max
                strRunmax = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strRunmax = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strRunmax = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "i")
            If lngByte <= 0 Then    'i= run start
                strRunstart = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strRunstart = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strRunstart = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "j")
            If lngByte <= 0 Then    'j= batch size
                strBatchsize = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strBatchsize = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strBatchsize = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            ' V, X and Z carry the receiver option, the receiver batch size and the transmitter
            ' option used by modes 4 and 7; every field is parsed on every frame, whatever the
            ' mode.
            lngByte = InStr(1, mStrRXD, "V")
            If lngByte <= 0 Then    'V=Receiver option
                strReOption = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strReOption = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strReOption = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "X")
            If lngByte <= 0 Then    'X=Receiver batch size
                strReBatchsize = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strReBatchsize = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strReBatchsize = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "Z")
            If lngByte <= 0 Then    'Z=Transmitter option
                strBTOption = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strBTOption = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strBTOption = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            ' The data number in L is what the sequence checks below compare against mIntDatanosta
            ' or the sent number.
            lngByte = InStr(1, mStrRXD, "L") 'L = Data No.
            If lngByte <= 0 Then
                strDatano = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strDatano = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strDatano = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            ' S holds the checksum byte. It is added into the sum like any other field, so a
            ' correct frame brings the low byte of the total to zero.
            lngByte = InStr(1, mStrRXD, "S")
            If lngByte <= 0 Then
                strSum = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strSum = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strSum = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            ''''''''''''''''''''''''''''''''''''''''''
            lngStartL = Len(mStrRXD)
            lngByte = InStr(1, mStrRXD, "%")
            ' Drops everything up to and including the first "%" and keeps the rest for the next
            ' tick; using the whole length as the count always reaches the end. For "T12$%Q0" the
            ' kept text is "Q0".
            mStrRXD = Mid(mStrRXD, lngByte + 1, lngStartL)
            '--------------------------------------------------------------------------------------------
            dblToolID = Val("&H" & strToolID & "&")  'Q data
            lngData = dblToolID
            'Checksum work
            dblSetTorque = Val("&H" & strSetTorque & "&")  'Set torque
            lngData = lngData + dblSetTorque
            '-------------------------------------------------------------------------------------------
            dblSetTorque = dblSetTorque / 400
            ' Each field is read as hex by prefixing "&H"; the trailing "&" makes Val treat it as
            ' a Long, so text such as "FFFF" gives 65535 instead of a negative 16-bit value.
            dblAllowed = Val("&H" & strAllowed & "&")  'Torque allowed
            lngData = lngData + dblAllowed
            dblSetAngle = Val("&H" & strSetAngle & "&")  'Set angle
            lngData = lngData + dblSetAngle
            dblAngleAllowed = Val("&H" & strAngleAllowed & "&")  'Angle allowed
            lngData = lngData + dblAngleAllowed
            dblOption = Val("&H" & strOption & "&")  'Option
            lngData = lngData + dblOption
            dblRunmin = Val("&H" & strRunmin & "&")  'run min
            lngData = lngData + dblRunmin
            dblRunmax = Val("&H" & strRunmax & "&")  'run max 
            lngData = lngData + dblRunmax
            ' Run start and batch size go into Long variables and are kept unscaled, unlike run
            ' min and run max, which are divided by the gear later.
            lngRunstart = Val("&H" & strRunstart & "&")  'run start 
            lngData = lngRunstart + lngData
            lngValue = Val("&H" & strBatchsize & "&") 'Batch size
            lngData = lngValue + lngData
            dblTfactor = Val("&H" & strTfactor & "&")  'T factor
            lngData = lngData + dblTfactor
            dblGear = Val("&H" & strGear & "&") 'gear
            lngData = lngData + dblGear
            dblGear = dblGear / 5
            ' Raw values 128, 129, 301, 366 and 550 give 25.6, 25.8, 60.2, 73.2 and 110, the gears
            ' matched later. 38.7 times 5 is 193.5, which no whole raw value gives, so the raw
            ' 194, giving 38.8, is mapped to 38.7.
            If dblGear = 38.8 Then
                dblGear = 38.7
            End If
            '------------------------------------------
            dblRfactor = Val("&H" & strRfactor & "&")  ' R factor setting
            ' The R factor is added to the checksum raw, then scaled by 22.5 % for gears up to
            ' 38.7 or by 13.5 % above that, and rounded to the nearest half.
            lngData = lngData + dblRfactor
            If dblGear <= 38.7 Then
                dblRfactor = (dblRfactor * 22.5 / 100) * 2
            ElseIf dblGear > 38.7 Then
                dblRfactor = (dblRfactor * 13.5 / 100) * 2
            End If
            ' Rounding the doubled value and then halving it gives steps of 0.5. A raw 101 at gear
            ' 25.8 gives 101 * 22.5 / 100 * 2 = 45.45, rounded to "45", then 22.5; at gear 60.2 it
            ' gives 27.27, then "27", then 13.5.
            strRounded = Format(dblRfactor, "0")
            dblRfactor = Val(strRounded) / 2
            '----------------------------------------------
            dblIfactor = Val("&H" & strIfactor & "&")  'I factor
            lngData = lngData + dblIfactor
            dblGfactor = Val("&H" & strGfactor & "&")  'G factor
            lngData = lngData + dblGfactor
            dblAfactor = Val("&H" & strAfactor & "&")  'A factor
            lngData = lngData + dblAfactor
            dblCfactor = Val("&H" & strCfactor & "&")  'C factor
            lngData = lngData + dblCfactor
            ' Adding 0.5 before Fix rounds the positive quotient to the nearest whole number.
            ' Example: a raw 855 at gear 25.8 gives 855 / 8.5504, about 99.995; plus 0.5 that is
            ' 100.495, which Fix turns into 100.
            If dblGear <= 38.7 Then
                dblCfactor = Fix(dblCfactor / 8.550400000000002 + 0.5)
            ElseIf dblGear > 38.7 Then
                dblCfactor = Fix(dblCfactor / 5.130240000000001 + 0.5)
            End If
            dblJfactor = Val("&H" & strJfactor & "&")  'J factor
            lngData = lngData + dblJfactor
            dblDfactor = Val("&H" & strDfactor & "&") 'd factor
            lngData = lngData + dblDfactor
            dblReOption = Val("&H" & strReOption & "&")  'Receiver option
            lngData = lngData + dblReOption
            dblReBatchsize = Val("&H" & strReBatchsize & "&")  'Receiver batch size
            lngData = lngData + dblReBatchsize
            dblBTOption = Val("&H" & strBTOption & "&")  'Transmitter option
            lngData = lngData + dblBTOption
            dblDatano = Val("&H" & strDatano & "&")  'Data No.
            lngData = lngData + dblDatano
            ' The checksum field joins the sum last, after all the data fields.
            dblSum = Val("&H" & strSum & "&")
            lngData = lngData + dblSum
            ' The sum is turned into hex text so that its last two digits, the low byte, can be
            ' taken.
            strDB = Hex(lngData)
            ' HEX --> DEC change
            '               Checksum process
            lngByte = Len(strDB)
            ' A sum below 16 has only one hex digit and is kept whole, which gives the same low
            ' byte.
            If lngByte >= 2 Then
                strDB = Microsoft.VisualBasic.Right(strDB, 2)
            ElseIf lngByte < 2 Then
                strDB = Microsoft.VisualBasic.Right(strDB, lngByte)
            End If
            lngData = Val("&H" & strDB)

            ' Zero means the fields plus S add up to a multiple of 256. Example: data fields
            ' summing to 755, hex 2F3, with S = 13, hex D, give 768, hex 300, whose last two
            ' digits are "00".
            If lngData = 0 Then
                ' A valid frame is then matched against the data number expected for the mode.
                ' Modes 0, 4 and 7 load settings and check against mIntDatanosta; modes 1, 2, 5, 6
                ' and 8 compare the reply directly with the number sent.
                If mLngDatanoF = 0 Then
                    ' For mode 0 the added offset is 0, so the expected number is just the sent
                    ' hex number.
                    dblTXDatano = Val("&H" & mStrTXDatano) + mLngDatanoF * 16
                    ' First reply of the load: the received and the sent number both equal
                    ' mIntDatanosta. Its ID, torque, angle, option, run and batch values are
                    ' parked in form fields, the sequence number advances and L_IDTXD is called.
                    ' The factor and gear values of this frame are not kept, because the
                    ' completion branch takes them from the next frame.
                    If dblDatano - mIntDatanosta = 0 And dblTXDatano - mIntDatanosta = 0 Then
                        dblTXDatano = dblTXDatano - mLngDatanoF * 16
                        ' Data numbers run from 1 to 15 and wrap: 7 becomes 8, while 15 becomes 1.
                        If dblTXDatano < 15 Then
                            dblTXDatano = dblTXDatano + 1
                        ElseIf dblTXDatano >= 15 Then
                            dblTXDatano = 1
                        End If
                        ' Hex of a number from 1 to 15 is a single digit, the form in which
                        ' mStrTXDatano is read back with "&H".
                        mStrTXDatano = Hex(dblTXDatano)
                        mStrToolID = strToolID
                        mDblSetTorque = dblSetTorque
                        mDblAllowed = dblAllowed
                        mDblSetAngle = dblSetAngle
                        mDblAngleAllowed = dblAngleAllowed
                        mStrOption = strOption
                        mDblRunmin = dblRunmin
                        mDblRunmax = dblRunmax
                        mDblRunstart = lngRunstart
                        mLngBatchsize = lngValue
                        txtStatus.AppendText("..")
                        L_IDTXD()   'RE-TXD ID No,Send Set Tcounsk 
                        Exit Sub
                    ElseIf dblDatano - mIntDatanosta = 0 And dblTXDatano - mIntDatanosta <> 0 Then
                        ' The reply repeats the starting number but the sent number has already
                        ' moved on; such frames are counted, and after four of them L_IDTXD is
                        ' called again.
                        mLngTXTime = mLngTXTime + 1
                        If mLngTXTime >= 4 Then
                            txtStatus.AppendText("..")
                            L_IDTXD()
                            Exit Sub
                        End If
                    ElseIf (dblDatano - mIntDatanosta = 1 And dblTXDatano - mIntDatanosta <> 1) Or (dblDatano - mIntDatanosta = -14 And dblTXDatano - mIntDatanosta <> -14) Then
                        ' The reply is already one step past mIntDatanosta while the sent number
                        ' is not; this is counted the same way before L_IDTXD is called again.
                        mLngTXTime = mLngTXTime + 1
                        If mLngTXTime >= 4 Then
                            txtStatus.AppendText("..")
                            L_IDTXD()
                            Exit Sub
                        End If
                    ElseIf (dblDatano - mIntDatanosta = 1 And dblTXDatano - mIntDatanosta = 1) Or (dblDatano - mIntDatanosta = -14 And dblTXDatano - mIntDatanosta = -14) Then
                        ' Completion: both numbers are one step past mIntDatanosta. The difference
                        ' -14 covers the wrap: with mIntDatanosta at 15 the next number is 1, and
                        ' 1 - 15 = -14.
                        txtStatus.AppendText("...")
                        '-------------------------------------------------------------------------------
                        ' END read data process
                        '-------------------------------------------------------------------------------
                        txtToolID.Text = mStrToolID    'ID No.
                        ' The ID and the setting values come from the fields parked on the first
                        ' reply, while the factors and the gear come from this second frame.
                        mDblTfactor = dblTfactor    'TF factor
                        mDblRfactor = dblRfactor    'RF factor
                        mDblIfactor = dblIfactor    'IF factor
                        mDblGear = dblGear      'gear
                        mDblGfactor = dblGfactor    'GF factor
                        mDblAfactor = dblAfactor    'AF factor
                        mDblCfactor = dblCfactor    'CF factor
                        mDblJfactor = dblJfactor    'JF factor
                        mDblDfactor = dblDfactor    'DF factor
                        txtTfactor.Text = Format(mDblTfactor, "0")
                        txtRfactor.Text = Format(mDblRfactor, "0.0")
                        txtIfactor.Text = Format(mDblIfactor, "0")
                        ' 110 is shown without a decimal and the other known gears with one; any
                        ' other value puts a single space in cboGear.
                        If mDblGear = 110 Then         'gear setting
                            cboGear.Text = Format(mDblGear, "0")
                        ElseIf mDblGear = 73.2 Or mDblGear = 60.2 Or mDblGear = 38.7 Or mDblGear = 25.8 Or mDblGear = 25.6 Then
                            cboGear.Text = Format(mDblGear, "0.0")
                        Else
                            cboGear.Text = " "
                        End If
                        txtGfactor.Text = Format(mDblGfactor, "0")
                        txtAfactor.Text = Format(mDblAfactor, "0")  ' A factor
                        txtCfactor.Text = Format(mDblCfactor, "0")  ' C factor
                        txtJfactor.Text = Format(mDblJfactor, "0")
                        txtDfactor.Text = Format(mDblDfactor, "0")
                        txtAllowed.Text = Format(mDblAllowed, "")
                        txtSetTorque.Text = Format(mDblSetTorque, "0.0")
                        ' Torque limits are percentages of the target: a set torque of 20.0 with
                        ' 10 allowed gives 18 and 22. The angle limits below follow the same rule.
                        mDblLowerT = (mDblSetTorque * (100 - mDblAllowed)) * 0.01
                        mDblUpperT = (mDblSetTorque * (100 + mDblAllowed)) * 0.01
                        txtAngleAllowed.Text = Format(mDblAngleAllowed, "")
                        txtSetAngle.Text = Format(mDblSetAngle, "")
                        mDblLowerA = (mDblSetAngle * (100 - mDblAngleAllowed)) * 0.01
                        mDblUpperA = (mDblSetAngle * (100 + mDblAngleAllowed)) * 0.01
                        ' An option field that did not arrive is treated as all zeros, so the
                        ' decoding below has four digits to read.
                        If mStrOption = "" Then
                            mStrOption = "0000"
                        End If
                        ' The third hex digit packs soft start and test selection: values 0-3, 4-7
                        ' and 8-15 give 0.2, 0.3 and 0.4 s, and what is left after subtracting the
                        ' range start picks the test mode. Example: "0600" has the digit 6, so
                        ' 0.3sec, and 6 - 4 = 2 selects torque judge and angle judge.
                        strDB = Mid(mStrOption, 3, 1) 'Testsel+Sftstart setting
                        lngValue = Val("&H" & strDB)
                        If lngValue < 4 Then
                            mStrSftstart = "0.2sec"
                            cboSftstart.Text = "0.2sec"
                        ElseIf lngValue < 8 Then
                            mStrSftstart = "0.3sec"
                            cboSftstart.Text = "0.3sec"
                            lngValue = lngValue - 4
                        ElseIf lngValue < 12 Then
                            mStrSftstart = "0.4sec"
                            cboSftstart.Text = "0.4sec"
                            lngValue = lngValue - 8
                        ElseIf lngValue < 16 Then
                            ' Values 12 to 15 give the same 0.4sec as 8 to 11.
                            mStrSftstart = "0.4sec"
                            cboSftstart.Text = "0.4sec"
                            lngValue = lngValue - 12
                        End If
                        If lngValue = 0 Then
                            mStrTestsel = "Torque judge/Angle monitor"
                        ElseIf lngValue = 1 Then
                            mStrTestsel = "Torque monitor/Angle judge"
                        ElseIf lngValue = 2 Then
                            mStrTestsel = "Torque judge/Angle judge"
                        ElseIf lngValue = 3 Then
                            mStrTestsel = "Torque monitor/Angle monitor"
                        End If
                        cboTestsel.Enabled = True
                        cboSftstart.Enabled = True
                        ' The fourth digit holds four flags taken off from the top: 8 PC connect,
                        ' 4 brake, 2 tool lock, 1 AUX. Example: B is 11, so PC connect is on (3
                        ' left), brake is off, tool lock is on (1 left) and AUX is on.
                        strDB = Mid(mStrOption, 4, 1)   'option setting
                        lngValue = Val("&H" & strDB)
                        If lngValue >= 8 Then
                            chkPCconnect.Checked = True
                            lngValue = lngValue - 8
                        ElseIf lngValue < 8 Then
                            chkPCconnect.Checked = False
                        End If
                        If lngValue >= 4 Then
                            chkBrake.Checked = True
                            lngValue = lngValue - 4
                        ElseIf lngValue < 4 Then
                            chkBrake.Checked = False
                        End If
                        If lngValue >= 2 Then
                            chkToollock.Checked = True
                            lngValue = lngValue - 2
                        ElseIf lngValue < 2 Then
                            chkToollock.Checked = False
                        End If
                        If lngValue = 1 Then
                            chkAUX.Checked = True
                        ElseIf lngValue = 0 Then
                            chkAUX.Checked = False
                        End If
                        ' In the second digit the 8 and 4 bits are stripped with no effect; 2 sets
                        ' batch count and 1 sets rundown, which also enables GrpRun. Example: 3
                        ' checks both.
                        strDB = Mid(mStrOption, 2, 1)   'option setting
                        lngValue = Val("&H" & strDB)
                        If lngValue >= 8 Then
                            lngValue = lngValue - 8
                        ElseIf lngValue < 8 Then
                        End If
                        If lngValue >= 4 Then
                            lngValue = lngValue - 4
                        ElseIf lngValue < 4 Then
                        End If
                        If lngValue >= 2 Then
                            chkBatchCount.Checked = True
                            lngValue = lngValue - 2
                        ElseIf lngValue < 2 Then
                            chkBatchCount.Checked = False
                        End If
                        If lngValue = 1 Then
                            chkRundown.Checked = True
                            GrpRun.Enabled = True
                        ElseIf lngValue = 0 Then
                            chkRundown.Checked = False
                            GrpRun.Enabled = False
                        End If
                        ' Run min and max arrive as raw values and are divided by the gear for
                        ' display, then truncated: two decimals below 10, one below 100, none from
                        ' 100 up. Example: raw 500 at gear 38.7 gives 12.92; Fix(129.2) = 129, so
                        ' 12.9, shown as "12.90".
                        If mDblGear <> 0 Then
                            mDblRunmin = mDblRunmin / mDblGear
                            If mDblRunmin < 10 Then
                                lngValue = Fix(mDblRunmin * 100)
                                mDblRunmin = lngValue / 100
                            ElseIf mDblRunmin < 100 Then
                                lngValue = Fix(mDblRunmin * 10)
                                mDblRunmin = lngValue / 10
                            ElseIf mDblRunmin >= 100 Then
                                lngValue = Fix(mDblRunmin)
                                mDblRunmin = lngValue
                            End If
                            txtRunmin.Text = Format(mDblRunmin, "0.00")
                            ' A dot at position 4 means three whole digits, so "123.00" is cut to
                            ' "123"; values of 1000 or more keep their decimals.
                            If InStr(1, txtRunmin.Text, ".") = 4 Then
                                txtRunmin.Text = Mid(txtRunmin.Text, 1, 3)
                            End If
                            mDblRunmax = mDblRunmax / mDblGear
                            If mDblRunmax < 10 Then
                                lngValue = Fix(mDblRunmax * 100)
                                mDblRunmax = lngValue / 100
                            ElseIf mDblRunmax < 100 Then
                                lngValue = Fix(mDblRunmax * 10)
                                mDblRunmax = lngValue / 10
                            ElseIf mDblRunmax >= 100 Then
                                lngValue = Fix(mDblRunmax)
                                mDblRunmax = lngValue
                            End If
                            txtRunmax.Text = Format(mDblRunmax, "0.00")
                            If InStr(1, txtRunmax.Text, ".") = 4 Then
                                txtRunmax.Text = Mid(txtRunmax.Text, 1, 3)
                            End If
                        ElseIf mDblGear = 0 Then
                            ' A zero gear skips the division and shows both speeds as 0.00.
                            mDblRunmin = 0
                            txtRunmin.Text = Format(mDblRunmin, "0.00")
                            mDblRunmax = 0
                            txtRunmax.Text = Format(mDblRunmax, "0.00")
                        End If
                        txtRunstart.Text = Format(mDblRunstart, "0")
                        txtBatchSize.Text = Format(mLngBatchsize, "0")
                        lblTool.Visible = False
                        ' The model label follows the gear; a gear outside this list leaves
                        ' lblModel with whatever text it had.
                        If mDblGear = 25.6 Then  'tool model
                            lblModel.Text = "BFT041R"
                        ElseIf mDblGear = 25.8 Then
                            lblModel.Text = "BFT082R"
                        ElseIf mDblGear = 38.7 Then
                            lblModel.Text = "BFT124R"
                        ElseIf mDblGear = 60.2 Then
                            lblModel.Text = "BFL201R"
                        ElseIf mDblGear = 73.2 Then
                            lblModel.Text = "BFL301R"
                        ElseIf mDblGear = 110 Then
                            lblModel.Text = "BFL402R"
                        End If
                        ' The first model offers only one test selection, which overrides the
                        ' selection decoded from the option digit; the other models get the full
                        ' list and keep the decoded one.
                        If lblModel.Text = "BFT041R" Then
                            cboTestsel.Items.Clear()
                            cboTestsel.Items.Add("Torque monitor/Angle monitor")
                            mStrTestsel = "Torque monitor/Angle monitor"
                            cboTestsel.Text = mStrTestsel
                        Else
                            cboTestsel.Items.Clear()
                            cboTestsel.Items.Add("Torque judge/Angle monitor")
                            cboTestsel.Items.Add("Torque monitor/Angle judge")
                            cboTestsel.Items.Add("Torque judge/Angle judge")
                            cboTestsel.Items.Add("Torque monitor/Angle monitor")
                            cboTestsel.Text = mStrTestsel
                        End If
                        ' Same batch-size enabling rule as in the timeout branch, now applied to
                        ' the freshly loaded checkboxes.
                        If chkPCconnect.Checked = False Then
                            chkBatchCount.Enabled = False
                            grpBatchSize.Enabled = False
                            If txtToolID.Text <> "" Then
                                txtBatchSize.Text = Format(mLngBatchsize, "0")
                            End If
                        ElseIf chkPCconnect.Checked = True Then
                            chkBatchCount.Enabled = True
                            If chkBatchCount.Checked = False Then
                                grpBatchSize.Enabled = False
                                If txtToolID.Text <> "" Then
                                    txtBatchSize.Text = Format(mLngBatchsize, "0")
                                End If
                            ElseIf chkBatchCount.Checked = True Then
                                grpBatchSize.Enabled = True
                            End If
                        End If
                        butFchange.Enabled = False
                        chkFchange.Enabled = True
                        grpCurToolSetting.Enabled = True
                        grpTrqCalibFactor.Enabled = True
                        grpTool2.Enabled = True
                        butTXD.BackColor = Color.Transparent
                        butTXD2.BackColor = Color.Transparent
                        butTapply.BackColor = Color.Transparent
                        Me.Cursor = Cursors.Default
                        butRXD.Enabled = True
                        butCancel.Enabled = True
                        TabSS.Enabled = True
                        tmrRXD.Enabled = False    'timer STOP
                        '---------------------------------------------------------------------------
                        txtStatus.AppendText(vbCrLf & mStrToolIDwasLoaded)
                        ' L_RERXD is called after these messages, once the timer has already been
                        ' stopped above.
                        txtStatus.AppendText(vbCrLf & mStrTargetTorqueTolLoaded)
                        txtStatus.AppendText(vbCrLf & mStrTargetAngleTolLoaded)
                        txtStatus.AppendText(vbCrLf & mStrOptionSettingLoaded)
                        '---------------------------------------------------------------------------
                        L_RERXD()
                        Exit Sub
                    End If
                ElseIf mLngDatanoF = 1 Or mLngDatanoF = 2 Then
                    ' Modes 1 and 2 expect the sent number back with the mode as its high hex
                    ' digit: mode 2 with mStrTXDatano "3" expects 2 * 16 + 3 = 35, hex 23.
                    dblTXDatano = Val("&H" & mStrTXDatano) + mLngDatanoF * 16
                    ' A match advances the number and calls the mode's routine again at once, with
                    ' the timer still running.
                    If dblDatano = dblTXDatano Then
                        dblTXDatano = dblTXDatano - mLngDatanoF * 16
                        If dblTXDatano < 15 Then
                            dblTXDatano = dblTXDatano + 1
                        ElseIf dblTXDatano >= 15 Then
                            dblTXDatano = 1
                        End If
                        mStrTXDatano = Hex(dblTXDatano)
                        txtStatus.AppendText("..")
                        If mLngDatanoF = 1 Then
                            L_CHANGETXD()
                        ElseIf mLngDatanoF = 2 Then
                            L_CHANGEfactor()
                        End If
                    ElseIf dblDatano <> dblTXDatano Then
                        ' Any other number is counted, and after four such frames the same routine
                        ' is called without advancing the number.
                        mLngTXTime = mLngTXTime + 1
                        If mLngTXTime >= 4 Then
                            txtStatus.AppendText("..")
                            If mLngDatanoF = 1 Then
                                L_CHANGETXD()
                            ElseIf mLngDatanoF = 2 Then
                                L_CHANGEfactor()
                            End If
                            Exit Sub
                        End If
                    End If
                ElseIf mLngDatanoF = 4 Then
                    ' Mode 4 expects the sent number plus 64 to equal both mIntDatanosta and the
                    ' received number, so one matching frame completes the receiver load.
                    dblTXDatano = Val("&H" & mStrTXDatano) + mLngDatanoF * 16
                    If dblDatano - mIntDatanosta = 0 And dblTXDatano - mIntDatanosta = 0 Then
                        dblTXDatano = dblTXDatano - mLngDatanoF * 16
                        If dblTXDatano < 15 Then
                            dblTXDatano = dblTXDatano + 1
                        ElseIf dblTXDatano >= 15 Then
                            dblTXDatano = 1
                        End If
                        mStrTXDatano = Hex(dblTXDatano)
                        ' The receiver option and batch size are taken from this frame; an option
                        ' that did not arrive becomes "00".
                        mStrReOption = strReOption
                        mDblReBatch = dblReBatchsize     'Receiver batch size
                        If mStrReOption = "" Then
                            mStrReOption = "00"
                        End If
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        strDB = Mid(mStrReOption, 2, 1)   'option setting
                        lngValue = Val("&H" & strDB)
                        ' The second digit holds 2 for receiver batch counting and 1 for the
                        ' receiver itself, so "03" checks both. A digit of 4 or more leaves
                        ' chkReceiver unchanged, since what remains is neither 0 nor 1.
                        If lngValue >= 2 Then   'batchccount setting
                            chkReBatch.Checked = True
                            lngValue = lngValue - 2
                        ElseIf lngValue < 2 Then
                            chkReBatch.Checked = False
                        End If
                        If lngValue = 1 Then  'receiver setting
                            chkReceiver.Checked = True
                        ElseIf lngValue = 0 Then
                            chkReceiver.Checked = False
                        End If
                        txtReBatchsize.Text = Format(mDblReBatch, "0")
                        ' chkReBatch and grpReBatch can be used only while chkReceiver is checked.
                        If chkReceiver.Checked = False Then
                            chkReBatch.Enabled = False
                            grpReBatch.Enabled = False
                        ElseIf chkReceiver.Checked = True Then
                            chkReBatch.Enabled = True
                            If chkReBatch.Checked = False Then
                                grpReBatch.Enabled = False
                            ElseIf chkReBatch.Checked = True Then
                                grpReBatch.Enabled = True
                            End If
                        End If
                        grpCurReceiverSet.Enabled = True
                        butRetxd.BackColor = Color.Transparent
                        butRetxd.Enabled = True
                        Me.Cursor = Cursors.Default
                        butRXD.Enabled = True
                        butCancel.Enabled = True
                        TabSS.Enabled = True
                        tmrRXD.Enabled = False
                        '---------------------------------------------------------------------------
                        txtStatus.AppendText(vbCrLf & mStrReceiverSettingLoaded)
                        '---------------------------------------------------------------------------
                        L_BTMRXD()
                        Exit Sub
                    ElseIf dblDatano - mIntDatanosta = 0 And dblTXDatano - mIntDatanosta <> 0 Then
                        ' Only a reply still on mIntDatanosta with a different sent number is
                        ' counted. Any other combination matches no branch, so the frame is
                        ' dropped without counting and the overall timeout is left to end the
                        ' wait.
                        mLngTXTime = mLngTXTime + 1
                        If mLngTXTime >= 4 Then
                            txtStatus.AppendText("..")
                            L_RETXD()
                            Exit Sub
                        End If
                    End If ''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ElseIf mLngDatanoF = 5 Then
                    ' Mode 5 works like modes 1 and 2 with an offset of 80, calling L_CHANGERETXD
                    ' on a match or after four mismatches.
                    dblTXDatano = Val("&H" & mStrTXDatano) + mLngDatanoF * 16
                    If dblDatano = dblTXDatano Then
                        dblTXDatano = dblTXDatano - mLngDatanoF * 16
                        If dblTXDatano < 15 Then
                            dblTXDatano = dblTXDatano + 1
                        ElseIf dblTXDatano >= 15 Then
                            dblTXDatano = 1
                        End If
                        mStrTXDatano = Hex(dblTXDatano)
                        txtStatus.AppendText("..")
                        L_CHANGERETXD()
                    ElseIf dblDatano <> dblTXDatano Then
                        mLngTXTime = mLngTXTime + 1
                        If mLngTXTime >= 4 Then
                            txtStatus.AppendText("..")
                            L_CHANGERETXD()
                            Exit Sub
                        End If
                    End If
                ElseIf mLngDatanoF = 6 Then
                    ' Mode 6 adds 96 and compares the reply with that number only, without
                    ' mIntDatanosta.
                    dblTXDatano = Val("&H" & mStrTXDatano) + mLngDatanoF * 16
                    '**********************************************************************
                    If dblDatano - dblTXDatano = 0 Then
                        ' On a match the number advances and the "?" field is read with plain Val
                        ' as a decimal status: 0 means still searching, 1 success and 2 failure.
                        dblTXDatano = dblTXDatano - mLngDatanoF * 16
                        If dblTXDatano < 15 Then
                            dblTXDatano = dblTXDatano + 1
                        ElseIf dblTXDatano >= 15 Then
                            dblTXDatano = 1
                        End If
                        mStrTXDatano = Hex(dblTXDatano)
                        'Bluetooth
                        If Val(strTfactor) = 0 Then
                            ' The number is now between 1 and 15, so dots are added on every
                            ' fourth search request, at 4, 8 and 12.
                            If dblTXDatano = 0 Or dblTXDatano = 4 Or dblTXDatano = 8 Or dblTXDatano = 12 Then
                                txtStatus.AppendText("..")
                            End If
                            ' While the status is 0 the search continues, with the timer left
                            ' running.
                            L_ToolconnectTXD()
                            Exit Sub
                        ElseIf Val(strTfactor) = 1 Then
                            txtStatus.AppendText(vbCrLf & mStrSearchingBluetooth & vbCrLf & mStrBluetoothConnectionSuccess)
                        ElseIf Val(strTfactor) = 2 Then
                            txtStatus.AppendText(vbCrLf & mStrSearchingBluetooth & vbCrLf & mStrBluetoothConnectionFailure)
                        End If
                        ' Any status other than 0 ends the search: the form is restored and the
                        ' timer stops, and a status other than 1 or 2 adds no message.
                        butRetxd.BackColor = Color.Transparent
                        grpToolConnect.Enabled = True
                        Me.Cursor = Cursors.Default
                        butRXD.Enabled = True
                        butCancel.Enabled = True
                        TabSS.Enabled = True
                        tmrRXD.Enabled = False
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    ElseIf dblDatano - dblTXDatano <> 0 Then
                        ' A number mismatch is counted, and after four of them L_ToolconnectTXD is
                        ' called again.
                        mLngTXTime = mLngTXTime + 1
                        If mLngTXTime >= 4 Then
                            txtStatus.AppendText("..")
                            L_ToolconnectTXD()
                            Exit Sub
                        End If
                    End If
                    ''****************************************************************************
                ElseIf mLngDatanoF = 7 Then
                    ' Mode 7 mirrors mode 4 with an offset of 112 and loads the transmitter
                    ' option.
                    dblTXDatano = Val("&H" & mStrTXDatano) + mLngDatanoF * 16
                    If dblDatano - mIntDatanosta = 0 And dblTXDatano - mIntDatanosta = 0 Then
                        dblTXDatano = dblTXDatano - mLngDatanoF * 16
                        If dblTXDatano < 15 Then
                            dblTXDatano = dblTXDatano + 1
                        ElseIf dblTXDatano >= 15 Then
                            dblTXDatano = 1
                        End If
                        mStrTXDatano = Hex(dblTXDatano)
                        S_BTOption = strBTOption           'option 
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        If S_BTOption = "" Then
                            ' A transmitter option that did not arrive becomes "00" so the second
                            ' digit can be read.
                            S_BTOption = "00"
                        End If
                        strDB = Mid(S_BTOption, 2, 1)
                        lngValue = Val("&H" & strDB)
                        ' Only the second digit is used: 1 checks chkPLCBatch, 0 clears it, and
                        ' any other value leaves it as it was.
                        If lngValue = 1 Then   'plc batch count setting
                            chkPLCBatch.Checked = True
                        ElseIf lngValue = 0 Then
                            chkPLCBatch.Checked = False
                        End If

                        grpTrans.Enabled = True
                        butRetxd.Enabled = True
                        butRetxd.BackColor = Color.Transparent
                        Me.Cursor = Cursors.Default
                        butRXD.Enabled = True
                        butCancel.Enabled = True
                        TabSS.Enabled = True
                        butRXD.BackColor = Color.Transparent
                        tmrRXD.Enabled = False    'timer STOP
                        '---------------------------------------------------------------------------
                        txtStatus.AppendText(vbCrLf & mStrTransmitterSettingLoaded)
                        '---------------------------------------------------------------------------
                        Exit Sub
                    ElseIf dblDatano - mIntDatanosta = 0 And dblTXDatano - mIntDatanosta <> 0 Then
                        ' As in mode 4, only a reply still on mIntDatanosta with a different sent
                        ' number is counted; other combinations are dropped without counting.
                        mLngTXTime = mLngTXTime + 1
                        If mLngTXTime >= 4 Then
                            txtStatus.AppendText("..")
                            L_BTMLOADTXD()
                            Exit Sub
                        End If
                    End If ''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ElseIf mLngDatanoF = 8 Then
                    ' Mode 8 works like modes 1, 2 and 5 with an offset of 128 and calls
                    ' L_CHANGEBTMTXD.
                    dblTXDatano = Val("&H" & mStrTXDatano) + mLngDatanoF * 16
                    If dblDatano = dblTXDatano Then
                        dblTXDatano = dblTXDatano - mLngDatanoF * 16
                        If dblTXDatano < 15 Then
                            dblTXDatano = dblTXDatano + 1
                        ElseIf dblTXDatano >= 15 Then
                            dblTXDatano = 1
                        End If
                        mStrTXDatano = Hex(dblTXDatano)
                        txtStatus.AppendText("..")
                        L_CHANGEBTMTXD()
                    ElseIf dblDatano <> dblTXDatano Then
                        mLngTXTime = mLngTXTime + 1
                        If mLngTXTime >= 4 Then
                            txtStatus.AppendText("..")
                            L_CHANGEBTMTXD()
                            Exit Sub
                        End If
                    End If
                End If
            ElseIf lngData <> 0 Then
                ' A checksum that does not come to zero is counted like a missing frame; the frame
                ' has already been removed from mStrRXD, so the next attempt starts on whatever
                ' followed it.
                mLngTXTime = mLngTXTime + 1
                If mLngTXTime >= 4 Then
                    txtStatus.AppendText("..")
                    If mLngDatanoF = 0 Then
                        L_IDTXD()
                    ElseIf mLngDatanoF = 1 Then
                        L_CHANGETXD()   ' readata FLC
                    ElseIf mLngDatanoF = 2 Then
                        L_CHANGEfactor()
                    ElseIf mLngDatanoF = 4 Then
                        L_RETXD()
                    ElseIf mLngDatanoF = 5 Then
                        L_CHANGERETXD()   ' readata 
                    ElseIf mLngDatanoF = 6 Then
                        L_ToolconnectTXD()
                    ElseIf mLngDatanoF = 7 Then
                        L_BTMLOADTXD()
                    ElseIf mLngDatanoF = 8 Then
                        L_CHANGEBTMTXD()   ' readata 
                    End If
                    Exit Sub
                End If
            End If
        End If

    End Sub

End Class
