' This form is the program's opening menu window. On load it picks Italian or English message text
' from a label, then reads a settings file into the shared p-prefixed variables: port name, save
' file path, save flag and two batch values. If that file is missing, it creates it with defaults
' instead. The setting menu is behind a password dialog. The adjusting and document menus first
' check the configured COM port with Port_Open, and document mode also checks the save file and
' asks for the password. Opening another form hides this one, while closing this form or choosing
' the end menu ends the whole process.
Imports System.IO
Imports System.IO.Ports
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel
Imports System
Imports System.Math
Imports System.Convert

Public Class frmOpening

    ''' <summary>
    ''' Closing this window ends the whole application, so the menu paths hide it rather than close
    ''' it when they open another form.
    ''' </summary>
    Private Sub frmOpening_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        End
    End Sub

    Private Sub frmOpening_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim LngMSG As Integer
        Dim STR_MSG As String
        Dim STR_TITLE As String

        Dim strNone As String
        Dim strNoSetdata As String
        Dim strPass_Erro As String
        Dim strErro As String

        'Language choose
        If lblLanguageID.Text = 1 Then
            pLanguageID = 1
        Else
            pLanguageID = 0
        End If

        If pLanguageID = 1 Then
            strPass_Erro = "Errore Impostazione Contumacia"
            strNone = "Nessuno"
            strNoSetdata = "Nessuna registrazione dati"
            strErro = "SRCV02  Errore "
        Else
            strPass_Erro = "DefaultSetting err"
            strNone = "None"
            strNoSetdata = "No data recording"
            strErro = "SRCV02  Error "
        End If

        'Settings Ini file Decision
        If pStrStatus = "" Then
            pStrStatus = pCurDir & "\DefaultSetting.ini"
        End If

        If File.Exists(pStrStatus) = False Then
            ' A missing file is created with defaults: port None, the no-data text as save file,
            ' the flag set to "0" and both batch values set to "0". They are written in the same
            ' order that the Else branch reads them back.
            Try
                FileOpen(1, pStrStatus, OpenMode.Output)
                pStrTransport = strNone
                pStrSavefile = strNoSetdata
                pStrChSavefileF = "0"
                pStrStatus = pCurDir & "\DefaultSetting.ini"
                pstrPCbatchF = "0"
                pstrPCbatchsize = "0"
                Write(1, pStrTransport)
                Write(1, pStrSavefile)
                Write(1, pStrChSavefileF)
                Write(1, pstrPCbatchF)
                Write(1, pstrPCbatchsize)
                FileClose(1)
            Catch ex As Exception
                LngMSG = vbCritical
                STR_MSG = strPass_Erro
                STR_TITLE = strErro & "No.100"
                LngMSG = MsgBox(STR_MSG, LngMSG, STR_TITLE)
            End Try
        Else
            Try
                ' The five fields are read back in their written order. A short or unreadable file
                ' jumps to the Catch, which closes channel 1 because the read may have left it
                ' open.
                FileOpen(1, pStrStatus, OpenMode.Input)
                Input(1, pStrTransport)
                Input(1, pStrSavefile)
                Input(1, pStrChSavefileF)
                Input(1, pstrPCbatchF)
                Input(1, pstrPCbatchsize)
                FileClose(1)
            Catch ex As Exception
                FileClose(1)
                LngMSG = vbCritical
                STR_MSG = strPass_Erro
                STR_TITLE = strErro & "No.101"
                LngMSG = MsgBox(STR_MSG, LngMSG, STR_TITLE)
            End Try
        End If
    End Sub

    Private Sub MenuEnd_Click(sender As System.Object, e As System.EventArgs) Handles MenuEnd.Click
        'End Program
        End
    End Sub

    ''' <summary>
    ''' The password dialog is shown again each time it returns OK. The first OK whose note is not
    ''' the password-error text opens frmSetting and hides this form; Cancel ends the loop and
    ''' leaves this menu showing.
    ''' </summary>
    Private Sub MenuSetting_Click(sender As System.Object, e As System.EventArgs) Handles MenuSetting.Click
        'Menu for setting
        Dim objFrmPass As frmPass
        Dim objFrmSetting As frmSetting
        Me.Cursor = Cursors.WaitCursor
        Dim PasswordError As String
        If pLanguageID = 1 Then
            PasswordError = "Password Errata"
        Else
            PasswordError = "Password Error"
        End If

        objFrmPass = New frmPass
        While objFrmPass.ShowDialog() = DialogResult.OK
            If objFrmPass.lblNote.Text <> PasswordError Then
                GoTo goHide
            End If
            'Password error
            Me.Cursor = Cursors.Default
        End While

        Me.Cursor = Cursors.Default
        Exit Sub

goHide:
        objFrmSetting = New frmSetting
        objFrmSetting.Show()
        Me.Hide()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Adjustment mode needs no password. It needs only a configured port that can be opened, then
    ''' it opens frmDocument in adjustment mode.
    ''' </summary>
    Private Sub MenuAdjusting_Click(sender As System.Object, e As System.EventArgs) Handles MenuAdjusting.Click
        'Adjusting

        Dim LngMSG As Integer
        Dim STR_MSG As String
        Dim STR_TITLE As String

        Dim bolTF As Boolean
        Dim objFrmDocument As frmDocument

        Dim ModeType As String
        Dim ErrorNO As String
        Dim SetPort As String
        Dim ErrorInfo As String
        Dim strPleseSet As String
        Dim strNone As String
        Dim strErro As String
        If pLanguageID = 1 Then
            strPleseSet = "Prego impostazionare COM Porta"
            ModeType = "Modo Regolazione"
            strNone = "Nessuno"
            strErro = "SRCV02  Errore "
            ErrorNO = "Numero Errore = "
            SetPort = "Porta COM = "
            ErrorInfo = "Informazioni Errore = Porta COM non autorizzato"
        Else
            strPleseSet = "Please set COM Port"
            ModeType = "Adjustment Mode"
            strNone = "None"
            strErro = "SRCV02  Error "
            ErrorNO = "Error Number = "
            SetPort = "COM Port = "
            ErrorInfo = "Error Information = Illegal COM Port"
        End If

        Me.Cursor = Cursors.WaitCursor

        ' The stored word None means no port has been chosen, which is error No.102.
        If pStrTransport = strNone Then
            STR_MSG = strPleseSet
            LngMSG = vbCritical
            STR_TITLE = strErro & "No.102"
            LngMSG = MsgBox(STR_MSG, LngMSG, STR_TITLE)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        bolTF = False
        ' bolTF comes back True only when the configured name is one of COM1 to COM16 and that
        ' port opened successfully.
        Call Port_Open(bolTF)

        If bolTF = False Then
            STR_MSG = SetPort & pStrTransport & vbCrLf & ErrorInfo      'Port No NG
            LngMSG = vbCritical
            STR_TITLE = strErro & "No.109"
            LngMSG = MsgBox(STR_MSG, LngMSG, STR_TITLE)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' pStrModeF carries the localized mode text, so frmDocument serves both the adjustment and
        ' document modes.
        pStrModeF = ModeType

        objFrmDocument = New frmDocument
        objFrmDocument.Show()

        Me.Hide()
    End Sub

    ''' <summary>
    ''' Document mode checks, in order: a port is configured, the port opens, a save file is
    ''' flagged, the file exists or can be created, and its size is within limits. Only then does it
    ''' ask for the password.
    ''' </summary>
    Private Sub MenuDocument_Click(sender As System.Object, e As System.EventArgs) Handles MenuDocument.Click
        'Document
        Dim Err_Flag As Integer = 0
        Dim LngMSG As Integer
        Dim STR_MSG As String
        Dim STR_TITLE As String
        Dim bolTF As Boolean
        Dim objFrmPass As frmPass
        Dim objFrmDocument As frmDocument

        Dim ModeType As String
        Dim nofile As String
        Dim Passwd As String
        Dim sizeover2 As String
        Dim sizeover4 As String
        Dim NewFileSet As String
        Dim ErrorNO As String
        Dim SetPort As String
        Dim ErrorInfo As String
        Dim strPleseSet As String
        Dim strNone As String
        Dim strErro As String
        If pLanguageID = 1 Then
            strPleseSet = "Prego impostazionare COM Porta"
            ModeType = "Modo Documento"
            strNone = "Nessuno"
            nofile = "Nessun file per salvare i dati"
            Passwd = "Password Errata"
            sizeover2 = " File Dimensioni " & pStrSavefile & " eccede 2MByte "  '  はファイルのサイズを超えました。
            sizeover4 = " File Dimensioni " & pStrSavefile & " eccede 4MByte "  'はファイルのサイズを超えました。
            NewFileSet = "Prego impostazionare una nuova file"
            strErro = "SRCV02  Errore "
            ErrorNO = "Numero Errore = "
            SetPort = "Porta COM = "
            ErrorInfo = "Informazioni Errore = Porta COM non autorizzato"
        Else
            strPleseSet = "Please set COM Port"
            ModeType = "Document Mode"
            strNone = "None"
            nofile = "No file to save fastening data"
            Passwd = "Password Error"
            sizeover2 = "The file size of " & pStrSavefile & " exceeded 2MByte "  '  はファイルのサイズを超えました。
            sizeover4 = "The file size of " & pStrSavefile & " exceeded 4MByte "  'はファイルのサイズを超えました。
            NewFileSet = "Please set a new file"
            strErro = "SRCV02  Error "
            ErrorNO = "Error Number = "
            SetPort = "COM Port = "
            ErrorInfo = "Error Information = Illegal COM Port"
        End If


        Me.Cursor = Cursors.WaitCursor

        If pStrTransport = strNone Then
            STR_MSG = strPleseSet
            LngMSG = vbCritical
            STR_TITLE = strErro & "No.103"
            LngMSG = MsgBox(STR_MSG, LngMSG, STR_TITLE)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        bolTF = False
        Call Port_Open(bolTF)

        If bolTF = False Then
            STR_MSG = SetPort & pStrTransport & vbCrLf & ErrorInfo      'Port No NG
            LngMSG = vbCritical
            STR_TITLE = strErro & "No.110"
            LngMSG = MsgBox(STR_MSG, LngMSG, STR_TITLE)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If


        ' A flag of "0" means no save file has been chosen, so document mode stops with error
        ' No.104.
        If pStrChSavefileF = "0" Then
            'CheckData is for saving data
            STR_MSG = nofile
            LngMSG = vbCritical
            STR_TITLE = strErro & "No.104"
            LngMSG = MsgBox(STR_MSG, LngMSG, STR_TITLE)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        'Make the file if there was no document for setting.
        Try

            ' Opening the file for Append and closing it at once creates an empty file and never
            ' truncates an existing one.
            If File.Exists(pStrSavefile) = False Then
                FileOpen(1, pStrSavefile, OpenMode.Append)
                FileClose(1)
            End If
        Catch ex As Exception
            STR_MSG = ex.Message & vbCrLf & ErrorNO & Err.Number
            LngMSG = vbCritical
            STR_TITLE = strErro & "No.105"
            LngMSG = MsgBox(STR_MSG, LngMSG, STR_TITLE)
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try

        Try
            Dim IFile As FileInfo
            Dim IfileSize As Long

            IFile = New FileInfo(pStrSavefile)
            IfileSize = IFile.Length()

            ' The limits are decimal bytes. For example, a 3,500,000-byte file shows warning
            ' No.107 and goes on, while a 4,200,000-byte file stops with No.106. A file of exactly
            ' 2,000,000 bytes shows no message.
            If IfileSize > 4000000 Then  ' if File size is over 4MB....
                STR_MSG = sizeover4 & vbCrLf & NewFileSet
                LngMSG = vbCritical
                STR_TITLE = strErro & "No.106"
                LngMSG = MsgBox(STR_MSG, LngMSG, STR_TITLE)
                Me.Cursor = Cursors.Default
                Exit Sub
            ElseIf IfileSize > 2000000 Then
                STR_MSG = sizeover2
                LngMSG = vbExclamation
                STR_TITLE = strErro & "No.107"
                LngMSG = MsgBox(STR_MSG, LngMSG, STR_TITLE)
            End If

        Catch ex As Exception
            STR_MSG = ex.Message & vbCrLf & ErrorNO & Err.Number
            LngMSG = vbCritical
            STR_TITLE = strErro & "No.108"
            LngMSG = MsgBox(STR_MSG, LngMSG, STR_TITLE)
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default


        objFrmPass = New frmPass

        ' Here only the exact password-error text keeps the loop going; any other note enters
        ' document mode. Cancel leaves without opening anything.
        While objFrmPass.ShowDialog() = DialogResult.OK

            If objFrmPass.lblNote.Text = Passwd Then
                'パスワードが違う。 Password Errata
                Err_Flag = 0
            Else
                pStrModeF = ModeType
                objFrmDocument = New frmDocument
                objFrmDocument.Show()
                Me.Hide()
                Exit Sub
            End If

        End While

        Exit Sub

    End Sub

    ''' <summary>
    ''' The version window is modal, so the default cursor comes back only after it closes.
    ''' </summary>
    Private Sub MenuVersion_Click(sender As System.Object, e As System.EventArgs) Handles MenuVersion.Click
        'version
        Dim objFrmVersion As frmVersionInfo    'version info
        Me.Cursor = Cursors.WaitCursor
        objFrmVersion = New frmVersionInfo

        objFrmVersion.ShowDialog()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Port_Open tries to open and then close each of COM1 to COM16, and sets bolTF only for the
    ''' port named in pStrTransport. For example, COM3 gives True only if COM3 opens, while a name
    ''' such as COM17 can never match and gives False.
    ''' </summary>
    Private Sub Port_Open(ByRef bolTF As Boolean)

        ' Resume Next turns a failed Open (port absent or in use) into a nonzero Err.Number
        ' instead of an exception.
        On Error Resume Next

        bolTF = False
        For i = 1 To 16
            ' Clearing the error before each try stops a failure on an earlier port from marking
            ' this port as failed.
            Err.Clear()
            SerialPort1.PortName = "COM" & i
            SerialPort1.Open()
            If Err.Number = 0 Then
                ' The port is closed straight away so that it is free when frmDocument opens it.
                SerialPort1.Close()
                If pStrTransport = "COM" & i Then
                    bolTF = True
                End If
            End If
            Err.Clear()
        Next

        On Error GoTo 0

    End Sub

    Private Sub lblLanguageID_Click(sender As System.Object, e As System.EventArgs) Handles lblLanguageID.Click

    End Sub
End Class
