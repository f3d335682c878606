' Handles part of the settings form: saving a new numeric password to px07.ini in the program
' folder, limiting the password and batch-size boxes to digits that still fit a Long, tinting
' buttons yellow on hover and when batch settings change, and sending mStrTXD over SerialPort1.
' The password handler reads the file's two fields, or creates the file with "0","0" if it is
' missing. It then rewrites the file with the new password and the second field as it was read.
' CommOutput shares the mErrTF flag with other code, and while that flag is set it returns without
' sending.
Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form

#Region "Password Button"
    Private Sub ButPasswod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButPasswod.Click
        Dim strPassword As String = ""
        Dim distFile As String
        Dim Pwdsaved As String
        Dim StrPwd As String

        Me.Cursor = Cursors.WaitCursor

        ' Any open serial connection is closed here, and this handler does not reopen it.
        If SerialPort1.IsOpen Then SerialPort1.Close()

        '*** Read PWD file - read line
        distFile = pCurDir & "\px07.ini"
        Pwdsaved = "0"

        Try
            ' The file holds two fields in the format Write produces: the password first, then the
            ' second value, which this handler only carries over.
            FileOpen(1, distFile, OpenMode.Input)
            Input(1, strPassword)
            Input(1, Pwdsaved)
            FileClose(1)
        Catch fnfEx As IO.FileNotFoundException        ' file not found
            ' A missing file is recreated with both fields set to "0", so later reads find it.
            FileOpen(1, distFile, OpenMode.Output)
            strPassword = "0"
            Write(1, strPassword)
            Pwdsaved = "0"
            Write(1, Pwdsaved)
            FileClose(1)
        Catch ex As Exception
            ' Any other read error releases file number 1 and stops before the password box is
            ' checked.
            FileClose(1)
            lblpass.Text = "File Error"
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try

        StrPwd = txtNewPassword.Text

        ' An empty box turns the button yellow and leaves the file as it was read or created.
        If StrPwd = "" Then

            ButPasswod.BackColor = Color.Yellow
            lblpass.Text = "Error"
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        '*** Wright PWD file ***

        Try
            ' Output mode truncates the file, so both fields must be written again; Pwdsaved keeps
            ' the value just read.
            FileOpen(1, distFile, OpenMode.Output)
            Write(1, StrPwd)
            Write(1, Pwdsaved)
            FileClose(1)
            lblpass.Text = ""
            Me.ButPasswod.Enabled = False
            Me.ButPasswod.BackColor = Color.Transparent
        Catch fnfEx As IO.FileNotFoundException
            FileOpen(1, distFile, OpenMode.Output)
            Write(1, StrPwd)
            Write(1, Pwdsaved)
            FileClose(1)
        Catch ex As Exception
            lblpass.Text = "Error"
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try

        Me.Cursor = Cursors.Default
        Me.ButPasswod.Enabled = True
    End Sub

#End Region

#Region "Save utility"

    ''' <summary>
    ''' Rejects every key except digits and Backspace. For a digit, it tries to convert the current
    ''' text with the digit added at the end to a Long, and rejects the key if that overflows. For
    ''' example, "9223372036854775807" followed by "1" is refused.
    ''' </summary>
    Private Sub txtNewPassword_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNewPassword.KeyPress
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c Or e.KeyChar = "."c) And Not (e.KeyChar = vbBack) Then
            e.Handled = True
        ElseIf e.KeyChar >= "0"c And e.KeyChar <= "9"c Then
            Try
                Dim l As Long
                l = CLng(txtNewPassword.Text & e.KeyChar)
            Catch ex As Exception
                e.Handled = True
            End Try
        End If
    End Sub

#End Region

#Region " Buttom Color "

    Private Sub butToolConnect_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butToolConnect.MouseEnter
        butToolConnect.BackColor = Color.Yellow
    End Sub
    Private Sub butToolConnect_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles butToolConnect.MouseLeave
        butToolConnect.BackColor = Color.Transparent
    End Sub

    Private Sub butCancel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles butCancel.MouseEnter
        butCancel.BackColor = Color.Yellow
    End Sub

    Private Sub butCancel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles butCancel.MouseLeave
        butCancel.BackColor = Color.Transparent
    End Sub

    Private Sub butRXD_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles butRXD.MouseEnter
        butRXD.BackColor = Color.Yellow
    End Sub

    Private Sub butRXD_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles butRXD.MouseLeave
        ' The button stays yellow after the mouse leaves while txtToolID is empty, so the
        ' highlight remains until an ID is entered.
        If txtToolID.Text <> "" Then butRXD.BackColor = Color.Transparent
    End Sub

    Private Sub butBackupfile_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles butBackupfile.MouseEnter
        butBackupfile.BackColor = Color.Yellow
    End Sub

    Private Sub butBackupfile_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles butBackupfile.MouseLeave
        butBackupfile.BackColor = Color.Transparent
    End Sub
#End Region

#Region "Height Limit"
    ''' <summary>
    ''' Text that CDbl cannot convert is cleared, and butApply2 is not highlighted. Deleting
    ''' everything counts too, because CDbl("") throws. Valid text marks butApply2 yellow to show a
    ''' pending change.
    ''' </summary>
    Private Sub txtPCBatch_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPCBatch.TextChanged
        Dim d As Double

        Try
            d = CDbl(txtPCBatch.Text)
        Catch ex As Exception
            txtPCBatch.Text = ""
            Exit Sub
        End Try
        butApply2.BackColor = Color.Yellow
    End Sub

    ''' <summary>
    ''' Same filter as the password box: only digits and Backspace get through, and no value larger
    ''' than a Long.
    ''' </summary>
    Private Sub txtPCBatch_KeyPress1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPCBatch.KeyPress
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c Or e.KeyChar = "."c) And Not (e.KeyChar = vbBack) Then
            e.Handled = True
        ElseIf e.KeyChar >= "0"c And e.KeyChar <= "9"c Then
            Try
                Dim l As Long
                l = CLng(txtPCBatch.Text & e.KeyChar)
            Catch ex As Exception
                e.Handled = True
            End Try
        End If
    End Sub

    Private Sub GrpPCSetting_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GrpPCSetting.Enter

    End Sub

    Private Sub chkPCbatch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPCbatch.CheckedChanged
        If chkPCbatch.Checked Then
            grpPCbatchSize.Enabled = True
        Else
            grpPCbatchSize.Enabled = False
            ' Setting the text raises txtPCBatch's TextChanged, which clears the box if
            ' pstrPCbatchsize is not numeric.
            txtPCBatch.Text = pstrPCbatchsize
        End If
        ' Checking or unchecking the box always counts as a change waiting to be applied.
        butApply2.BackColor = Color.Yellow
    End Sub
#End Region


#Region "Tool ID Input"

    Private Sub lblTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTool.Click

    End Sub

#End Region

#Region "COMM Ouotput"
    ''' <summary>
    ''' Sends mStrTXD, and does nothing while mErrTF is set. A failed write shows error No.310 until
    ''' the user answers Yes, then reopens the port. A failed reopen goes back to the write, and so
    ''' does a successful one, which then writes mStrTXD again.
    ''' </summary>
    Private Sub CommOutput()
        If mErrTF = True Then Exit Sub
        Do
            Try
                SerialPort1.Write(mStrTXD)
            Catch ex As Exception
                Do
                    mErrTF = True
                    ' Err.Number is the Visual Basic error code set by the caught exception.
                    mMsg = mStrErrNumber & Err.Number & vbCr & mStrCOMport & pStrTransport & vbCr & mStrIllegalCOMport
                    mTitle = mStrTitle & "No.310"
                    mButton = vbCritical + vbYesNo
                    mResponse = MsgBox(mMsg, mButton, mTitle)
                Loop While mResponse <> vbYes
                Try
                    ' Opening a port that is already open throws, so it is closed first.
                    If SerialPort1.IsOpen Then SerialPort1.Close()
                    SerialPort1.Open()
                    mErrTF = False
                    Continue Do
                Catch retryEx As Exception
                    mErrTF = True
                    Continue Do
                End Try
            End Try
            ' Reached only after a write that raised no exception, so the outer loop ends only on
            ' a successful send.
            Exit Do
        Loop
    End Sub
#End Region
End Class
