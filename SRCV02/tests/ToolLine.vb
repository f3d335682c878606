Imports System.Diagnostics
Imports System.Threading

''' <summary>
''' A serial line to the tool's stand-in: socat links COM5 in the working folder to tool.pty, which
''' the stand-in holds. Fasten types a fastening at the stand-in's input.
''' </summary>
Public Class ToolLine
    Implements IDisposable

    Public Const PortName As String = "COM5"
    Private ReadOnly mSocat As Process
    Private ReadOnly mTool As Process

    Public Sub New(Optional ByVal withTool As Boolean = True)
        mSocat = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=" & PortName & " pty,raw,echo=0,link=tool.pty") With {.UseShellExecute = False})
        Wait(Function() File.Exists(PortName) And File.Exists("tool.pty"))
        If withTool Then
            mTool = Process.Start(New ProcessStartInfo("mono", "ToolStandin.exe tool.pty") With {
                .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
            mTool.StandardOutput.ReadLine()
        End If
    End Sub

    Public Sub Fasten(ByVal line As String)
        mTool.StandardInput.WriteLine(line)
        mTool.StandardInput.Flush()
    End Sub

    ''' <summary>Pumps the forms' messages until the condition holds, for at most 15 s.</summary>
    Public Shared Function Wait(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 15) As Boolean
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        Do Until condition()
            If DateTime.Now > until Then Return False
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return True
    End Function

    ''' <summary>Answers the next modal window (a dialog or a message box) with answer.</summary>
    Public Shared Sub AnswerDialog(ByVal answer As Action(Of Form), Optional ByVal interval As Integer = 200)
        Dim t As New System.Windows.Forms.Timer With {.Interval = interval}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Modal Then
                                       t.Stop()
                                       answer(f)
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p As Process In {mTool, mSocat}
            If p IsNot Nothing AndAlso Not p.HasExited Then p.Kill()
            If p IsNot Nothing Then p.WaitForExit()
        Next
        File.Delete(PortName)
        File.Delete("tool.pty")
    End Sub
End Class
