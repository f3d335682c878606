' Sends changed tool settings to a device over SerialPort1, one frame per call, in a fixed order
' keyed by a rolling frame number. Each call finds the due step from how far the current number
' (the hex digit mStrTXDatano plus mLngDatanoF * 16) is past mIntDatanosta. It builds mStrTXD from
' a letter code, a padded hex value and a checksum, then hands it to CommOutput. A setting whose
' field still equals its stored value is skipped by advancing the number and calling again. The
' offset 9 step has no skip, and the offset 10 step stores the fields, reports the changes in
' txtStatus and unlocks the form.
Option Strict Off
Option Explicit On
Partial Public Class frmSetting
	Inherits System.Windows.Forms.Form
	
	
	
	''' <summary>
	''' Each call that sends returns without advancing mStrTXDatano, so one call sends at most one
	''' frame. If the port is closed, the frame is still built into mStrTXD but not sent.
	''' </summary>
	Sub L_CHANGEfactor()
		
		Dim mStrTEMP As String
		
		' Declared Double, so it also carries the fractional R factor and the scaled C factor.
		Dim mIntTEMP As Double
		Dim mIntTEMP2 As Long
		Dim strSum As String
		Dim dblSum As Double
		Dim mStrF007 As String
		Dim mStrF024 As String
		Dim mStrF002 As String
		Dim mStrF003 As String
		Dim mStrF004 As String
		Dim mStrF005 As String
		Dim mStrF006 As String
		Dim mStrF068 As String
		Dim mStrF069 As String
		
		Dim dblDatano As Double
		
		
		Dim mValueF007 As Double
		Dim mValueF024 As Double
		Dim mValueF002 As Double
		Dim mValueF003 As Double
		Dim mValueF004 As Double
		Dim mValueF005 As Double
		Dim mValueF006 As Double
		Dim mValueF068 As Double
		Dim mValueF069 As Double
		
		
		' Val reads "&H" plus the digit as hex, and mLngDatanoF becomes the high hex digit. For
		' example, digit "A" with mLngDatanoF 2 gives 10 + 32 = 42.
		dblDatano = Val("&H" & mStrTXDatano)
		dblDatano = dblDatano + (mLngDatanoF * 16)
		
		' Skipped steps only produce numbers 1 to 15, so after a wrap, step k shows up as k - 15.
		' With mIntDatanosta 14, the numbers 14, 15 and 1 give offsets 0, 1 and -13, and -13
		' selects the same step as 2.
		If dblDatano - mIntDatanosta = 0 Then
			
			' Val returns 0 for text with no leading number. A frame is sent only when the field
			' differs from the stored mDblTfactor.
			If Val(txtTfactor.Text) <> mDblTfactor Then
				
				mIntTEMP = Val(txtTfactor.Text)
				
				' Clamping to 1..255 keeps the value within two hex digits. The clamped value is
				' written back so that the offset 10 step stores what was sent.
				If mIntTEMP > 255 Then
					mIntTEMP = 255
					txtTfactor.Text = Format(mIntTEMP, "0")
				ElseIf mIntTEMP < 1 Then 
					mIntTEMP = 1
					txtTfactor.Text = Format(mIntTEMP, "0")
				End If
				
				
				' Fix drops any fraction, so 12.9 is sent as 12, which is "0C".
				mValueF007 = Fix(mIntTEMP)
				
				mStrF007 = Hex(mValueF007)
				mIntTEMP2 = Len(mStrF007)
				
				' Pads to exactly two hex digits. Within the clamp, Hex never returns more than
				' two.
				If mIntTEMP2 = 0 Then
					mStrF007 = "00"
				ElseIf mIntTEMP2 = 1 Then 
					mStrF007 = "0" & mStrF007
				ElseIf mIntTEMP2 = 2 Then 
					mStrF007 = mStrF007
				End If
				
				
				' The checksum is the negated sum of the value and the full frame number. Hex of
				' that negative number is two's complement, so its last two digits make value +
				' number + checksum a multiple of 256. For example, 100 with number 1 gives -101,
				' which ends in "9B", and 0x64 + 0x01 + 0x9B = 0x100.
				dblSum = mValueF007
				dblDatano = Val("&H" & mStrTXDatano)
				dblDatano = dblDatano + (mLngDatanoF * 16)
				dblSum = -1 * (dblSum + dblDatano)
				
				strSum = Hex(dblSum)
				mIntTEMP2 = Len(strSum)
				If mIntTEMP2 >= 2 Then
					strSum = Microsoft.VisualBasic.Right(strSum, 2)
				ElseIf mIntTEMP2 < 2 Then 
					' A one-digit result, which only occurs when the sum is 0 ("0"), is kept as it
					' is and not padded.
					strSum = Microsoft.VisualBasic.Right(strSum, mIntTEMP2)
				End If
				
				mStrTXSUM = strSum
				' mLngTXTime is reset each time a new frame is prepared.
				mLngTXTime = 0
				' With number 1 and a T value of 100, the frame is "L21$?64$S9B$%". Only the low
				' digit of the number appears in the frame, but the checksum uses the full number.
				mStrTXD = "L2" & mStrTXDatano & "$?" & mStrF007 & "$S" & mStrTXSUM & "$%"
				
				' Leaving here also leaves mStrTXDatano unchanged, so a later call retries the
				' same step.
				If SerialPort1.IsOpen = False Then Exit Sub
				Call CommOutput()
			
			ElseIf Val(txtTfactor.Text) = mDblTfactor Then 
				
				' Removes the high digit, then increments the low one, wrapping 15 back to 1, so
				' advancing never produces 0.
				dblDatano = dblDatano - (mLngDatanoF * 16)
				If dblDatano < 15 Then
					dblDatano = dblDatano + 1
				ElseIf dblDatano >= 15 Then 
					dblDatano = 1
				End If
				
				mStrTXDatano = Hex(dblDatano)
				
				' The recursive call recomputes the number from the new mStrTXDatano. Chains of
				' unchanged settings are skipped in one call, ending at the offset 9 step at the
				' latest.
				Call L_CHANGEfactor()
				
			End If
		
		    ElseIf dblDatano - mIntDatanosta = 1 Or dblDatano - mIntDatanosta = -14 Then 
			
			' cboGear.Text is read with CDbl here and in the R, C and final steps, so it must hold
			' a number or CDbl throws.
			If CDbl(cboGear.Text) <> mDblGear Then
				
				mIntTEMP = CDbl(cboGear.Text)
				
				
				' Multiplies by 5 and rounds half up. For example, 38.7 gives 193.5 + 0.5 = 194,
				' which is "00C2", and 110 gives 550, which is "0226".
				mValueF024 = Fix(mIntTEMP * 5 + 0.5)
				
				mStrF024 = Hex(mValueF024)
				mIntTEMP2 = Len(mStrF024)
				
				' The gear value uses four hex digits, padded on the left.
				If mIntTEMP2 = 0 Then
					mStrF024 = "0000"
				ElseIf mIntTEMP2 = 1 Then 
					mStrF024 = "000" & mStrF024
				ElseIf mIntTEMP2 = 2 Then 
					mStrF024 = "00" & mStrF024
				ElseIf mIntTEMP2 = 3 Then 
					mStrF024 = "0" & mStrF024
				ElseIf mIntTEMP2 = 4 Then 
					mStrF024 = mStrF024
				End If
				
				
				' The checksum covers the whole four-digit value modulo 256, not the sum of its
				' two bytes.
				dblSum = mValueF024
				dblDatano = Val("&H" & mStrTXDatano)
				dblDatano = dblDatano + (mLngDatanoF * 16)
				dblSum = -1 * (dblSum + dblDatano)
				
				strSum = Hex(dblSum)
				mIntTEMP2 = Len(strSum)
				If mIntTEMP2 >= 2 Then
					strSum = Microsoft.VisualBasic.Right(strSum, 2)
				ElseIf mIntTEMP2 < 2 Then 
					strSum = Microsoft.VisualBasic.Right(strSum, mIntTEMP2)
				End If
				
				mStrTXSUM = strSum
				mLngTXTime = 0
				mStrTXD = "L2" & mStrTXDatano & "$G" & mStrF024 & "$S" & mStrTXSUM & "$%"
				
				If SerialPort1.IsOpen = False Then Exit Sub
				Call CommOutput()
			
			ElseIf CDbl(cboGear.Text) = mDblGear Then 
				
				' This is the same advance-and-recurse skip as in the T step.
				dblDatano = dblDatano - (mLngDatanoF * 16)
				If dblDatano < 15 Then
					dblDatano = dblDatano + 1
				ElseIf dblDatano >= 15 Then 
					dblDatano = 1
				End If
				
				mStrTXDatano = Hex(dblDatano)
				
				Call L_CHANGEfactor()
				
			End If
		
		    ElseIf dblDatano - mIntDatanosta = 2 Or dblDatano - mIntDatanosta = -13 Then 
			
			' Text that is not a number counts as 0, which is sent as the least factor, 1.5.
			If Not IsNumeric(txtRfactor.Text) Then txtRfactor.Text = "0"
			' CDbl is safe on this field only because the previous line has already replaced
			' non-numeric text.
			If CDbl(txtRfactor.Text) <> mDblRfactor Then
				
				mIntTEMP = CDbl(txtRfactor.Text)
				' Doubling, rounding to a whole number and halving snaps the entry to the nearest
				' 0.5. For example, 10.3 becomes 20.6, then "21", then 10.5.
				mIntTEMP = mIntTEMP * 2
				
				mStrTEMP = Format(mIntTEMP, "0")
				mIntTEMP = Val(mStrTEMP) / 2
				
				' The 34.5 cap keeps the encoded byte within two hex digits: 34.5 / 13.5 * 100 =
				' 255.6, truncated to 255. An entry that rounds to 0 or less becomes 1.5.
				If (mIntTEMP) > 34.5 Then
					mIntTEMP = 34.5
				ElseIf mIntTEMP <= 0 Then 
					mIntTEMP = 1.5
				End If
				' The snapped and clamped value is shown with one decimal, and the final step
				' stores it from this text.
				txtRfactor.Text = Format(mIntTEMP, "0.0")
				
				' The divisor depends on the gear. For 10.5 at gear 25.6, 10.5 / 22.5 * 100 =
				' 46.7, which truncates to 46 ("2E"). At gear 60.2, 10.5 / 13.5 * 100 = 77.8,
				' which truncates to 77 ("4D").
				If CDbl(cboGear.Text) <= 38.7 Then
					mIntTEMP = mIntTEMP / 22.5 * 100
				ElseIf CDbl(cboGear.Text) > 38.7 Then 
					mIntTEMP = mIntTEMP / 13.5 * 100
				End If
				
				mValueF002 = Fix(mIntTEMP)
				
				mStrF002 = Hex(mValueF002)
				mIntTEMP2 = Len(mStrF002)
				
				If mIntTEMP2 = 0 Then
					mStrF002 = "00"
				ElseIf mIntTEMP2 = 1 Then 
					mStrF002 = "0" & mStrF002
				ElseIf mIntTEMP2 = 2 Then 
					mStrF002 = mStrF002
				End If
				
				dblSum = mValueF002
				dblDatano = Val("&H" & mStrTXDatano)
				dblDatano = dblDatano + (mLngDatanoF * 16)
				dblSum = -1 * (dblSum + dblDatano)
				
				strSum = Hex(dblSum)
				mIntTEMP2 = Len(strSum)
				If mIntTEMP2 >= 2 Then
					strSum = Microsoft.VisualBasic.Right(strSum, 2)
				ElseIf mIntTEMP2 < 2 Then 
					strSum = Microsoft.VisualBasic.Right(strSum, mIntTEMP2)
				End If
				
				mStrTXSUM = strSum
				mLngTXTime = 0
				' The R frame uses the code "$H" with a two-digit value.
				mStrTXD = "L2" & mStrTXDatano & "$H" & mStrF002 & "$S" & mStrTXSUM & "$%"
				
				If SerialPort1.IsOpen = False Then Exit Sub
				Call CommOutput()
			
			ElseIf CDbl(txtRfactor.Text) = mDblRfactor Then 
				
				dblDatano = dblDatano - (mLngDatanoF * 16)
				If dblDatano < 15 Then
					dblDatano = dblDatano + 1
				ElseIf dblDatano >= 15 Then 
					dblDatano = 1
				End If
				
				mStrTXDatano = Hex(dblDatano)
				
				Call L_CHANGEfactor()
				
			End If
		
		    ElseIf dblDatano - mIntDatanosta = 3 Or dblDatano - mIntDatanosta = -12 Then 
			
			If Val(txtIfactor.Text) <> mDblIfactor Then
				
				mIntTEMP = Val(txtIfactor.Text)
				
				If mIntTEMP > 255 Then
					mIntTEMP = 255
					txtIfactor.Text = Format(mIntTEMP, "0")
				ElseIf mIntTEMP < 1 Then 
					mIntTEMP = 1
					txtIfactor.Text = Format(mIntTEMP, "0")
				End If
				
				
				mValueF003 = Fix(mIntTEMP)
				
				mStrF003 = Hex(mValueF003)
				mIntTEMP2 = Len(mStrF003)
				
				If mIntTEMP2 = 0 Then
					mStrF003 = "00"
				ElseIf mIntTEMP2 = 1 Then 
					mStrF003 = "0" & mStrF003
				ElseIf mIntTEMP2 = 2 Then 
					mStrF003 = mStrF003
				End If
				
				dblSum = mValueF003
				dblDatano = Val("&H" & mStrTXDatano)
				dblDatano = dblDatano + (mLngDatanoF * 16)
				dblSum = -1 * (dblSum + dblDatano)
				
				strSum = Hex(dblSum)
				mIntTEMP2 = Len(strSum)
				If mIntTEMP2 >= 2 Then
					strSum = Microsoft.VisualBasic.Right(strSum, 2)
				ElseIf mIntTEMP2 < 2 Then 
					strSum = Microsoft.VisualBasic.Right(strSum, mIntTEMP2)
				End If
				
				mStrTXSUM = strSum
				mLngTXTime = 0
				mStrTXD = "L2" & mStrTXDatano & "$I" & mStrF003 & "$S" & mStrTXSUM & "$%"
				
				If SerialPort1.IsOpen = False Then Exit Sub
				Call CommOutput()
			
			ElseIf Val(txtIfactor.Text) = mDblIfactor Then 
				
				dblDatano = dblDatano - (mLngDatanoF * 16)
				If dblDatano < 15 Then
					dblDatano = dblDatano + 1
				ElseIf dblDatano >= 15 Then 
					dblDatano = 1
				End If
				
				mStrTXDatano = Hex(dblDatano)
				
				Call L_CHANGEfactor()
				
			End If
		
		    ElseIf dblDatano - mIntDatanosta = 4 Or dblDatano - mIntDatanosta = -11 Then 
			
			' The clamp is 0 to 255, so a non-numeric or zero entry is sent as 00.
			If Val(txtGfactor.Text) <> mDblGfactor Then
				
				mIntTEMP = Val(txtGfactor.Text)
				
				If mIntTEMP > 255 Then
					mIntTEMP = 255
					txtGfactor.Text = Format(mIntTEMP, "0")
				ElseIf mIntTEMP < 0 Then 
					mIntTEMP = 0
					txtGfactor.Text = Format(mIntTEMP, "0")
				End If
				
				' Any fraction left after the clamp is truncated, so 7.8 is sent as "07".
				mValueF004 = Fix(mIntTEMP)
				
				mStrF004 = Hex(mValueF004)
				mIntTEMP2 = Len(mStrF004)
				
				If mIntTEMP2 = 0 Then
					mStrF004 = "00"
				ElseIf mIntTEMP2 = 1 Then 
					mStrF004 = "0" & mStrF004
				ElseIf mIntTEMP2 = 2 Then 
					mStrF004 = mStrF004
				End If
				
				dblSum = mValueF004
				dblDatano = Val("&H" & mStrTXDatano)
				dblDatano = dblDatano + (mLngDatanoF * 16)
				dblSum = -1 * (dblSum + dblDatano)
				
				strSum = Hex(dblSum)
				mIntTEMP2 = Len(strSum)
				If mIntTEMP2 >= 2 Then
					strSum = Microsoft.VisualBasic.Right(strSum, 2)
				ElseIf mIntTEMP2 < 2 Then 
					strSum = Microsoft.VisualBasic.Right(strSum, mIntTEMP2)
				End If
				
				mStrTXSUM = strSum
				mLngTXTime = 0
				mStrTXD = "L2" & mStrTXDatano & "$K" & mStrF004 & "$S" & mStrTXSUM & "$%"
				
				If SerialPort1.IsOpen = False Then Exit Sub
				Call CommOutput()
			
			ElseIf Val(txtGfactor.Text) = mDblGfactor Then 
				
				dblDatano = dblDatano - (mLngDatanoF * 16)
				If dblDatano < 15 Then
					dblDatano = dblDatano + 1
				ElseIf dblDatano >= 15 Then 
					dblDatano = 1
				End If
				
				mStrTXDatano = Hex(dblDatano)
				
				Call L_CHANGEfactor()
				
			End If
		
		    ElseIf dblDatano - mIntDatanosta = 5 Or dblDatano - mIntDatanosta = -10 Then 
			
			If Val(txtAfactor.Text) <> mDblAfactor Then
				
				mIntTEMP = Val(txtAfactor.Text)
				
				' The A factor is clamped to 0..100 and sent with the code "$P".
				If mIntTEMP > 100 Then
					mIntTEMP = 100
					txtAfactor.Text = Format(mIntTEMP, "0")
				ElseIf mIntTEMP < 0 Then 
					mIntTEMP = 0
					txtAfactor.Text = Format(mIntTEMP, "0")
				End If
				
				mValueF005 = Fix(mIntTEMP)
				
				mStrF005 = Hex(mValueF005)
				mIntTEMP2 = Len(mStrF005)
				
				If mIntTEMP2 = 0 Then
					mStrF005 = "00"
				ElseIf mIntTEMP2 = 1 Then 
					mStrF005 = "0" & mStrF005
				ElseIf mIntTEMP2 = 2 Then 
					mStrF005 = mStrF005
				End If
				
				dblSum = mValueF005
				dblDatano = Val("&H" & mStrTXDatano)
				dblDatano = dblDatano + (mLngDatanoF * 16)
				dblSum = -1 * (dblSum + dblDatano)
				
				strSum = Hex(dblSum)
				mIntTEMP2 = Len(strSum)
				If mIntTEMP2 >= 2 Then
					strSum = Microsoft.VisualBasic.Right(strSum, 2)
				ElseIf mIntTEMP2 < 2 Then 
					strSum = Microsoft.VisualBasic.Right(strSum, mIntTEMP2)
				End If
				
				mStrTXSUM = strSum
				mLngTXTime = 0
				mStrTXD = "L2" & mStrTXDatano & "$P" & mStrF005 & "$S" & mStrTXSUM & "$%"
				
				If SerialPort1.IsOpen = False Then Exit Sub
				Call CommOutput()
			
			ElseIf Val(txtAfactor.Text) = mDblAfactor Then 
				
				dblDatano = dblDatano - (mLngDatanoF * 16)
				If dblDatano < 15 Then
					dblDatano = dblDatano + 1
				ElseIf dblDatano >= 15 Then 
					dblDatano = 1
				End If
				
				mStrTXDatano = Hex(dblDatano)
				
				Call L_CHANGEfactor()
				
			End If
		
		    ElseIf dblDatano - mIntDatanosta = 6 Or dblDatano - mIntDatanosta = -9 Then 
			
			If Val(txtCfactor.Text) <> mDblCfactor Then
				
				mIntTEMP = Val(txtCfactor.Text)
				
				' The C factor is clamped to 1..100 before scaling.
				If mIntTEMP > 100 Then
					mIntTEMP = 100
					txtCfactor.Text = Format(mIntTEMP, "0")
				ElseIf mIntTEMP < 1 Then 
					mIntTEMP = 1
					txtCfactor.Text = Format(mIntTEMP, "0")
				End If
				
				
				' The factor is scaled by 8.5504 up to gear 38.7 and by 5.13024 above it, then
				' rounded half up. For example, 100 gives 855 ("0357") or 513 ("0201"), and 1
				' gives 9 or 6.
				If CDbl(cboGear.Text) <= 38.7 Then
					mIntTEMP = Fix(mIntTEMP * 0.005 * 16.7 * 51.2 * 2 + 0.5)
				ElseIf CDbl(cboGear.Text) > 38.7 Then 
					mIntTEMP = Fix(mIntTEMP * 0.003 * 16.7 * 51.2 * 2 + 0.5)
				End If
				
				mValueF006 = mIntTEMP
				
				mStrF006 = Hex(mValueF006)
				mIntTEMP2 = Len(mStrF006)
				
				If mIntTEMP2 = 0 Then
					mStrF006 = "0000"
				ElseIf mIntTEMP2 = 1 Then 
					mStrF006 = "000" & mStrF006
				ElseIf mIntTEMP2 = 2 Then 
					mStrF006 = "00" & mStrF006
				ElseIf mIntTEMP2 = 3 Then 
					mStrF006 = "0" & mStrF006
				ElseIf mIntTEMP2 = 4 Then 
					mStrF006 = mStrF006
				End If
				
				' With value 855 and number 1, the sum is 856. Since 856 mod 256 = 88, the
				' checksum is "A8".
				dblSum = mValueF006
				dblDatano = Val("&H" & mStrTXDatano)
				dblDatano = dblDatano + (mLngDatanoF * 16)
				dblSum = -1 * (dblSum + dblDatano)
				
				strSum = Hex(dblSum)
				mIntTEMP2 = Len(strSum)
				If mIntTEMP2 >= 2 Then
					strSum = Microsoft.VisualBasic.Right(strSum, 2)
				ElseIf mIntTEMP2 < 2 Then 
					strSum = Microsoft.VisualBasic.Right(strSum, mIntTEMP2)
				End If
				
				mStrTXSUM = strSum
				mLngTXTime = 0
				mStrTXD = "L2" & mStrTXDatano & "$M" & mStrF006 & "$S" & mStrTXSUM & "$%"
				
				If SerialPort1.IsOpen = False Then Exit Sub
				Call CommOutput()
			
			ElseIf Val(txtCfactor.Text) = mDblCfactor Then 
				
				dblDatano = dblDatano - (mLngDatanoF * 16)
				If dblDatano < 15 Then
					dblDatano = dblDatano + 1
				ElseIf dblDatano >= 15 Then 
					dblDatano = 1
				End If
				
				mStrTXDatano = Hex(dblDatano)
				
				Call L_CHANGEfactor()
				
			End If
		
		    ElseIf dblDatano - mIntDatanosta = 7 Or dblDatano - mIntDatanosta = -8 Then 
			
			If Val(txtJfactor.Text) <> mDblJfactor Then
				
				mIntTEMP = Val(txtJfactor.Text)
				
				' The J factor has only an upper clamp of 255 before it is sent with the code
				' "$J".
				If mIntTEMP > 255 Then
					mIntTEMP = 255
					txtJfactor.Text = Format(mIntTEMP, "0")
				End If
				
				mValueF069 = Fix(mIntTEMP)
				
				mStrF069 = Hex(mValueF069)
				mIntTEMP2 = Len(mStrF069)
				
				If mIntTEMP2 = 0 Then
					mStrF069 = "00"
				ElseIf mIntTEMP2 = 1 Then 
					mStrF069 = "0" & mStrF069
				ElseIf mIntTEMP2 = 2 Then 
					mStrF069 = mStrF069
				End If
				
				dblSum = mValueF069
				dblDatano = Val("&H" & mStrTXDatano)
				dblDatano = dblDatano + (mLngDatanoF * 16)
				dblSum = -1 * (dblSum + dblDatano)
				
				strSum = Hex(dblSum)
				mIntTEMP2 = Len(strSum)
				If mIntTEMP2 >= 2 Then
					strSum = Microsoft.VisualBasic.Right(strSum, 2)
				ElseIf mIntTEMP2 < 2 Then 
					strSum = Microsoft.VisualBasic.Right(strSum, mIntTEMP2)
				End If
				
				mStrTXSUM = strSum
				mLngTXTime = 0
				mStrTXD = "L2" & mStrTXDatano & "$J" & mStrF069 & "$S" & mStrTXSUM & "$%"
				
				If SerialPort1.IsOpen = False Then Exit Sub
				Call CommOutput()
			
			ElseIf Val(txtJfactor.Text) = mDblJfactor Then 
				
				dblDatano = dblDatano - (mLngDatanoF * 16)
				If dblDatano < 15 Then
					dblDatano = dblDatano + 1
				ElseIf dblDatano >= 15 Then 
					dblDatano = 1
				End If
				
				mStrTXDatano = Hex(dblDatano)
				
				Call L_CHANGEfactor()
				
			End If
		
		    ElseIf dblDatano - mIntDatanosta = 8 Or dblDatano - mIntDatanosta = -7 Then 
			
			If Val(txtDfactor.Text) <> mDblDfactor Then
				
				mIntTEMP = Val(txtDfactor.Text)
				
				' The D factor is clamped to 1..100 and sent with the code "$N".
				If mIntTEMP > 100 Then
					mIntTEMP = 100
					txtDfactor.Text = Format(mIntTEMP, "0")
				ElseIf mIntTEMP < 1 Then 
					mIntTEMP = 1
					txtDfactor.Text = Format(mIntTEMP, "0")
				End If
				
				mValueF068 = Fix(mIntTEMP)
				
				mStrF068 = Hex(mValueF068)
				mIntTEMP2 = Len(mStrF068)
				
				If mIntTEMP2 = 0 Then
					mStrF068 = "00"
				ElseIf mIntTEMP2 = 1 Then 
					mStrF068 = "0" & mStrF068
				ElseIf mIntTEMP2 = 2 Then 
					mStrF068 = mStrF068
				End If
				
				dblSum = mValueF068
				dblDatano = Val("&H" & mStrTXDatano)
				dblDatano = dblDatano + (mLngDatanoF * 16)
				dblSum = -1 * (dblSum + dblDatano)
				
				strSum = Hex(dblSum)
				mIntTEMP2 = Len(strSum)
				If mIntTEMP2 >= 2 Then
					strSum = Microsoft.VisualBasic.Right(strSum, 2)
				ElseIf mIntTEMP2 < 2 Then 
					strSum = Microsoft.VisualBasic.Right(strSum, mIntTEMP2)
				End If
				
				mStrTXSUM = strSum
				mLngTXTime = 0
				mStrTXD = "L2" & mStrTXDatano & "$N" & mStrF068 & "$S" & mStrTXSUM & "$%"
				
				If SerialPort1.IsOpen = False Then Exit Sub
				Call CommOutput()
			
			ElseIf Val(txtDfactor.Text) = mDblDfactor Then 
				
				dblDatano = dblDatano - (mLngDatanoF * 16)
				If dblDatano < 15 Then
					dblDatano = dblDatano + 1
				ElseIf dblDatano >= 15 Then 
					dblDatano = 1
				End If
				
				mStrTXDatano = Hex(dblDatano)
				
				Call L_CHANGEfactor()
				
			End If
		
		    ElseIf dblDatano - mIntDatanosta = 9 Or dblDatano - mIntDatanosta = -6 Then 
			
			' The offset 9 step has no field and no skip branch, so every call that reaches it
			' builds this frame.
			dblDatano = Val("&H" & mStrTXDatano)
			dblDatano = dblDatano + (mLngDatanoF * 16)
			
			' A fixed 64 stands in for the data value in the checksum.
			dblSum = 64
			dblSum = -1 * (dblSum + dblDatano)
			
			strSum = Hex(dblSum)
			mIntTEMP2 = Len(strSum)
			If mIntTEMP2 >= 2 Then
				strSum = Microsoft.VisualBasic.Right(strSum, 2)
			ElseIf mIntTEMP2 < 2 Then 
				strSum = Microsoft.VisualBasic.Right(strSum, mIntTEMP2)
			End If
			
			mStrTXSUM = strSum
			mLngTXTime = 0
			' This frame has no "$" between "@" and "S", for example "L2A$@S..." followed by the
			' checksum and "$%".
			mStrTXD = "L2" & mStrTXDatano & "$@" & "S" & mStrTXSUM & "$%"
			
			If SerialPort1.IsOpen = False Then Exit Sub
			
			Call CommOutput()
			
		    ElseIf dblDatano - mIntDatanosta = 10 Or dblDatano - mIntDatanosta = -5 Then 
			
			' The final step sends nothing. It copies each changed field into its stored value and
			' appends a line per change.
			txtStatus.AppendText("...")
			
			If (mDblTfactor <> Val(txtTfactor.Text)) Then
				
				mDblTfactor = Val(txtTfactor.Text)
				
				mStrTEMP = txtStatus.Text
				
				' InStr returns 0 when the initializing text is missing from txtStatus, and that
				' choice decides which of the two messages is appended.
				mIntTEMP2 = InStr(mStrTEMP, mStrToolCalibFacInitializing)
				If mIntTEMP2 = 0 Then
					txtStatus.AppendText(vbNewLine & mStrToolTorqueCalibFacStored)
				ElseIf mIntTEMP2 <> 0 Then 
					txtStatus.AppendText(vbNewLine & mStrToolCalibFacInitialized)
				End If
				
			ElseIf Val(txtTfactor.Text) = 100 Then 
				
				mDblTfactor = Val(txtTfactor.Text)
				mStrTEMP = txtStatus.Text
				mIntTEMP2 = InStr(mStrTEMP, mStrToolCalibFacInitializing)
				If mIntTEMP2 <> 0 Then
					txtStatus.AppendText(vbNewLine & mStrToolCalibFacInitialized)
				End If
				
			End If
			
			' Using CDbl here relies on the R step having written a numeric value back to the
			' field.
			If (mDblRfactor <> CDbl(txtRfactor.Text)) Then
				mDblRfactor = CDbl(txtRfactor.Text)
				txtStatus.AppendText(vbNewLine & "Motor number of turns was able to be stored.")
			End If
			
			
			If (mDblIfactor <> Val(txtIfactor.Text)) Then
				
				mDblIfactor = Val(txtIfactor.Text)
				
				mStrTEMP = txtStatus.Text
				
				mIntTEMP2 = InStr(mStrTEMP, mStrToolCalibFacInitializing)
				If mIntTEMP2 = 0 Then
					txtStatus.AppendText(vbNewLine & mStrToolTorqueCalibFacStored)
				ElseIf mIntTEMP2 <> 0 Then 
					txtStatus.AppendText(vbNewLine & mStrToolCalibFacInitialized)
				End If
				
				
			ElseIf Val(txtIfactor.Text) = 50 Then 
				
				mDblIfactor = Val(txtIfactor.Text)
				mStrTEMP = txtStatus.Text
				mIntTEMP2 = InStr(mStrTEMP, mStrToolCalibFacInitializing)
				If mIntTEMP2 <> 0 Then
					txtStatus.AppendText(vbNewLine & mStrToolCalibFacInitialized)
				End If
				
			End If
			
			If (mDblGear <> CDbl(cboGear.Text)) Then
				
				mDblGear = CDbl(cboGear.Text)
				
				' The model label is chosen by exact gear value, and any gear not listed leaves
				' the label as it was.
				If mDblGear = 25.6 Then
					lblModel.Text = "BFT041R"
				ElseIf mDblGear = 25.8 Then 
					lblModel.Text = "BFT082R"
				ElseIf mDblGear = 38.7 Then 
					lblModel.Text = "BFT124R"
				ElseIf mDblGear = 60.2 Then 
					lblModel.Text = "BFL201R"
				ElseIf mDblGear = 73.2 Then 
					lblModel.Text = "BFL301R"
				ElseIf mDblGear = 110 Then 
					lblModel.Text = "BFL402R"
				End If
				
				
				' The 25.6 gear's model offers a single test option and forces mStrTestsel to it.
				' Any other model gets four options and shows the previous mStrTestsel.
				If lblModel.Text = "BFT041R" Then
					
					cboTestsel.Items.Clear()
					cboTestsel.Items.Add("Torque monitor/Angle monitor")
					mStrTestsel = "Torque monitor/Angle monitor"
					cboTestsel.Text = mStrTestsel
					
				Else
					
					cboTestsel.Items.Clear()
					cboTestsel.Items.Add("Torque judge/Angle monitor")
					cboTestsel.Items.Add("Torque monitor/Angle judge")
					cboTestsel.Items.Add("Torque judge/Angle judge")
					cboTestsel.Items.Add("Torque monitor/Angle monitor")
					cboTestsel.Text = mStrTestsel
					
				End If
				
				txtStatus.AppendText(vbNewLine & "Gear ratio was able to be stored.")
				
				
			End If
			
			If (mDblGfactor <> Val(txtGfactor.Text)) Then
				mDblGfactor = Val(txtGfactor.Text)
				txtStatus.AppendText(vbNewLine & "Gear efficiency was able to be stored.")
			End If
			
			If mDblAfactor <> Val(txtAfactor.Text) Then
				mDblAfactor = Val(txtAfactor.Text)
				txtStatus.AppendText(vbNewLine & "Angle factor was able to be stored.")
			End If
			
			If mDblCfactor <> Val(txtCfactor.Text) Then
				mDblCfactor = Val(txtCfactor.Text)
				txtStatus.AppendText(vbNewLine & "Cycle start was able to be stored.")
			End If
			
			If mDblJfactor <> Val(txtJfactor.Text) Then
				mDblJfactor = Val(txtJfactor.Text)
				txtStatus.AppendText(vbNewLine & "Inertia Factor was able to be stored.")
			End If
			
			If mDblDfactor <> Val(txtDfactor.Text) Then
				mDblDfactor = Val(txtDfactor.Text)
				txtStatus.AppendText(vbNewLine & "Current rate was able to be stored.")
			End If
			
			' The general stored message is appended even when no field changed.
			txtStatus.AppendText(vbNewLine & mStrToolFactorStored)
			
			' Re-enables the controls, clears the highlight colours and turns tmrRXD off, which
			' ends the sequence. After this point, mStrTXDatano stays on the final step until
			' something else changes it.
			butCancel.Enabled = True
			butRXD.Enabled = True
			TabSS.Enabled = True
			butTapply.BackColor = System.Drawing.Color.Transparent
			butReset.BackColor = System.Drawing.Color.Transparent
			
			butFchange.Enabled = False
			chkFchange.Enabled = True
			tmrRXD.Enabled = False
		End If
	End Sub
End Class
