<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOpening
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドしてコンポーネントリストをクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOpening))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuFile = New System.Windows.Forms.MenuItem()
        Me.MenuEnd = New System.Windows.Forms.MenuItem()
        Me.MenuMode = New System.Windows.Forms.MenuItem()
        Me.MenuSetting = New System.Windows.Forms.MenuItem()
        Me.MenuAdjusting = New System.Windows.Forms.MenuItem()
        Me.MenuDocument = New System.Windows.Forms.MenuItem()
        Me.MenuHelp = New System.Windows.Forms.MenuItem()
        Me.MenuVersion = New System.Windows.Forms.MenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lblTest = New System.Windows.Forms.Label()
        Me.lblLanguageID = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuFile, Me.MenuMode, Me.MenuHelp})
        '
        'MenuFile
        '
        Me.MenuFile.Index = 0
        Me.MenuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuEnd})
        resources.ApplyResources(Me.MenuFile, "MenuFile")
        '
        'MenuEnd
        '
        Me.MenuEnd.Index = 0
        resources.ApplyResources(Me.MenuEnd, "MenuEnd")
        '
        'MenuMode
        '
        Me.MenuMode.Index = 1
        Me.MenuMode.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuSetting, Me.MenuAdjusting, Me.MenuDocument})
        resources.ApplyResources(Me.MenuMode, "MenuMode")
        '
        'MenuSetting
        '
        Me.MenuSetting.Index = 0
        resources.ApplyResources(Me.MenuSetting, "MenuSetting")
        '
        'MenuAdjusting
        '
        Me.MenuAdjusting.Index = 1
        resources.ApplyResources(Me.MenuAdjusting, "MenuAdjusting")
        '
        'MenuDocument
        '
        Me.MenuDocument.Index = 2
        resources.ApplyResources(Me.MenuDocument, "MenuDocument")
        '
        'MenuHelp
        '
        Me.MenuHelp.Index = 2
        Me.MenuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuVersion})
        resources.ApplyResources(Me.MenuHelp, "MenuHelp")
        '
        'MenuVersion
        '
        Me.MenuVersion.Index = 0
        resources.ApplyResources(Me.MenuVersion, "MenuVersion")
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Name = "Label1"
        '
        'TextBox1
        '
        Me.TextBox1.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.TabStop = False
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.BackColor = System.Drawing.Color.White
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'lblTest
        '
        Me.lblTest.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.lblTest, "lblTest")
        Me.lblTest.Name = "lblTest"
        '
        'lblLanguageID
        '
        Me.lblLanguageID.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.lblLanguageID, "lblLanguageID")
        Me.lblLanguageID.Name = "lblLanguageID"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Name = "Label2"
        '
        'SerialPort1
        '
        Me.SerialPort1.DtrEnable = True
        Me.SerialPort1.WriteTimeout = 100
        '
        'frmOpening
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblLanguageID)
        Me.Controls.Add(Me.lblTest)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox2)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmOpening"
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuMode As System.Windows.Forms.MenuItem
    Friend WithEvents MenuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEnd As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSetting As System.Windows.Forms.MenuItem
    Friend WithEvents MenuAdjusting As System.Windows.Forms.MenuItem
    Friend WithEvents MenuDocument As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVersion As System.Windows.Forms.MenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblTest As System.Windows.Forms.Label
    Friend WithEvents lblLanguageID As System.Windows.Forms.Label
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
