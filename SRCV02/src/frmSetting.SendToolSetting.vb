' Sends a tool's settings over the serial port as a chain of numbered frames, one setting per
' step, and then commits the form's values to its stored fields. L_CHANGETXD picks the step from
' the current data number and compares the matching input control with its stored value. If they
' differ, it builds a frame in mStrTXD and hands it to CommOutput; if not, it advances the data
' number and calls itself to try the next step. Most frames have the form L1, data number digit, $
' plus a letter and a hex payload, $S plus a two-digit checksum, then $%. The last step copies the
' inputs into the stored fields, decodes the option word back into the controls and restores the
' form's buttons.
Imports VB = Microsoft.VisualBasic
Imports System.IO.Ports
Imports System.Threading
Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form

    ' The option word Case 5 builds and Case 11 stores, and the flag Case 11 sets on a change.
    Private mStrNewOption As String
    ''' <summary>
    ''' Holds 1 once Case 11 has stored a changed value; nothing here clears it again.
    ''' </summary>
    Private mLngChanged As Long

    ''' <summary>
    ''' Runs one step per call. The step is the current data number (mStrTXDatano read as hex, plus
    ''' mLngDatanoF times 16) minus mIntDatanosta. When a frame is sent, mStrTXDatano is left as it
    ''' is and the method returns. A further call therefore picks the same step again unless
    ''' mStrTXDatano changes in between. When a setting is unchanged, the data number digit is
    ''' advanced and the method recurses, so unchanged settings are skipped within a single call.
    ''' </summary>
    Public Sub L_CHANGETXD()
        Dim x As Long
        Dim y As Double
        Dim Strsv As String
        Dim Strsx As String
        Dim Strsy As String
        Dim Strsz As String
        Dim Strsa As String
        Dim Strsb As String
        Dim Strsc As String
        Dim Datano As Long
        ' For example, digit A with mLngDatanoF 1 gives 10 + 16 = 26.
        Datano = Val("&H" + mStrTXDatano)
        Datano = Datano + mLngDatanoF * 16
        ' The data number digit runs 1 to 15 and wraps, so each step after 0 also has a label 15
        ' lower. That label is the one reached once the digit has wrapped past 15 since
        ' mIntDatanosta.
        Select Case Datano - mIntDatanosta
            Case 0
                ' Tool ID step: a frame is sent only when the text differs from mStrToolID. The
                ' payload is the text exactly as typed, while its value read as hex feeds the
                ' checksum.
                If mStrToolID <> txtToolID.Text Then
                    Dim TempLng3 As Long
                    ' Val reads the tool ID as hex and stops at the first character that is not a
                    ' hex digit, so 1G gives 1.
                    TempLng3 = Val("&H" + txtToolID.Text)
                    Dim TempLng2 As Double
                    TempLng2 = TempLng3
                    Datano = Val("&H" + mStrTXDatano)
                    Datano = Datano + mLngDatanoF * 16
                    ' Checksum: the payload value plus the data number, negated. Hex of a negative
                    ' whole number gives its two's-complement digits, and the last two are kept,
                    ' so (value + data number + checksum) mod 256 is 0. For example, value 5000
                    ' and data number 2 give -5002; 5002 is &H138A, so the checksum is 76.
                    TempLng2 = -(TempLng2 + Datano)
                    Strsx = Hex(TempLng2)
                    x = Len(Strsx)
                    ' A sum of zero gives Hex "0", so the kept checksum is then the single digit
                    ' 0.
                    If x >= 2 Then
                        Strsx = VB.Right(Strsx, 2)
                    ElseIf x < 2 Then
                        Strsx = VB.Right(Strsx, x)
                    End If
                    mStrTXSUM = Strsx

                    ' mLngTXTime is zeroed for the new frame before it is handed to CommOutput, in
                    ' every step that sends.
                    mLngTXTime = 0

                    ' For example, data number 3, mLngDatanoF 0 and tool ID 1A: 26 + 3 = 29,
                    ' checksum E3, frame L13$Q1A$SE3$%.
                    mStrTXD = "L1" + mStrTXDatano + "$Q" + txtToolID.Text + "$S" + mStrTXSUM + "$%"
                    ' With the port closed nothing goes out, but mStrTXD still holds the built
                    ' frame.
                    If SerialPort1.IsOpen = True Then
                        CommOutput()
                    End If

                ElseIf mStrToolID = txtToolID.Text Then
                    ' Unchanged setting: the high part is removed to get back the digit, which is
                    ' advanced by 1, with 15 wrapping to 1 so 0 is skipped. It is stored as one
                    ' hex digit and the method recurses into the next step.
                    Datano = Datano - mLngDatanoF * 16
                    If Datano < 15 Then

                        Datano = Datano + 1
                    ElseIf Datano >= 15 Then
                        Datano = 1
                    End If
                    mStrTXDatano = Hex(Datano)
                    L_CHANGETXD()
                End If

            Case 1, -14
                ' Text compared with a Double is converted as a number in the current culture.
                ' Text that is not a number is first replaced by 0, as Val would read it, so that
                ' the conversions here and in Case 11 do not throw. Cases 6 and 7 work the same way.
                If Not IsNumeric(txtSetTorque.Text) Then txtSetTorque.Text = "0"
                If txtSetTorque.Text <> mDblSetTorque Then
                    y = txtSetTorque.Text
                    ' Torque above 80 is capped and written back, so the box shows the value that
                    ' is sent.
                    If y > 80 Then
                        y = 80
                        txtSetTorque.Text = Format(y, "")
                    End If
                    Dim TempLng1 As Long
                    ' The torque is scaled by 400 and truncated: 12.5 gives 5000, &H1388. The cap
                    ' of 80 gives 32000, &H7D00, which still fits four digits.
                    TempLng1 = Fix(y * 400)
                    Strsy = Hex(TempLng1)
                    x = Len(Strsy)
                    ' Left-pads the hex to four digits, e.g. 1F4 becomes 01F4.
                    If x = 0 Then
                        Strsy = "0000"
                    ElseIf x = 1 Then
                        Strsy = "000" + Strsy
                    ElseIf x = 2 Then
                        Strsy = "00" + Strsy
                    ElseIf x = 3 Then
                        Strsy = "0" + Strsy
                    ElseIf x >= 4 Then
                        Strsy = Strsy
                    End If


                    Dim TempLng3 As Double
                    TempLng3 = TempLng1
                    Datano = Val("&H" + mStrTXDatano)
                    Datano = Datano + mLngDatanoF * 16
                    ' The checksum adds the scaled number, not the typed text: 12.5 sends 1388,
                    ' and 5000 plus data number 2 gives checksum 76.
                    TempLng3 = -(TempLng3 + Datano)
                    Strsx = Hex(TempLng3)
                    x = Len(Strsx)
                    If x >= 2 Then
                        Strsx = VB.Right(Strsx, 2)
                    ElseIf x < 2 Then
                        Strsx = VB.Right(Strsx, x)
                    End If
                    mStrTXSUM = Strsx

                    mLngTXTime = 0

                    mStrTXD = "L1" + mStrTXDatano + "$T" + Strsy + "$S" + mStrTXSUM + "$%"
                    If SerialPort1.IsOpen = True Then
                        CommOutput()
                    End If
                ElseIf txtSetTorque.Text = mDblSetTorque Then
                    Datano = Datano - mLngDatanoF * 16
                    If Datano < 15 Then
                        Datano = Datano + 1
                    ElseIf Datano >= 15 Then
                        Datano = 1
                    End If
                    mStrTXDatano = Hex(Datano)
                    L_CHANGETXD()
                End If

            Case 2, -13
                ' Tolerance is compared through Val, so text that is not a number reads as 0 here
                ' and in Case 11.
                If Val(txtAllowed.Text) <> mDblAllowed Then
                    Dim TempLng1 As Long
                    ' Assigning the Double to a Long rounds to the nearest whole number, with
                    ' halves going to even, so 10.5 gives 10. No upper cap is applied; the hex is
                    ' padded to at least two digits.
                    TempLng1 = Val(txtAllowed.Text)
                    Strsv = Hex(TempLng1)
                    x = Len(Strsv)
                    If x = 0 Then
                        Strsv = "00"
                    ElseIf x = 1 Then
                        Strsv = "0" & Strsv
                    ElseIf x >= 2 Then
                        Strsv = Strsv
                    End If

                    Dim TempLng3 As Double
                    TempLng3 = TempLng1
                    Datano = Val("&H" + mStrTXDatano)
                    Datano = Datano + mLngDatanoF * 16
                    TempLng3 = -(TempLng3 + Datano)
                    Strsx = Hex(TempLng3)
                    x = Len(Strsx)
                    If x >= 2 Then
                        Strsx = VB.Right(Strsx, 2)
                    ElseIf x < 2 Then
                        Strsx = VB.Right(Strsx, x)
                    End If
                    mStrTXSUM = Strsx

                    mLngTXTime = 0

                    mStrTXD = "L1" + mStrTXDatano + "$U" + Strsv + "$S" + mStrTXSUM + "$%"
                    If SerialPort1.IsOpen = True Then
                        CommOutput()
                    End If
                ElseIf Val(txtAllowed.Text) = mDblAllowed Then
                    Datano = Datano - mLngDatanoF * 16
                    If Datano < 15 Then

                        Datano = Datano + 1
                    ElseIf Datano >= 15 Then
                        Datano = 1
                    End If
                    mStrTXDatano = Hex(Datano)
                    L_CHANGETXD()
                End If

            Case 3, -12
                ' Angle is capped at 2047 and written back, then truncated by Fix. 360 becomes
                ' &H168, padded to 0168.
                If Val(txtSetAngle.Text) <> mDblSetAngle Then
                    y = Val(txtSetAngle.Text)
                    If y > 2047 Then
                        y = 2047
                        txtSetAngle.Text = Format(y, "")
                    End If
                    Dim TempLng1 As Long
                    ' Because Fix truncates, 359.9 sends 359 (&H167), while the box and later
                    ' mDblSetAngle keep 359.9.
                    TempLng1 = Fix(y)
                    Strsc = Hex(TempLng1)
                    x = Len(Strsc)
                    If x = 0 Then
                        Strsc = "0000"
                    ElseIf x = 1 Then
                        Strsc = "000" + Strsc
                    ElseIf x = 2 Then
                        Strsc = "00" + Strsc
                    ElseIf x = 3 Then
                        Strsc = "0" + Strsc
                    ElseIf x >= 4 Then
                        Strsc = Strsc
                    End If


                    Dim TempLng3 As Double
                    TempLng3 = TempLng1
                    Datano = Val("&H" + mStrTXDatano)
                    Datano = Datano + mLngDatanoF * 16
                    TempLng3 = -(TempLng3 + Datano)
                    Strsx = Hex(TempLng3)
                    x = Len(Strsx)
                    If x >= 2 Then
                        Strsx = VB.Right(Strsx, 2)
                    ElseIf x < 2 Then
                        Strsx = VB.Right(Strsx, x)
                    End If
                    mStrTXSUM = Strsx

                    mLngTXTime = 0

                    mStrTXD = "L1" + mStrTXDatano + "$W" + Strsc + "$S" + mStrTXSUM + "$%"
                    If SerialPort1.IsOpen = True Then
                        CommOutput()
                    End If
                ElseIf Val(txtSetAngle.Text) = mDblSetAngle Then
                    Datano = Datano - mLngDatanoF * 16
                    If Datano < 15 Then
                        Datano = Datano + 1
                    ElseIf Datano >= 15 Then
                        Datano = 1
                    End If
                    mStrTXDatano = Hex(Datano)
                    L_CHANGETXD()
                End If

            Case 4, -11
                ' Rounded to a Long and padded to two hex digits like the torque tolerance, so 5
                ' gives 05.
                If Val(txtAngleAllowed.Text) <> mDblAngleAllowed Then
                    Dim TempLng2 As Long
                    TempLng2 = Val(txtAngleAllowed.Text)
                    Strsz = Hex(TempLng2)
                    x = Len(Strsz)
                    If x = 0 Then
                        Strsz = "00"
                    ElseIf x = 1 Then
                        Strsz = "0" & Strsz
                    ElseIf x >= 2 Then
                        Strsz = Strsz
                    End If

                    Dim TempLng3 As Double
                    TempLng3 = TempLng2
                    Datano = Val("&H" + mStrTXDatano)
                    Datano = Datano + mLngDatanoF * 16
                    TempLng3 = -(TempLng3 + Datano)
                    Strsx = Hex(TempLng3)
                    x = Len(Strsx)
                    If x >= 2 Then
                        Strsx = VB.Right(Strsx, 2)
                    ElseIf x < 2 Then
                        Strsx = VB.Right(Strsx, x)
                    End If
                    mStrTXSUM = Strsx

                    mLngTXTime = 0

                    mStrTXD = "L1" + mStrTXDatano + "$Y" + Strsz + "$S" + mStrTXSUM + "$%"
                    If SerialPort1.IsOpen = True Then
                        CommOutput()
                    End If
                ElseIf Val(txtAngleAllowed.Text) = mDblAngleAllowed Then
                    Datano = Datano - mLngDatanoF * 16
                    If Datano < 15 Then

                        Datano = Datano + 1
                    ElseIf Datano >= 15 Then
                        Datano = 1
                    End If
                    mStrTXDatano = Hex(Datano)
                    L_CHANGETXD()
                End If

            Case 5, -10
                ' Builds the option word from the controls. The test choice sets bits 4-5 (0, 16,
                ' 32, 48) and soft start sets bits 6-7 (0, 64, 128). AUX, tool lock, brake and PC
                ' connect are bits 0-3, run-down is bit 8 and batch count is bit 9. Combo text
                ' that matches no choice adds nothing, the same as the first choice.
                Dim lngOption As Long
                lngOption = 0
                If cboTestsel.Text = "Torque judge/Angle monitor" Then
                    lngOption = lngOption + 0
                ElseIf cboTestsel.Text = "Torque monitor/Angle judge" Then
                    lngOption = lngOption + 16
                ElseIf cboTestsel.Text = "Torque judge/Angle judge" Then
                    lngOption = lngOption + 32
                ElseIf cboTestsel.Text = "Torque monitor/Angle monitor" Then
                    lngOption = lngOption + 48
                End If
                If cboSftstart.Text = "0.2sec" Then
                    lngOption = lngOption + 0
                ElseIf cboSftstart.Text = "0.3sec" Then
                    lngOption = lngOption + 64
                ElseIf cboSftstart.Text = "0.4sec" Then
                    lngOption = lngOption + 128
                End If
                If chkAUX.Checked = True Then
                    lngOption = lngOption + 1
                End If
                If chkToollock.Checked = True Then
                    lngOption = lngOption + 2
                End If
                If chkBrake.Checked = True Then
                    lngOption = lngOption + 4
                End If
                If chkPCconnect.Checked = True Then
                    lngOption = lngOption + 8
                End If
                If chkRundown.Checked = True Then
                    lngOption = lngOption + 256
                End If
                If chkBatchCount.Checked = True Then
                    lngOption = lngOption + 512
                End If
                ' For example, Torque judge/Angle judge, 0.3sec, brake, PC connect and batch count
                ' give 32 + 64 + 4 + 8 + 512 = 620, which is &H26C and is sent as 026C.
                If lngOption <> Val("&H" + mStrOption) Then


                    ' mStrNewOption is not local. Case 11 compares it with mStrOption and stores it,
                    ' so this step must run before Case 11.
                    mStrNewOption = Hex(lngOption)
                    x = Len(mStrNewOption)
                    If x = 0 Then
                        mStrNewOption = "0000"
                    ElseIf x = 1 Then
                        mStrNewOption = "000" + mStrNewOption
                    ElseIf x = 2 Then
                        mStrNewOption = "00" + mStrNewOption
                    ElseIf x = 3 Then
                        mStrNewOption = "0" + mStrNewOption
                    ElseIf x >= 4 Then
                        mStrNewOption = mStrNewOption
                    End If

                    Dim TempLng3 As Double
                    TempLng3 = lngOption
                    Datano = Val("&H" + mStrTXDatano)
                    Datano = Datano + mLngDatanoF * 16
                    TempLng3 = -(TempLng3 + Datano)
                    Strsx = Hex(TempLng3)
                    x = Len(Strsx)
                    If x >= 2 Then
                        Strsx = VB.Right(Strsx, 2)
                    ElseIf x < 2 Then
                        Strsx = VB.Right(Strsx, x)
                    End If
                    mStrTXSUM = Strsx

                    mLngTXTime = 0

                    ' For example, option 026C with data number 5: 620 + 5 = 625 = &H271, so the
                    ' checksum is 8F and the frame is L15$O026C$S8F$%.
                    mStrTXD = "L1" + mStrTXDatano + "$O" + mStrNewOption + "$S" + mStrTXSUM + "$%"
                    If SerialPort1.IsOpen = True Then
                        CommOutput()
                    End If
                ElseIf lngOption = Val("&H" + mStrOption) Then
                    ' Keeps mStrNewOption equal to mStrOption, so Case 11 sees no option change
                    ' from this step.
                    mStrNewOption = mStrOption

                    Datano = Datano - mLngDatanoF * 16
                    If Datano < 15 Then

                        Datano = Datano + 1
                    ElseIf Datano >= 15 Then
                        Datano = 1
                    End If
                    mStrTXDatano = Hex(Datano)
                    L_CHANGETXD()
                End If
            Case 6, -9
                If Not IsNumeric(txtRunmin.Text) Then txtRunmin.Text = "0"
                If txtRunmin.Text <> mDblRunmin Then
                    Dim TempLng1 As Double
                    TempLng1 = txtRunmin.Text
                    ' Speed is capped at 500, multiplied by mDblGear, then capped at 65535 so the
                    ' raw value fits four hex digits.
                    If TempLng1 > 500 Then
                        TempLng1 = 500
                    End If
                    TempLng1 = TempLng1 * mDblGear
                    If TempLng1 > 65535 Then
                        TempLng1 = 65535
                    End If
                    ' Hex rounds the Double to a whole number. The trailing & makes Val read those
                    ' digits as a Long, so the checksum uses the same rounded value that is sent.
                    Strsa = Hex(TempLng1)
                    Dim TempLng2 As Double
                    TempLng2 = Val("&H" + Strsa + "&")
                    Dim m1 As Double
                    ' The box is rewritten from the capped scaled value divided back by the gear.
                    ' Below 10 it is truncated to 2 decimals, below 100 to 1 decimal, otherwise to
                    ' a whole number. A gear of 0 shows 0 and sends 0000. For example, 50 with
                    ' gear 2 sends 100 (&H64, as 0064) and shows 50.00.
                    If mDblGear <> 0 Then
                        TempLng1 = TempLng1 / mDblGear
                        If TempLng1 < 10 Then
                            m1 = Fix(TempLng1 * 100)
                            TempLng1 = m1 / 100
                        Else
                            If TempLng1 < 100 Then
                                m1 = Fix(TempLng1 * 10)
                                TempLng1 = m1 / 10
                            Else
                                If TempLng1 >= 100 Then
                                    m1 = Fix(TempLng1)
                                    TempLng1 = m1
                                End If
                            End If
                        End If
                    Else
                        If mDblGear = 0 Then
                            TempLng1 = 0
                        End If

                    End If
                    ' The box is rewritten before Case 11 compares it with mDblRunmin, so the
                    ' adjusted text is the value that gets stored.
                    txtRunmin.Text = Format(TempLng1, "0.00")
                    ' With three whole digits the point sits at position 4 and the decimals are
                    ' cut, so 100.00 becomes 100.
                    If InStr(1, txtRunmin.Text, ".") = 4 Then
                        txtRunmin.Text = Mid(txtRunmin.Text, 1, 3)
                    End If

                    ' Padding uses the Hex taken before the division, not the rewritten box text.
                    x = Len(Strsa)
                    If x = 0 Then
                        Strsa = "0000"
                    ElseIf x = 1 Then
                        Strsa = "000" + Strsa
                    ElseIf x = 2 Then
                        Strsa = "00" + Strsa
                    ElseIf x = 3 Then
                        Strsa = "0" + Strsa
                    ElseIf x >= 4 Then
                        Strsa = Strsa
                    End If

                    Datano = Val("&H" + mStrTXDatano)
                    Datano = Datano + mLngDatanoF * 16
                    ' The checksum term is the payload read back from its hex, so it matches the
                    ' rounded raw value that is sent.
                    TempLng2 = -(TempLng2 + Datano)
                    Strsx = Hex(TempLng2)
                    x = Len(Strsx)
                    If x >= 2 Then
                        Strsx = VB.Right(Strsx, 2)
                    ElseIf x < 2 Then
                        Strsx = VB.Right(Strsx, x)
                    End If
                    mStrTXSUM = Strsx

                    mLngTXTime = 0

                    mStrTXD = "L1" + mStrTXDatano + "$g" + Strsa + "$S" + mStrTXSUM + "$%"
                    If SerialPort1.IsOpen = True Then
                        CommOutput()
                    End If
                ElseIf txtRunmin.Text = mDblRunmin Then
                    Datano = Datano - mLngDatanoF * 16
                    If Datano < 15 Then
                        Datano = Datano + 1
                    ElseIf Datano >= 15 Then
                        Datano = 1
                    End If
                    mStrTXDatano = Hex(Datano)
                    L_CHANGETXD()
                End If
            Case 7, -8
                If Not IsNumeric(txtRunmax.Text) Then txtRunmax.Text = "0"
                If txtRunmax.Text <> mDblRunmax Then
                    Dim TempLng2 As Double
                    ' Maximum speed uses the same caps, gear scaling and box rewrite as the
                    ' minimum speed step. Here TempLng2 holds the speed and TempLng1 the checksum
                    ' input.
                    TempLng2 = txtRunmax.Text
                    If TempLng2 > 500 Then
                        TempLng2 = 500
                    End If
                    TempLng2 = TempLng2 * mDblGear
                    If TempLng2 > 65535 Then
                        TempLng2 = 65535
                    End If
                    Strsb = Hex(TempLng2)
                    Dim TempLng1 As Double
                    TempLng1 = Val("&H" + Strsb + "&")
                    Dim m1 As Double
                    If mDblGear <> 0 Then
                        TempLng2 = TempLng2 / mDblGear
                        If TempLng2 < 10 Then
                            m1 = Fix(TempLng2 * 100)
                            TempLng2 = m1 / 100
                        Else
                            If TempLng2 < 100 Then
                                m1 = Fix(TempLng2 * 10)
                                TempLng2 = m1 / 10
                            Else
                                If TempLng2 >= 100 Then
                                    m1 = Fix(TempLng2)
                                    TempLng2 = m1
                                End If
                            End If
                        End If
                    Else
                        If mDblGear = 0 Then
                            TempLng2 = 0
                        End If

                    End If
                    txtRunmax.Text = Format(TempLng2, "0.00")
                    If InStr(1, txtRunmax.Text, ".") = 4 Then
                        txtRunmax.Text = Mid(txtRunmax.Text, 1, 3)
                    End If

                    x = Len(Strsb)
                    If x = 0 Then
                        Strsb = "0000"
                    ElseIf x = 1 Then
                        Strsb = "000" + Strsb
                    ElseIf x = 2 Then
                        Strsb = "00" + Strsb
                    ElseIf x = 3 Then
                        Strsb = "0" + Strsb
                    ElseIf x >= 4 Then
                        Strsb = Strsb
                    End If

                    Datano = Val("&H" + mStrTXDatano)
                    Datano = Datano + mLngDatanoF * 16
                    TempLng1 = -(TempLng1 + Datano)
                    Strsx = Hex(TempLng1)
                    x = Len(Strsx)
                    If x >= 2 Then
                        Strsx = VB.Right(Strsx, 2)
                    ElseIf x < 2 Then
                        Strsx = VB.Right(Strsx, x)
                    End If
                    mStrTXSUM = Strsx

                    mLngTXTime = 0

                    mStrTXD = "L1" + mStrTXDatano + "$h" + Strsb + "$S" + mStrTXSUM + "$%"
                    If SerialPort1.IsOpen = True Then
                        CommOutput()
                    End If
                ElseIf txtRunmax.Text = mDblRunmax Then
                    Datano = Datano - mLngDatanoF * 16
                    If Datano < 15 Then
                        Datano = Datano + 1
                    ElseIf Datano >= 15 Then
                        Datano = 1
                    End If
                    mStrTXDatano = Hex(Datano)
                    L_CHANGETXD()
                End If
            Case 8, -7
                If Val(txtRunstart.Text) <> mDblRunstart Then
                    Dim TempLng1 As Long
                    ' Val gives a Double, and assigning it to a Long rounds it, so 2.5 gives 2.
                    TempLng1 = Val(txtRunstart.Text)
                    ' Run start is kept in 1..100: values above 100 are capped and 0 is raised to
                    ' 1, and each adjustment is written back to the box.
                    If TempLng1 > 100 Then
                        TempLng1 = 100
                        txtRunstart.Text = Format(TempLng1, "0")
                    End If
                    If TempLng1 = 0 Then
                        TempLng1 = 1
                        txtRunstart.Text = Format(TempLng1, "0")
                    End If
                    Strsz = Hex(TempLng1)
                    x = Len(Strsz)
                    If x = 0 Then
                        Strsz = "00"
                    ElseIf x = 1 Then
                        Strsz = "0" + Strsz
                    ElseIf x >= 2 Then
                        Strsz = Strsz
                    End If

                    Dim TempLng2 As Double
                    TempLng2 = TempLng1
                    Datano = Val("&H" + mStrTXDatano)
                    Datano = Datano + mLngDatanoF * 16
                    TempLng2 = -(TempLng2 + Datano)
                    Strsx = Hex(TempLng2)
                    x = Len(Strsx)
                    If x >= 2 Then
                        Strsx = VB.Right(Strsx, 2)
                    ElseIf x < 2 Then
                        Strsx = VB.Right(Strsx, x)
                    End If
                    mStrTXSUM = Strsx

                    mLngTXTime = 0

                    mStrTXD = "L1" + mStrTXDatano + "$i" + Strsz + "$S" + mStrTXSUM + "$%"
                    If SerialPort1.IsOpen = True Then
                        CommOutput()
                    End If
                ElseIf Val(txtRunstart.Text) = mDblRunstart Then
                    Datano = Datano - mLngDatanoF * 16
                    If Datano < 15 Then
                        Datano = Datano + 1
                    ElseIf Datano >= 15 Then
                        Datano = 1
                    End If
                    mStrTXDatano = Hex(Datano)
                    L_CHANGETXD()
                End If
            Case 9, -6
                If Val(txtBatchSize.Text) <> mLngBatchsize Then
                    Dim TempLng1 As Long
                    TempLng1 = Val(txtBatchSize.Text)
                    ' Batch size is capped at 20 and written back. Strsx holds the payload here,
                    ' so the checksum is built in Strsa instead.
                    If TempLng1 > 20 Then
                        TempLng1 = 20
                        txtBatchSize.Text = Format(TempLng1, "0")
                    End If
                    Strsx = Hex(TempLng1)
                    x = Len(Strsx)
                    If x = 0 Then
                        Strsx = "00"
                    ElseIf x = 1 Then
                        Strsx = "0" + Strsx
                    ElseIf x >= 2 Then
                        Strsx = Strsx
                    End If

                    Dim TempLng2 As Double
                    TempLng2 = TempLng1
                    Datano = Val("&H" + mStrTXDatano)
                    Datano = Datano + mLngDatanoF * 16
                    TempLng2 = -(TempLng2 + Datano)
                    Strsa = Hex(TempLng2)
                    x = Len(Strsa)
                    If x >= 2 Then
                        Strsa = VB.Right(Strsa, 2)
                    ElseIf x < 2 Then
                        Strsa = VB.Right(Strsa, x)
                    End If
                    mStrTXSUM = Strsa

                    mLngTXTime = 0

                    ' For example, batch size 5 with data number 9 and mLngDatanoF 0: -(5 + 9)
                    ' gives F2, so the frame is L19$j05$SF2$%.
                    mStrTXD = "L1" + mStrTXDatano + "$j" + Strsx + "$S" + mStrTXSUM + "$%"
                    If SerialPort1.IsOpen = True Then
                        CommOutput()
                    End If

                ElseIf Val(txtBatchSize.Text) = mLngBatchsize Then
                    Datano = Datano - mLngDatanoF * 16
                    If Datano < 15 Then
                        Datano = Datano + 1
                    ElseIf Datano >= 15 Then
                        Datano = 1
                    End If
                    mStrTXDatano = Hex(Datano)
                    L_CHANGETXD()
                End If
            Case 10, -5
                ' This frame is built whatever the form holds, carries no setting payload, and is
                ' not followed by a data number advance. A fixed &H40 is used as the value term in
                ' the checksum. With data number 10 that gives -(64 + 10) = -74, checksum B6,
                ' frame L1A$@SB6$%.
                Datano = Val("&H" + mStrTXDatano)
                Datano = Datano + mLngDatanoF * 16
                Dim TempLng2 As Double
                TempLng2 = &H40
                TempLng2 = -(TempLng2 + Datano)
                Strsx = Hex(TempLng2)
                x = Len(Strsx)
                If x >= 2 Then
                    Strsx = VB.Right(Strsx, 2)
                ElseIf x < 2 Then
                    Strsx = VB.Right(Strsx, x)
                End If
                mStrTXSUM = Strsx

                mLngTXTime = 0

                mStrTXD = "L1" + mStrTXDatano + "$@S" + mStrTXSUM + "$%"
                If SerialPort1.IsOpen = True Then
                    CommOutput()
                End If
            Case 11, -4
                ' Final step: it sends nothing and does not advance the data number. Each input
                ' that differs from its stored field is copied in, with a status line appended and
                ' mLngChanged set.
                Me.txtStatus.AppendText("...")

                If mStrToolID <> txtToolID.Text Then
                    ' The tool ID is stored as the typed text, so 01 and 1 count as different even
                    ' though both read as the same hex value.
                    mStrToolID = txtToolID.Text


                    Me.txtStatus.AppendText(vbCrLf + mStrToolIDStored) 'Tool ID number was stored.

                    mLngChanged = 1
                End If
                If mDblSetTorque <> txtSetTorque.Text Then
                    mDblSetTorque = txtSetTorque.Text
                    ' The stored torque is shown again with one decimal, so 20 shows 20.0.
                    txtSetTorque.Text = Format(mDblSetTorque, "0.0")


                    Me.txtStatus.AppendText(vbCrLf + mStrTargetTorqueStored)  'Target torque was stored.

                    mLngChanged = 1
                End If
                If mDblAllowed <> Val(txtAllowed.Text) Then
                    mDblAllowed = Val(txtAllowed.Text)

                    Me.txtStatus.AppendText(vbCrLf + mStrTargetTorqueToleranceStored)  'Target torque tolerance was stored.

                    mLngChanged = 1
                End If
                ' The judgement bounds are recomputed on every pass through this step, changed or
                ' not. For example, torque 20 with tolerance 10 gives 18 and 22.
                mDblLowerT = mDblSetTorque * (100 - mDblAllowed) * 0.01
                mDblUpperT = mDblSetTorque * (100 + mDblAllowed) * 0.01
                If mDblSetAngle <> Val(txtSetAngle.Text) Then
                    mDblSetAngle = Val(txtSetAngle.Text)

                    Me.txtStatus.AppendText(vbCrLf + mStrTargetAngleStored)  'Target angle was stored.

                    mLngChanged = 1
                End If
                If mDblAngleAllowed <> Val(txtAngleAllowed.Text) Then
                    mDblAngleAllowed = Val(txtAngleAllowed.Text)

                    Me.txtStatus.AppendText(vbCrLf + mStrTargetAngleTolStored)  'Target angle tolerance was stored.

                    mLngChanged = 1
                End If
                ' For example, angle 360 with tolerance 5 gives 342 and 378.
                mDblLowerA = mDblSetAngle * (100 - mDblAngleAllowed) * 0.01
                mDblUpperA = mDblSetAngle * (100 + mDblAngleAllowed) * 0.01
                ' A single test covers the option word and the four speed and batch values. A
                ' change in any of them re-decodes the option word and re-stores all four values.
                If mStrOption <> mStrNewOption Or mDblRunmin <> txtRunmin.Text Or mDblRunmax <> txtRunmax.Text Or mDblRunstart <> Val(txtRunstart.Text) Or mLngBatchsize <> Val(txtBatchSize.Text) Then

                    'Store option setting
                    mStrOption = mStrNewOption

                    ' An option word that Case 5 never set is Nothing, which VB compares equal to
                    ' "", so it decodes as 0000.
                    If mStrOption = "" Then
                        mStrOption = "0000"
                    End If
                    Dim s1 As String
                    ' Decoding reads four hex digits. The third digit holds bits 4-7: soft start
                    ' in its upper two bits and the test choice in its lower two. Digits 12 to 15,
                    ' with both soft start bits set, also show 0.4sec.
                    s1 = Mid(mStrOption, 3, 1)
                    x = Val("&H" + s1)
                    If x < 4 Then
                        mStrSftstart = "0.2sec"
                        Me.cboSftstart.Text = "0.2sec"
                    ElseIf x < 8 Then
                        mStrSftstart = "0.3sec"
                        Me.cboSftstart.Text = "0.3sec"
                        x = x - 4
                    ElseIf x < 12 Then
                        mStrSftstart = "0.4sec"
                        Me.cboSftstart.Text = "0.4sec"
                        x = x - 8
                    ElseIf x < 16 Then
                        mStrSftstart = "0.4sec"
                        Me.cboSftstart.Text = "0.4sec"
                        x = x - 12
                    End If
                    ' For example, digit 6 gives 0.3sec and leaves 2, which selects Torque
                    ' judge/Angle judge.
                    If x = 0 Then
                        mStrTestsel = "Torque judge/Angle monitor"
                        Me.cboTestsel.Text = "Torque judge/Angle monitor"
                    ElseIf x = 1 Then
                        mStrTestsel = "Torque monitor/Angle judge"
                        Me.cboTestsel.Text = "Torque monitor/Angle judge"
                    ElseIf x = 2 Then
                        mStrTestsel = "Torque judge/Angle judge"
                        Me.cboTestsel.Text = "Torque judge/Angle judge"
                    ElseIf x = 3 Then
                        mStrTestsel = "Torque monitor/Angle monitor"
                        Me.cboTestsel.Text = "Torque monitor/Angle monitor"
                    End If
                    ' The fourth digit is bits 0-3, taken from the top down: 8 is PC connect, 4
                    ' brake, 2 tool lock and 1 AUX. For example, C checks PC connect and brake and
                    ' clears the other two.
                    s1 = Mid(mStrOption, 4, 1)
                    x = Val("&H" + s1)
                    If x >= 8 Then
                        Me.chkPCconnect.Checked = True
                        x = x - 8
                    ElseIf x < 8 Then
                        Me.chkPCconnect.Checked = False

                    End If

                    If x >= 4 Then
                        Me.chkBrake.Checked = True
                        x = x - 4
                    ElseIf x < 4 Then
                        Me.chkBrake.Checked = False
                    End If

                    If x >= 2 Then
                        Me.chkToollock.Checked = True
                        x = x - 2
                    ElseIf x < 2 Then
                        Me.chkToollock.Checked = False
                    End If
                    If x = 1 Then

                        Me.chkAUX.Checked = True
                    ElseIf x = 0 Then
                        Me.chkAUX.Checked = False
                    End If

                    ' The second digit is bits 8-11. Bits 11 and 10 are dropped, 2 sets batch
                    ' count and 1 sets run-down. The first digit is not read.
                    s1 = Mid(mStrOption, 2, 1)
                    x = Val("&H" + s1)
                    If x >= 8 Then
                        x = x - 8
                    ElseIf x < 8 Then
                    End If
                    If x >= 4 Then
                        x = x - 4
                    ElseIf x < 4 Then
                    End If
                    If x >= 2 Then
                        Me.chkBatchCount.Checked = True
                        x = x - 2
                    ElseIf x < 2 Then

                        Me.chkBatchCount.Checked = False
                    End If
                    If x = 1 Then

                        Me.chkRundown.Checked = True
                    ElseIf x = 0 Then
                        Me.chkRundown.Checked = False
                    End If
                    ' The speed texts convert to Double using the current culture, while run start
                    ' and batch size go through Val.
                    mDblRunmin = txtRunmin.Text
                    mDblRunmax = txtRunmax.Text
                    mDblRunstart = Val(txtRunstart.Text)
                    mLngBatchsize = Val(txtBatchSize.Text)


                    Me.txtStatus.AppendText(vbCrLf + mStrOptionSettingStored)  'Option setting was stored.

                    mLngChanged = 1


                End If
                Me.txtStatus.AppendText(vbCrLf + mStrToolSettingDataStored) ' Tool setting data were stored.

                ' Batch size entry is enabled only when PC connect and batch count are both
                ' checked. Otherwise, if the tool ID is not empty, the box is rewritten from the
                ' stored batch size as a whole number.
                If Me.chkPCconnect.Checked = False Then
                    Me.grpBatchSize.Enabled = False
                    Me.chkBatchCount.Enabled = False
                    If Me.txtToolID.Text <> "" Then

                        Me.txtBatchSize.Text = Format(mLngBatchsize, "0")
                    End If
                ElseIf Me.chkPCconnect.Checked = True Then
                    Me.chkBatchCount.Enabled = True
                    If Me.chkBatchCount.Checked = False Then
                        Me.grpBatchSize.Enabled = False
                        If Me.txtToolID.Text <> "" Then

                            Me.txtBatchSize.Text = Format(mLngBatchsize, "0")
                        End If
                    ElseIf Me.chkBatchCount.Checked = True Then
                        Me.grpBatchSize.Enabled = True
                    End If
                End If

                ' Ends the sequence by restoring the normal cursor, enabling the buttons and tabs,
                ' clearing the send buttons' color and stopping tmrRXD.
                Me.Cursor = Cursors.Default
                Me.Cursor = Cursors.Default
                Me.butRXD.Enabled = True
                Me.butCancel.Enabled = True
                Me.TabSS.Enabled = True
                Me.butTXD.BackColor = Color.Transparent
                Me.butTXD2.BackColor = Color.Transparent
                Me.tmrRXD.Enabled = False
        End Select

    End Sub

End Class
