Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form

    Private Sub L_EchobackTxd(ByVal z As String)

        Dim mStrTXD1 As Long
        Dim mStrTXSUM1 As Double
        Dim mStrTXSUM2 As String

        Static mStrTXD0 As String
        Static mIn As Integer

        ' Checksum is the negated address with only the low byte kept: "12" gives -18, hex ending
        ' "EE", so 12h + EEh sums to zero modulo 256.
        mStrTXSUM1 = Val("&H" & z)
        mStrTXSUM2 = 0 - mStrTXSUM1
        mStrTXSUM = Hex(mStrTXSUM2)

        mStrTXD1 = Len(mStrTXSUM)
        If mStrTXD1 >= 2 Then
            mStrTXSUM = Strings.Right(mStrTXSUM, 2)
        ElseIf mStrTXD1 < 2 Then
            ' An address of zero gives the one-digit checksum "0", not "00".
            mStrTXSUM = Strings.Right(mStrTXSUM, CInt(mStrTXD1))
        End If

        mStrTXD = "L" & z & "$S" & mStrTXSUM & "$%"

        If SerialPort1.IsOpen = False Then Exit Sub  'if not open the com port, then do nothing.

        Call CommOutput()
        If mStrTXD0 = z Then
            ' A repeated address prints dots, and after about 50 repeats it starts a new line with
            ' the received data.
            If mIn < 50 Then
                txtStatus.AppendText("..")
            Else
                txtStatus.AppendText(vbCrLf + mStrScrewFasteningDataReceiving)
                mIn = 0
            End If
            mIn = mIn + 1
        ElseIf mStrTXD0 <> z Then
            txtStatus.AppendText(vbCrLf + mStrScrewFasteningDataReceiving)
            mStrTXD0 = z
            mIn = 0
        End If

    End Sub

End Class
