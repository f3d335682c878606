' Event handlers for a settings form that filter typed input in numeric text boxes, enable or
' disable option groups, and paint send buttons yellow to mark settings that have changed. Most
' numeric fields use a pair of handlers: KeyPress rejects a key unless the box text with that
' character appended still converts to a number, and TextChanged clears any text that fails
' conversion and otherwise marks a button. The checkbox handlers reload text boxes from stored
' form fields such as mDblReBatch, mDblRunmin and the factor values, so those fields must be
' loaded before the boxes are toggled. butRetxd_Click is the one handler that sends anything: it
' advances a rolling counter, opens the serial port only if it is closed, starts tmrRXD and calls
' L_CHANGERETXD.
Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Decides which separator to accept by formatting 1.1 with the current culture's separator.
    ''' The check appends the key to the end of the text, so caret position and selected text are
    ''' ignored. For example, "12." plus "." gives "12..", which fails CDbl, so the second point is
    ''' rejected.
    ''' </summary>
    Private Sub txtRunmax_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRunmax.KeyPress
        Dim dblRunmax As Double

        ' Character 2 of the formatted 1.1 is the separator: "1,1" gives a comma and "1.1" gives a
        ' point.
        If Mid(Format(1.1, "0.0"), 2, 1) = "," Then
            If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> ","c And e.KeyChar <> vbBack Then
                ' Only allow numbers, comma and backspace
                e.Handled = True
            ElseIf e.KeyChar >= "0"c And e.KeyChar <= "9"c Or e.KeyChar = ","c Then
                ' Converts the box text with the new character appended, so a key that would make
                ' the text non-numeric is discarded before it reaches the box.
                Try
                    ' If character is a numeric, validate the new text for numeric.
                    dblRunmax = CDbl(txtRunmax.Text & e.KeyChar)
                Catch ex As Exception
                    e.Handled = True
                    Exit Sub
                End Try
            End If
        ElseIf Mid(Format(1.1, "0.0"), 2, 1) = "." Then
            If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> "."c And e.KeyChar <> vbBack Then
                ' Only allow numbers, decimal and backspace
                e.Handled = True
            ElseIf e.KeyChar >= "0"c And e.KeyChar <= "9"c Or e.KeyChar = "."c Then
                Try
                    ' If character is a numeric, validate the new text for numeric.
                    dblRunmax = CDbl(txtRunmax.Text & e.KeyChar)

                Catch ex As Exception
                    e.Handled = True
                    Exit Sub
                End Try
            End If
        Else
            ' If the culture separator is neither a comma nor a point, every key is rejected,
            ' backspace included.
            e.Handled = True
            Exit Sub
        End If

        ' Runs for every accepted key, backspace included, so deleting a character also marks
        ' butTXD2 as changed.
        If Not e.Handled Then butTXD2.BackColor = System.Drawing.Color.Yellow
    End Sub

    ''' <summary>
    ''' Any text that fails conversion is wiped entirely, not just the last character. Clearing
    ''' raises TextChanged again with "", which also fails CDbl and exits, so an emptied box never
    ''' marks butTXD2.
    ''' </summary>
    Private Sub txtRunstart_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRunstart.TextChanged
        Dim dblRunstart As Double
        Try
            dblRunstart = CDbl(txtRunstart.Text)
        Catch ex As Exception
            txtRunstart.Text = ""
            Exit Sub
        End Try
        butTXD2.BackColor = System.Drawing.Color.Yellow
    End Sub

    Private Sub txtRunstart_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRunstart.KeyPress
        Dim lngRunstart As Long
        ' The point test is already covered by the digit range, so every non-digit except
        ' backspace is rejected. Backspace matches neither branch, so it passes without marking
        ' butTXD.
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c Or e.KeyChar = "."c) And e.KeyChar <> vbBack Then
            ' Only allow numbers, decimal and backspace
            e.Handled = True
        ElseIf e.KeyChar >= "0"c And e.KeyChar <= "9"c Then
            ' CLng limits the value to a whole Long. A 20th digit such as "99999999999999999999"
            ' overflows, the exception is caught, and the key is dropped.
            Try
                ' If character is a numeric, validate the new text for numeric.
                lngRunstart = CLng(txtRunstart.Text & e.KeyChar)
            Catch ex As Exception
                e.Handled = True
                Exit Sub
            End Try
            ' The key marks butTXD, while this box's TextChanged handler marks butTXD2, so a typed
            ' digit marks both buttons.
            butTXD.BackColor = Color.Yellow
        End If
    End Sub

    ''' <summary>
    ''' Only a successful conversion reaches the yellow marking, so this gives the same result as
    ''' the Exit Sub pattern in the other TextChanged handlers.
    ''' </summary>
    Private Sub txtBatchSize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBatchSize.TextChanged
        Dim dblBatchSize As Double
        Try
            dblBatchSize = CDbl(txtBatchSize.Text)
            butTXD2.BackColor = Color.Yellow
        Catch ex As Exception
            txtBatchSize.Text = ""

        End Try
    End Sub

    ''' <summary>
    ''' Uses the same digits-only filter as txtRunstart. Backspace passes unchecked, and any key
    ''' that would overflow a Long is rejected.
    ''' </summary>
    Private Sub txtBatchSize_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBatchSize.KeyPress
        Dim lngBatchSize As Long
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c Or e.KeyChar = "."c) And e.KeyChar <> vbBack Then
            ' Only allow numbers, decimal and backspace
            e.Handled = True
        ElseIf e.KeyChar >= "0"c And e.KeyChar <= "9"c Then
            Try
                ' If character is a numeric, validate the new text for numeric.
                lngBatchSize = CLng(txtBatchSize.Text & e.KeyChar)
            Catch ex As Exception
                e.Handled = True
                Exit Sub
            End Try
            butTXD.BackColor = Color.Yellow
        End If
    End Sub

    ''' <summary>
    ''' Filters typed keys to whole numbers that fit a Long and marks no button. Backspace passes
    ''' through untouched.
    ''' </summary>
    Private Sub txtTfactor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTfactor.KeyPress
        Dim lngTfactor As Long
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c Or e.KeyChar = "."c) And e.KeyChar <> vbBack Then
            ' Only allow numbers, decimal and backspace
            e.Handled = True
        ElseIf e.KeyChar >= "0"c And e.KeyChar <= "9"c Then
            Try
                ' If character is a numeric, validate the new text for numeric.
                lngTfactor = CLng(txtTfactor.Text & e.KeyChar)
            Catch ex As Exception
                e.Handled = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Uses the same digits-only filter as txtTfactor and marks no button.
    ''' </summary>
    Private Sub txtIfactor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIfactor.KeyPress
        Dim lngIfactor As Long
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c Or e.KeyChar = "."c) And e.KeyChar <> vbBack Then
            ' Only allow numbers, decimal and backspace
            e.Handled = True
        ElseIf e.KeyChar >= "0"c And e.KeyChar <= "9"c Then
            Try
                ' If character is a numeric, validate the new text for numeric.
                lngIfactor = CLng(txtIfactor.Text & e.KeyChar)
            Catch ex As Exception
                e.Handled = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Failed text is cleared and the follow-up empty TextChanged exits early, so only convertible
    ''' text marks butRetxd.
    ''' </summary>
    Private Sub txtReBatchsize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReBatchsize.TextChanged
        Dim dblReBatchsize As Double
        Try
            dblReBatchsize = CDbl(txtReBatchsize.Text)
        Catch ex As Exception
            txtReBatchsize.Text = ""
            Exit Sub
        End Try
        butRetxd.BackColor = Color.Yellow
    End Sub

    ''' <summary>
    ''' Digits-only filter. Overflowing Long values are rejected, and backspace is passed through.
    ''' </summary>
    Private Sub txtReBatchsize_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtReBatchsize.KeyPress
        Dim lngReBatchsize As Long
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c Or e.KeyChar = "."c) And e.KeyChar <> vbBack Then
            ' Only allow numbers, decimal and backspace
            e.Handled = True
        ElseIf e.KeyChar >= "0"c And e.KeyChar <= "9"c Then
            Try
                ' If character is a numeric, validate the new text for numeric.
                lngReBatchsize = CLng(txtReBatchsize.Text & e.KeyChar)
            Catch ex As Exception
                e.Handled = True

            End Try
        End If
    End Sub

    ''' <summary>
    ''' A port selection change marks butApply as pending.
    ''' </summary>
    Private Sub cboCom1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCom1.SelectedIndexChanged
        butApply.BackColor = System.Drawing.Color.Yellow
    End Sub


    Private Sub txtBackupfile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBackupfile.TextChanged
        butApply.BackColor = System.Drawing.Color.Yellow
    End Sub

    ''' <summary>
    ''' Derives the whole receiver state from both checkboxes. chkReBatch is enabled only while
    ''' chkReceiver is checked, and grpReBatch only while both are checked. Disabling chkReBatch
    ''' leaves its Checked value alone, so rechecking chkReceiver restores the group if chkReBatch
    ''' was still checked.
    ''' </summary>
    Private Sub chkReceiver_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReceiver.CheckedChanged
        If chkReceiver.Checked = False Then
            chkReBatch.Enabled = False
            grpReBatch.Enabled = False
            If mStrReOption <> "" Then
                ' Restores the stored batch size whenever the group is switched off, but only when
                ' mStrReOption is non-empty. Format "0" rounds, so 12.6 becomes "13". Setting the
                ' text also runs txtReBatchsize_TextChanged.
                txtReBatchsize.Text = Format(mDblReBatch, "0")
            End If
        ElseIf chkReceiver.Checked = True Then
            chkReBatch.Enabled = True
            If chkReBatch.Checked = False Then
                grpReBatch.Enabled = False
                If mStrReOption <> "" Then
                    txtReBatchsize.Text = Format(mDblReBatch, "0")
                End If
            ElseIf chkReBatch.Checked = True Then
                grpReBatch.Enabled = True


            End If
        End If
        butRetxd.BackColor = System.Drawing.Color.Yellow
    End Sub

    ''' <summary>
    ''' The body is identical to chkReceiver_CheckedChanged, so both boxes reach the same enabled
    ''' state whichever one changed.
    ''' </summary>
    Private Sub chkReBatch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReBatch.CheckedChanged
        If chkReceiver.Checked = False Then
            chkReBatch.Enabled = False
            grpReBatch.Enabled = False
            If mStrReOption <> "" Then
                txtReBatchsize.Text = Format(mDblReBatch, "0")
            End If
        ElseIf chkReceiver.Checked = True Then
            chkReBatch.Enabled = True
            If chkReBatch.Checked = False Then
                grpReBatch.Enabled = False
                If mStrReOption <> "" Then
                    txtReBatchsize.Text = Format(mDblReBatch, "0")
                End If
            ElseIf chkReBatch.Checked = True Then
                grpReBatch.Enabled = True


            End If
        End If
        butRetxd.BackColor = System.Drawing.Color.Yellow
    End Sub

    ''' <summary>
    ''' Toggling chkPLCBatch only marks butRetxd; no controls are enabled or disabled.
    ''' </summary>
    Private Sub chkPLCBatch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPLCBatch.CheckedChanged
        butRetxd.BackColor = System.Drawing.Color.Yellow
    End Sub


    Private Sub cboTestsel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTestsel.Click
    End Sub

    ''' <summary>
    ''' Like the handlers after it, this only marks butTXD2 as pending.
    ''' </summary>
    Private Sub cboSftstart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSftstart.SelectedIndexChanged
        butTXD2.BackColor = System.Drawing.Color.Yellow
    End Sub

    Private Sub chkToollock_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkToollock.CheckedChanged
        butTXD2.BackColor = System.Drawing.Color.Yellow
    End Sub

    Private Sub chkBrake_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBrake.CheckedChanged
        butTXD2.BackColor = System.Drawing.Color.Yellow
    End Sub

    Private Sub chkAUX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAUX.CheckedChanged
        butTXD2.BackColor = System.Drawing.Color.Yellow
    End Sub

    ''' <summary>
    ''' Both branches reload the run fields identically and differ only in whether GrpRun is
    ''' enabled. The reload happens only when a tool ID is present and mDblGear is non-zero, so the
    ''' stored values are used only in that state.
    ''' </summary>
    Private Sub chkRundown_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRundown.CheckedChanged
        If chkRundown.Checked = True Then
            GrpRun.Enabled = True
            If txtToolID.Text <> "" And mDblGear <> 0 Then
                txtRunmin.Text = Format(mDblRunmin, "0.00")
                ' A point at position 4 means three integer digits, so the text is cut to those
                ' three and the decimals are dropped. For example, 123.456 formats as "123.46" and
                ' becomes "123", while 12.5 stays "12.50".
                If InStr(1, txtRunmin.Text, ".") = 4 Then
                    txtRunmin.Text = Mid(txtRunmin.Text, 1, 3)
                End If
                txtRunmax.Text = Format(mDblRunmax, "0.00")
                If InStr(1, txtRunmax.Text, ".") = 4 Then
                    txtRunmax.Text = Mid(txtRunmax.Text, 1, 3)
                End If
                ' Setting this text runs txtRunstart_TextChanged, which marks butTXD2 whenever the
                ' value converts.
                txtRunstart.Text = Format(mDblRunstart, "0")
            End If
        ElseIf chkRundown.Checked = False Then
            GrpRun.Enabled = False
            If txtToolID.Text <> "" And mDblGear <> 0 Then
                txtRunmin.Text = Format(mDblRunmin, "0.00")
                If InStr(1, txtRunmin.Text, ".") = 4 Then
                    txtRunmin.Text = Mid(txtRunmin.Text, 1, 3)
                End If
                txtRunmax.Text = Format(mDblRunmax, "0.00")
                If InStr(1, txtRunmax.Text, ".") = 4 Then
                    txtRunmax.Text = Mid(txtRunmax.Text, 1, 3)
                End If
                txtRunstart.Text = Format(mDblRunstart, "0")
            End If
        End If
        butTXD2.BackColor = System.Drawing.Color.Yellow
    End Sub


    ''' <summary>
    ''' Locks the cancel button, itself and both setting groups before sending, so the values cannot
    ''' be edited during the exchange. The colour reset clears the pending mark.
    ''' </summary>
    Private Sub butRetxd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRetxd.Click
        Dim dblDatano As Double
        butCancel.Enabled = False
        butRetxd.Enabled = False
        butRetxd.BackColor = Color.Transparent
        grpReceiver.Enabled = False
        grpTrans.Enabled = False
        ' The "&H" prefix makes Val read the stored counter as hexadecimal, for example "A"
        ' becomes 10.
        dblDatano = Val("&H" & mStrTXDatano)
        ' Cycles the counter through 1 to 15: 0 becomes 1, 3 becomes 4, 14 becomes 15, and 15 or
        ' more wraps to 1.
        If dblDatano = 0 Then
            dblDatano = 1
        ElseIf dblDatano < 15 Then
            dblDatano = dblDatano + 1
        ElseIf dblDatano >= 15 Then
            dblDatano = 1
        End If
        mLngDatanoF = 5
        ' Packs the fixed value 5 into the high nibble and the counter into the low nibble. For
        ' example, counter 4 gives 4 + 5 * 16 = 84, which is hex 54.
        mIntDatanosta = dblDatano + mLngDatanoF * 16
        ' Stores the counter back as hex so the next click resumes from it. For example, 10 is
        ' stored as "A".
        mStrTXDatano = Hex(dblDatano)
        ' L_OpenPort is called only when the port is closed. An open port is reused as it is.
        If Me.SerialPort1.IsOpen = False Then
            Call L_OpenPort()
        End If
        ' Both time counters are zeroed before tmrRXD starts, so the timer begins from a fresh
        ' count for this send.
        mLngTXMAXTime = 0
        mLngTXTime = 0
        tmrRXD.Enabled = True
        ' Starts the status message on a new line with CR LF.
        txtStatus.AppendText(vbCr & vbLf & mStrReceiverSettingSending)
        Call L_CHANGERETXD()

    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only when attached with AddHandler. It enables the size
    ''' group exactly when chkPCbatch is checked.
    ''' </summary>
    Private Sub Ch_PCbatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If chkPCbatch.Checked = True Then
            grpPCbatchSize.Enabled = True
        ElseIf chkPCbatch.Checked = False Then
            grpPCbatchSize.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Has no Handles clause. On success it marks butApply; unconvertible text is cleared as in the
    ''' other fields.
    ''' </summary>
    Private Sub txtPCBatch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim dblPCBatch As Double
        Try
            dblPCBatch = CDbl(txtPCBatch.Text)
        Catch ex As Exception
            txtPCBatch.Text = ""
            Exit Sub
        End Try
        butApply.BackColor = System.Drawing.Color.Yellow
    End Sub

    Private Sub txtPCBatch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim dblPCBatch As Double
        ' With chkPCbatch unchecked, the handler returns without setting Handled, so every key
        ' reaches the box unfiltered.
        If chkPCbatch.Checked = False Then Exit Sub
        ' Accepts only a point as the separator and does not use the culture check done for
        ' txtRunmax.
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> "."c And e.KeyChar <> vbBack Then
            ' Only allow numbers, decimal and backspace
            e.Handled = True
        ElseIf e.KeyChar >= "0"c And e.KeyChar <= "9"c Or e.KeyChar = "."c Then
            Try
                ' If character is a numeric, validate the new text for numeric.
                dblPCBatch = CDbl(txtPCBatch.Text & e.KeyChar)
            Catch ex As Exception
                e.Handled = True
            End Try
        End If

    End Sub

    Private Sub cboCom1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCom1.DropDown
    End Sub

    Private Sub cboGear_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles cboGear.DragDrop
    End Sub

    Private Sub cboSftstart_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSftstart.DropDown
    End Sub

    Private Sub cboTestsel_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTestsel.DropDown
    End Sub

    ''' <summary>
    ''' Checking enables editing of factors and butFchange. Unchecking disables the group but leaves
    ''' butFchange enabled, and reloads the stored factors when a tool ID is present.
    ''' </summary>
    Private Sub chkFchange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFchange.CheckedChanged
        If chkFchange.Checked = True Then
            grpFactor.Enabled = True
            butFchange.Enabled = True
        ElseIf chkFchange.Checked = False Then
            grpFactor.Enabled = False
            If txtToolID.Text <> "" Then
                txtRfactor.Text = Format(mDblRfactor, "0.0")
                ' Selects the gear text by exact match: 110 shows as "110", the five listed values
                ' show one decimal such as "73.2", and anything else shows a single space.
                If mDblGear = 110 Then
                    cboGear.Text = Format(mDblGear, "0")
                ElseIf mDblGear = 73.2 Or mDblGear = 60.2 Or mDblGear = 38.7 Or mDblGear = 25.8 Or mDblGear = 25.6 Then
                    cboGear.Text = Format(mDblGear, "0.0")
                Else
                    cboGear.Text = " "
                End If
                ' Each factor is converted to text by implicit conversion. Each assignment raises
                ' its TextChanged handler, which marks butFchange when the text converts.
                txtGfactor.Text = mDblGfactor
                txtAfactor.Text = mDblAfactor
                txtCfactor.Text = mDblCfactor
                txtJfactor.Text = mDblJfactor
                txtDfactor.Text = mDblDfactor
            End If
        End If
    End Sub

    Private Sub txtRfactor_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRfactor.TextChanged
        Dim dblRfactor As Double
        Try
            dblRfactor = CDbl(txtRfactor.Text)
        Catch ex As Exception
            txtRfactor.Text = ""
            Exit Sub
        End Try
        butFchange.BackColor = System.Drawing.Color.Yellow
    End Sub

    ''' <summary>
    ''' Uses the same culture-aware separator filter as txtRunmax, but marks no button. butFchange
    ''' is marked by the TextChanged handler instead.
    ''' </summary>
    Private Sub txtRfactor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRfactor.KeyPress
        Dim dblRfactor As Double
        If Mid(Format(1.1, "0.0"), 2, 1) = "," Then
            If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> ","c And e.KeyChar <> vbBack Then
                ' Only allow numbers, comma and backspace
                e.Handled = True
            ElseIf e.KeyChar >= "0"c And e.KeyChar <= "9"c Or e.KeyChar = ","c Then
                Try
                    ' If character is a numeric, validate the new text for numeric.
                    dblRfactor = CDbl(txtRfactor.Text & e.KeyChar)
                Catch ex As Exception
                    e.Handled = True
                End Try
            End If
        ElseIf Mid(Format(1.1, "0.0"), 2, 1) = "." Then
            If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> "."c And e.KeyChar <> vbBack Then
                ' Only allow numbers, decimal and backspace
                e.Handled = True
            ElseIf e.KeyChar >= "0"c And e.KeyChar <= "9"c Or e.KeyChar = "."c Then
                Try
                    ' If character is a numeric, validate the new text for numeric.
                    dblRfactor = CDbl(txtRfactor.Text & e.KeyChar)

                Catch ex As Exception
                    e.Handled = True
                End Try
            End If
        Else
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub txtGfactor_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGfactor.TextChanged
        Dim dblGfactor As Double
        Try
            dblGfactor = CDbl(txtGfactor.Text)
        Catch ex As Exception
            txtGfactor.Text = ""
            Exit Sub
        End Try
        butFchange.BackColor = System.Drawing.Color.Yellow
    End Sub

    ''' <summary>
    ''' Accepts a point only. The appended-text CDbl check rejects a second point, for example "1.5"
    ''' plus ".".
    ''' </summary>
    Private Sub txtGfactor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtGfactor.KeyPress
        Dim dblGfactor As Double
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> "."c And e.KeyChar <> vbBack Then
            ' Only allow numbers, decimal and backspace
            e.Handled = True

        ElseIf e.KeyChar >= "0"c And e.KeyChar <= "9"c Or e.KeyChar = "."c Then
            Try
                ' If character is a numeric, validate the new text for numeric.
                dblGfactor = CDbl(txtGfactor.Text & e.KeyChar)
            Catch ex As Exception
                e.Handled = True
            End Try
        End If
    End Sub

    Private Sub txtCfactor_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCfactor.TextChanged
        Dim dblCfactor As Double
        Try
            dblCfactor = CDbl(txtCfactor.Text)
        Catch ex As Exception
            txtCfactor.Text = ""
            Exit Sub
        End Try
        butFchange.BackColor = System.Drawing.Color.Yellow
    End Sub

    ''' <summary>
    ''' Uses the same point-only filter as txtGfactor.
    ''' </summary>
    Private Sub txtCfactor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCfactor.KeyPress
        Dim dblCfactor As Double
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> "."c And e.KeyChar <> vbBack Then
            ' Only allow numbers, decimal and backspace
            e.Handled = True

        ElseIf e.KeyChar >= "0"c And e.KeyChar <= "9"c Or e.KeyChar = "."c Then
            Try
                ' If character is a numeric, validate the new text for numeric.
                dblCfactor = CDbl(txtCfactor.Text & e.KeyChar)
            Catch ex As Exception
                e.Handled = True
            End Try
        End If
    End Sub

    Private Sub txtAfactor_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAfactor.TextChanged
        Dim dblAfactor As Double
        Try
            dblAfactor = CDbl(txtAfactor.Text)
        Catch ex As Exception
            txtAfactor.Text = ""
            Exit Sub
        End Try
        butFchange.BackColor = System.Drawing.Color.Yellow
    End Sub

    ''' <summary>
    ''' Digits, point and backspace only, followed by the appended-text conversion check.
    ''' </summary>
    Private Sub txtAfactor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAfactor.KeyPress
        Dim dblAfactor As Double
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> "."c And e.KeyChar <> vbBack Then
            e.Handled = True
        ElseIf e.KeyChar >= "0"c And e.KeyChar <= "9"c Or e.KeyChar = "."c Then
            Try
                ' If character is a numeric, validate the new text for numeric.
                dblAfactor = CDbl(txtAfactor.Text & e.KeyChar)
            Catch ex As Exception
                e.Handled = True
            End Try
        End If
    End Sub

    Private Sub txtJfactor_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtJfactor.TextChanged
        Dim dblJfactor As Double
        Try
            dblJfactor = CDbl(txtJfactor.Text)
        Catch ex As Exception
            txtJfactor.Text = ""
            Exit Sub
        End Try
        butFchange.BackColor = System.Drawing.Color.Yellow
    End Sub

    Private Sub txtJfactor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtJfactor.KeyPress
        Dim dblJfactor As Double
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> "."c And e.KeyChar <> vbBack Then
            e.Handled = True
        ElseIf e.KeyChar >= "0"c And e.KeyChar <= "9"c Or e.KeyChar = "."c Then
            Try
                ' If character is a numeric, validate the new text for numeric.
                dblJfactor = CDbl(txtJfactor.Text & e.KeyChar)
            Catch ex As Exception
                e.Handled = True
            End Try
        End If
    End Sub

    Private Sub txtDfactor_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDfactor.TextChanged
        Dim dblDfactor As Double
        Try
            dblDfactor = CDbl(txtDfactor.Text)
        Catch ex As Exception
            txtDfactor.Text = ""
            Exit Sub
        End Try
        butFchange.BackColor = System.Drawing.Color.Yellow
    End Sub

    Private Sub txtDfactor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDfactor.KeyPress
        Dim dblDfactor As Double
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> "."c And e.KeyChar <> vbBack Then
            e.Handled = True
        ElseIf e.KeyChar >= "0"c And e.KeyChar <= "9"c Or e.KeyChar = "."c Then
            Try
                ' If character is a numeric, validate the new text for numeric.
                dblDfactor = CDbl(txtDfactor.Text & e.KeyChar)
            Catch ex As Exception
                e.Handled = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A gear selection change marks butFchange, like the factor text boxes.
    ''' </summary>
    Private Sub cboGear_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGear.SelectedIndexChanged
        butFchange.BackColor = System.Drawing.Color.Yellow
    End Sub

    ''' <summary>
    ''' Trims the log once it reaches MaxLength, keeping only the last 100 characters. For example,
    ''' with MaxLength 32767 and length 32767, Substring(32667, 100) is kept. The reassignment
    ''' raises this handler again with length 100, which stops the trimming while MaxLength is above
    ''' 100.
    ''' </summary>
    Private Sub txtStatus_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStatus.TextChanged
        Dim lngTextlength As Long
        lngTextlength = txtStatus.Text.Length
        If txtStatus.Text.Length >= txtStatus.MaxLength Then
            txtStatus.Text = txtStatus.Text.Substring(CInt(lngTextlength - 100), 100)
        End If
    End Sub

    ''' <summary>
    ''' Only text that converts to a whole Long survives. For example, "12a" clears the whole box
    ''' rather than dropping the last character, and an empty box never marks ButPasswod.
    ''' </summary>
    Private Sub txtNewPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNewPassword.TextChanged
        Dim lngPassword As Long
        Try
            lngPassword = CLng(txtNewPassword.Text)
        Catch ex As Exception
            txtNewPassword.Text = ""
            Exit Sub
        End Try
        ButPasswod.BackColor = Color.Yellow
    End Sub
End Class
