Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading.Tasks

''' <summary>
''' Adjustment and Document mode as the opening window starts them, with the tool's stand-in on
''' COM5 (or, for the frame rules, the test itself at the tool's end of the line).
''' </summary>
Public Class DocumentTests
    Implements IDisposable

    Private mTool As ToolLine
    Private mDocument As frmDocument
    ''' <summary>
    ''' An absolute path, written into the settings file as the record file. The constructor deletes
    ''' it so each test sees only its own fastenings.
    ''' </summary>
    Private ReadOnly mRecords As String = Path.GetFullPath("records.csv")

    Public Sub New()
        OpeningTests.ResetFiles()
        File.Delete(mRecords)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' All tests share one process and Application.OpenForms. The document window is closed and
        ' every opening window still listed is hidden, so later tests find none of them visible.
        If mDocument IsNot Nothing AndAlso Not mDocument.IsDisposed Then mDocument.Close()
        For Each f As Form In Application.OpenForms.OfType(Of frmOpening)().ToList()
            f.Hide()
        Next
        mTool.Dispose()
    End Sub

    ''' <summary>Starts a mode from the opening window with the settings file as given.</summary>
    Private Sub StartMode(ByVal document As Boolean, ByVal pcBatch As String, Optional ByVal withTool As Boolean = True)
        mTool = New ToolLine(withTool)
        ' Five quoted fields, in the order the opening window reads them back: port, record file,
        ' document flag, PC batch flag and PC batch size. The batch flag is "0" only when the size
        ' is "0".
        File.WriteAllText("DefaultSetting.ini", """COM5"",""" & mRecords & """,""" & If(document, "1", "0") & """,""" & If(pcBatch = "0", "0", "1") & """,""" & pcBatch & """" & vbCrLf)
        Dim opening As New frmOpening
        opening.Show()
        If document Then
            ' Document mode first asks for a password in a modal window, and that window blocks
            ' PerformClick. The answer is therefore armed on a timer before the click. With the
            ' password file deleted, "0" is accepted.
            ToolLine.AnswerDialog(Sub(pass)
                                      CType(pass, frmPass).txtPassword.Text = "0"
                                      CType(pass, frmPass).Button1.PerformClick()
                                  End Sub)
            opening.MenuDocument.PerformClick()
        Else
            opening.MenuAdjusting.PerformClick()
        End If
        ' Starting a mode hides the opening window. Last picks the newest document window in case
        ' an older one is still listed.
        Assert.False(opening.Visible)
        mDocument = Application.OpenForms.OfType(Of frmDocument)().Last()
        Assert.True(mDocument.Visible)
    End Sub

    Private Sub Fasten(ByVal line As String, ByVal result As String)
        ' Cleared first so the wait needs a new result even when it equals the previous one, as
        ' with two OK fastenings in a row.
        mDocument.txtResult.Text = ""
        mTool.Fasten(line)
        ' If no result comes within the 15 s wait, the status log becomes the failure message.
        Assert.True(ToolLine.Wait(Function() mDocument.txtResult.Text = result), mDocument.txtStatus.Text)
    End Sub

    <Fact>
    Public Sub AdjustmentModeShowsEachFasteningAndWritesNoFile()
        StartMode(False, "0")
        Assert.Equal("Adjustment Mode", mDocument.Text)
        Fasten("20.5 92", "OK")
        Assert.Equal("1234", mDocument.txtToolID.Text)
        Assert.Equal("20.5 Nm", mDocument.txtTorque.Text)
        Assert.Equal("92 deg", mDocument.txtAngle.Text)
        Fasten("25 90", "NG")
        Assert.False(File.Exists(mRecords))
    End Sub

    <Fact>
    Public Sub DocumentModeAppendsEachFasteningWithTheDate()
        StartMode(True, "0")
        Assert.Equal("Document Mode", mDocument.Text)
        Fasten("19 90", "OK")
        ' 15 Nm gives 6000, under the 7200 floor, so the result is NG.
        Fasten("15 90", "NG")
        Dim lines As String() = File.ReadAllLines(mRecords)
        Assert.Equal(2, lines.Length)
        ' The first line is matched whole: a quote-prefixed timestamp, tool ID, torque with one
        ' decimal, angle, result, and last the PC batch count, which is 0 with no batch.
        Assert.Matches("^'\d{4}-\d\d-\d\d \d\d:\d\d:\d\d,1234,19\.0,90,OK,0$", lines(0))
        Assert.EndsWith(",1234,15.0,90,NG,0", lines(1))
    End Sub

    <Fact>
    Public Sub ThePCBatchIsCompleteAtTheThirdOKFastening()
        StartMode(True, "3")
        Assert.Equal("0 / 3", mDocument.txtBatch.Text)
        Fasten("20 90", "OK")
        ' The NG fastening is recorded but does not count toward the batch.
        Fasten("30 90", "NG")
        Assert.Equal("1 / 3", mDocument.txtBatch.Text)
        Fasten("20 90", "OK")
        Assert.DoesNotContain("PC batch complete.", mDocument.txtStatus.Text)
        Fasten("20 90", "OK")
        Assert.Equal("3 / 3", mDocument.txtBatch.Text)
        Assert.Contains("PC batch complete.", mDocument.txtStatus.Text)
        Assert.EndsWith(",OK,3", File.ReadAllLines(mRecords).Last())
        ' A fastening after a complete batch starts the count again at 1.
        Fasten("20 90", "OK")
        Assert.Equal("1 / 3", mDocument.txtBatch.Text)
    End Sub

    <Fact>
    Public Sub ARepeatedFrameIsEchoedButShownOnceAndABadChecksumIsIgnored()
        StartMode(True, "0", withTool:=False)
        Using line As New FileStream("tool.pty", FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
            Dim send As Action(Of String) = Sub(frame)
                                                Dim bytes As Byte() = Encoding.ASCII.GetBytes(frame)
                                                line.Write(bytes, 0, bytes.Length)
                                                line.Flush()
                                            End Sub
            Dim echoes As New StringBuilder()
            Dim reader As Task = Task.Run(Sub()
                                              Dim buffer(63) As Byte
                                              Do
                                                  Dim n As Integer = line.Read(buffer, 0, buffer.Length)
                                                  If n <= 0 Then Exit Do
                                                  SyncLock echoes
                                                      echoes.Append(Encoding.ASCII.GetString(buffer, 0, n))
                                                  End SyncLock
                                              Loop
                                          End Sub)
            send("L31$Q1234$T1F40$W005A$R0$S02$%")
            ' The condition never holds, so this only pumps messages for one second. In that time
            ' the frame ending in S02 must give no echo.
            ToolLine.Wait(Function() False, 1)
            send("L31$Q1234$T1F40$W005A$R0$S01$%")
            Assert.True(ToolLine.Wait(Function() mDocument.txtResult.Text = "OK"))
            ' The same frame a second time must be echoed again. The single record line asserted
            ' below shows it was not recorded twice.
            send("L31$Q1234$T1F40$W005A$R0$S01$%")
            Assert.True(ToolLine.Wait(Function() echoes.ToString() = "L31$SCF$%L31$SCF$%"), echoes.ToString())
        End Using
        Assert.Single(File.ReadAllLines(mRecords))
    End Sub

    <Fact>
    Public Sub ClosingTheWindowClosesThePortAndReturnsToTheOpeningWindow()
        StartMode(False, "0")
        mDocument.Close()
        ' Closing the document window must close its serial port and stop tmrRXD, as well as bring
        ' back the opening window.
        Assert.False(mDocument.SerialPort1.IsOpen)
        Assert.False(mDocument.tmrRXD.Enabled)
        Assert.Contains(Application.OpenForms.Cast(Of Form)(), Function(f) TypeOf f Is frmOpening And f.Visible)
    End Sub
End Class
