Partial Class frmSetting
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetting))
        Me.butCancel = New System.Windows.Forms.Button()
        Me.tmrDate = New System.Windows.Forms.Timer(Me.components)
        Me.tmrRXD = New System.Windows.Forms.Timer(Me.components)
        Me.lblSelectComport = New System.Windows.Forms.Label()
        Me.GrpPCSetting = New System.Windows.Forms.GroupBox()
        Me.butApply = New System.Windows.Forms.Button()
        Me.grpReport = New System.Windows.Forms.GroupBox()
        Me.butBackupfile = New System.Windows.Forms.Button()
        Me.txtBackupfile = New System.Windows.Forms.TextBox()
        Me.cboCom1 = New System.Windows.Forms.ComboBox()
        Me.chkBackupfile = New System.Windows.Forms.CheckBox()
        Me.TabSS = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Grppass = New System.Windows.Forms.GroupBox()
        Me.chkSavePassWord = New System.Windows.Forms.CheckBox()
        Me.lblpass = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtNewPassword = New System.Windows.Forms.TextBox()
        Me.ButPasswod = New System.Windows.Forms.Button()
        Me.grpToolConnect = New System.Windows.Forms.GroupBox()
        Me.butToolConnect = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.grpCurToolSetting = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblgToolSet10 = New System.Windows.Forms.Label()
        Me.lblgToolSet11 = New System.Windows.Forms.Label()
        Me.lblgToolSet9 = New System.Windows.Forms.Label()
        Me.txtAngleUp = New System.Windows.Forms.TextBox()
        Me.txtAngleLow = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblgToolSet4 = New System.Windows.Forms.Label()
        Me.lblgToolSet2 = New System.Windows.Forms.Label()
        Me.lblgToolSet3 = New System.Windows.Forms.Label()
        Me.txtLow = New System.Windows.Forms.TextBox()
        Me.txtUp = New System.Windows.Forms.TextBox()
        Me.grpToolID = New System.Windows.Forms.GroupBox()
        Me.txtToolID = New System.Windows.Forms.TextBox()
        Me.lblgToolSet16 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.cboTestsel = New System.Windows.Forms.ComboBox()
        Me.lblgToolSet17 = New System.Windows.Forms.Label()
        Me.lblgToolSet15 = New System.Windows.Forms.Label()
        Me.txtAngleAllowed = New System.Windows.Forms.TextBox()
        Me.txtSetAngle = New System.Windows.Forms.TextBox()
        Me.txtAllowed = New System.Windows.Forms.TextBox()
        Me.txtSetTorque = New System.Windows.Forms.TextBox()
        Me.chkToolID = New System.Windows.Forms.CheckBox()
        Me.lblgToolSet13 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblgToolSet14 = New System.Windows.Forms.Label()
        Me.lblgToolSet12 = New System.Windows.Forms.Label()
        Me.lblgToolSet8 = New System.Windows.Forms.Label()
        Me.lblgToolSet6 = New System.Windows.Forms.Label()
        Me.lblgToolSet7 = New System.Windows.Forms.Label()
        Me.lblgToolSet5 = New System.Windows.Forms.Label()
        Me.lblModel = New System.Windows.Forms.Label()
        Me.lblgToolSet1 = New System.Windows.Forms.Label()
        Me.butTXD = New System.Windows.Forms.Button()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.grpTool2 = New System.Windows.Forms.GroupBox()
        Me.butTXD2 = New System.Windows.Forms.Button()
        Me.lblgToolSet18 = New System.Windows.Forms.Label()
        Me.cboSftstart = New System.Windows.Forms.ComboBox()
        Me.chkBrake = New System.Windows.Forms.CheckBox()
        Me.chkToollock = New System.Windows.Forms.CheckBox()
        Me.chkAUX = New System.Windows.Forms.CheckBox()
        Me.chkRundown = New System.Windows.Forms.CheckBox()
        Me.GrpRun = New System.Windows.Forms.GroupBox()
        Me.lblRun6 = New System.Windows.Forms.Label()
        Me.txtRunstart = New System.Windows.Forms.TextBox()
        Me.txtRunmax = New System.Windows.Forms.TextBox()
        Me.lblRun4 = New System.Windows.Forms.Label()
        Me.lblRun2 = New System.Windows.Forms.Label()
        Me.lblRun5 = New System.Windows.Forms.Label()
        Me.lblRun3 = New System.Windows.Forms.Label()
        Me.lblRun1 = New System.Windows.Forms.Label()
        Me.txtRunmin = New System.Windows.Forms.TextBox()
        Me.chkBatchCount = New System.Windows.Forms.CheckBox()
        Me.chkPCconnect = New System.Windows.Forms.CheckBox()
        Me.grpBatchSize = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblbatchsize1 = New System.Windows.Forms.Label()
        Me.txtBatchSize = New System.Windows.Forms.TextBox()
        Me.lblbatchsize0 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.grpTrqCalibFactor = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.butTapply = New System.Windows.Forms.Button()
        Me.lblTorqueFactor = New System.Windows.Forms.Label()
        Me.txtIfactor = New System.Windows.Forms.TextBox()
        Me.lblAngleFactor = New System.Windows.Forms.Label()
        Me.txtTfactor = New System.Windows.Forms.TextBox()
        Me.butReset = New System.Windows.Forms.Button()
        Me.grpFactor = New System.Windows.Forms.GroupBox()
        Me.butFchange = New System.Windows.Forms.Button()
        Me.lblGFactor7 = New System.Windows.Forms.Label()
        Me.txtDfactor = New System.Windows.Forms.TextBox()
        Me.txtJfactor = New System.Windows.Forms.TextBox()
        Me.txtCfactor = New System.Windows.Forms.TextBox()
        Me.txtAfactor = New System.Windows.Forms.TextBox()
        Me.cboGear = New System.Windows.Forms.ComboBox()
        Me.lblGFactor3 = New System.Windows.Forms.Label()
        Me.lblGFactor6 = New System.Windows.Forms.Label()
        Me.txtGfactor = New System.Windows.Forms.TextBox()
        Me.lblGFactor4 = New System.Windows.Forms.Label()
        Me.lblGFactor5 = New System.Windows.Forms.Label()
        Me.lblGFactor2 = New System.Windows.Forms.Label()
        Me.lblGFactor1 = New System.Windows.Forms.Label()
        Me.txtRfactor = New System.Windows.Forms.TextBox()
        Me.chkFchange = New System.Windows.Forms.CheckBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.grpCurReceiverSet = New System.Windows.Forms.GroupBox()
        Me.grpTrans = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkPLCBatch = New System.Windows.Forms.CheckBox()
        Me.grpReceiver = New System.Windows.Forms.GroupBox()
        Me.chkReBatch = New System.Windows.Forms.CheckBox()
        Me.chkReceiver = New System.Windows.Forms.CheckBox()
        Me.grpReBatch = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblRebatchsize0 = New System.Windows.Forms.Label()
        Me.txtReBatchsize = New System.Windows.Forms.TextBox()
        Me.lblRebatchsize1 = New System.Windows.Forms.Label()
        Me.butRetxd = New System.Windows.Forms.Button()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.grpPCbatch = New System.Windows.Forms.GroupBox()
        Me.chkPCbatch = New System.Windows.Forms.CheckBox()
        Me.grpPCbatchSize = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtPCBatch = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.butApply2 = New System.Windows.Forms.Button()
        Me.lblTool = New System.Windows.Forms.Label()
        Me.txtStatus = New System.Windows.Forms.TextBox()
        Me.butRXD = New System.Windows.Forms.Button()
        Me.lblPCbatchsize1 = New System.Windows.Forms.Label()
        Me.lblPCBatchsize = New System.Windows.Forms.Label()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.GrpPCSetting.SuspendLayout()
        Me.grpReport.SuspendLayout()
        Me.TabSS.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Grppass.SuspendLayout()
        Me.grpToolConnect.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.grpCurToolSetting.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpToolID.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.grpTool2.SuspendLayout()
        Me.GrpRun.SuspendLayout()
        Me.grpBatchSize.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.grpTrqCalibFactor.SuspendLayout()
        Me.grpFactor.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.grpCurReceiverSet.SuspendLayout()
        Me.grpTrans.SuspendLayout()
        Me.grpReceiver.SuspendLayout()
        Me.grpReBatch.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.grpPCbatch.SuspendLayout()
        Me.grpPCbatchSize.SuspendLayout()
        Me.SuspendLayout()
        '
        'butCancel
        '
        Me.butCancel.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.butCancel, "butCancel")
        Me.butCancel.Name = "butCancel"
        Me.butCancel.UseVisualStyleBackColor = False
        '
        'tmrDate
        '
        Me.tmrDate.Interval = 300
        '
        'lblSelectComport
        '
        resources.ApplyResources(Me.lblSelectComport, "lblSelectComport")
        Me.lblSelectComport.Name = "lblSelectComport"
        '
        'GrpPCSetting
        '
        Me.GrpPCSetting.Controls.Add(Me.butApply)
        Me.GrpPCSetting.Controls.Add(Me.grpReport)
        Me.GrpPCSetting.Controls.Add(Me.cboCom1)
        Me.GrpPCSetting.Controls.Add(Me.lblSelectComport)
        Me.GrpPCSetting.Controls.Add(Me.chkBackupfile)
        resources.ApplyResources(Me.GrpPCSetting, "GrpPCSetting")
        Me.GrpPCSetting.Name = "GrpPCSetting"
        Me.GrpPCSetting.TabStop = False
        '
        'butApply
        '
        resources.ApplyResources(Me.butApply, "butApply")
        Me.butApply.Name = "butApply"
        '
        'grpReport
        '
        Me.grpReport.Controls.Add(Me.butBackupfile)
        Me.grpReport.Controls.Add(Me.txtBackupfile)
        resources.ApplyResources(Me.grpReport, "grpReport")
        Me.grpReport.Name = "grpReport"
        Me.grpReport.TabStop = False
        '
        'butBackupfile
        '
        resources.ApplyResources(Me.butBackupfile, "butBackupfile")
        Me.butBackupfile.Name = "butBackupfile"
        '
        'txtBackupfile
        '
        resources.ApplyResources(Me.txtBackupfile, "txtBackupfile")
        Me.txtBackupfile.Name = "txtBackupfile"
        Me.txtBackupfile.ReadOnly = True
        Me.txtBackupfile.TabStop = False
        '
        'cboCom1
        '
        Me.cboCom1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboCom1, "cboCom1")
        Me.cboCom1.Name = "cboCom1"
        '
        'chkBackupfile
        '
        Me.chkBackupfile.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.chkBackupfile, "chkBackupfile")
        Me.chkBackupfile.ForeColor = System.Drawing.Color.Blue
        Me.chkBackupfile.Name = "chkBackupfile"
        Me.chkBackupfile.TabStop = False
        Me.chkBackupfile.UseVisualStyleBackColor = False
        '
        'TabSS
        '
        Me.TabSS.Controls.Add(Me.TabPage1)
        Me.TabSS.Controls.Add(Me.TabPage2)
        Me.TabSS.Controls.Add(Me.TabPage6)
        Me.TabSS.Controls.Add(Me.TabPage3)
        Me.TabSS.Controls.Add(Me.TabPage4)
        Me.TabSS.Controls.Add(Me.TabPage5)
        resources.ApplyResources(Me.TabSS, "TabSS")
        Me.TabSS.Name = "TabSS"
        Me.TabSS.SelectedIndex = 0
        Me.TabSS.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Grppass)
        Me.TabPage1.Controls.Add(Me.grpToolConnect)
        Me.TabPage1.Controls.Add(Me.GrpPCSetting)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        '
        'Grppass
        '
        Me.Grppass.Controls.Add(Me.chkSavePassWord)
        Me.Grppass.Controls.Add(Me.lblpass)
        Me.Grppass.Controls.Add(Me.Label1)
        Me.Grppass.Controls.Add(Me.txtNewPassword)
        Me.Grppass.Controls.Add(Me.ButPasswod)
        resources.ApplyResources(Me.Grppass, "Grppass")
        Me.Grppass.Name = "Grppass"
        Me.Grppass.TabStop = False
        '
        'chkSavePassWord
        '
        resources.ApplyResources(Me.chkSavePassWord, "chkSavePassWord")
        Me.chkSavePassWord.Name = "chkSavePassWord"
        '
        'lblpass
        '
        Me.lblpass.ForeColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.lblpass, "lblpass")
        Me.lblpass.Name = "lblpass"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Name = "Label1"
        '
        'txtNewPassword
        '
        resources.ApplyResources(Me.txtNewPassword, "txtNewPassword")
        Me.txtNewPassword.Name = "txtNewPassword"
        '
        'ButPasswod
        '
        Me.ButPasswod.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ButPasswod, "ButPasswod")
        Me.ButPasswod.Name = "ButPasswod"
        Me.ButPasswod.UseVisualStyleBackColor = False
        '
        'grpToolConnect
        '
        Me.grpToolConnect.Controls.Add(Me.butToolConnect)
        resources.ApplyResources(Me.grpToolConnect, "grpToolConnect")
        Me.grpToolConnect.Name = "grpToolConnect"
        Me.grpToolConnect.TabStop = False
        '
        'butToolConnect
        '
        Me.butToolConnect.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.butToolConnect, "butToolConnect")
        Me.butToolConnect.Name = "butToolConnect"
        Me.butToolConnect.UseVisualStyleBackColor = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.grpCurToolSetting)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        '
        'grpCurToolSetting
        '
        Me.grpCurToolSetting.BackColor = System.Drawing.Color.Transparent
        Me.grpCurToolSetting.Controls.Add(Me.GroupBox2)
        Me.grpCurToolSetting.Controls.Add(Me.GroupBox1)
        Me.grpCurToolSetting.Controls.Add(Me.grpToolID)
        Me.grpCurToolSetting.Controls.Add(Me.Label35)
        Me.grpCurToolSetting.Controls.Add(Me.cboTestsel)
        Me.grpCurToolSetting.Controls.Add(Me.lblgToolSet17)
        Me.grpCurToolSetting.Controls.Add(Me.lblgToolSet15)
        Me.grpCurToolSetting.Controls.Add(Me.txtAngleAllowed)
        Me.grpCurToolSetting.Controls.Add(Me.txtSetAngle)
        Me.grpCurToolSetting.Controls.Add(Me.txtAllowed)
        Me.grpCurToolSetting.Controls.Add(Me.txtSetTorque)
        Me.grpCurToolSetting.Controls.Add(Me.chkToolID)
        Me.grpCurToolSetting.Controls.Add(Me.lblgToolSet13)
        Me.grpCurToolSetting.Controls.Add(Me.Label17)
        Me.grpCurToolSetting.Controls.Add(Me.lblgToolSet14)
        Me.grpCurToolSetting.Controls.Add(Me.lblgToolSet12)
        Me.grpCurToolSetting.Controls.Add(Me.lblgToolSet8)
        Me.grpCurToolSetting.Controls.Add(Me.lblgToolSet6)
        Me.grpCurToolSetting.Controls.Add(Me.lblgToolSet7)
        Me.grpCurToolSetting.Controls.Add(Me.lblgToolSet5)
        Me.grpCurToolSetting.Controls.Add(Me.lblModel)
        Me.grpCurToolSetting.Controls.Add(Me.lblgToolSet1)
        Me.grpCurToolSetting.Controls.Add(Me.butTXD)
        resources.ApplyResources(Me.grpCurToolSetting, "grpCurToolSetting")
        Me.grpCurToolSetting.Name = "grpCurToolSetting"
        Me.grpCurToolSetting.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblgToolSet10)
        Me.GroupBox2.Controls.Add(Me.lblgToolSet11)
        Me.GroupBox2.Controls.Add(Me.lblgToolSet9)
        Me.GroupBox2.Controls.Add(Me.txtAngleUp)
        Me.GroupBox2.Controls.Add(Me.txtAngleLow)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'lblgToolSet10
        '
        resources.ApplyResources(Me.lblgToolSet10, "lblgToolSet10")
        Me.lblgToolSet10.Name = "lblgToolSet10"
        '
        'lblgToolSet11
        '
        resources.ApplyResources(Me.lblgToolSet11, "lblgToolSet11")
        Me.lblgToolSet11.Name = "lblgToolSet11"
        '
        'lblgToolSet9
        '
        resources.ApplyResources(Me.lblgToolSet9, "lblgToolSet9")
        Me.lblgToolSet9.Name = "lblgToolSet9"
        '
        'txtAngleUp
        '
        Me.txtAngleUp.BackColor = System.Drawing.SystemColors.Control
        Me.txtAngleUp.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.txtAngleUp, "txtAngleUp")
        Me.txtAngleUp.Name = "txtAngleUp"
        Me.txtAngleUp.ReadOnly = True
        Me.txtAngleUp.TabStop = False
        '
        'txtAngleLow
        '
        Me.txtAngleLow.BackColor = System.Drawing.SystemColors.Control
        Me.txtAngleLow.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.txtAngleLow, "txtAngleLow")
        Me.txtAngleLow.Name = "txtAngleLow"
        Me.txtAngleLow.ReadOnly = True
        Me.txtAngleLow.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblgToolSet4)
        Me.GroupBox1.Controls.Add(Me.lblgToolSet2)
        Me.GroupBox1.Controls.Add(Me.lblgToolSet3)
        Me.GroupBox1.Controls.Add(Me.txtLow)
        Me.GroupBox1.Controls.Add(Me.txtUp)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'lblgToolSet4
        '
        resources.ApplyResources(Me.lblgToolSet4, "lblgToolSet4")
        Me.lblgToolSet4.BackColor = System.Drawing.Color.Transparent
        Me.lblgToolSet4.Name = "lblgToolSet4"
        '
        'lblgToolSet2
        '
        resources.ApplyResources(Me.lblgToolSet2, "lblgToolSet2")
        Me.lblgToolSet2.BackColor = System.Drawing.Color.Transparent
        Me.lblgToolSet2.Name = "lblgToolSet2"
        '
        'lblgToolSet3
        '
        resources.ApplyResources(Me.lblgToolSet3, "lblgToolSet3")
        Me.lblgToolSet3.BackColor = System.Drawing.Color.Transparent
        Me.lblgToolSet3.Name = "lblgToolSet3"
        '
        'txtLow
        '
        Me.txtLow.BackColor = System.Drawing.SystemColors.Control
        Me.txtLow.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.txtLow, "txtLow")
        Me.txtLow.Name = "txtLow"
        Me.txtLow.ReadOnly = True
        Me.txtLow.TabStop = False
        '
        'txtUp
        '
        Me.txtUp.BackColor = System.Drawing.SystemColors.Control
        Me.txtUp.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.txtUp, "txtUp")
        Me.txtUp.Name = "txtUp"
        Me.txtUp.ReadOnly = True
        Me.txtUp.TabStop = False
        '
        'grpToolID
        '
        Me.grpToolID.Controls.Add(Me.txtToolID)
        Me.grpToolID.Controls.Add(Me.lblgToolSet16)
        resources.ApplyResources(Me.grpToolID, "grpToolID")
        Me.grpToolID.Name = "grpToolID"
        Me.grpToolID.TabStop = False
        '
        'txtToolID
        '
        resources.ApplyResources(Me.txtToolID, "txtToolID")
        Me.txtToolID.Name = "txtToolID"
        '
        'lblgToolSet16
        '
        resources.ApplyResources(Me.lblgToolSet16, "lblgToolSet16")
        Me.lblgToolSet16.Name = "lblgToolSet16"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'cboTestsel
        '
        Me.cboTestsel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboTestsel, "cboTestsel")
        Me.cboTestsel.Name = "cboTestsel"
        '
        'lblgToolSet17
        '
        resources.ApplyResources(Me.lblgToolSet17, "lblgToolSet17")
        Me.lblgToolSet17.Name = "lblgToolSet17"
        '
        'lblgToolSet15
        '
        resources.ApplyResources(Me.lblgToolSet15, "lblgToolSet15")
        Me.lblgToolSet15.Name = "lblgToolSet15"
        '
        'txtAngleAllowed
        '
        resources.ApplyResources(Me.txtAngleAllowed, "txtAngleAllowed")
        Me.txtAngleAllowed.Name = "txtAngleAllowed"
        '
        'txtSetAngle
        '
        resources.ApplyResources(Me.txtSetAngle, "txtSetAngle")
        Me.txtSetAngle.Name = "txtSetAngle"
        '
        'txtAllowed
        '
        resources.ApplyResources(Me.txtAllowed, "txtAllowed")
        Me.txtAllowed.Name = "txtAllowed"
        '
        'txtSetTorque
        '
        resources.ApplyResources(Me.txtSetTorque, "txtSetTorque")
        Me.txtSetTorque.Name = "txtSetTorque"
        '
        'chkToolID
        '
        resources.ApplyResources(Me.chkToolID, "chkToolID")
        Me.chkToolID.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.chkToolID.Name = "chkToolID"
        Me.chkToolID.TabStop = False
        '
        'lblgToolSet13
        '
        resources.ApplyResources(Me.lblgToolSet13, "lblgToolSet13")
        Me.lblgToolSet13.Name = "lblgToolSet13"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'lblgToolSet14
        '
        resources.ApplyResources(Me.lblgToolSet14, "lblgToolSet14")
        Me.lblgToolSet14.Name = "lblgToolSet14"
        '
        'lblgToolSet12
        '
        resources.ApplyResources(Me.lblgToolSet12, "lblgToolSet12")
        Me.lblgToolSet12.Name = "lblgToolSet12"
        '
        'lblgToolSet8
        '
        resources.ApplyResources(Me.lblgToolSet8, "lblgToolSet8")
        Me.lblgToolSet8.Name = "lblgToolSet8"
        '
        'lblgToolSet6
        '
        resources.ApplyResources(Me.lblgToolSet6, "lblgToolSet6")
        Me.lblgToolSet6.Name = "lblgToolSet6"
        '
        'lblgToolSet7
        '
        resources.ApplyResources(Me.lblgToolSet7, "lblgToolSet7")
        Me.lblgToolSet7.Name = "lblgToolSet7"
        '
        'lblgToolSet5
        '
        resources.ApplyResources(Me.lblgToolSet5, "lblgToolSet5")
        Me.lblgToolSet5.Name = "lblgToolSet5"
        '
        'lblModel
        '
        resources.ApplyResources(Me.lblModel, "lblModel")
        Me.lblModel.Name = "lblModel"
        '
        'lblgToolSet1
        '
        resources.ApplyResources(Me.lblgToolSet1, "lblgToolSet1")
        Me.lblgToolSet1.Name = "lblgToolSet1"
        '
        'butTXD
        '
        Me.butTXD.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.butTXD, "butTXD")
        Me.butTXD.Name = "butTXD"
        Me.butTXD.UseVisualStyleBackColor = False
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.grpTool2)
        resources.ApplyResources(Me.TabPage6, "TabPage6")
        Me.TabPage6.Name = "TabPage6"
        '
        'grpTool2
        '
        Me.grpTool2.Controls.Add(Me.butTXD2)
        Me.grpTool2.Controls.Add(Me.lblgToolSet18)
        Me.grpTool2.Controls.Add(Me.cboSftstart)
        Me.grpTool2.Controls.Add(Me.chkBrake)
        Me.grpTool2.Controls.Add(Me.chkToollock)
        Me.grpTool2.Controls.Add(Me.chkAUX)
        Me.grpTool2.Controls.Add(Me.chkRundown)
        Me.grpTool2.Controls.Add(Me.GrpRun)
        Me.grpTool2.Controls.Add(Me.chkBatchCount)
        Me.grpTool2.Controls.Add(Me.chkPCconnect)
        Me.grpTool2.Controls.Add(Me.grpBatchSize)
        resources.ApplyResources(Me.grpTool2, "grpTool2")
        Me.grpTool2.Name = "grpTool2"
        Me.grpTool2.TabStop = False
        '
        'butTXD2
        '
        resources.ApplyResources(Me.butTXD2, "butTXD2")
        Me.butTXD2.Name = "butTXD2"
        '
        'lblgToolSet18
        '
        resources.ApplyResources(Me.lblgToolSet18, "lblgToolSet18")
        Me.lblgToolSet18.Name = "lblgToolSet18"
        '
        'cboSftstart
        '
        Me.cboSftstart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboSftstart, "cboSftstart")
        Me.cboSftstart.Name = "cboSftstart"
        '
        'chkBrake
        '
        Me.chkBrake.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.chkBrake, "chkBrake")
        Me.chkBrake.Name = "chkBrake"
        Me.chkBrake.UseVisualStyleBackColor = False
        '
        'chkToollock
        '
        Me.chkToollock.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.chkToollock, "chkToollock")
        Me.chkToollock.Name = "chkToollock"
        Me.chkToollock.UseVisualStyleBackColor = False
        '
        'chkAUX
        '
        Me.chkAUX.BackColor = System.Drawing.Color.Transparent
        Me.chkAUX.ForeColor = System.Drawing.SystemColors.ActiveCaption
        resources.ApplyResources(Me.chkAUX, "chkAUX")
        Me.chkAUX.Name = "chkAUX"
        Me.chkAUX.TabStop = False
        Me.chkAUX.UseVisualStyleBackColor = False
        '
        'chkRundown
        '
        resources.ApplyResources(Me.chkRundown, "chkRundown")
        Me.chkRundown.Name = "chkRundown"
        '
        'GrpRun
        '
        Me.GrpRun.Controls.Add(Me.lblRun6)
        Me.GrpRun.Controls.Add(Me.txtRunstart)
        Me.GrpRun.Controls.Add(Me.txtRunmax)
        Me.GrpRun.Controls.Add(Me.lblRun4)
        Me.GrpRun.Controls.Add(Me.lblRun2)
        Me.GrpRun.Controls.Add(Me.lblRun5)
        Me.GrpRun.Controls.Add(Me.lblRun3)
        Me.GrpRun.Controls.Add(Me.lblRun1)
        Me.GrpRun.Controls.Add(Me.txtRunmin)
        resources.ApplyResources(Me.GrpRun, "GrpRun")
        Me.GrpRun.Name = "GrpRun"
        Me.GrpRun.TabStop = False
        '
        'lblRun6
        '
        resources.ApplyResources(Me.lblRun6, "lblRun6")
        Me.lblRun6.Name = "lblRun6"
        '
        'txtRunstart
        '
        resources.ApplyResources(Me.txtRunstart, "txtRunstart")
        Me.txtRunstart.Name = "txtRunstart"
        '
        'txtRunmax
        '
        resources.ApplyResources(Me.txtRunmax, "txtRunmax")
        Me.txtRunmax.Name = "txtRunmax"
        '
        'lblRun4
        '
        resources.ApplyResources(Me.lblRun4, "lblRun4")
        Me.lblRun4.Name = "lblRun4"
        '
        'lblRun2
        '
        resources.ApplyResources(Me.lblRun2, "lblRun2")
        Me.lblRun2.Name = "lblRun2"
        '
        'lblRun5
        '
        resources.ApplyResources(Me.lblRun5, "lblRun5")
        Me.lblRun5.Name = "lblRun5"
        '
        'lblRun3
        '
        resources.ApplyResources(Me.lblRun3, "lblRun3")
        Me.lblRun3.Name = "lblRun3"
        '
        'lblRun1
        '
        resources.ApplyResources(Me.lblRun1, "lblRun1")
        Me.lblRun1.Name = "lblRun1"
        '
        'txtRunmin
        '
        resources.ApplyResources(Me.txtRunmin, "txtRunmin")
        Me.txtRunmin.Name = "txtRunmin"
        '
        'chkBatchCount
        '
        Me.chkBatchCount.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.chkBatchCount, "chkBatchCount")
        Me.chkBatchCount.Name = "chkBatchCount"
        Me.chkBatchCount.UseVisualStyleBackColor = False
        '
        'chkPCconnect
        '
        resources.ApplyResources(Me.chkPCconnect, "chkPCconnect")
        Me.chkPCconnect.Name = "chkPCconnect"
        '
        'grpBatchSize
        '
        Me.grpBatchSize.Controls.Add(Me.Label4)
        Me.grpBatchSize.Controls.Add(Me.lblbatchsize1)
        Me.grpBatchSize.Controls.Add(Me.txtBatchSize)
        Me.grpBatchSize.Controls.Add(Me.lblbatchsize0)
        resources.ApplyResources(Me.grpBatchSize, "grpBatchSize")
        Me.grpBatchSize.Name = "grpBatchSize"
        Me.grpBatchSize.TabStop = False
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Name = "Label4"
        '
        'lblbatchsize1
        '
        resources.ApplyResources(Me.lblbatchsize1, "lblbatchsize1")
        Me.lblbatchsize1.BackColor = System.Drawing.Color.Transparent
        Me.lblbatchsize1.Name = "lblbatchsize1"
        '
        'txtBatchSize
        '
        resources.ApplyResources(Me.txtBatchSize, "txtBatchSize")
        Me.txtBatchSize.Name = "txtBatchSize"
        '
        'lblbatchsize0
        '
        resources.ApplyResources(Me.lblbatchsize0, "lblbatchsize0")
        Me.lblbatchsize0.BackColor = System.Drawing.Color.Transparent
        Me.lblbatchsize0.Name = "lblbatchsize0"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.grpTrqCalibFactor)
        Me.TabPage3.Controls.Add(Me.grpFactor)
        Me.TabPage3.Controls.Add(Me.chkFchange)
        Me.TabPage3.Controls.Add(Me.TextBox1)
        Me.TabPage3.Controls.Add(Me.Label7)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        '
        'grpTrqCalibFactor
        '
        Me.grpTrqCalibFactor.Controls.Add(Me.Label9)
        Me.grpTrqCalibFactor.Controls.Add(Me.Label8)
        Me.grpTrqCalibFactor.Controls.Add(Me.butTapply)
        Me.grpTrqCalibFactor.Controls.Add(Me.lblTorqueFactor)
        Me.grpTrqCalibFactor.Controls.Add(Me.txtIfactor)
        Me.grpTrqCalibFactor.Controls.Add(Me.lblAngleFactor)
        Me.grpTrqCalibFactor.Controls.Add(Me.txtTfactor)
        Me.grpTrqCalibFactor.Controls.Add(Me.butReset)
        resources.ApplyResources(Me.grpTrqCalibFactor, "grpTrqCalibFactor")
        Me.grpTrqCalibFactor.Name = "grpTrqCalibFactor"
        Me.grpTrqCalibFactor.TabStop = False
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'butTapply
        '
        resources.ApplyResources(Me.butTapply, "butTapply")
        Me.butTapply.Name = "butTapply"
        '
        'lblTorqueFactor
        '
        resources.ApplyResources(Me.lblTorqueFactor, "lblTorqueFactor")
        Me.lblTorqueFactor.Name = "lblTorqueFactor"
        '
        'txtIfactor
        '
        resources.ApplyResources(Me.txtIfactor, "txtIfactor")
        Me.txtIfactor.Name = "txtIfactor"
        '
        'lblAngleFactor
        '
        resources.ApplyResources(Me.lblAngleFactor, "lblAngleFactor")
        Me.lblAngleFactor.Name = "lblAngleFactor"
        '
        'txtTfactor
        '
        resources.ApplyResources(Me.txtTfactor, "txtTfactor")
        Me.txtTfactor.Name = "txtTfactor"
        '
        'butReset
        '
        resources.ApplyResources(Me.butReset, "butReset")
        Me.butReset.Name = "butReset"
        '
        'grpFactor
        '
        Me.grpFactor.Controls.Add(Me.butFchange)
        Me.grpFactor.Controls.Add(Me.lblGFactor7)
        Me.grpFactor.Controls.Add(Me.txtDfactor)
        Me.grpFactor.Controls.Add(Me.txtJfactor)
        Me.grpFactor.Controls.Add(Me.txtCfactor)
        Me.grpFactor.Controls.Add(Me.txtAfactor)
        Me.grpFactor.Controls.Add(Me.cboGear)
        Me.grpFactor.Controls.Add(Me.lblGFactor3)
        Me.grpFactor.Controls.Add(Me.lblGFactor6)
        Me.grpFactor.Controls.Add(Me.txtGfactor)
        Me.grpFactor.Controls.Add(Me.lblGFactor4)
        Me.grpFactor.Controls.Add(Me.lblGFactor5)
        Me.grpFactor.Controls.Add(Me.lblGFactor2)
        Me.grpFactor.Controls.Add(Me.lblGFactor1)
        Me.grpFactor.Controls.Add(Me.txtRfactor)
        resources.ApplyResources(Me.grpFactor, "grpFactor")
        Me.grpFactor.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.grpFactor.Name = "grpFactor"
        Me.grpFactor.TabStop = False
        '
        'butFchange
        '
        resources.ApplyResources(Me.butFchange, "butFchange")
        Me.butFchange.Name = "butFchange"
        '
        'lblGFactor7
        '
        resources.ApplyResources(Me.lblGFactor7, "lblGFactor7")
        Me.lblGFactor7.Name = "lblGFactor7"
        '
        'txtDfactor
        '
        resources.ApplyResources(Me.txtDfactor, "txtDfactor")
        Me.txtDfactor.Name = "txtDfactor"
        Me.txtDfactor.TabStop = False
        '
        'txtJfactor
        '
        resources.ApplyResources(Me.txtJfactor, "txtJfactor")
        Me.txtJfactor.Name = "txtJfactor"
        Me.txtJfactor.TabStop = False
        '
        'txtCfactor
        '
        resources.ApplyResources(Me.txtCfactor, "txtCfactor")
        Me.txtCfactor.Name = "txtCfactor"
        Me.txtCfactor.TabStop = False
        '
        'txtAfactor
        '
        resources.ApplyResources(Me.txtAfactor, "txtAfactor")
        Me.txtAfactor.Name = "txtAfactor"
        Me.txtAfactor.TabStop = False
        '
        'cboGear
        '
        Me.cboGear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboGear, "cboGear")
        Me.cboGear.Name = "cboGear"
        Me.cboGear.TabStop = False
        '
        'lblGFactor3
        '
        resources.ApplyResources(Me.lblGFactor3, "lblGFactor3")
        Me.lblGFactor3.Name = "lblGFactor3"
        '
        'lblGFactor6
        '
        resources.ApplyResources(Me.lblGFactor6, "lblGFactor6")
        Me.lblGFactor6.Name = "lblGFactor6"
        '
        'txtGfactor
        '
        resources.ApplyResources(Me.txtGfactor, "txtGfactor")
        Me.txtGfactor.Name = "txtGfactor"
        Me.txtGfactor.TabStop = False
        '
        'lblGFactor4
        '
        resources.ApplyResources(Me.lblGFactor4, "lblGFactor4")
        Me.lblGFactor4.Name = "lblGFactor4"
        '
        'lblGFactor5
        '
        resources.ApplyResources(Me.lblGFactor5, "lblGFactor5")
        Me.lblGFactor5.Name = "lblGFactor5"
        '
        'lblGFactor2
        '
        resources.ApplyResources(Me.lblGFactor2, "lblGFactor2")
        Me.lblGFactor2.Name = "lblGFactor2"
        '
        'lblGFactor1
        '
        resources.ApplyResources(Me.lblGFactor1, "lblGFactor1")
        Me.lblGFactor1.Name = "lblGFactor1"
        '
        'txtRfactor
        '
        resources.ApplyResources(Me.txtRfactor, "txtRfactor")
        Me.txtRfactor.Name = "txtRfactor"
        Me.txtRfactor.TabStop = False
        '
        'chkFchange
        '
        Me.chkFchange.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.chkFchange, "chkFchange")
        Me.chkFchange.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.chkFchange.Name = "chkFchange"
        Me.chkFchange.TabStop = False
        Me.chkFchange.UseVisualStyleBackColor = False
        '
        'TextBox1
        '
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.TabStop = False
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label7.Name = "Label7"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.grpCurReceiverSet)
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.Name = "TabPage4"
        '
        'grpCurReceiverSet
        '
        Me.grpCurReceiverSet.Controls.Add(Me.grpTrans)
        Me.grpCurReceiverSet.Controls.Add(Me.grpReceiver)
        Me.grpCurReceiverSet.Controls.Add(Me.butRetxd)
        resources.ApplyResources(Me.grpCurReceiverSet, "grpCurReceiverSet")
        Me.grpCurReceiverSet.Name = "grpCurReceiverSet"
        Me.grpCurReceiverSet.TabStop = False
        '
        'grpTrans
        '
        Me.grpTrans.Controls.Add(Me.Label6)
        Me.grpTrans.Controls.Add(Me.chkPLCBatch)
        resources.ApplyResources(Me.grpTrans, "grpTrans")
        Me.grpTrans.Name = "grpTrans"
        Me.grpTrans.TabStop = False
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'chkPLCBatch
        '
        resources.ApplyResources(Me.chkPLCBatch, "chkPLCBatch")
        Me.chkPLCBatch.Name = "chkPLCBatch"
        '
        'grpReceiver
        '
        Me.grpReceiver.Controls.Add(Me.chkReBatch)
        Me.grpReceiver.Controls.Add(Me.chkReceiver)
        Me.grpReceiver.Controls.Add(Me.grpReBatch)
        resources.ApplyResources(Me.grpReceiver, "grpReceiver")
        Me.grpReceiver.Name = "grpReceiver"
        Me.grpReceiver.TabStop = False
        '
        'chkReBatch
        '
        resources.ApplyResources(Me.chkReBatch, "chkReBatch")
        Me.chkReBatch.Name = "chkReBatch"
        '
        'chkReceiver
        '
        resources.ApplyResources(Me.chkReceiver, "chkReceiver")
        Me.chkReceiver.Name = "chkReceiver"
        '
        'grpReBatch
        '
        Me.grpReBatch.Controls.Add(Me.Label5)
        Me.grpReBatch.Controls.Add(Me.lblRebatchsize0)
        Me.grpReBatch.Controls.Add(Me.txtReBatchsize)
        Me.grpReBatch.Controls.Add(Me.lblRebatchsize1)
        resources.ApplyResources(Me.grpReBatch, "grpReBatch")
        Me.grpReBatch.Name = "grpReBatch"
        Me.grpReBatch.TabStop = False
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'lblRebatchsize0
        '
        resources.ApplyResources(Me.lblRebatchsize0, "lblRebatchsize0")
        Me.lblRebatchsize0.Name = "lblRebatchsize0"
        '
        'txtReBatchsize
        '
        resources.ApplyResources(Me.txtReBatchsize, "txtReBatchsize")
        Me.txtReBatchsize.Name = "txtReBatchsize"
        '
        'lblRebatchsize1
        '
        resources.ApplyResources(Me.lblRebatchsize1, "lblRebatchsize1")
        Me.lblRebatchsize1.Name = "lblRebatchsize1"
        '
        'butRetxd
        '
        resources.ApplyResources(Me.butRetxd, "butRetxd")
        Me.butRetxd.Name = "butRetxd"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.grpPCbatch)
        resources.ApplyResources(Me.TabPage5, "TabPage5")
        Me.TabPage5.Name = "TabPage5"
        '
        'grpPCbatch
        '
        Me.grpPCbatch.Controls.Add(Me.chkPCbatch)
        Me.grpPCbatch.Controls.Add(Me.grpPCbatchSize)
        Me.grpPCbatch.Controls.Add(Me.butApply2)
        resources.ApplyResources(Me.grpPCbatch, "grpPCbatch")
        Me.grpPCbatch.Name = "grpPCbatch"
        Me.grpPCbatch.TabStop = False
        '
        'chkPCbatch
        '
        resources.ApplyResources(Me.chkPCbatch, "chkPCbatch")
        Me.chkPCbatch.Name = "chkPCbatch"
        '
        'grpPCbatchSize
        '
        Me.grpPCbatchSize.Controls.Add(Me.Label10)
        Me.grpPCbatchSize.Controls.Add(Me.txtPCBatch)
        Me.grpPCbatchSize.Controls.Add(Me.Label2)
        Me.grpPCbatchSize.Controls.Add(Me.Label3)
        resources.ApplyResources(Me.grpPCbatchSize, "grpPCbatchSize")
        Me.grpPCbatchSize.ForeColor = System.Drawing.Color.Black
        Me.grpPCbatchSize.Name = "grpPCbatchSize"
        Me.grpPCbatchSize.TabStop = False
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'txtPCBatch
        '
        resources.ApplyResources(Me.txtPCBatch, "txtPCBatch")
        Me.txtPCBatch.Name = "txtPCBatch"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'butApply2
        '
        resources.ApplyResources(Me.butApply2, "butApply2")
        Me.butApply2.Name = "butApply2"
        '
        'lblTool
        '
        resources.ApplyResources(Me.lblTool, "lblTool")
        Me.lblTool.ForeColor = System.Drawing.Color.Red
        Me.lblTool.Name = "lblTool"
        '
        'txtStatus
        '
        Me.txtStatus.Cursor = System.Windows.Forms.Cursors.Arrow
        resources.ApplyResources(Me.txtStatus, "txtStatus")
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.ReadOnly = True
        Me.txtStatus.TabStop = False
        '
        'butRXD
        '
        Me.butRXD.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.butRXD, "butRXD")
        Me.butRXD.Name = "butRXD"
        Me.butRXD.UseVisualStyleBackColor = False
        '
        'lblPCbatchsize1
        '
        resources.ApplyResources(Me.lblPCbatchsize1, "lblPCbatchsize1")
        Me.lblPCbatchsize1.Name = "lblPCbatchsize1"
        '
        'lblPCBatchsize
        '
        resources.ApplyResources(Me.lblPCBatchsize, "lblPCBatchsize")
        Me.lblPCBatchsize.Name = "lblPCBatchsize"
        '
        'SerialPort1
        '
        Me.SerialPort1.DtrEnable = True
        Me.SerialPort1.WriteTimeout = 100
        '
        'frmSetting
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.butRXD)
        Me.Controls.Add(Me.TabSS)
        Me.Controls.Add(Me.butCancel)
        Me.Controls.Add(Me.txtStatus)
        Me.Controls.Add(Me.lblTool)
        Me.Name = "frmSetting"
        Me.GrpPCSetting.ResumeLayout(False)
        Me.GrpPCSetting.PerformLayout()
        Me.grpReport.ResumeLayout(False)
        Me.grpReport.PerformLayout()
        Me.TabSS.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Grppass.ResumeLayout(False)
        Me.Grppass.PerformLayout()
        Me.grpToolConnect.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.grpCurToolSetting.ResumeLayout(False)
        Me.grpCurToolSetting.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpToolID.ResumeLayout(False)
        Me.grpToolID.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.grpTool2.ResumeLayout(False)
        Me.grpTool2.PerformLayout()
        Me.GrpRun.ResumeLayout(False)
        Me.GrpRun.PerformLayout()
        Me.grpBatchSize.ResumeLayout(False)
        Me.grpBatchSize.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.grpTrqCalibFactor.ResumeLayout(False)
        Me.grpTrqCalibFactor.PerformLayout()
        Me.grpFactor.ResumeLayout(False)
        Me.grpFactor.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.grpCurReceiverSet.ResumeLayout(False)
        Me.grpTrans.ResumeLayout(False)
        Me.grpTrans.PerformLayout()
        Me.grpReceiver.ResumeLayout(False)
        Me.grpReBatch.ResumeLayout(False)
        Me.grpReBatch.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.grpPCbatch.ResumeLayout(False)
        Me.grpPCbatchSize.ResumeLayout(False)
        Me.grpPCbatchSize.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
