Partial Class frmSetting
  Inherits System.Windows.Forms.Form

  Private mStrRXD As String
  Private mStrTXD As String
  Private mStrTXSUM As String
  Private mStrTXDatano As String
  Private mLngDatanoF As Long
  Private mIntDatanosta As Integer
  Private mLngTXMAXTime As Long
  Private mLngTXTime As Long
  Private mStrTestsel As String
  Private mStrSftstart As String
  Private mStrToolID As String
  Private mStrOption As String
  Private mStrReOption As String
  Private S_BTOption As String
  Private mDblSetTorque As Double
  Private mDblAllowed As Double
  Private mDblUpperT As Double
  Private mDblLowerT As Double
  Private mDblSetAngle As Double
  Private mDblAngleAllowed As Double
  Private mDblUpperA As Double
  Private mDblLowerA As Double
  Private mDblRunmin As Double
  Private mDblRunmax As Double
  Private mDblRunstart As Long
  Private mLngBatchsize As Long
  Private mDblTfactor As Double
  Private mDblRfactor As Double
  Private mDblIfactor As Double
  Private mDblGear As Double
  Private mDblGfactor As Double
  Private mDblAfactor As Double
  Private mDblCfactor As Double
  Private mDblJfactor As Double
  Private mDblDfactor As Double
  Private mDblGTorque(25) As Double
  Private mDblGAngle(25) As Double
  Private mDblGRundown(25) As Double
  Private mIntGResult(25) As Long
  Private mDblReBatch As Double
  Private mErrTF As Boolean = False
  Private mLngGBatchcount(25) As Long
  Private mStrNone As String
  Private mStrSearchingBluetooth As String
  Private mStrBluetoothConnectionSuccess As String
  Private mStrBluetoothConnectionFailure As String
  Private mStrPleaseLoadToolSetting As String
  Private mStrTitleE As String
  Private mStrChangeToolID As String
  Private mStrToolSettingDataLoading As String
  Private mStrToolIDwasLoaded As String
  Private mStrTargetTorqueTolLoaded As String
  Private mStrTargetAngleTolLoaded As String
  Private mStrOptionSettingLoaded As String
  Private mStrCheckCommuniStatus As String
  Private mStrToolSetDataSending As String
  Private mStrToolIDStored As String
  Private mStrTargetTorqueStored As String
  Private mStrTargetTorqueToleranceStored As String
  Private mStrTargetAngleStored As String
  Private mStrTargetAngleTolStored As String
  Private mStrOptionSettingStored As String
  Private mStrToolSettingDataStored As String
  Private mStrCouldNotSendToolSet As String
  Private mStrToolFactorSending As String
  Private mStrToolFactorStored As String
  Private mStrToolTorqueCalibFacStored As String
  Private mStrToolCalibFacInitializing As String
  Private mStrToolCalibFacInitialized As String
  Private mStrToolAngleCalibInitialized As String
  Private mStr20 As String
  Private mStr21 As String
  Private mStrReceiverSettingLoading As String
  Private mStrReceiverSettingLoaded As String
  Private mStr26 As String
  Private mStrReceiverSettingSending As String
  Private mStrReceiverOptionStored As String
  Private mStrReceiverSettingStored As String
  Private mStrCouldNotSendReceiverSetting As String
  Private mStrTransmitterSettingLoaded As String
  Private mStrCouldNotLoadTransmitterSetting As String
  Private mStrTransmitterSettingSending As String
  Private mStrTransmitterOptionStored As String
  Private mStrTransmitterSettingStored As String
  Private mStrScrewFasteningDataReceiving As String
  Private mMsg As String
  Private mTitle As String
  Private mButton As String
  Private mResponse As String
  Private mStrTitle As String
  Private mStrErrCOMPort As String
  Private mStrErrNumber As String
  Private mStrCOMport As String
  Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
  Private mStrIllegalCOMport As String

  Public Sub New()
    InitializeComponent()
  End Sub

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  Friend WithEvents tmrDate As System.Windows.Forms.Timer
  Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
  Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
  Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
  Friend WithEvents TabSS As System.Windows.Forms.TabControl
  Friend WithEvents tmrRXD As System.Windows.Forms.Timer
  Friend WithEvents Label17 As System.Windows.Forms.Label
  Friend WithEvents txtAllowed As System.Windows.Forms.TextBox
  Friend WithEvents txtSetTorque As System.Windows.Forms.TextBox
  Friend WithEvents txtToolID As System.Windows.Forms.TextBox
  Friend WithEvents chkToolID As System.Windows.Forms.CheckBox
  Friend WithEvents lblModel As System.Windows.Forms.Label
  Friend WithEvents txtSetAngle As System.Windows.Forms.TextBox
  Friend WithEvents txtAngleAllowed As System.Windows.Forms.TextBox
  Friend WithEvents cboSftstart As System.Windows.Forms.ComboBox
  Friend WithEvents chkAUX As System.Windows.Forms.CheckBox
  Friend WithEvents cboTestsel As System.Windows.Forms.ComboBox
  Friend WithEvents txtRunmin As System.Windows.Forms.TextBox
  Friend WithEvents chkPCconnect As System.Windows.Forms.CheckBox
  Friend WithEvents chkToollock As System.Windows.Forms.CheckBox
  Friend WithEvents chkBrake As System.Windows.Forms.CheckBox
  Friend WithEvents chkBatchCount As System.Windows.Forms.CheckBox
  Friend WithEvents txtBatchSize As System.Windows.Forms.TextBox
  Friend WithEvents chkRundown As System.Windows.Forms.CheckBox
  Friend WithEvents txtRunmax As System.Windows.Forms.TextBox
  Friend WithEvents txtRunstart As System.Windows.Forms.TextBox
  Friend WithEvents lblTool As System.Windows.Forms.Label
  Friend WithEvents cboCom1 As System.Windows.Forms.ComboBox
  Friend WithEvents GrpRun As System.Windows.Forms.GroupBox
  Friend WithEvents txtStatus As System.Windows.Forms.TextBox
  Friend WithEvents butCancel As System.Windows.Forms.Button
  Friend WithEvents txtBackupfile As System.Windows.Forms.TextBox
  Friend WithEvents chkBackupfile As System.Windows.Forms.CheckBox
  Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
  Friend WithEvents butApply As System.Windows.Forms.Button
  Friend WithEvents butBackupfile As System.Windows.Forms.Button
  Friend WithEvents txtReBatchsize As System.Windows.Forms.TextBox
  Friend WithEvents chkReBatch As System.Windows.Forms.CheckBox
  Friend WithEvents butRetxd As System.Windows.Forms.Button
  Friend WithEvents chkReceiver As System.Windows.Forms.CheckBox
  Friend WithEvents chkPLCBatch As System.Windows.Forms.CheckBox
  Friend WithEvents butReset As System.Windows.Forms.Button
  Friend WithEvents butTapply As System.Windows.Forms.Button
  Friend WithEvents txtIfactor As System.Windows.Forms.TextBox
  Friend WithEvents butFchange As System.Windows.Forms.Button
  Friend WithEvents txtDfactor As System.Windows.Forms.TextBox
  Friend WithEvents txtJfactor As System.Windows.Forms.TextBox
  Friend WithEvents txtCfactor As System.Windows.Forms.TextBox
  Friend WithEvents txtAfactor As System.Windows.Forms.TextBox
  Friend WithEvents chkFchange As System.Windows.Forms.CheckBox
  Friend WithEvents cboGear As System.Windows.Forms.ComboBox
  Friend WithEvents txtGfactor As System.Windows.Forms.TextBox
  Friend WithEvents txtRfactor As System.Windows.Forms.TextBox
  Friend WithEvents butToolConnect As System.Windows.Forms.Button
  Friend WithEvents Label35 As System.Windows.Forms.Label
  Friend WithEvents butRXD As System.Windows.Forms.Button
  Friend WithEvents grpReport As System.Windows.Forms.GroupBox
  Friend WithEvents grpToolConnect As System.Windows.Forms.GroupBox
  Friend WithEvents grpTrans As System.Windows.Forms.GroupBox
  Friend WithEvents grpReceiver As System.Windows.Forms.GroupBox
  Friend WithEvents grpFactor As System.Windows.Forms.GroupBox
  Friend WithEvents lblRebatchsize1 As System.Windows.Forms.Label
  Friend WithEvents lblRebatchsize0 As System.Windows.Forms.Label
  Friend WithEvents lblbatchsize1 As System.Windows.Forms.Label
  Friend WithEvents lblbatchsize0 As System.Windows.Forms.Label
  Friend WithEvents lblSelectComport As System.Windows.Forms.Label
  Friend WithEvents GrpPCSetting As System.Windows.Forms.GroupBox
  Friend WithEvents grpTrqCalibFactor As System.Windows.Forms.GroupBox
  Friend WithEvents lblGFactor7 As System.Windows.Forms.Label
  Friend WithEvents lblGFactor3 As System.Windows.Forms.Label
  Friend WithEvents lblGFactor6 As System.Windows.Forms.Label
  Friend WithEvents lblGFactor4 As System.Windows.Forms.Label
  Friend WithEvents lblGFactor5 As System.Windows.Forms.Label
  Friend WithEvents lblGFactor2 As System.Windows.Forms.Label
  Friend WithEvents lblGFactor1 As System.Windows.Forms.Label
  Friend WithEvents lblAngleFactor As System.Windows.Forms.Label
  Friend WithEvents lblTorqueFactor As System.Windows.Forms.Label
  Friend WithEvents grpCurReceiverSet As System.Windows.Forms.GroupBox
  Friend WithEvents grpCurToolSetting As System.Windows.Forms.GroupBox
  Friend WithEvents lblRun6 As System.Windows.Forms.Label
  Friend WithEvents lblRun4 As System.Windows.Forms.Label
  Friend WithEvents lblRun2 As System.Windows.Forms.Label
  Friend WithEvents lblRun5 As System.Windows.Forms.Label
  Friend WithEvents lblRun3 As System.Windows.Forms.Label
  Friend WithEvents lblRun1 As System.Windows.Forms.Label
  Friend WithEvents lblgToolSet18 As System.Windows.Forms.Label
  Friend WithEvents lblgToolSet17 As System.Windows.Forms.Label
  Friend WithEvents lblgToolSet15 As System.Windows.Forms.Label
  Friend WithEvents lblgToolSet10 As System.Windows.Forms.Label
  Friend WithEvents lblgToolSet13 As System.Windows.Forms.Label
  Friend WithEvents lblgToolSet14 As System.Windows.Forms.Label
  Friend WithEvents lblgToolSet12 As System.Windows.Forms.Label
  Friend WithEvents lblgToolSet11 As System.Windows.Forms.Label
  Friend WithEvents lblgToolSet9 As System.Windows.Forms.Label
  Friend WithEvents lblgToolSet8 As System.Windows.Forms.Label
  Friend WithEvents lblgToolSet6 As System.Windows.Forms.Label
  Friend WithEvents lblgToolSet7 As System.Windows.Forms.Label
  Friend WithEvents lblgToolSet3 As System.Windows.Forms.Label
  Friend WithEvents lblgToolSet5 As System.Windows.Forms.Label
  Friend WithEvents lblgToolSet4 As System.Windows.Forms.Label
  Friend WithEvents lblgToolSet2 As System.Windows.Forms.Label
  Friend WithEvents lblgToolSet16 As System.Windows.Forms.Label
  Friend WithEvents lblgToolSet1 As System.Windows.Forms.Label
  Friend WithEvents txtTfactor As System.Windows.Forms.TextBox
  Friend WithEvents grpToolID As System.Windows.Forms.GroupBox
  Friend WithEvents grpReBatch As System.Windows.Forms.GroupBox
  Private WithEvents grpBatchSize As System.Windows.Forms.GroupBox
  Friend WithEvents Grppass As System.Windows.Forms.GroupBox
  Friend WithEvents ButPasswod As System.Windows.Forms.Button
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents lblpass As System.Windows.Forms.Label
  Friend WithEvents txtNewPassword As System.Windows.Forms.TextBox
  Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
  Friend WithEvents lblPCbatchsize1 As System.Windows.Forms.Label
  Friend WithEvents lblPCBatchsize As System.Windows.Forms.Label
  Friend WithEvents grpPCbatchSize As System.Windows.Forms.GroupBox
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents grpPCbatch As System.Windows.Forms.GroupBox
  Friend WithEvents chkPCbatch As System.Windows.Forms.CheckBox
  Friend WithEvents butApply2 As System.Windows.Forms.Button
  Friend WithEvents txtPCBatch As System.Windows.Forms.TextBox
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
  Friend WithEvents Label10 As System.Windows.Forms.Label
  Friend WithEvents chkSavePassWord As System.Windows.Forms.CheckBox
  Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
  Friend WithEvents grpTool2 As System.Windows.Forms.GroupBox
  Friend WithEvents txtUp As System.Windows.Forms.TextBox
  Friend WithEvents txtLow As System.Windows.Forms.TextBox
  Friend WithEvents txtAngleLow As System.Windows.Forms.TextBox
  Friend WithEvents txtAngleUp As System.Windows.Forms.TextBox
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
  Friend WithEvents Label8 As System.Windows.Forms.Label
  Friend WithEvents Label9 As System.Windows.Forms.Label
  Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
  Friend WithEvents butTXD As System.Windows.Forms.Button
  Friend WithEvents butTXD2 As System.Windows.Forms.Button
End Class
