Partial Class frmSetting
    Inherits System.Windows.Forms.Form

    Private WithEvents grpBatchSize As System.Windows.Forms.GroupBox
End Class
