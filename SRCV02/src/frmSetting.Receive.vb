Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each tick checks for a timeout, reads the serial port, and handles one complete
    ''' "%"-terminated reply for the current mode (mLngDatanoF). Unrecognised replies are left to
    ''' the resend and timeout rules.
    ''' </summary>
    Private Sub tmrRXD_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRXD.Tick
        Dim strInput As String = ""
        Dim lngDataEndC As Long
        Dim strDB As String
        Dim lngByte As Integer
        Dim strAA As String = ""
        Dim strAB As String
        Dim strAD As String
        Dim strAE As String
        Dim strAF As String
        Dim strAM As String = ""
        Dim strAN As String
        Dim strAO As String = ""
        Dim strAQ As String = ""
        Dim strAR As String
        Dim strAS As String = ""
        Dim strAX As String
        Dim strAY As String
        Dim strAZ As String
        Dim strBA As String
        Dim strBB As String
        Dim strBC As String
        Dim strBD As String
        Dim strBE As String
        Dim strBF As String
        Dim strBK As String
        Dim strBL As String
        Dim strBP As String
        Dim strBW As String
        Dim lngTotal As Long
        Dim lngData As Long
        Dim dblData1 As Double
        Dim dblData2 As Double
        Dim dblData3 As Double
        Dim dblData4 As Double
        Dim dblData5 As Double
        Dim dblData6 As Double
        Dim dblData7 As Double
        Dim dblData8 As Double
        Dim dblData9 As Double
        Dim dblData10 As Double
        Dim dblData11 As Double
        Dim dblData12 As Double
        Dim dblData13 As Double
        Dim dblData14 As Double
        Dim dblData15 As Double
        Dim dblData16 As Double
        Dim dblData17 As Double
        Dim dblData18 As Double
        Dim dblData19 As Double
        Dim dblData20 As Double
        Dim dblData21 As Double
        Dim intomax As Long
        Dim lngStarP As Long
        Dim lngIPMode As Double
        Dim X1 As Double
        Dim strMBZ As String
        Dim lngStartL As Long
        strAE = ""
        strAB = ""
        strAD = ""
        strAF = ""
        strBP = ""
        strAN = ""
        strAZ = ""
        strBA = ""
        strAY = ""
        strBC = ""
        strBF = ""
        strBW = ""
        strAX = ""
        strBD = ""
        strBB = ""
        strBK = ""
        strAR = ""
        strBE = ""
        strBL = ""
        '-----------------------------------------------
        '   TXD time over
        mLngTXMAXTime = mLngTXMAXTime + 1
        ' Modes, by their status messages: 0 loads the tool ID and settings, 1 and 2 send tool
        ' settings and factors, 4 loads and 5 sends the receiver setting, 6 searches Bluetooth, 7
        ' loads and 8 sends the transmitter setting. Limits are in ticks: 50 is about 5 s per the
        ' original comment. Any other mode leaves lngTotal at 0, so the timeout branch runs on the
        ' first tick.
        If mLngDatanoF = 0 Or mLngDatanoF = 4 Or mLngDatanoF = 5 Or mLngDatanoF = 7 Or mLngDatanoF = 8 Then
            lngTotal = 50   'ID setting, re-setting,MBM LOad,MBM SetTXD time OVer=5sec
        ElseIf mLngDatanoF = 1 Or mLngDatanoF = 2 Then
            lngTotal = 100  'Change Factor setting data of tool  : 10sec.
        ElseIf mLngDatanoF = 6 Then
            lngTotal = 300  'Bluetooth configuration time over=30sec
        End If

        ' A closed port goes straight to the failure path without waiting for the tick limit.
        If mLngTXMAXTime >= lngTotal Or SerialPort1.IsOpen = False Then
            grpToolConnect.Enabled = True
            ' Tool controls are given back only if a tool ID has been shown. The batch size group
            ' is enabled only when both PC connect and batch count are checked; otherwise the box
            ' is reset to mLngBatchsize.
            If txtToolID.Text <> "" Then
                cboTestsel.Enabled = True
                cboSftstart.Enabled = True
                If chkRundown.Checked = True Then
                    GrpRun.Enabled = True
                End If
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
            If mStrReOption <> "" Then
                butRetxd.Enabled = True
                chkReceiver.Enabled = True
                chkReBatch.Enabled = True
                grpReceiver.Enabled = True
                If chkReBatch.Checked = False Then
                    grpReBatch.Enabled = False
                    If mStrReOption <> "" Then
                        txtReBatchsize.Text = Format(mDblReBatch, "0")
                    End If
                ElseIf chkReBatch.Checked = True Then
                    grpReBatch.Enabled = True
                End If
            End If
            If S_BTOption <> "" Then
                grpTrans.Enabled = True
            End If
            Me.Cursor = Cursors.Default
            butRXD.Enabled = True
            butCancel.Enabled = True
            TabSS.Enabled = True
            ' Both counters are cleared and the timer stopped, so the next request starts its
            ' timing from zero.
            mLngTXMAXTime = 0
            mLngTXTime = 0
            tmrRXD.Enabled = False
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
            ' mErrTF stays True while the port error prompt below is open. Timer ticks dispatched
            ' during that modal prompt stop here and do not read the port again.
            Exit Sub
        End If

        '---------------------------------------------------------------------
        '                          LOAD DATA FROM RS232C
        '---------------------------------------------------------------------
        Do
3090:
            Try
                ' Read only what has come: under Mono, ReadExisting on an empty line waits for data.
                If SerialPort1.BytesToRead > 0 Then strInput = SerialPort1.ReadExisting
            Catch ex As Exception
                Do
309:                mErrTF = True
                    mMsg = mStrErrNumber & Err.Number & vbCr & mStrCOMport & SetPort.pStrTransport & vbCr & mStrIllegalCOMport
                    mTitle = mStrTitle & "No.309"
                    mButton = 20
                    ' 20 is critical icon plus Yes/No buttons, and 6 is Yes. The prompt repeats
                    ' until the user answers Yes.
                    mResponse = MsgBox(mMsg, mButton, mTitle)
                Loop While mResponse <> 6
                Try
                    If SerialPort1.IsOpen = True Then
                        SerialPort1.Close()
                    End If
                    SerialPort1.Open()
                    mErrTF = False
                Catch
                    ' If the port cannot be reopened, the read is retried. ReadExisting on a
                    ' closed port throws again, so the prompt returns until the port opens.
                    mErrTF = True
                    Continue Do
                End Try
            End Try
            ' After a successful reopen, strInput is still empty, so this tick counts as a tick
            ' with no data.
            Exit Do
        Loop
        '---------------------------------------------------------------------
        mStrRXD = mStrRXD & strInput
        ' "%" ends a frame. Until it arrives, partial input is kept in mStrRXD across ticks.
        lngDataEndC = InStr(1, mStrRXD, "%")
        '---------------------------------------------------------------------
        '     Discrimination process of load data completion
        '---------------------------------------------------------------------
        If lngDataEndC <= 0 Then
            ' No Data
            mLngTXTime = mLngTXTime + 1
            ' mLngTXTime counts ticks without a complete frame. Once it reaches 4, the current
            ' mode's request is sent again. The overall limit is still mLngTXMAXTime against
            ' lngTotal.
            If mLngTXTime >= 4 Then
                txtStatus.AppendText("..")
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
            ' Each field is a one-character tag followed by its value, ending at the next "$"
            ' after the tag. The search covers the whole buffer from position 1, so the first
            ' occurrence of the tag wins. If a later frame is already buffered and this frame
            ' lacks the tag, the later frame's value is taken. None of the tag characters is a hex
            ' digit, so a hex value cannot be mistaken for a tag.
            If lngByte <= 0 Then    'Q=Tool ID
                strAA = ""
            ElseIf lngByte > 0 Then
                ' If no "$" follows the tag, InStr returns 0, the length becomes negative, and the
                ' field is left empty. A tag immediately followed by "$" also gives an empty
                ' field.
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strAA = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strAA = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            '       ID loading process
            lngByte = InStr(1, mStrRXD, "T")
            If lngByte <= 0 Then    'T=Set torque
                strAM = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strAM = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strAM = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "U")
            If lngByte <= 0 Then    'U=Torque allowed
                strAO = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strAO = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strAO = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "W")
            If lngByte <= 0 Then    'W=Set angle
                strAQ = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strAQ = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strAQ = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "Y")
            If lngByte <= 0 Then    'Y=Angle allowed
                strAS = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strAS = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strAS = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            '----------------------------------------------
            lngByte = InStr(1, mStrRXD, "O")
            If lngByte <= 0 Then    'O=Option Setting
                strAE = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strAE = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strAE = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            '----------------------------------------------
            lngByte = InStr(1, mStrRXD, "?")
            If lngByte <= 0 Then    '?=T factor
                strAN = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strAN = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strAN = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "H")
            If lngByte <= 0 Then    'H= R factor
                strAZ = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strAZ = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strAZ = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "I")
            If lngByte <= 0 Then    'I=I factor
                strBA = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strBA = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strBA = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "G")
            If lngByte <= 0 Then    'G= Gear Setting 
                strAY = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strAY = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strAY = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "K")
            If lngByte <= 0 Then    'K= G factor
                strBC = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strBC = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strBC = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "P")
            If lngByte <= 0 Then    'P= A factor
                strBF = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strBF = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strBF = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "M")
            If lngByte <= 0 Then    'M= C factor
                strBW = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strBW = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strBW = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "J")
            If lngByte <= 0 Then    'J= j factor
                strAX = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strAX = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strAX = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "N")
            If lngByte <= 0 Then    'N= d factor
                strBD = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strBD = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strBD = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "g")
            If lngByte <= 0 Then    'g= run min
                strAB = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strAB = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strAB = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "h")
            If lngByte <= 0 Then    'h= run max
                strAD = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strAD = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strAD = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "i")
            If lngByte <= 0 Then    'i= run start
                strAF = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strAF = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strAF = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "j")
            If lngByte <= 0 Then    'j= batch size
                strBP = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strBP = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strBP = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "V")
            If lngByte <= 0 Then    'V=Receiver option
                strBB = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strBB = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strBB = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "X")
            If lngByte <= 0 Then    'X=Receiver batch size
                strBK = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strBK = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strBK = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "Z")
            If lngByte <= 0 Then    'Z=Transmitter option
                strAR = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strAR = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strAR = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "L") 'L = Data No.
            If lngByte <= 0 Then
                strBE = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strBE = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strBE = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            lngByte = InStr(1, mStrRXD, "S")
            If lngByte <= 0 Then
                strBL = ""
            ElseIf lngByte > 0 Then
                lngDataEndC = InStr(lngByte, mStrRXD, "$")
                If (lngDataEndC - lngByte - 1) <= 0 Then
                    strBL = ""
                ElseIf (lngDataEndC - lngByte - 1) > 0 Then
                    strBL = Mid(mStrRXD, lngByte + 1, lngDataEndC - lngByte - 1)
                End If
            End If
            ''''''''''''''''''''''''''''''''''''''''''
            lngStartL = Len(mStrRXD)
            ' The position of "%" is searched for again here because lngDataEndC was overwritten
            ' by every field lookup above.
            lngByte = InStr(1, mStrRXD, "%")
            ' Everything up to and including the first "%" is dropped. Any bytes of a following
            ' frame stay in mStrRXD for the next tick.
            mStrRXD = Mid(mStrRXD, lngByte + 1, lngStartL)
            '--------------------------------------------------------------------------------------------
            dblData1 = Val("&H" & strAA & "&")  'Q data
            lngData = dblData1
            'Checksum work
            dblData2 = Val("&H" & strAM & "&")  'Set torque
            lngData = lngData + dblData2
            '-------------------------------------------------------------------------------------------
            dblData2 = dblData2 / 400
            dblData3 = Val("&H" & strAO & "&")  'Torque allowed
            lngData = lngData + dblData3
            dblData4 = Val("&H" & strAQ & "&")  'Set angle
            lngData = lngData + dblData4
            dblData5 = Val("&H" & strAS & "&")  'Angle allowed
            lngData = lngData + dblData5
            dblData9 = Val("&H" & strAE & "&")  'Option
            lngData = lngData + dblData9
            dblData13 = Val("&H" & strAB & "&")  'run min
            lngData = lngData + dblData13
            dblData14 = Val("&H" & strAD & "&")  'run max 
            lngData = lngData + dblData14
            intomax = Val("&H" & strAF & "&")  'run start 
            lngData = intomax + lngData
            lngStarP = Val("&H" & strBP & "&") 'Batch size
            lngData = lngStarP + lngData
            dblData10 = Val("&H" & strAN & "&")  'T factor
            lngData = lngData + dblData10
            X1 = Val("&H" & strAY & "&") 'gear
            lngData = lngData + X1
            ' The gear is sent as five times its value. Example: raw 366 gives 73.2.
            X1 = X1 / 5
            ' 38.7 × 5 is not a whole number, so the raw value 194 (38.8) is mapped to 38.7. The
            ' gear list and model table below only recognise 38.7.
            If X1 = 38.8 Then
                X1 = 38.7
            End If
            '------------------------------------------
            dblData15 = Val("&H" & strAZ & "&")  ' R factor setting
            lngData = lngData + dblData15
            ' The threshold uses the corrected gear, so 38.7 takes the first branch. A missing
            ' gear field (0) also takes the first branch.
            If X1 <= 38.7 Then
                dblData15 = (dblData15 * 22.5 / 100) * 2
            ElseIf X1 > 38.7 Then
                ' 13.5 / 22.5 is 0.6, the same ratio as between the two C factor divisors below.
                dblData15 = (dblData15 * 13.5 / 100) * 2
            End If
            strMBZ = Format(dblData15, "0")
            dblData15 = Val(strMBZ) / 2
            '----------------------------------------------
            dblData12 = Val("&H" & strBA & "&")  'I factor
            lngData = lngData + dblData12
            dblData6 = Val("&H" & strBC & "&")  'G factor
            lngData = lngData + dblData6
            dblData7 = Val("&H" & strBF & "&")  'A factor
            lngData = lngData + dblData7
            dblData8 = Val("&H" & strBW & "&")  'C factor
            lngData = lngData + dblData8
            If X1 <= 38.7 Then
                ' Fix(x + 0.5) rounds half up for non-negative values. Example: raw 855 / 8.5504 =
                ' 99.995, which gives 100.
                dblData8 = Fix(dblData8 / 8.550400000000002 + 0.5)
            ElseIf X1 > 38.7 Then
                dblData8 = Fix(dblData8 / 5.130240000000001 + 0.5)
            End If
            dblData11 = Val("&H" & strAX & "&")  'J factor
            lngData = lngData + dblData11
            dblData16 = Val("&H" & strBD & "&") 'd factor
            lngData = lngData + dblData16
            dblData17 = Val("&H" & strBB & "&")  'Receiver option
            lngData = lngData + dblData17
            dblData18 = Val("&H" & strBK & "&")  'Receiver batch size
            lngData = lngData + dblData18
            dblData19 = Val("&H" & strAR & "&")  'Transmitter option
            lngData = lngData + dblData19
            dblData20 = Val("&H" & strBE & "&")  'Data No.
            lngData = lngData + dblData20
            dblData21 = Val("&H" & strBL & "&")
            lngData = lngData + dblData21
            strDB = Hex(lngData)
            ' HEX --> DEC change
            '               Checksum process
            lngByte = Len(strDB)
            ' Only the last two hex digits (the low byte) of the sum are kept. For example, a sum
            ' of &H200 keeps "00", and a sum of &H7 keeps "7".
            If lngByte >= 2 Then
                strDB = Microsoft.VisualBasic.Right(strDB, 2)
            ElseIf lngByte < 2 Then
                strDB = Microsoft.VisualBasic.Right(strDB, lngByte)
            End If
            lngData = Val("&H" & strDB)

            If lngData = 0 Then
                If mLngDatanoF = 0 Then
                    ' The expected data number puts the mode in the high hex digit and the
                    ' sequence in the low one. Example: mode 4 with mStrTXDatano "3" expects &H43
                    ' = 67. For mode 0 it is just the sequence.
                    lngIPMode = Val("&H" & mStrTXDatano) + mLngDatanoF * 16
                    ' Mode 0 needs two replies. The first, numbered mIntDatanosta, supplies ID,
                    ' torque, angle, option, run and batch values. These are stored in members and
                    ' the request is sent again.
                    If dblData20 - mIntDatanosta = 0 And lngIPMode - mIntDatanosta = 0 Then
                        lngIPMode = lngIPMode - mLngDatanoF * 16
                        If lngIPMode < 15 Then
                            lngIPMode = lngIPMode + 1
                        ElseIf lngIPMode >= 15 Then
                            ' The sequence runs 1 to 15 and wraps from 15 back to 1, never to 0.
                            lngIPMode = 1
                        End If
                        mStrTXDatano = Hex(lngIPMode)
                        mStrToolID = strAA
                        mDblSetTorque = dblData2
                        mDblAllowed = dblData3
                        mDblSetAngle = dblData4
                        mDblAngleAllowed = dblData5
                        mStrOption = strAE
                        mDblRunmin = dblData13
                        mDblRunmax = dblData14
                        mDblRunstart = intomax
                        mLngBatchsize = lngStarP
                        txtStatus.AppendText("..")
                        L_IDTXD()   'RE-TXD ID No,Send Set Tcounsk 
                        Exit Sub
                    ElseIf dblData20 - mIntDatanosta = 0 And lngIPMode - mIntDatanosta <> 0 Then
                        mLngTXTime = mLngTXTime + 1
                        If mLngTXTime >= 4 Then
                            txtStatus.AppendText("..")
                            L_IDTXD()
                            Exit Sub
                        End If
                    ElseIf (dblData20 - mIntDatanosta = 1 And lngIPMode - mIntDatanosta <> 1) Or (dblData20 - mIntDatanosta = -14 And lngIPMode - mIntDatanosta <> -14) Then
                        mLngTXTime = mLngTXTime + 1
                        If mLngTXTime >= 4 Then
                            txtStatus.AppendText("..")
                            L_IDTXD()
                            Exit Sub
                        End If
                    ElseIf (dblData20 - mIntDatanosta = 1 And lngIPMode - mIntDatanosta = 1) Or (dblData20 - mIntDatanosta = -14 And lngIPMode - mIntDatanosta = -14) Then
                        txtStatus.AppendText("...")
                        '-------------------------------------------------------------------------------
                        ' END read data process
                        '-------------------------------------------------------------------------------
                        txtToolID.Text = mStrToolID    'ID No.
                        mDblTfactor = dblData10    'TF factor
                        mDblRfactor = dblData15    'RF factor
                        mDblIfactor = dblData12    'IF factor
                        mDblGear = X1      'gear
                        mDblGfactor = dblData6    'GF factor
                        mDblAfactor = dblData7    'AF factor
                        mDblCfactor = dblData8    'CF factor
                        mDblJfactor = dblData11    'JF factor
                        mDblDfactor = dblData16    'DF factor
                        txtTfactor.Text = Format(mDblTfactor, "0")
                        txtRfactor.Text = Format(mDblRfactor, "0.0")
                        txtIfactor.Text = Format(mDblIfactor, "0")
                        ' Only the known gears are shown; 110 has no decimal, and any other gear
                        ' shows a blank.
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
                        mDblLowerT = (mDblSetTorque * (100 - mDblAllowed)) * 0.01
                        mDblUpperT = (mDblSetTorque * (100 + mDblAllowed)) * 0.01
                        txtAngleAllowed.Text = Format(mDblAngleAllowed, "")
                        txtSetAngle.Text = Format(mDblSetAngle, "")
                        mDblLowerA = (mDblSetAngle * (100 - mDblAngleAllowed)) * 0.01
                        mDblUpperA = (mDblSetAngle * (100 + mDblAngleAllowed)) * 0.01
                        If mStrOption = "" Then
                            mStrOption = "0000"
                        End If
                        ' The third option digit holds soft start in its upper two bits and the
                        ' test mode in the lower two. Example: "6" gives 0.3 s with remainder 2,
                        ' Torque judge/Angle judge. Values 8 to 15 both give 0.4 s.
                        strDB = Mid(mStrOption, 3, 1) 'Testsel+Sftstart setting
                        lngStarP = Val("&H" & strDB)
                        If lngStarP < 4 Then
                            mStrSftstart = "0.2sec"
                            cboSftstart.Text = "0.2sec"
                        ElseIf lngStarP < 8 Then
                            mStrSftstart = "0.3sec"
                            cboSftstart.Text = "0.3sec"
                            lngStarP = lngStarP - 4
                        ElseIf lngStarP < 12 Then
                            mStrSftstart = "0.4sec"
                            cboSftstart.Text = "0.4sec"
                            lngStarP = lngStarP - 8
                        ElseIf lngStarP < 16 Then
                            mStrSftstart = "0.4sec"
                            cboSftstart.Text = "0.4sec"
                            lngStarP = lngStarP - 12
                        End If
                        If lngStarP = 0 Then
                            mStrTestsel = "Torque judge/Angle monitor"
                        ElseIf lngStarP = 1 Then
                            mStrTestsel = "Torque monitor/Angle judge"
                        ElseIf lngStarP = 2 Then
                            mStrTestsel = "Torque judge/Angle judge"
                        ElseIf lngStarP = 3 Then
                            mStrTestsel = "Torque monitor/Angle monitor"
                        End If
                        cboTestsel.Enabled = True
                        cboSftstart.Enabled = True
                        ' Fourth option digit bits: 8 PC connect, 4 brake, 2 tool lock, 1 AUX.
                        ' After the subtractions the remainder is always 0 or 1.
                        strDB = Mid(mStrOption, 4, 1)   'option setting
                        lngStarP = Val("&H" & strDB)
                        If lngStarP >= 8 Then
                            chkPCconnect.Checked = True
                            lngStarP = lngStarP - 8
                        ElseIf lngStarP < 8 Then
                            chkPCconnect.Checked = False
                        End If
                        If lngStarP >= 4 Then
                            chkBrake.Checked = True
                            lngStarP = lngStarP - 4
                        ElseIf lngStarP < 4 Then
                            chkBrake.Checked = False
                        End If
                        If lngStarP >= 2 Then
                            chkToollock.Checked = True
                            lngStarP = lngStarP - 2
                        ElseIf lngStarP < 2 Then
                            chkToollock.Checked = False
                        End If
                        If lngStarP = 1 Then
                            chkAUX.Checked = True
                        ElseIf lngStarP = 0 Then
                            chkAUX.Checked = False
                        End If
                        ' Second option digit: bits 8 and 4 are stepped over, 2 is batch count,
                        ' and 1 is rundown, which also enables the run group.
                        strDB = Mid(mStrOption, 2, 1)   'option setting
                        lngStarP = Val("&H" & strDB)
                        If lngStarP >= 8 Then
                            lngStarP = lngStarP - 8
                        ElseIf lngStarP < 8 Then
                        End If
                        If lngStarP >= 4 Then
                            lngStarP = lngStarP - 4
                        ElseIf lngStarP < 4 Then
                        End If
                        If lngStarP >= 2 Then
                            chkBatchCount.Checked = True
                            lngStarP = lngStarP - 2
                        ElseIf lngStarP < 2 Then
                            chkBatchCount.Checked = False
                        End If
                        If lngStarP = 1 Then
                            chkRundown.Checked = True
                            GrpRun.Enabled = True
                        ElseIf lngStarP = 0 Then
                            chkRundown.Checked = False
                            GrpRun.Enabled = False
                        End If
                        ' Run min and max are sent multiplied by the gear. A gear of 0 sets both
                        ' to 0 instead of dividing by zero. After this block the two members hold
                        ' the divided values, not the raw ones.
                        If mDblGear <> 0 Then
                            mDblRunmin = mDblRunmin / mDblGear
                            ' The result is truncated to 2 decimals below 10, 1 below 100, and
                            ' whole numbers above. Example: 1000 / 38.7 = 25.839, which becomes
                            ' 25.8 and is shown as "25.80".
                            If mDblRunmin < 10 Then
                                lngStarP = Fix(mDblRunmin * 100)
                                mDblRunmin = lngStarP / 100
                            ElseIf mDblRunmin < 100 Then
                                lngStarP = Fix(mDblRunmin * 10)
                                mDblRunmin = lngStarP / 10
                            ElseIf mDblRunmin >= 100 Then
                                lngStarP = Fix(mDblRunmin)
                                mDblRunmin = lngStarP
                            End If
                            txtRunmin.Text = Format(mDblRunmin, "0.00")
                            ' A "." at position 4 means three whole digits, so "150.00" is cut to
                            ' "150".
                            If InStr(1, txtRunmin.Text, ".") = 4 Then
                                txtRunmin.Text = Mid(txtRunmin.Text, 1, 3)
                            End If
                            mDblRunmax = mDblRunmax / mDblGear
                            If mDblRunmax < 10 Then
                                lngStarP = Fix(mDblRunmax * 100)
                                mDblRunmax = lngStarP / 100
                            ElseIf mDblRunmax < 100 Then
                                lngStarP = Fix(mDblRunmax * 10)
                                mDblRunmax = lngStarP / 10
                            ElseIf mDblRunmax >= 100 Then
                                lngStarP = Fix(mDblRunmax)
                                mDblRunmax = lngStarP
                            End If
                            txtRunmax.Text = Format(mDblRunmax, "0.00")
                            If InStr(1, txtRunmax.Text, ".") = 4 Then
                                txtRunmax.Text = Mid(txtRunmax.Text, 1, 3)
                            End If
                        ElseIf mDblGear = 0 Then
                            mDblRunmin = 0
                            txtRunmin.Text = Format(mDblRunmin, "0.00")
                            mDblRunmax = 0
                            txtRunmax.Text = Format(mDblRunmax, "0.00")
                        End If
                        txtRunstart.Text = Format(mDblRunstart, "0")
                        txtBatchSize.Text = Format(mLngBatchsize, "0")
                        lblTool.Visible = False
                        ' If the gear matches none of these, lblModel keeps its previous text. The
                        ' BFT041R check below then uses that text.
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
                        ' BFT041R offers only Torque monitor/Angle monitor, replacing the test
                        ' mode decoded from the option digits.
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
                        ' Same batch size rule as in the timeout branch, applied to the freshly
                        ' loaded check boxes.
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
                        txtStatus.AppendText(vbCrLf & mStrTargetTorqueTolLoaded)
                        txtStatus.AppendText(vbCrLf & mStrTargetAngleTolLoaded)
                        txtStatus.AppendText(vbCrLf & mStrOptionSettingLoaded)
                        '---------------------------------------------------------------------------
                        L_RERXD()
                        Exit Sub
                    End If
                ElseIf mLngDatanoF = 1 Or mLngDatanoF = 2 Then
                    lngIPMode = Val("&H" & mStrTXDatano) + mLngDatanoF * 16
                    ' Modes 1, 2, 5 and 8 check the data number directly against mode × 16 +
                    ' sequence. Each matching acknowledgement advances the sequence and calls the
                    ' same sender again.
                    If dblData20 = lngIPMode Then
                        lngIPMode = lngIPMode - mLngDatanoF * 16
                        If lngIPMode < 15 Then
                            lngIPMode = lngIPMode + 1
                        ElseIf lngIPMode >= 15 Then
                            lngIPMode = 1
                        End If
                        mStrTXDatano = Hex(lngIPMode)
                        txtStatus.AppendText("..")
                        If mLngDatanoF = 1 Then
                            L_CHANGETXD()
                        ElseIf mLngDatanoF = 2 Then
                            L_CHANGEfactor()
                        End If
                    ElseIf dblData20 <> lngIPMode Then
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
                    lngIPMode = Val("&H" & mStrTXDatano) + mLngDatanoF * 16
                    ' Mode 4 finishes on the first reply whose data number equals mIntDatanosta. A
                    ' mismatch falls through until the tick limit.
                    If dblData20 - mIntDatanosta = 0 And lngIPMode - mIntDatanosta = 0 Then
                        lngIPMode = lngIPMode - mLngDatanoF * 16
                        If lngIPMode < 15 Then
                            lngIPMode = lngIPMode + 1
                        ElseIf lngIPMode >= 15 Then
                            lngIPMode = 1
                        End If
                        mStrTXDatano = Hex(lngIPMode)
                        mStrReOption = strBB
                        mDblReBatch = dblData18     'Receiver batch size
                        ' A missing V field defaults to "00", clearing both receiver check boxes.
                        If mStrReOption = "" Then
                            mStrReOption = "00"
                        End If
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        strDB = Mid(mStrReOption, 2, 1)   'option setting
                        lngStarP = Val("&H" & strDB)
                        ' Second receiver option digit: bit 2 is receiver batch, bit 1 is receiver
                        ' enable.
                        If lngStarP >= 2 Then   'batchccount setting
                            chkReBatch.Checked = True
                            lngStarP = lngStarP - 2
                        ElseIf lngStarP < 2 Then
                            chkReBatch.Checked = False
                        End If
                        If lngStarP = 1 Then  'receiver setting
                            chkReceiver.Checked = True
                        ElseIf lngStarP = 0 Then
                            chkReceiver.Checked = False
                        End If
                        txtReBatchsize.Text = Format(mDblReBatch, "0")
                        ' Receiver batch controls are usable only while the receiver is enabled,
                        ' and the batch size group only when receiver batch is also checked.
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
                    ElseIf dblData20 - mIntDatanosta = 0 And lngIPMode - mIntDatanosta <> 0 Then
                        mLngTXTime = mLngTXTime + 1
                        If mLngTXTime >= 4 Then
                            txtStatus.AppendText("..")
                            L_RETXD()
                            Exit Sub
                        End If
                    End If ''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ElseIf mLngDatanoF = 5 Then
                    lngIPMode = Val("&H" & mStrTXDatano) + mLngDatanoF * 16
                    If dblData20 = lngIPMode Then
                        lngIPMode = lngIPMode - mLngDatanoF * 16
                        If lngIPMode < 15 Then
                            lngIPMode = lngIPMode + 1
                        ElseIf lngIPMode >= 15 Then
                            lngIPMode = 1
                        End If
                        mStrTXDatano = Hex(lngIPMode)
                        txtStatus.AppendText("..")
                        L_CHANGERETXD()
                    ElseIf dblData20 <> lngIPMode Then
                        mLngTXTime = mLngTXTime + 1
                        If mLngTXTime >= 4 Then
                            txtStatus.AppendText("..")
                            L_CHANGERETXD()
                            Exit Sub
                        End If
                    End If
                ElseIf mLngDatanoF = 6 Then
                    lngIPMode = Val("&H" & mStrTXDatano) + mLngDatanoF * 16
                    '**********************************************************************
                    If dblData20 - lngIPMode = 0 Then
                        lngIPMode = lngIPMode - mLngDatanoF * 16
                        If lngIPMode < 15 Then
                            lngIPMode = lngIPMode + 1
                        ElseIf lngIPMode >= 15 Then
                            lngIPMode = 1
                        End If
                        mStrTXDatano = Hex(lngIPMode)
                        'Bluetooth
                        If Val(strAN) = 0 Then
                            ' Dots are printed only on every fourth sequence value.
                            If lngIPMode = 0 Or lngIPMode = 4 Or lngIPMode = 8 Or lngIPMode = 12 Then
                                txtStatus.AppendText("..")
                            End If
                            L_ToolconnectTXD()
                            Exit Sub
                        ElseIf Val(strAN) = 1 Then
                            txtStatus.AppendText(vbCrLf & mStrSearchingBluetooth & vbCrLf & mStrBluetoothConnectionSuccess)
                        ElseIf Val(strAN) = 2 Then
                            txtStatus.AppendText(vbCrLf & mStrSearchingBluetooth & vbCrLf & mStrBluetoothConnectionFailure)
                        End If
                        butRetxd.BackColor = Color.Transparent
                        grpToolConnect.Enabled = True
                        Me.Cursor = Cursors.Default
                        butRXD.Enabled = True
                        butCancel.Enabled = True
                        TabSS.Enabled = True
                        tmrRXD.Enabled = False
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    ElseIf dblData20 - lngIPMode <> 0 Then
                        mLngTXTime = mLngTXTime + 1
                        If mLngTXTime >= 4 Then
                            txtStatus.AppendText("..")
                            L_ToolconnectTXD()
                            Exit Sub
                        End If
                    End If
                    ''****************************************************************************
                ElseIf mLngDatanoF = 7 Then
                    lngIPMode = Val("&H" & mStrTXDatano) + mLngDatanoF * 16
                    If dblData20 - mIntDatanosta = 0 And lngIPMode - mIntDatanosta = 0 Then
                        lngIPMode = lngIPMode - mLngDatanoF * 16
                        If lngIPMode < 15 Then
                            lngIPMode = lngIPMode + 1
                        ElseIf lngIPMode >= 15 Then
                            lngIPMode = 1
                        End If
                        mStrTXDatano = Hex(lngIPMode)
                        ' A missing Z field defaults to "00". Its second digit 1 sets PLC batch, 0
                        ' clears it, and any other value leaves the box unchanged.
                        S_BTOption = strAR           'option 
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        If S_BTOption = "" Then
                            S_BTOption = "00"
                        End If
                        strDB = Mid(S_BTOption, 2, 1)
                        lngStarP = Val("&H" & strDB)
                        If lngStarP = 1 Then   'plc batch count setting
                            chkPLCBatch.Checked = True
                        ElseIf lngStarP = 0 Then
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
                    ElseIf dblData20 - mIntDatanosta = 0 And lngIPMode - mIntDatanosta <> 0 Then
                        mLngTXTime = mLngTXTime + 1
                        If mLngTXTime >= 4 Then
                            txtStatus.AppendText("..")
                            L_BTMLOADTXD()
                            Exit Sub
                        End If
                    End If ''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ElseIf mLngDatanoF = 8 Then
                    lngIPMode = Val("&H" & mStrTXDatano) + mLngDatanoF * 16
                    If dblData20 = lngIPMode Then
                        lngIPMode = lngIPMode - mLngDatanoF * 16
                        If lngIPMode < 15 Then
                            lngIPMode = lngIPMode + 1
                        ElseIf lngIPMode >= 15 Then
                            lngIPMode = 1
                        End If
                        mStrTXDatano = Hex(lngIPMode)
                        txtStatus.AppendText("..")
                        L_CHANGEBTMTXD()
                    ElseIf dblData20 <> lngIPMode Then
                        mLngTXTime = mLngTXTime + 1
                        If mLngTXTime >= 4 Then
                            txtStatus.AppendText("..")
                            L_CHANGEBTMTXD()
                            Exit Sub
                        End If
                    End If
                End If
            ElseIf lngData <> 0 Then
                ' A reply that fails the checksum is counted like a missing reply and resends the
                ' same request once the count reaches 4.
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
