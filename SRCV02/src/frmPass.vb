''' <summary>
''' A password dialog that checks a numeric entry against a password stored in px07.ini in pCurDir,
''' and remembers whether to prefill that entry. On load it reads the stored password and save flag,
''' or creates the file with "0" for both if it is missing, so the first run accepts "0". On confirm
''' it compares the entry with the stored password and, on a match, rewrites the file with the
''' current checkbox state before closing. The entry box accepts only digits that keep the text
''' within Long range, and Enter confirms.
''' </summary>
Public Class frmPass
    'save and load password
    Private SavePassF As String
    ''' <summary>
    ''' Password read from the file at load, against which every entry is compared.
    ''' </summary>
    Private loadPass As String


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim strFilename As String
        Dim titleMsg As String

        If pLanguageID = 1 Then
            titleMsg = "Password Errata"
        Else
            titleMsg = "Password Error"
        End If

        If chkSavePassword.Checked Then
            SavePassF = "1"
        Else
            SavePassF = "0"
        End If

        Me.Cursor = Cursors.WaitCursor

        'open password file
        If loadPass = txtPassword.Text Then
            strFilename = pCurDir + "\px07.ini"

            Try
                ' Write stores quoted values in the same order that Input in frmPass_Load reads
                ' them back.
                FileOpen(1, strFilename, OpenMode.Output)
                Write(1, loadPass)
                Write(1, SavePassF)
                FileClose(1)
            Catch pError As System.IO.FileNotFoundException
                FileOpen(1, strFilename, OpenMode.Output)
                Write(1, loadPass)
                Write(1, SavePassF)
                FileClose(1)
            Catch pError As Exception
                Me.Cursor = Cursors.Default
                Exit Sub
            End Try

            lblNote.Text = ""
            Me.Cursor = Cursors.Default
            Me.Close()
        Else
            lblNote.Text = titleMsg
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub frmPass_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strFilename As String
        Dim titleMsg As String

        Me.Cursor = Cursors.WaitCursor

        If pLanguageID = 1 Then
            titleMsg = "Errore"
        Else
            titleMsg = "Error"
        End If

        ' Gives Button1 the OK dialog result for a caller that shows this form with ShowDialog.
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK

        'open password file
        strFilename = pCurDir & "\px07.ini"
        SavePassF = 0

        Try
            FileOpen(1, strFilename, OpenMode.Input)
            Input(1, loadPass)
            Input(1, SavePassF)
            FileClose(1)
        Catch pError As System.IO.FileNotFoundException
            ' OpenMode.Output creates the file, so the default password and flag are both "0".
            FileOpen(1, strFilename, OpenMode.Output)
            loadPass = "0"
            Write(1, loadPass)
            SavePassF = "0"
            Write(1, SavePassF)
            FileClose(1)
        Catch pError As Exception
            FileClose(1)
            lblNote.Text = titleMsg
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try

        ' Prefills only when the flag is nonzero, for example "1" after a matched entry with the
        ' box ticked.
        If SavePassF <> 0 Then
            txtPassword.Text = loadPass
            chkSavePassword.Checked = True
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub txtPassword_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPassword.KeyPress
        If e.KeyChar = Chr(Keys.Return) Then
            Me.Cursor = Cursors.WaitCursor
            Me.Button1.PerformClick()
        ElseIf (e.KeyChar < Chr(48) Or e.KeyChar > Chr(57) Or e.KeyChar = Chr(46)) And e.KeyChar <> vbBack Then
            e.Handled = True
        ElseIf e.KeyChar >= Chr(48) And e.KeyChar <= Chr(57) Then
            Try
                Dim lngPassword As Long
                ' Trial conversion with the digit appended to the end of the text. If it fails,
                ' the key is dropped: after 9223372036854775807, any further digit overflows Long.
                lngPassword = CLng(txtPassword.Text + e.KeyChar)
            Catch ex As Exception
                e.Handled = True
            End Try
        End If
    End Sub
End Class
