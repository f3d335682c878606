Imports VB = Microsoft.VisualBasic
Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens SerialPort1 on the chosen port pStrTransport. A port that cannot be opened shows the
    ''' COM port error.
    ''' </summary>
    Private Sub L_OpenPort()
        Try
            If SerialPort1.IsOpen Then SerialPort1.Close()
            SerialPort1.PortName = pStrTransport
            SerialPort1.Open()
        Catch ex As Exception
            mMsg = mStrErrCOMPort & vbCr & mStrErrNumber & Err.Number & vbCr & mStrCOMport & pStrTransport & vbCr & mStrIllegalCOMport
            mButton = vbCritical
            mTitle = mStrTitle & "No.311"
            mResponse = MsgBox(mMsg, mButton, mTitle)
        End Try
    End Sub

    ''' <summary>
    ''' Sends "L", the mode digit, the sequence digit, "$", strField and then "S", the checksum and
    ''' "$%". strField is empty for a load request, a tag with its data and "$" for a field, or "@"
    ''' for the store step. The checksum makes lngValue plus the data number 0 modulo 256.
    ''' </summary>
    Private Sub L_SendTXD(ByVal strField As String, ByVal lngValue As Long)
        Dim lngDatano As Long
        Dim strSum As String
        lngDatano = Val("&H" + mStrTXDatano)
        lngDatano = lngDatano + mLngDatanoF * 16
        strSum = Hex(-(lngValue + lngDatano))
        If Len(strSum) >= 2 Then strSum = VB.Right(strSum, 2)
        mStrTXSUM = strSum
        mLngTXTime = 0
        mStrTXD = "L" + Hex(mLngDatanoF) + mStrTXDatano + "$" + strField + "S" + mStrTXSUM + "$%"
        If SerialPort1.IsOpen = True Then
            CommOutput()
        End If
    End Sub

    ''' <summary>
    ''' Sends one field as its tag and lngValue in hex, padded to intDigits digits.
    ''' </summary>
    Private Sub L_SendField(ByVal strTag As String, ByVal lngValue As Long, ByVal intDigits As Integer)
        Dim strData As String
        strData = Hex(lngValue)
        If Len(strData) < intDigits Then strData = New String("0"c, intDigits - Len(strData)) + strData
        L_SendTXD(strTag + strData + "$", lngValue)
    End Sub

    ' Load requests: mode 0 tool setting, 4 receiver, 7 transmitter, 6 Bluetooth search.
    Private Sub L_IDTXD()
        L_SendTXD("", 0)
    End Sub

    Private Sub L_RETXD()
        L_SendTXD("", 0)
    End Sub

    Private Sub L_BTMLOADTXD()
        L_SendTXD("", 0)
    End Sub

    Private Sub L_ToolconnectTXD()
        L_SendTXD("", 0)
    End Sub

    ''' <summary>
    ''' Starts request mode lngMode with the next sequence number, as butRXD_Click starts mode 0.
    ''' </summary>
    Private Sub L_StartMode(ByVal lngMode As Long, ByVal strStatus As String)
        Dim lngDatanoK As Long
        lngDatanoK = Val("&H" & mStrTXDatano)
        If lngDatanoK = 0 Then
            lngDatanoK = 1
        ElseIf lngDatanoK < 15 Then
            lngDatanoK = lngDatanoK + 1
        ElseIf lngDatanoK >= 15 Then
            lngDatanoK = 1
        End If
        mLngDatanoF = lngMode
        mIntDatanosta = lngDatanoK + mLngDatanoF * 16
        mStrTXDatano = Hex(lngDatanoK)
        If Not SerialPort1.IsOpen Then L_OpenPort()
        mLngTXMAXTime = 0
        mLngTXTime = 0
        tmrRXD.Enabled = True
        txtStatus.AppendText(vbCrLf & strStatus)
    End Sub

    ''' <summary>
    ''' Called when the tool setting has loaded: loads the receiver setting (mode 4).
    ''' </summary>
    Private Sub L_RERXD()
        Cursor = Cursors.WaitCursor
        butRXD.Enabled = False
        butCancel.Enabled = False
        TabSS.Enabled = False
        L_StartMode(4, mStrReceiverSettingLoading)
        L_RETXD()
    End Sub

    ''' <summary>
    ''' Called when the receiver setting has loaded: loads the transmitter setting (mode 7).
    ''' </summary>
    Private Sub L_BTMRXD()
        Cursor = Cursors.WaitCursor
        butRXD.Enabled = False
        butCancel.Enabled = False
        TabSS.Enabled = False
        L_StartMode(7, mStrTransmitterSettingLoading)
        L_BTMLOADTXD()
    End Sub

    ''' <summary>
    ''' The receiver option as tmrRXD_Tick reads it: the first digit kept, the second digit 2 for
    ''' receiver batch plus 1 for receiver on.
    ''' </summary>
    Private Function L_ReOption() As Long
        L_ReOption = Val("&H" & VB.Left(mStrReOption & "0", 1)) * 16
        If chkReBatch.Checked = True Then L_ReOption = L_ReOption + 2
        If chkReceiver.Checked = True Then L_ReOption = L_ReOption + 1
    End Function

    ''' <summary>
    ''' Mode 5, one step per acknowledged frame: the receiver option V, the batch size X, the store
    ''' step "@", then the values are kept and mode 8 sends the transmitter setting.
    ''' </summary>
    Private Sub L_CHANGERETXD()
        Dim lngDatano As Long
        lngDatano = Val("&H" + mStrTXDatano)
        lngDatano = lngDatano + mLngDatanoF * 16
        Select Case lngDatano - mIntDatanosta
            Case 0
                L_SendField("V", L_ReOption(), 2)
            Case 1, -14
                L_SendField("X", Val(txtReBatchsize.Text), 2)
            Case 2, -13
                L_SendTXD("@", &H40)
            Case 3, -12
                txtStatus.AppendText("...")
                mStrReOption = Hex(L_ReOption())
                If Len(mStrReOption) < 2 Then mStrReOption = "0" & mStrReOption
                mDblReBatch = Val(txtReBatchsize.Text)
                txtStatus.AppendText(vbCrLf & mStrReceiverOptionStored)
                txtStatus.AppendText(vbCrLf & mStrReceiverSettingStored)
                L_StartMode(8, mStrTransmitterSettingSending)
                L_CHANGEBTMTXD()
        End Select
    End Sub

    ''' <summary>
    ''' Mode 8: the transmitter option Z (second digit 1 for PLC batch), the store step "@", then the
    ''' option is kept and what butRetxd_Click locked is given back.
    ''' </summary>
    Private Sub L_CHANGEBTMTXD()
        Dim lngDatano As Long
        Dim lngOption As Long
        lngDatano = Val("&H" + mStrTXDatano)
        lngDatano = lngDatano + mLngDatanoF * 16
        lngOption = Val("&H" & VB.Left(S_BTOption & "0", 1)) * 16
        If chkPLCBatch.Checked = True Then lngOption = lngOption + 1
        Select Case lngDatano - mIntDatanosta
            Case 0
                L_SendField("Z", lngOption, 2)
            Case 1, -14
                L_SendTXD("@", &H40)
            Case 2, -13
                txtStatus.AppendText("...")
                S_BTOption = Hex(lngOption)
                If Len(S_BTOption) < 2 Then S_BTOption = "0" & S_BTOption
                txtStatus.AppendText(vbCrLf & mStrTransmitterOptionStored)
                txtStatus.AppendText(vbCrLf & mStrTransmitterSettingStored)
                butCancel.Enabled = True
                butRetxd.Enabled = True
                grpReceiver.Enabled = True
                grpTrans.Enabled = True
                Cursor = Cursors.Default
                tmrRXD.Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Sends the tool setting (mode 1), as butFchange_Click sends the factors. A changed tool ID
    ''' is sent only when the user confirms it.
    ''' </summary>
    Private Sub butTXD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTXD.Click, butTXD2.Click
        If mStrToolID <> txtToolID.Text Then
            If MsgBox(mStrChangeToolID, vbYesNo + vbQuestion, mStrTitleE) = MsgBoxResult.No Then Exit Sub
        End If
        Cursor = Cursors.WaitCursor
        butCancel.Enabled = False
        butRXD.Enabled = False
        TabSS.Enabled = False
        L_StartMode(1, mStrToolSetDataSending)
        L_CHANGETXD()
    End Sub

    Private Sub butBackupfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBackupfile.Click
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            txtBackupfile.Text = SaveFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' The tool tabs show their fields only after a Load; until then they ask for one.
    ''' </summary>
    Private Sub TabSS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabSS.SelectedIndexChanged
        If txtToolID.Text = "" And (TabSS.SelectedTab Is TabPage2 Or TabSS.SelectedTab Is TabPage6 Or TabSS.SelectedTab Is TabPage3) Then
            txtStatus.AppendText(vbCrLf & mStrPleaseLoadToolSetting)
        End If
    End Sub

End Class
