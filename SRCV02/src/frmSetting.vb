' Sets up a settings form for a tool, receiver and transmitter link. On load it picks Italian or
' English message texts from the language ID and tests ports COM1 to COM16 to fill the port list.
' It then reads a password and a flag from an ini file and fills the fixed drop-down lists, with
' the saved port choice deciding which tab opens first. Cancel puts the tool-setting controls back
' from the stored values, decoding the option hex digits into check boxes, then resets the port,
' backup file and batch controls, closes the serial port, stops the timer and closes the form.
' While the form is open, the timer started on load keeps the global date string set to the
' current time.
Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Unit text for angles, set on load for the chosen language and added after the blank angle
    ''' limit boxes.
    ''' </summary>
    Dim mStrDeg As String
    Dim mStrCouldNotLoadToolSet As String
    Dim mStr11 As String
    Dim mStrCouldNotLoadReceiverSetting As String
    Dim mStrTransmitterSettingLoading As String

    ''' <summary>
    ''' Every message text is assigned before any control is filled, because later steps use them:
    ''' mStrNone decides the "None" port entry and mStrDeg goes into the angle boxes.
    ''' </summary>
    Public Sub frmSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lngCount%
        Dim strGetPassword$ = ""
        Dim bChk As Boolean
        Dim strFile$
        Dim strPCbatchF$ = ""
        bChk = False

        ' Language ID 1 selects Italian texts; any other value, including zero, falls through to
        ' English.
        If pLanguageID = 1 Then
            mStrPleaseLoadToolSetting = "Caricare impostazione utensile."
            mStrTitleE = "SRCV02 "
            mStrChangeToolID = "Vuole mantenere le nuove ID utensile?"
            mStrDeg = "gradi"
            mStrNone = "Nessuno"
            mStrSearchingBluetooth = "Ricerca connessione Bluetooth."
            mStrBluetoothConnectionSuccess = "Connessione Bluetooth avvenuta con successo."
            mStrBluetoothConnectionFailure = "Connessione Bluetooth fallita."
            mStrToolSettingDataLoading = "Caricamento in corso dati impostazione utensile."
            mStrToolIDwasLoaded = "ID utensile caricato con successo."
            mStrTargetTorqueTolLoaded = "Coppia nominale e tolleranza coppia nominale caricati con successo."
            mStrTargetAngleTolLoaded = "Aangolo nominale e tolleranza angolo nominale  caricati con successo."
            mStrOptionSettingLoaded = "Opzione impostazione caricata con successo."
            mStrCouldNotLoadToolSet = "Impossibile caricare impostazione utensile."
            mStrCheckCommuniStatus = "Prego Controllare lo stato di comunicazione."
            mStrToolSetDataSending = "Invio dati impostazione utensile in corso."
            mStrToolIDStored = "ID utensile memorizzato con successo."
            mStrTargetTorqueStored = "Coppia di serraggio nominale  memorizzata con successo."
            mStrTargetTorqueToleranceStored = "tolleranza coppia nominale  memorizzato con successo."
            mStrTargetAngleStored = "Angolo nominale memorizzato con successo."
            mStrTargetAngleTolStored = "Tolleranza angolo nominale memorizzato con successo."
            mStrOptionSettingStored = "Opzione impostazione memorizzata con successo."
            mStrToolSettingDataStored = "Dati impostazione utensile memorizzati con successo."
            mStrCouldNotSendToolSet = "Impossibile inviare impostazione utensile."

            ' These numbered messages are set to empty strings in both languages.
            mStr11 = ""
            mStrToolFactorSending = "Invio dati fattore utensile in corso."
            mStrToolFactorStored = "Dati fattore utensile memorizzato con successo."
            mStrToolTorqueCalibFacStored = "Fattore di calibrazione memorizzato con successo."
            mStrToolCalibFacInitializing = "Inzializzazione fattore di calibrazione utensile."
            mStrToolCalibFacInitialized = "Inzializzazione fattore di calibrazione."
            mStr20 = ""
            mStr21 = ""
            mStrReceiverSettingLoading = "Caricamento dati di impostazione ricevitore in corso."
            mStrReceiverSettingLoaded = "Caricamento dati di impostazione ricevitore avvenuto con successo."
            mStrCouldNotLoadReceiverSetting = "Impossibile caricare impostazione ricevitore."
            mStr26 = ""
            mStrReceiverSettingSending = "Invio impostazione dati ricevitore in corso."
            mStrReceiverOptionStored = "Memorizzazione opzione impostazione ricevitore avvenuta con successo."
            mStrReceiverSettingStored = "Memorizzazione dati impostazione ricevitore avvenuta con successo."
            mStrCouldNotSendReceiverSetting = "Impossibile inviare impostazione ricevitore."
            mStrTransmitterSettingLoading = "Caricamento dati impostazione trasmettitore in corso."
            mStrTransmitterSettingLoaded = "Caricamento dati impostazione trasmettitore avvenuto con successo."
            mStrCouldNotLoadTransmitterSetting = "Impossibile caricare dati impostazione trasmettitore."
            mStrTransmitterSettingSending = "Invio dati impostazione trasmettitore in corso.."
            mStrTransmitterOptionStored = "Memorizzazione opzione impostazione trasmettitore avvenuta con successo."
            mStrTransmitterSettingStored = "Memorizzazione dati impostazione trasmettitore avvenuta con successo."
            mStrScrewFasteningDataReceiving = "Ricezione dati coppia di serraggio"


            ' Error texts for port failures; mStrErrCOMPort is the same English text in both
            ' branches.
            mStrTitle = "SRCV02  Errore "
            mStrErrCOMPort = "Error set COM Port"
            mStrErrNumber = "Numero Errore = "
            mStrCOMport = "Porta COM = "
            mStrIllegalCOMport = "Informazioni Errore = Porta COM non autorizzato"
        Else
            mStrPleaseLoadToolSetting = "Please load tool setting."
            mStrTitleE = "SRCV02 "
            mStrChangeToolID = "Do you want to change Tool ID?"
            mStrDeg = "deg"
            mStrNone = "None"
            mStrSearchingBluetooth = "Searching Bluetooth connection..."
            mStrBluetoothConnectionSuccess = "Bluetooth connection successful."
            mStrBluetoothConnectionFailure = "Bluetooth connection failure."
            mStrToolSettingDataLoading = "Tool setting data is loading."
            mStrToolIDwasLoaded = "Tool ID was able to be loaded."
            mStrTargetTorqueTolLoaded = "Target torque and target torque tolerance was able to be loaded."
            mStrTargetAngleTolLoaded = "Target angle and target angle tolerance was able to be loaded."
            mStrOptionSettingLoaded = "Option setting was able to be loaded."
            mStrCouldNotLoadToolSet = "Could not load the tool setting."
            mStrCheckCommuniStatus = "Please check the communication status."
            mStrToolSetDataSending = "Tool setting data is sending."
            mStrToolIDStored = "Tool ID was able to be stored."
            mStrTargetTorqueStored = "Target torque was able to be stored."
            mStrTargetTorqueToleranceStored = "Target torque tolerance was able to be stored."
            mStrTargetAngleStored = "Target angle was able to be stored."
            mStrTargetAngleTolStored = "Target angle tolerance was able to be stored."
            mStrOptionSettingStored = "Option setting was able to be stored."
            mStrToolSettingDataStored = "Tool setting data was able to be stored."
            mStrCouldNotSendToolSet = "Could not send the tool setting."
            mStr11 = ""
            mStrToolFactorSending = "Tool Factor data is sending."
            mStrToolFactorStored = "Tool Factor data was able to be stored."
            mStrToolTorqueCalibFacStored = "Tool calibration factor was able to be stored."
            mStrToolCalibFacInitializing = "Tool calibration factor is initializing."
            mStrToolCalibFacInitialized = "Tool calibration factor was able to be initialized."
            mStr20 = ""
            mStr21 = ""
            mStrReceiverSettingLoading = "Receiver setting data is loading.."
            mStrReceiverSettingLoaded = "Receiver setting was able to be loaded."
            mStrCouldNotLoadReceiverSetting = "Could not load the receiver setting."
            mStr26 = ""
            mStrReceiverSettingSending = "Receiver setting data is sending."
            mStrReceiverOptionStored = "Receiver option setting was able to be stored."
            mStrReceiverSettingStored = "Receiver setting data was able to be stored."
            mStrCouldNotSendReceiverSetting = "Could not send the receiver setting."
            mStrTransmitterSettingLoading = "Transmitter setting data is loading.."
            mStrTransmitterSettingLoaded = "Transmitter setting was able to be loaded."
            mStrCouldNotLoadTransmitterSetting = "Could not load the transmitter setting."
            mStrTransmitterSettingSending = "Transmitter setting data is sending."
            mStrTransmitterOptionStored = "Transmitter option was able to be stored."
            mStrTransmitterSettingStored = "Transmitter setting data was able to be stored."
            mStrScrewFasteningDataReceiving = "Screw fastenig data receiving."

            mStrTitle = "SRCV02  Error "
            mStrErrCOMPort = "Error set COM Port"
            mStrErrNumber = "Error Number = "
            mStrCOMport = "COM Port = "
            mStrIllegalCOMport = "Error Information = Illegal COM Port"

        End If

        ' With Resume Next, a port that is missing or busy only sets Err.Number when opened, so
        ' the loop goes on to the next number instead of stopping the load.
        On Error Resume Next
        For lngCount = 1 To 16
            Err.Clear()
            ' The name is built from the counter, so pass 3 tries "COM3"; Err is cleared first so
            ' an earlier failure is not read as this port's result.
            SerialPort1.PortName = "COM" & lngCount
            SerialPort1.Open()
            If Err.Number = 0 Then
                cboCom1.Items.Add("COM" & lngCount)
                ' Each port that opens is added, made the current text and closed at once, so it
                ' is free for later use; the last one that opened stays selected until the saved
                ' value replaces it below.
                cboCom1.Text = "COM" & lngCount
                SerialPort1.Close()
                If pStrTransport = "COM" & lngCount Then
                    bChk = True
                End If
            End If
            Err.Clear()

        Next lngCount

        ' Normal error raising comes back here, so faults in the list setup that follows are no
        ' longer hidden.
        On Error GoTo 0

        ' A saved transport equal to the localized "None" text gets its own list entry, so it can
        ' be selected.
        If pStrTransport = mStrNone Then
            cboCom1.Items.Add(pStrTransport)

            cboCom1.Text = mStrNone
        End If

        ' With no port opened and no "None" entry added, the list would be empty; the literal
        ' "None" is added as the item while the text uses the localized word.
        If cboCom1.Items.Count = 0 Then
            cboCom1.Items.Add("None")

            cboCom1.Text = mStrNone

        End If

        ' Whatever was picked above, the box ends showing the saved transport, even when that port
        ' did not open this time.
        cboCom1.Text = pStrTransport
        txtBackupfile.Text = pStrSavefile
        butBackupfile.BackColor = Color.Transparent

        ' The ini file lives in pCurDir and is read with file number 1: first field the password,
        ' second field a flag.
        strFile = pCurDir & "\px07.ini"
        On Error Resume Next
        FileOpen(1, strFile, OpenMode.Input)
        Input(1, strGetPassword)
        Input(1, strPCbatchF)
        FileClose(1)
        txtNewPassword.Text = strGetPassword
        ' Val of an empty or missing second field is 0, so the save-password box stays as it is
        ' unless a nonzero number was read.
        If Val(strPCbatchF) <> 0 Then
            chkSavePassWord.Checked = True
        End If
        ' Any error raised from the file open down to here, including a missing file, shows "0" as
        ' the password unless one was read.
        If Err.Number <> 0 Then
            If strGetPassword = "" Then txtNewPassword.Text = "0"
            Err.Clear()
        End If

        ButPasswod.BackColor = Color.Transparent
        butApply.BackColor = Color.Transparent
        On Error GoTo 0

        ' The factor and calibration groups start disabled, and the model label and limit boxes
        ' start blank apart from their unit text.
        grpFactor.Enabled = False
        grpTrqCalibFactor.Enabled = False
        lblModel.Text = ""
        txtLow.Text = "   Nm"
        txtUp.Text = "   Nm"
        txtAngleLow.Text = "   " & mStrDeg
        txtAngleUp.Text = "   " & mStrDeg

        ' The four test modes are fixed English texts and are added whatever the language ID.
        cboTestsel.Items.Add("Torque judge/Angle monitor")
        cboTestsel.Items.Add("Torque monitor/Angle judge")
        cboTestsel.Items.Add("Torque judge/Angle judge")
        cboTestsel.Items.Add("Torque monitor/Angle monitor")

        butTXD.BackColor = Color.Transparent
        grpCurToolSetting.Enabled = False
        cboSftstart.Items.Add("0.2sec")
        cboSftstart.Items.Add("0.3sec")
        cboSftstart.Items.Add("0.4sec")

        ' Gear ratios are shown with one decimal, except 110, which is formatted with no decimal;
        ' a single space is added last as an extra entry.
        Dim strHighGearRate = Format(25.6, "0.0")

        cboGear.Items.Add(strHighGearRate)
        strHighGearRate = Format(25.8, "0.0")
        cboGear.Items.Add(strHighGearRate)
        strHighGearRate = Format(38.7, "0.0")
        cboGear.Items.Add(strHighGearRate)
        strHighGearRate = Format(60.2, "0.0")
        cboGear.Items.Add(strHighGearRate)
        strHighGearRate = Format(73.2, "0.0")
        cboGear.Items.Add(strHighGearRate)
        strHighGearRate = Format(110, "0")
        cboGear.Items.Add(strHighGearRate)
        cboGear.Items.Add(" ")

        grpTool2.Enabled = False
        butTXD2.BackColor = Color.Transparent

        grpCurReceiverSet.Enabled = False

        ' Any nonzero PC batch flag checks the box, and the group for the batch size is then
        ' enabled to match; zero unchecks it and disables the group.
        If Not Val(pstrPCbatchF) = 0 Then
            chkPCbatch.Checked = True
        ElseIf Val(pstrPCbatchF) = 0 Then
            chkPCbatch.Checked = False
        End If


        If chkPCbatch.Checked = True Then
            grpPCbatchSize.Enabled = True
        ElseIf chkPCbatch.Checked = False Then
            grpPCbatchSize.Enabled = False
        End If

        txtPCBatch.Text = pstrPCbatchsize
        butApply2.BackColor = Color.Transparent
        ' Yellow on the receive button marks it as the next action; Apply is yellow only when no
        ' transport is set, as below.
        butRXD.BackColor = Color.Yellow
        lblTool.Visible = True
        ' With no transport chosen, the first tab opens so a port can be set and applied;
        ' otherwise the second tab opens.
        If pStrTransport = mStrNone Then
            TabSS.SelectedIndex = 0
            butApply.BackColor = Color.Yellow

        Else
            TabSS.SelectedIndex = 1
        End If

        ' Starts updating pStrDate; Cancel turns it off again before closing.
        tmrDate.Enabled = True

    End Sub

    ''' <summary>
    ''' Any change to the backup option marks Apply yellow as pending, the same mark load uses when
    ''' no transport is set.
    ''' </summary>
    Private Sub chkBackupfile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBackupfile.CheckedChanged
        butApply.BackColor = Color.Yellow

    End Sub


    ''' <summary>
    ''' Wait cursor is shown while controls are reset and restored to default just before the form
    ''' closes.
    ''' </summary>
    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Cursor = Cursors.WaitCursor
        Dim lngOptionSet&
        Dim strOptionSet$

        ' The tool fields are restored from the stored values only when a tool ID is shown; an
        ' empty box leaves the whole tool group as it is.
        If txtToolID.Text <> "" Then
            txtToolID.Text = mStrToolID
            txtAllowed.Text = Format(mDblAllowed, "")
            txtSetTorque.Text = Format(mDblSetTorque, "0.0")
            txtSetAngle.Text = Format(mDblSetAngle, "")
            txtAngleAllowed.Text = Format(mDblAngleAllowed, "")
            cboTestsel.Text = mStrTestsel
            cboSftstart.Text = mStrSftstart
            txtRunmin.Text = Format(mDblRunmin, "0.00")
            ' A value with three whole digits loses its decimals: 123.45 formats to "123.45", the
            ' point is at position 4, so "123" remains; 12.34 keeps "12.34".
            If InStr(1, txtRunmin.Text, ".") = 4 Then
                txtRunmin.Text = Mid(txtRunmin.Text, 1, 3)
            End If

            txtRunmax.Text = Format(mDblRunmax, "0.00")
            If InStr(1, txtRunmax.Text, ".") = 4 Then
                txtRunmax.Text = Mid(txtRunmax.Text, 1, 3)
            End If

            txtRunstart.Text = Format(mDblRunstart, "0")
            txtBatchSize.Text = Format(mLngBatchsize, "0")

            ' An empty option string is treated as "0000", so the Mid calls below always find the
            ' characters they read.
            If mStrOption = "" Then
                mStrOption = "0000"
            End If

            ' The fourth character is one hex digit whose bits 8, 4, 2 and 1 set PC connect,
            ' brake, tool lock and AUX. Example "000B": 11 is at least 8, so PC connect is on and
            ' 3 remains; 3 is under 4, so brake is off; 3 is at least 2, so tool lock is on and 1
            ' remains, so AUX is on.
            strOptionSet = Mid(mStrOption, 4, 1)
            lngOptionSet = Val("&H" & strOptionSet)

            ' Each test subtracts its bit after checking the box, so the next, smaller test sees
            ' only the lower bits.
            If lngOptionSet >= 8 Then
                chkPCconnect.Checked = True
                lngOptionSet = lngOptionSet - 8
            ElseIf lngOptionSet < 8 Then
                chkPCconnect.Checked = False
            End If

            If lngOptionSet >= 4 Then
                chkBrake.Checked = True
                lngOptionSet = lngOptionSet - 4
            ElseIf lngOptionSet < 4 Then
                chkBrake.Checked = False
            End If

            If lngOptionSet >= 2 Then
                chkToollock.Checked = True
                lngOptionSet = lngOptionSet - 2
            ElseIf lngOptionSet < 2 Then
                chkToollock.Checked = False
            End If

            If lngOptionSet = 1 Then
                chkAUX.Checked = True
            ElseIf lngOptionSet = 0 Then
                chkAUX.Checked = False
            End If

            ' The second character is decoded the same way; bits 8 and 4 are removed without
            ' effect, bit 2 sets batch count, and bit 1 sets rundown and enables the run group
            ' with it.
            strOptionSet = Mid(mStrOption, 2, 1)
            lngOptionSet = Val("&H" & strOptionSet)
            If lngOptionSet >= 8 Then
                lngOptionSet = lngOptionSet - 8
            ElseIf lngOptionSet < 8 Then
            End If

            If lngOptionSet >= 4 Then
                lngOptionSet = lngOptionSet - 4
            ElseIf lngOptionSet < 4 Then
            End If

            If lngOptionSet >= 2 Then
                chkBatchCount.Checked = True
                lngOptionSet = lngOptionSet - 2
            ElseIf lngOptionSet < 2 Then
                chkBatchCount.Checked = False
            End If

            If lngOptionSet = 1 Then
                chkRundown.Checked = True
                GrpRun.Enabled = True
            ElseIf lngOptionSet = 0 Then
                chkRundown.Checked = False
                GrpRun.Enabled = False
            End If
            cboTestsel.Enabled = True
            cboSftstart.Enabled = True
        End If

        ' From here on the steps run whether or not a tool ID was shown: the port box is enabled
        ' again and reset to the saved transport.
        cboCom1.Enabled = True
        cboCom1.Text = pStrTransport

        butApply.BackColor = Color.Transparent

        ' The backup file name goes back to the saved value, dropping any unapplied edit.
        txtBackupfile.Text = pStrSavefile
        butApply.BackColor = Color.Transparent


        ' Only the flag values 0 and 1 change the box; any other value leaves it as the user last
        ' set it.
        If Val(pstrPCbatchF) = 0 Then
            chkPCbatch.Checked = False
        ElseIf Val(pstrPCbatchF) = 1 Then
            chkPCbatch.Checked = True
        End If
        txtPCBatch.Text = pstrPCbatchsize

        ' An open port is closed before leaving, so it is not left held by the form.
        If SerialPort1.IsOpen Then
            SerialPort1.Close()
        End If


        ' Stops the date updates before the form closes.
        tmrDate.Enabled = False


        Cursor = Cursors.Default

        Me.Close()

    End Sub

    ''' <summary>
    ''' Keeps pStrDate as an apostrophe followed by the current time in yyyy-MM-dd HH:mm:ss form,
    ''' with a 24-hour clock, refreshed on each tick.
    ''' </summary>
    Private Sub tmrDate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrDate.Tick
        pStrDate = "'" & Format(Now(), "yyyy-MM-dd HH:mm:ss")
    End Sub
End Class
