<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDocument
    Inherits System.Windows.Forms.Form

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

    Friend WithEvents lblToolID As System.Windows.Forms.Label
    Friend WithEvents lblTorque As System.Windows.Forms.Label
    Friend WithEvents lblAngle As System.Windows.Forms.Label
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents lblBatch As System.Windows.Forms.Label
    Friend WithEvents txtToolID As System.Windows.Forms.TextBox
    Friend WithEvents txtTorque As System.Windows.Forms.TextBox
    Friend WithEvents txtAngle As System.Windows.Forms.TextBox
    Friend WithEvents txtResult As System.Windows.Forms.TextBox
    Friend WithEvents txtBatch As System.Windows.Forms.TextBox
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents tmrRXD As System.Windows.Forms.Timer
    Friend WithEvents tmrDate As System.Windows.Forms.Timer
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDocument))
        Me.lblToolID = New System.Windows.Forms.Label()
        Me.lblTorque = New System.Windows.Forms.Label()
        Me.lblAngle = New System.Windows.Forms.Label()
        Me.lblResult = New System.Windows.Forms.Label()
        Me.lblBatch = New System.Windows.Forms.Label()
        Me.txtToolID = New System.Windows.Forms.TextBox()
        Me.txtTorque = New System.Windows.Forms.TextBox()
        Me.txtAngle = New System.Windows.Forms.TextBox()
        Me.txtResult = New System.Windows.Forms.TextBox()
        Me.txtBatch = New System.Windows.Forms.TextBox()
        Me.txtStatus = New System.Windows.Forms.TextBox()
        Me.tmrRXD = New System.Windows.Forms.Timer(Me.components)
        Me.tmrDate = New System.Windows.Forms.Timer(Me.components)
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.SuspendLayout()
        resources.ApplyResources(Me.lblToolID, "lblToolID")
        Me.lblToolID.Name = "lblToolID"
        resources.ApplyResources(Me.lblTorque, "lblTorque")
        Me.lblTorque.Name = "lblTorque"
        resources.ApplyResources(Me.lblAngle, "lblAngle")
        Me.lblAngle.Name = "lblAngle"
        resources.ApplyResources(Me.lblResult, "lblResult")
        Me.lblResult.Name = "lblResult"
        resources.ApplyResources(Me.lblBatch, "lblBatch")
        Me.lblBatch.Name = "lblBatch"
        resources.ApplyResources(Me.txtToolID, "txtToolID")
        Me.txtToolID.Name = "txtToolID"
        Me.txtToolID.ReadOnly = True
        resources.ApplyResources(Me.txtTorque, "txtTorque")
        Me.txtTorque.Name = "txtTorque"
        Me.txtTorque.ReadOnly = True
        resources.ApplyResources(Me.txtAngle, "txtAngle")
        Me.txtAngle.Name = "txtAngle"
        Me.txtAngle.ReadOnly = True
        resources.ApplyResources(Me.txtResult, "txtResult")
        Me.txtResult.Name = "txtResult"
        Me.txtResult.ReadOnly = True
        resources.ApplyResources(Me.txtBatch, "txtBatch")
        Me.txtBatch.Name = "txtBatch"
        Me.txtBatch.ReadOnly = True
        resources.ApplyResources(Me.txtStatus, "txtStatus")
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.ReadOnly = True
        Me.txtStatus.TabStop = False
        Me.tmrRXD.Interval = 100
        Me.tmrDate.Interval = 300
        Me.SerialPort1.DtrEnable = True
        Me.SerialPort1.WriteTimeout = 100
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.txtStatus)
        Me.Controls.Add(Me.txtBatch)
        Me.Controls.Add(Me.txtResult)
        Me.Controls.Add(Me.txtAngle)
        Me.Controls.Add(Me.txtTorque)
        Me.Controls.Add(Me.txtToolID)
        Me.Controls.Add(Me.lblBatch)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.lblAngle)
        Me.Controls.Add(Me.lblTorque)
        Me.Controls.Add(Me.lblToolID)
        Me.Name = "frmDocument"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
