' Handles the settings form's buttons and input fields. Apply saves the PC-side options to the
' status file. Each tool button advances a rolling send number, tags it with a command flag,
' resets the send timers, enables tmrRXD and hands off to a send routine over SerialPort1. The
' text box handlers check typed numbers as keys arrive and again when the text changes, recompute
' upper and lower limits from a percentage tolerance, and paint the matching send or apply button
' yellow to show that edited values are pending. The send number in mStrTXDatano and the flag in
' mLngDatanoF are shared by all send buttons, so each press continues the sequence left by the
' previous one.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to 1 once a failed save of the status file has been reported, and back to 0 by the next
    ''' successful save. ButApply_Click reads it to decide both whether to show the error box and
    ''' whether to clear the button highlight.
    ''' </summary>
    Private mIntApplyErr As Integer    'Error huddel

    ''' <summary>
    ''' Normalises the form's PC-side inputs into the shared p-variables, then writes them to the
    ''' file named by pStrStatus. Serves both apply buttons.
    ''' </summary>
    Private Sub ButApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butApply.Click, butApply2.Click
        Dim strMsg As String
        Dim strMsg2 As String
        ' Message text is chosen by pLanguageID: 1 selects Italian and any other value selects
        ' English.
        If pLanguageID = 1 Then
            strMsg = "Errore Impostazione Contumacia."
            strMsg2 = "Prego ricominciano SCRV02"
        Else
            strMsg = "Default setting error."
            strMsg2 = "Please restart SRCV02."
        End If
        Cursor = Cursors.WaitCursor
        ' The port is closed before the COM setting from cboCom1 is stored in pStrTransport.
        If SerialPort1.IsOpen Then SerialPort1.Close()
        pStrTransport = cboCom1.Text
        ' An empty backup file name is replaced with the placeholder text, which also drives
        ' pStrChSavefileF to 0 further down.
        If txtBackupfile.Text = "" Then txtBackupfile.Text = "No data recording"
        pStrSavefile = txtBackupfile.Text
        If chkPCbatch.Checked = False Then pstrPCbatchF = "0"
        If chkPCbatch.Checked = True Then pstrPCbatchF = "1"

        ' Batch size is capped at 20 and an empty box becomes 0. For example, "35" is stored as
        ' "20", while "12" passes through unchanged.
        If Val(txtPCBatch.Text) >= 20 Then
            txtPCBatch.Text = "20"
        ElseIf txtPCBatch.Text = "" Then
            txtPCBatch.Text = "0"
        End If
        pstrPCbatchsize = txtPCBatch.Text

        ' From here on, runtime errors are passed over and checked through Err.Number, so a file
        ' that cannot be opened leads to the error box instead of an exception.
        On Error Resume Next
        Err.Clear()
        FileOpen(1, pStrStatus, OpenMode.Output)
        If Err.Number Then
            ' mIntApplyErr makes the error box appear only once per run of failures. A successful
            ' save resets it to 0.
            If mIntApplyErr = 0 Then
                mMsg = strMsg & vbCr & strMsg2
                mButton = vbCritical
                mTitle = mStrTitle & "No.303"
                mResponse = MsgBox(mMsg, mButton, mTitle)
                mIntApplyErr = 1
                Err.Clear()
            End If
        ElseIf Err.Number = 0 Then
            ' The recording flag is 1 only when a real file name was given; both the empty name
            ' and the placeholder give 0.
            If pStrSavefile = "" Or pStrSavefile = "No data recording" Then
                pStrChSavefileF = 0
            Else
                pStrChSavefileF = 1
            End If
            mIntApplyErr = 0                      'Error Reset
            ' The five values are written in this fixed order, so anything that reads pStrStatus
            ' back must expect the same order.
            Write(1, pStrTransport)
            Write(1, pStrSavefile)
            Write(1, pStrChSavefileF)
            Write(1, pstrPCbatchF)
            Write(1, pstrPCbatchsize)
        End If
        ' Runs on both paths; under Resume Next, an error from closing a file number that was
        ' never opened is passed over.
        FileClose(1)
        ' Clearing the highlight shows that the settings now match the saved file, so it stays
        ' after a failed save.
        If mIntApplyErr = 0 Then
            butApply.BackColor = Color.Transparent
            butApply2.BackColor = Color.Transparent
        End If
        On Error GoTo 0
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sends the edited tool factors with command flag 2, locking the cancel button, this button
    ''' and the factor group while the exchange runs. The highlight is cleared once the send has
    ''' been started.
    ''' </summary>
    Private Sub butFchange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butFchange.Click
        Cursor = Cursors.WaitCursor
        butCancel.Enabled = False
        butFchange.Enabled = False
        grpFactor.Enabled = False
        Dim lngDatanoK As Double
        ' The send number is kept as a hex digit in mStrTXDatano and cycles from 1 to 15: "3"
        ' becomes 4, and "F" (15) wraps back to 1.
        lngDatanoK = Val("&H" & mStrTXDatano)
        If lngDatanoK = 0 Then
            lngDatanoK = 1
        ElseIf lngDatanoK < 15 Then
            lngDatanoK = lngDatanoK + 1
        ElseIf lngDatanoK >= 15 Then
            lngDatanoK = 1
        End If
        mLngDatanoF = 2
        ' The status value puts the flag in the high nibble and the send number in the low one.
        ' Send number 4 with flag 2 gives 4 + 2*16 = 36.
        mIntDatanosta = lngDatanoK + mLngDatanoF * 16
        mStrTXDatano = Hex(lngDatanoK)

        If Not SerialPort1.IsOpen Then L_OpenPort()
        ' The timer counters are zeroed and tmrRXD is started before L_CHANGEfactor is called, so
        ' the timer is already running when the send begins.
        mLngTXMAXTime = 0
        mLngTXTime = 0
        tmrRXD.Enabled = True
        txtStatus.AppendText(vbCrLf & mStrToolFactorSending)
        L_CHANGEfactor()
        Cursor = Cursors.Default
        butFchange.BackColor = Color.Transparent
    End Sub
    ''' <summary>
    ''' Asks for confirmation, then loads the default factors 100 and 50 into the boxes and sends
    ''' them with the same flag-2 sequence that the factor buttons use.
    ''' </summary>
    Private Sub butReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butReset.Click
        Dim locStrMsg As String
        If pLanguageID = 1 Then
            locStrMsg = "Vuole inzializzazione fattore di calibrazione utensile?"
            mStrTitleE = "SRCV02 "
        Else
            locStrMsg = "Do you want to initialize the Tool Calibration Factor?"
            mStrTitleE = "SRCV02 "
        End If
        Cursor = Cursors.WaitCursor
        If Not SerialPort1.IsOpen Then L_OpenPort()
        mMsg = locStrMsg
        ' The second button is the default, so No is preselected.
        mButton = vbYesNo + vbExclamation + vbDefaultButton2
        mTitle = mStrTitleE
        mResponse = MsgBox(mMsg, mButton, mTitle)
        ' Declining returns before any control is disabled or any value is changed.
        If mResponse = MsgBoxResult.No Then
            Cursor = Cursors.Default
            Exit Sub
        End If
        butCancel.Enabled = False
        butRXD.Enabled = False
        TabSS.Enabled = False
        ' These assignments fire the TextChanged handlers below. With a tool ID present they pass
        ' the check and highlight butTapply; with no tool ID, those handlers clear the boxes
        ' again.
        txtTfactor.Text = "100"
        txtIfactor.Text = "50"

        Dim lngDatanoK As Double
        lngDatanoK = Val("&H" & mStrTXDatano)
        If lngDatanoK = 0 Then
            lngDatanoK = 1
        ElseIf lngDatanoK < 15 Then
            lngDatanoK = lngDatanoK + 1
        ElseIf lngDatanoK >= 15 Then
            lngDatanoK = 1
        End If
        mLngDatanoF = 2
        mIntDatanosta = lngDatanoK + mLngDatanoF * 16
        mStrTXDatano = Hex(lngDatanoK)

        If Not SerialPort1.IsOpen Then L_OpenPort()
        mLngTXMAXTime = 0
        mLngTXTime = 0
        tmrRXD.Enabled = True
        txtStatus.AppendText(vbCrLf & mStrToolCalibFacInitializing & "..")
        L_CHANGEfactor()
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Requests the tool's setting data with flag 0, so a send number of 4 gives a status value of
    ''' just 4. L_IDTXD performs the send.
    ''' </summary>
    Private Sub butRXD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRXD.Click
        Cursor = Cursors.WaitCursor
        butRXD.Enabled = False
        butCancel.Enabled = False
        TabSS.Enabled = False
        If Not SerialPort1.IsOpen Then L_OpenPort()

        Dim lngDatanoK As Long
        lngDatanoK = Val("&H" & mStrTXDatano)
        If lngDatanoK = 0 Then
            lngDatanoK = 1
        ElseIf lngDatanoK < 15 Then
            lngDatanoK = lngDatanoK + 1
        ElseIf lngDatanoK >= 15 Then
            lngDatanoK = 1
        End If
        mLngDatanoF = 0
        mIntDatanosta = lngDatanoK + mLngDatanoF * 16
        mStrTXDatano = Hex(lngDatanoK)
        If Not SerialPort1.IsOpen Then
            L_OpenPort()
        End If
        mLngTXMAXTime = 0
        mLngTXTime = 0
        tmrRXD.Enabled = True
        txtStatus.AppendText(vbCrLf & mStrToolSettingDataLoading)

        L_IDTXD()
    End Sub
    ''' <summary>
    ''' Same flag-2 factor send as butFchange, except that it opens SerialPort1 directly before
    ''' locking the controls.
    ''' </summary>
    Private Sub butTapply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTapply.Click

        Cursor = Cursors.WaitCursor

        If Not SerialPort1.IsOpen Then SerialPort1.Open()
        butCancel.Enabled = False
        butRXD.Enabled = False
        TabSS.Enabled = False

        ' T31ファクターデータ集合送信処理

        Dim lngDatanoK As Double
        lngDatanoK = Val("&H" & mStrTXDatano)
        If lngDatanoK = 0 Then
            lngDatanoK = 1
        ElseIf lngDatanoK < 15 Then
            lngDatanoK = lngDatanoK + 1
        ElseIf lngDatanoK >= 15 Then
            lngDatanoK = 1
        End If
        mLngDatanoF = 2
        mIntDatanosta = lngDatanoK + mLngDatanoF * 16
        mStrTXDatano = Hex(lngDatanoK)

        If Not SerialPort1.IsOpen Then L_OpenPort()
        mLngTXMAXTime = 0
        mLngTXTime = 0
        tmrRXD.Enabled = True
        txtStatus.AppendText(vbCrLf & mStrToolFactorSending)
        L_CHANGEfactor()
        Cursor = Cursors.Default
    End Sub
    Private Sub frmSetting_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
    End Sub
    Private Sub chkFchange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFchange.Click

    End Sub
    ''' <summary>
    ''' Accepts a factor only when a tool ID is loaded; otherwise the box is emptied. Setting the
    ''' text to "" re-enters this handler, which then stops at the empty-text check.
    ''' </summary>
    Private Sub txtIfactor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIfactor.TextChanged
        If txtToolID.Text = "" Then
            txtIfactor.Text = ""
            Exit Sub
        ElseIf txtIfactor.Text = "" Then
            Exit Sub
        End If
        Dim lngIfactor As Double
        Try
            ' With Option Strict Off, this assignment converts the text to Double and throws on
            ' text that is not a number, which is what rejects bad input here.
            lngIfactor = txtIfactor.Text
        Catch ex As Exception
            txtIfactor.Text = ""
            Exit Sub
        End Try

        butTapply.BackColor = Color.Yellow
    End Sub
    ''' <summary>
    ''' Closes the port and stops tmrDate before a new opening form is shown, so neither keeps
    ''' running behind the closed form.
    ''' </summary>
    Private Sub frmSetting_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If SerialPort1.IsOpen Then SerialPort1.Close()
        tmrDate.Enabled = False

        Dim objFrmOpening As frmOpening
        objFrmOpening = New frmOpening
        objFrmOpening.Show()

    End Sub
    ''' <summary>
    ''' Same checks as txtIfactor_TextChanged, applied to the other factor; a valid number
    ''' highlights butTapply.
    ''' </summary>
    Private Sub txtTfactor_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTfactor.TextChanged
        If txtToolID.Text = "" Then
            txtTfactor.Text = ""
            Exit Sub
        ElseIf txtTfactor.Text = "" Then
            Exit Sub
        End If
        Dim lngTfactor As Double
        Try
            lngTfactor = txtTfactor.Text
        Catch ex As Exception
            txtTfactor.Text = ""
            Exit Sub
        End Try

        butTapply.BackColor = Color.Yellow
    End Sub
    Private Sub chkReBatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReBatch.Click

    End Sub
    Private Sub chkPCconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPCconnect.Click

    End Sub
    ''' <summary>
    ''' Starts a tool search with flag 6, so a send number of 4 gives a status value of 4 + 6*16 =
    ''' 100. L_ToolconnectTXD performs the send.
    ''' </summary>
    Private Sub butToolConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butToolConnect.Click
        Cursor = Cursors.WaitCursor
        TabSS.Enabled = False
        butCancel.Enabled = False
        butRXD.Enabled = False

        ' T31 Toolの探索

        Dim lngDatanoK As Long
        lngDatanoK = Val("&H" & mStrTXDatano)
        If lngDatanoK = 0 Then
            lngDatanoK = 1
        ElseIf lngDatanoK < 15 Then
            lngDatanoK = lngDatanoK + 1
        ElseIf lngDatanoK >= 15 Then
            lngDatanoK = 1
        End If
        mLngDatanoF = 6
        mIntDatanosta = lngDatanoK + mLngDatanoF * 16
        mStrTXDatano = Hex(lngDatanoK)


        If Not SerialPort1.IsOpen Then L_OpenPort()
        mLngTXMAXTime = 0
        mLngTXTime = 0
        tmrRXD.Enabled = True
        txtStatus.AppendText(vbCrLf & mStrSearchingBluetooth)

        L_ToolconnectTXD()
    End Sub
    ''' <summary>
    ''' Recomputes the torque limits from the set torque and the percentage in txtAllowed, but only
    ''' once a tool ID is present.
    ''' </summary>
    Private Sub txtSetTorque_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSetTorque.TextChanged

        If txtToolID.Text = "" Then Exit Sub
        Dim lngSettorque As Double
        Try
            lngSettorque = txtSetTorque.Text
        Catch ex As Exception
            txtSetTorque.Text = ""
            Exit Sub
        End Try

        Dim setTorque As Double
        Dim allowed As Double
        Dim up As Double
        Dim low As Double

        setTorque = txtSetTorque.Text
        allowed = Val(txtAllowed.Text)
        ' For a set torque of 20 and an allowance of 10, the limits are 20*90*0.01 = 18 and
        ' 20*110*0.01 = 22, shown as "18.0Nm" and "22.0Nm".
        low = setTorque * (100 - allowed) * 0.01
        up = setTorque * (100 + allowed) * 0.01

        txtUp.Text = Format(up, "0.0") & "Nm"
        txtLow.Text = Format(low, "0.0") & "Nm"
    End Sub
    ''' <summary>
    ''' Angle counterpart of txtSetTorque_TextChanged, using txtAngleAllowed. The limits are rounded
    ''' to whole units and suffixed with mStrDeg.
    ''' </summary>
    Private Sub txtSetAngle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSetAngle.TextChanged

        If txtToolID.Text = "" Then Exit Sub
        Dim lngSetAngle As Double
        Try
            lngSetAngle = txtSetAngle.Text
        Catch ex As Exception
            txtSetAngle.Text = ""
            Exit Sub
        End Try
        Dim setangle As Double
        Dim allowed As Double
        Dim up As Double
        Dim low As Double

        setangle = Val(txtSetAngle.Text)
        allowed = Val(txtAngleAllowed.Text)
        ' For a set angle of 90 with 10 percent allowed, this gives limits of 81 and 99.
        low = setangle * (100 - allowed) * 0.01
        up = setangle * (100 + allowed) * 0.01
        txtAngleUp.Text = Format(up, "0") & mStrDeg
        txtAngleLow.Text = Format(low, "0") & mStrDeg
    End Sub
    ''' <summary>
    ''' Runs the torque limit calculation again when the percentage changes, so the limits follow
    ''' edits to either box.
    ''' </summary>
    Private Sub txtAllowed_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAllowed.TextChanged
        If txtToolID.Text = "" Then Exit Sub
        ' Declared Long, so the trial conversion accepts only text that fits a Long; text that
        ' fails empties the box.
        Dim lngAllowed As Long
        Try
            lngAllowed = txtAllowed.Text
        Catch ex As Exception
            txtAllowed.Text = ""
            Exit Sub
        End Try

        Dim setTorque As Double
        Dim allowed As Double
        Dim up As Double
        Dim low As Double


        setTorque = Val(txtSetTorque.Text)
        allowed = Val(txtAllowed.Text)
        low = setTorque * (100 - allowed) * 0.01
        up = setTorque * (100 + allowed) * 0.01
        txtUp.Text = Format(up, "0.0") & "Nm"
        txtLow.Text = Format(low, "0.0") & "Nm"
    End Sub
    ''' <summary>
    ''' Any change of test selection marks the tool settings as unsent.
    ''' </summary>
    Private Sub cboTestsel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTestsel.SelectedIndexChanged
        butTXD.BackColor = Color.Yellow
    End Sub
    ''' <summary>
    ''' With batch counting off, the size group is disabled and the box is reset to the stored
    ''' mLngBatchsize, but only when tool data is loaded. Any change marks the run settings for
    ''' sending via butTXD2.
    ''' </summary>
    Private Sub chkBatchCount_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBatchCount.CheckedChanged
        If chkBatchCount.Checked = False Then
            grpBatchSize.Enabled = False
            If txtToolID.Text <> "" Then
                txtBatchSize.Text = VB.Format$(mLngBatchsize, "0")
            End If
        ElseIf chkBatchCount.Checked Then
            grpBatchSize.Enabled = True
        End If
        butTXD2.BackColor = Color.Yellow
    End Sub
    ''' <summary>
    ''' Batch counting depends on the PC connection. Turning the connection off locks both the
    ''' checkbox and the size group; turning it on re-applies whatever state chkBatchCount currently
    ''' has.
    ''' </summary>
    Private Sub chkPCconnect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPCconnect.CheckedChanged
        If chkPCconnect.Checked = False Then
            chkBatchCount.Enabled = False
            grpBatchSize.Enabled = False
            If txtToolID.Text <> "" Then
                txtBatchSize.Text = VB.Format$(mLngBatchsize, "0")
            End If
        ElseIf chkPCconnect.Checked Then
            chkBatchCount.Enabled = True
            '煩雑な関係あり
            If chkBatchCount.Checked = False Then
                grpBatchSize.Enabled = False
                If txtToolID.Text <> "" Then
                    txtBatchSize.Text = VB.Format$(mLngBatchsize, "0")
                End If
            ElseIf chkBatchCount.Checked Then
                grpBatchSize.Enabled = True
            End If
        End If
        butTXD2.BackColor = Color.Yellow
    End Sub
    ''' <summary>
    ''' Filters keys for the set torque by the decimal separator in use. Format$(1.1, "0.0") returns
    ''' "1,1" or "1.1", so its second character tells which separator to accept.
    ''' </summary>
    Private Sub txtSetTorque_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSetTorque.KeyPress
        Dim lngSettorque As Double
        If VB.Mid(VB.Format$(1.1, "0.0"), 2, 1) = "," Then
            If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> "," And e.KeyChar <> vbBack Then
                e.Handled = True
            ElseIf e.KeyChar >= "0" And e.KeyChar <= "9" Or e.KeyChar = "," Then
                Try
                    ' The key is tested by converting the current text with the new character
                    ' appended. For example, "12.5" followed by "." fails the conversion, and the
                    ' key is dropped.
                    lngSettorque = txtSetTorque.Text & e.KeyChar
                Catch ex As Exception
                    e.Handled = True
                    Exit Sub
                End Try
            End If
        ElseIf VB.Mid(VB.Format$(1.1, "0.0"), 2, 1) = "." Then '英語環境
            If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> "." And e.KeyChar <> vbBack Then
                e.Handled = True
            ElseIf e.KeyChar >= "0" And e.KeyChar <= "9" Or e.KeyChar = "." Then
                Try
                    lngSettorque = txtSetTorque.Text & e.KeyChar
                Catch ex As Exception
                    e.Handled = True
                    Exit Sub
                End Try
            End If
        Else
            e.Handled = True
            Exit Sub
        End If
        ' Backspace also reaches this line, so deleting a character marks the tool settings as
        ' changed as well.
        butTXD.BackColor = Color.Yellow
    End Sub
    ''' <summary>
    ''' Allows only digits and backspace for the torque allowance. A digit is kept only if the
    ''' resulting text still converts, and only then is butTXD highlighted.
    ''' </summary>
    Private Sub txtAllowed_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAllowed.KeyPress
        Dim lngAllowed As Double
        If (e.KeyChar < "0" Or e.KeyChar > "9" Or e.KeyChar = ".") And e.KeyChar <> vbBack Then
            e.Handled = True
        ElseIf e.KeyChar >= "0" And e.KeyChar <= "9" Then
            Try
                lngAllowed = txtAllowed.Text & e.KeyChar
            Catch ex As Exception
                e.Handled = True
                Exit Sub
            End Try
            butTXD.BackColor = Color.Yellow
        End If
    End Sub
    ''' <summary>
    ''' Same digit-only filter for the set angle; because the target is a Long, a digit that would
    ''' overflow a Long is refused.
    ''' </summary>
    Private Sub txtSetAngle_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSetAngle.KeyPress
        Dim lngSetAngle As Long
        If (e.KeyChar < "0" Or e.KeyChar > "9" Or e.KeyChar = ".") And e.KeyChar <> vbBack Then
            e.Handled = True
        ElseIf e.KeyChar >= "0" And e.KeyChar <= "9" Then
            Try
                lngSetAngle = txtSetAngle.Text & e.KeyChar
            Catch ex As Exception
                e.Handled = True
                Exit Sub
            End Try
            butTXD.BackColor = Color.Yellow
        End If
    End Sub
    ''' <summary>
    ''' Angle counterpart of txtAllowed_TextChanged, recomputing the angle limits from both angle
    ''' boxes.
    ''' </summary>
    Private Sub txtAngleAllowed_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAngleAllowed.TextChanged
        If txtToolID.Text = "" Then Exit Sub
        Dim lngAngleAllowed As Long
        Try
            lngAngleAllowed = txtAngleAllowed.Text
        Catch ex As Exception
            txtAngleAllowed.Text = ""
            Exit Sub
        End Try


        Dim setangle As Double
        Dim allowed As Double
        Dim up As Double
        Dim low As Double

        setangle = Val(txtSetAngle.Text)
        allowed = Val(txtAngleAllowed.Text)
        low = setangle * (100 - allowed) * 0.01
        up = setangle * (100 + allowed) * 0.01
        txtAngleUp.Text = Format(up, "0") & mStrDeg
        txtAngleLow.Text = Format(low, "0") & mStrDeg
    End Sub
    Private Sub txtAngleAllowed_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAngleAllowed.KeyPress
        Dim lngAngleAllowed As Long
        If (e.KeyChar < "0" Or e.KeyChar > "9" Or e.KeyChar = ".") And e.KeyChar <> vbBack Then
            e.Handled = True
        ElseIf e.KeyChar >= "0" And e.KeyChar <= "9" Then
            Try
                lngAngleAllowed = txtAngleAllowed.Text & e.KeyChar
            Catch ex As Exception
                e.Handled = True
                Exit Sub
            End Try
            butTXD.BackColor = Color.Yellow
        End If
    End Sub
    ''' <summary>
    ''' Any numeric tool ID marks the tool settings as changed, and non-numeric text is cleared. The
    ''' ID also gates the factor, torque, angle and allowance handlers, which do nothing or clear
    ''' their box while the ID is empty.
    ''' </summary>
    Private Sub txtToolID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtToolID.TextChanged
        Dim lngToolID As Double
        Try
            lngToolID = txtToolID.Text
        Catch ex As Exception
            txtToolID.Text = ""
            Exit Sub
        End Try

        butTXD.BackColor = Color.Yellow
    End Sub
    ''' <summary>
    ''' Digit-only filter for the tool ID; converting into a Long means an ID too long for a Long is
    ''' refused.
    ''' </summary>
    Private Sub txtToolID_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtToolID.KeyPress
        Dim lngToolID As Long
        If (e.KeyChar < "0" Or e.KeyChar > "9" Or e.KeyChar = ".") And e.KeyChar <> vbBack Then
            e.Handled = True
        ElseIf e.KeyChar >= "0" And e.KeyChar <= "9" Then
            Try
                lngToolID = txtToolID.Text & e.KeyChar
            Catch ex As Exception
                e.Handled = True
                Exit Sub
            End Try
            butTXD.BackColor = Color.Yellow
        End If
    End Sub
    ''' <summary>
    ''' For the minimum run value, a number marks the run settings for sending via butTXD2, and
    ''' anything else clears the box.
    ''' </summary>
    Private Sub txtRunmin_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRunmin.TextChanged
        Dim lngRunmin As Double
        Try
            lngRunmin = txtRunmin.Text
        Catch ex As Exception
            txtRunmin.Text = ""
            Exit Sub
        End Try
        butTXD2.BackColor = Color.Yellow
    End Sub
    ''' <summary>
    ''' Same separator-aware key filter as txtSetTorque_KeyPress, but the highlight goes to butTXD2.
    ''' </summary>
    Private Sub txtRunmin_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRunmin.KeyPress
        Dim lngRunmin As Double
        If VB.Mid(VB.Format$(1.1, "0.0"), 2, 1) = "," Then
            If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> "," And e.KeyChar <> vbBack Then
                e.Handled = True
            ElseIf e.KeyChar >= "0" And e.KeyChar <= "9" Or e.KeyChar = "," Then
                Try
                    lngRunmin = txtRunmin.Text & e.KeyChar
                Catch ex As Exception
                    e.Handled = True
                    Exit Sub
                End Try
            End If
        ElseIf VB.Mid(VB.Format$(1.1, "0.0"), 2, 1) = "." Then '英語環境
            If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> "." And e.KeyChar <> vbBack Then
                e.Handled = True
            ElseIf e.KeyChar >= "0" And e.KeyChar <= "9" Or e.KeyChar = "." Then
                Try
                    lngRunmin = txtRunmin.Text & e.KeyChar
                Catch ex As Exception
                    e.Handled = True
                    Exit Sub
                End Try
            End If
        Else
            e.Handled = True
            Exit Sub
        End If
        butTXD2.BackColor = Color.Yellow
    End Sub
    ''' <summary>
    ''' Maximum-run counterpart of txtRunmin_TextChanged.
    ''' </summary>
    Private Sub txtRunmax_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRunmax.TextChanged
        Dim lngRunmax As Double
        Try
            lngRunmax = txtRunmax.Text
        Catch ex As Exception
            txtRunmax.Text = ""
            Exit Sub
        End Try
        butTXD2.BackColor = Color.Yellow
    End Sub
End Class
