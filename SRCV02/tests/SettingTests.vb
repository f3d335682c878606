''' <summary>
''' The Setting window as Mode > Setting makes it, talking to the tool's stand-in on COM5.
''' </summary>
Public Class SettingTests
    Implements IDisposable

    ''' <summary>
    ''' Not ReadOnly, because the failing-write test ends this line and makes a new one.
    ''' </summary>
    Private mTool As ToolLine
    Private ReadOnly mForm As frmSetting

    Public Sub New()
        OpeningTests.ResetFiles()
        ' COM5 as the port, no recording and no PC batch. Showing and hiding an opening window
        ' reads this file into the shared values before the Setting window is made.
        File.WriteAllText("DefaultSetting.ini", """COM5"",""No data recording"",""0"",""0"",""0""" & vbCrLf)
        mTool = New ToolLine()
        Dim opening As New frmOpening
        opening.Show()
        opening.Hide()
        mForm = New frmSetting
        mForm.Show()
    End Sub


    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form is only hidden, not closed, so its port is closed here before the tool line and
        ' its link files go away.
        If mForm.SerialPort1.IsOpen Then mForm.SerialPort1.Close()
        mForm.Hide()
        mTool.Dispose()
    End Sub

    ''' <summary>Clears the log, runs the step and waits for the log line that ends it.</summary>
    Private Sub RunUntil(ByVal action As Action, ByVal lastLine As String)
        ' Cleared so that the awaited line, and any Contains checks after it, come from this step
        ' only.
        mForm.txtStatus.Text = ""
        action()
        Assert.True(ToolLine.Wait(Function() mForm.txtStatus.Text.Contains(lastLine)), mForm.txtStatus.Text)
    End Sub

    Private Sub LoadTool()
        RunUntil(Sub() mForm.butRXD.PerformClick(), "Transmitter setting was able to be loaded.")
    End Sub

    <Fact>
    Public Sub LoadFillsEveryFieldFromTheTool()
        Assert.Contains("COM5", mForm.cboCom1.Items.Cast(Of String)())
        LoadTool()
        Assert.Equal("1234", mForm.txtToolID.Text)
        Assert.Equal("20.0", mForm.txtSetTorque.Text)
        Assert.Equal("10", mForm.txtAllowed.Text)
        Assert.Equal("90", mForm.txtSetAngle.Text)
        Assert.Equal("Torque judge/Angle monitor", mForm.cboTestsel.Text)
        Assert.True(mForm.chkBrake.Checked)
        Assert.Equal("38.7", mForm.cboGear.Text)
        Assert.Equal("BFT124R", mForm.lblModel.Text)
        Assert.Equal("24.90", mForm.txtRunmin.Text)
        Assert.Equal("100", mForm.txtTfactor.Text)
        Assert.Equal("12.5", mForm.txtRfactor.Text)
        Assert.True(mForm.chkReceiver.Checked And mForm.chkReBatch.Checked)
        Assert.Equal("5", mForm.txtReBatchsize.Text)
        Assert.True(mForm.chkPLCBatch.Checked)
    End Sub

    <Fact>
    Public Sub SentOptionsComeBackOnTheNextLoad()
        LoadTool()
        mForm.TabSS.SelectedTab = mForm.TabPage6
        mForm.cboSftstart.Text = "0.3sec"
        mForm.chkPCconnect.Checked = True
        mForm.chkBatchCount.Checked = True
        mForm.txtBatchSize.Text = "12"
        RunUntil(Sub() mForm.butTXD2.PerformClick(), "Tool setting data was able to be stored.")
        Assert.Contains("Option setting was able to be stored.", mForm.txtStatus.Text)
        LoadTool()
        Assert.Equal("0.3sec", mForm.cboSftstart.Text)
        ' The brake box was ticked by the first load and is not touched here. It must still be
        ' ticked after the options send.
        Assert.True(mForm.chkPCconnect.Checked And mForm.chkBatchCount.Checked And mForm.chkBrake.Checked)
        Assert.Equal("12", mForm.txtBatchSize.Text)
    End Sub

    <Fact>
    Public Sub AChangedFactorAndTheCalibrationResetComeBackOnTheNextLoad()
        LoadTool()
        mForm.TabSS.SelectedTab = mForm.TabPage3
        ' Factors are only sent with chkFchange ticked. butFchange stores the gear factor here,
        ' and butTapply stores the tool factor below.
        mForm.chkFchange.Checked = True
        mForm.txtGfactor.Text = "90"
        RunUntil(Sub() mForm.butFchange.PerformClick(), "Tool Factor data was able to be stored.")
        mForm.txtTfactor.Text = "120"
        RunUntil(Sub() mForm.butTapply.PerformClick(), "Tool Factor data was able to be stored.")
        LoadTool()
        Assert.Equal("90", mForm.txtGfactor.Text)
        Assert.Equal("120", mForm.txtTfactor.Text)

        mForm.TabSS.SelectedTab = mForm.TabPage3
        ' The reset asks for confirmation in a modal box, which the timer armed before the click
        ' answers with Yes. Afterwards the two factors load back as 100 and 50.
        ToolLine.AnswerDialog(Sub(box) box.DialogResult = DialogResult.Yes)
        RunUntil(Sub() mForm.butReset.PerformClick(), "Tool Factor data was able to be stored.")
        LoadTool()
        Assert.Equal("100", mForm.txtTfactor.Text)
        Assert.Equal("50", mForm.txtIfactor.Text)
    End Sub

    <Fact>
    Public Sub ASentTorqueComesBackOnTheNextLoadAndEmptyTorqueAndSpeedBoxesAreSentAsZero()
        LoadTool()
        mForm.TabSS.SelectedTab = mForm.TabPage2
        mForm.txtSetTorque.Text = "25.5"
        RunUntil(Sub() mForm.butTXD.PerformClick(), "Tool setting data was able to be stored.")
        Assert.Contains("Target torque was able to be stored.", mForm.txtStatus.Text)
        ' Overwritten before the load, so the 25.5 shown afterwards must come from the tool.
        mForm.txtSetTorque.Text = "1"
        LoadTool()
        Assert.Equal("25.5", mForm.txtSetTorque.Text)

        mForm.TabSS.SelectedTab = mForm.TabPage2
        ' An empty torque box, and empty txtRunmin and txtRunmax boxes on TabPage6, are sent as
        ' zero and load back as "0.0", "0.00" and "0.00".
        mForm.txtSetTorque.Text = ""
        RunUntil(Sub() mForm.butTXD.PerformClick(), "Tool setting data was able to be stored.")
        mForm.TabSS.SelectedTab = mForm.TabPage6
        mForm.txtRunmin.Text = ""
        mForm.txtRunmax.Text = ""
        RunUntil(Sub() mForm.butTXD2.PerformClick(), "Tool setting data was able to be stored.")
        LoadTool()
        Assert.Equal({"0.0", "0.00", "0.00"}, {mForm.txtSetTorque.Text, mForm.txtRunmin.Text, mForm.txtRunmax.Text})
    End Sub

    <Fact>
    Public Sub AnEmptyRotationFactorIsSentAsItsLeastAndEachStoredFactorIsLoggedOnce()
        ' Counts a phrase in the log as the number of pieces Split makes minus one; for example,
        ' two occurrences give three pieces.
        Dim count = Function(text As String) Split(mForm.txtStatus.Text, text).Length - 1
        LoadTool()
        mForm.TabSS.SelectedTab = mForm.TabPage3
        mForm.chkFchange.Checked = True
        mForm.txtRfactor.Text = ""
        RunUntil(Sub() mForm.butFchange.PerformClick(), "Tool Factor data was able to be stored.")
        ' The empty rotation factor box is filled with 1.5, its least value.
        Assert.Equal("1.5", mForm.txtRfactor.Text)
        Assert.Equal({1, 1}, {count("Tool Factor data is sending."), count("Motor number of turns was able to be stored.")})
        mForm.txtTfactor.Text = "120"
        mForm.txtIfactor.Text = "60"
        RunUntil(Sub() mForm.butTapply.PerformClick(), "Tool Factor data was able to be stored.")
        ' Two factors changed in one apply give a single sending line but one stored line for each
        ' factor.
        Assert.Equal({1, 2}, {count("Tool Factor data is sending."), count("Tool calibration factor was able to be stored.")})
    End Sub

    <Fact>
    Public Sub AWriteThatFailsIsSentAgainOnceThePortReopens()
        LoadTool()
        Dim loadLog As String = mForm.txtStatus.Text
        ' Ending the line and making a new one replaces the COM5 link. The form's already open
        ' port is left on the old line, so the next load's write fails.
        mTool.Dispose()
        mTool = New ToolLine()
        ' The program then asks in a modal box. Yes, given on a 50 ms timer, makes it reopen the
        ' port and send again.
        ToolLine.AnswerDialog(Sub(box) box.DialogResult = DialogResult.Yes, 50)
        LoadTool()
        ' The log of the retried load must match the log of the clean load above word for word.
        Assert.Equal(loadLog, mForm.txtStatus.Text)
    End Sub

    <Fact>
    Public Sub ThePasswordFileGivesThePasswordAndTicksTheBoxOnlyForASavedOne()
        ' Both a two-field and a one-field password file give the password "5", and neither ticks
        ' the save box.
        For Each content As String In {"""5"",""0""", """5"""}
            File.WriteAllText("px07.ini", content & vbCrLf)
            Dim form As New frmSetting
            form.Show()
            Assert.Equal("5", form.txtNewPassword.Text)
            Assert.False(form.chkSavePassWord.Checked)
            form.Hide()
        Next
    End Sub

    <Fact>
    Public Sub TheReceiverAndTransmitterSettingsAreSentAndComeBack()
        LoadTool()
        mForm.TabSS.SelectedTab = mForm.TabPage4
        mForm.chkReceiver.Checked = False
        mForm.chkPLCBatch.Checked = False
        ' butRetxd sends the receiver and the transmitter settings, logs a stored line for each,
        ' and enables its buttons again when done.
        RunUntil(Sub() mForm.butRetxd.PerformClick(), "Transmitter setting data was able to be stored.")
        Assert.Contains("Receiver setting data was able to be stored.", mForm.txtStatus.Text)
        Assert.True(mForm.butRetxd.Enabled And mForm.butCancel.Enabled)
        LoadTool()
        Assert.False(mForm.chkReceiver.Checked)
        ' chkReBatch was not changed and keeps the value from the first load.
        Assert.True(mForm.chkReBatch.Checked)
        Assert.False(mForm.chkPLCBatch.Checked)
    End Sub

    <Fact>
    Public Sub ToolConnectReportsTheConnection()
        mForm.TabSS.SelectedTab = mForm.TabPage1
        RunUntil(Sub() mForm.butToolConnect.PerformClick(), "Bluetooth connection successful.")
        Assert.True(mForm.butRXD.Enabled)
    End Sub

    <Fact>
    Public Sub ApplyWritesThePortAndThePCBatchToTheSettingsFile()
        mForm.TabSS.SelectedTab = mForm.TabPage5
        ' Apply on TabPage5 writes the port and the PC batch into the settings file. The recording
        ' fields stay as the constructor wrote them.
        mForm.chkPCbatch.Checked = True
        mForm.txtPCBatch.Text = "25"
        mForm.butApply2.PerformClick()
        Assert.Equal("""COM5"",""No data recording"",""0"",""1"",""20"",", File.ReadAllText("DefaultSetting.ini").Trim())
    End Sub

    <Fact>
    Public Sub ANewPasswordIsAskedAtTheNextModeSetting()
        mForm.TabSS.SelectedTab = mForm.TabPage1
        ' The new password is saved at once, and the next Setting menu on an opening window asks
        ' for it.
        mForm.txtNewPassword.Text = "4321"
        mForm.ButPasswod.PerformClick()
        Dim opening As New frmOpening
        opening.Show()
        Dim tries As New List(Of String)
        ' Declared before it is assigned so the lambda can re-arm itself. The first try, "0", is
        ' refused and the password window comes back modally, so the next answer must be armed
        ' before clicking OK.
        Dim answer As Action(Of Form) = Nothing
        answer = Sub(pass)
                     Dim dialog As frmPass = CType(pass, frmPass)
                     tries.Add(dialog.lblNote.Text)
                     dialog.txtPassword.Text = If(tries.Count = 1, "0", "4321")
                     If tries.Count = 1 Then ToolLine.AnswerDialog(answer)
                     dialog.Button1.PerformClick()
                 End Sub
        ToolLine.AnswerDialog(answer)
        opening.MenuSetting.PerformClick()
        ' The note is empty on the first try and shows the error on the second.
        Assert.Equal({"", "Password Error"}, tries)
        Assert.False(opening.Visible)
        Dim setting As frmSetting = Application.OpenForms.OfType(Of frmSetting)().Last()
        Assert.True(setting.Visible)
        setting.Hide()
    End Sub

    <Fact>
    Public Sub CancelReturnsToTheOpeningWindow()
        mForm.butCancel.PerformClick()
        Assert.False(mForm.Visible)
        Assert.Contains(Application.OpenForms.Cast(Of Form)(), Function(f) TypeOf f Is frmOpening And f.Visible)
        ' Every opening window is hidden so none stays visible for later tests' lookups.
        For Each f As Form In Application.OpenForms.OfType(Of frmOpening)().ToList()
            f.Hide()
        Next
    End Sub
End Class

Public Class SettingWithoutToolTests
    Implements IDisposable

    Private ReadOnly mTool As New ToolLine(withTool:=False)

    Public Sub Dispose() Implements IDisposable.Dispose
        mTool.Dispose()
    End Sub

    <Fact>
    Public Sub ALoadThatTheToolDoesNotAnswerEndsInTheTimeoutMessage()
        OpeningTests.ResetFiles()
        File.WriteAllText("DefaultSetting.ini", """COM5"",""No data recording"",""0"",""0"",""0""" & vbCrLf)
        Dim opening As New frmOpening
        opening.Show()
        opening.Hide()
        Dim form As New frmSetting
        form.Show()
        form.butRXD.PerformClick()
        ' Within the 15 s wait, the load must give up with the timeout message and enable its
        ' buttons again.
        Assert.True(ToolLine.Wait(Function() form.txtStatus.Text.Contains("Could not load the tool setting.")))
        Assert.True(form.butRXD.Enabled And form.butCancel.Enabled)
        ' The form is only hidden, so its port is closed here; Dispose ends only the tool line.
        form.SerialPort1.Close()
        form.Hide()
    End Sub
End Class
