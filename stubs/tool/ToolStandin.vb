' Stand-in for the screw-fastening tool, not part of SRCV02: a device can't be had here. It holds
' one end of a serial line (a pseudo-terminal whose other end is the program's COM port) and does
' the tool's side of ../../shared/protocol.md: it keeps the tool, receiver and transmitter settings
' as the raw values of the frames, answers the loads (modes 0, 4, 7) and Tool connect (mode 6),
' stores what the sends (modes 1, 2, 5, 8) change and echoes them. Each line on standard input,
' "<torque in Nm> <angle in deg>", is a fastening: it is judged against the stored setting and sent
' as a mode 3 frame, again about once a second until the program's echo comes.
'
' Usage: mono ToolStandin.exe <path of the pty>
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Threading

Module ToolStandin

    ' The tool setting, in the order of the mode 0 answer, then the receiver and transmitter.
    ReadOnly ToolTags As String() = {"Q", "T", "U", "W", "Y", "O", "g", "h", "i", "j", "?", "H", "I", "G", "K", "P", "M", "J", "N"}
    ReadOnly Setting As New Dictionary(Of String, String) From {
        {"Q", "1234"}, {"T", "1F40"}, {"U", "0A"}, {"W", "005A"}, {"Y", "0A"}, {"O", "0004"},
        {"g", "03C7"}, {"h", "1FA4"}, {"i", "0A"}, {"j", "05"}, {"?", "64"}, {"H", "37"},
        {"I", "32"}, {"G", "00C2"}, {"K", "50"}, {"P", "32"}, {"M", "0357"}, {"J", "0A"},
        {"N", "32"}, {"V", "03"}, {"X", "05"}, {"Z", "01"}}

    Private Port As FileStream
    ReadOnly Gate As New Object
    Private Searches As Integer
    Private Sequence As Integer
    Private Pending As String = ""
    Private PendingDatano As String = ""

    Sub Main(ByVal args As String())
        Port = New FileStream(args(0), FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
        Dim reader As New Thread(AddressOf ReadPort)
        reader.IsBackground = True
        reader.Start()
        Dim resender As New Thread(AddressOf Resend)
        resender.IsBackground = True
        resender.Start()
        Console.WriteLine("tool ready on " & args(0))
        Dim line As String = Console.ReadLine()
        Do While line IsNot Nothing
            Dim parts As String() = line.Split(New Char() {" "c, ","c}, StringSplitOptions.RemoveEmptyEntries)
            If parts.Length = 2 Then
                Fasten(Double.Parse(parts(0), CultureInfo.InvariantCulture), Double.Parse(parts(1), CultureInfo.InvariantCulture))
            End If
            line = Console.ReadLine()
        Loop
    End Sub

    ' The low byte of minus the sum, in hex as Hex() gives it.
    Function Checksum(ByVal sum As Long) As String
        Dim s As String = Hex((-sum) And &HFF)
        Return If(s.Length < 2 And s <> "0", "0" & s, s)
    End Function

    Function HexValue(ByVal data As String) As Long
        Dim value As Long = 0
        For Each c As Char In data
            Dim d As Integer = "0123456789ABCDEF".IndexOf(Char.ToUpperInvariant(c))
            If d < 0 Then Exit For
            value = value * 16 + d
        Next
        Return value
    End Function

    ' Builds a frame from the data number and "tag+data" fields, with its checksum.
    Function Frame(ByVal datano As String, ByVal fields As IEnumerable(Of String)) As String
        Dim sb As New StringBuilder("L" & datano & "$")
        Dim sum As Long = HexValue(datano)
        For Each f As String In fields
            sb.Append(f).Append("$")
            sum += HexValue(f.Substring(1))
        Next
        Return sb.Append("S").Append(Checksum(sum)).Append("$%").ToString()
    End Function

    Sub Send(ByVal text As String)
        SyncLock Gate
            Dim bytes As Byte() = Encoding.ASCII.GetBytes(text)
            Port.Write(bytes, 0, bytes.Length)
            Port.Flush()
        End SyncLock
    End Sub

    Sub ReadPort()
        Dim buffer(255) As Byte
        Dim received As New StringBuilder()
        Do
            Dim n As Integer = Port.Read(buffer, 0, buffer.Length)
            If n <= 0 Then Thread.Sleep(20) : Continue Do
            received.Append(Encoding.ASCII.GetString(buffer, 0, n))
            Dim text As String = received.ToString()
            Dim endAt As Integer = text.IndexOf("%"c)
            Do While endAt >= 0
                Handle(text.Substring(0, endAt))
                text = text.Substring(endAt + 1)
                endAt = text.IndexOf("%"c)
            Loop
            received.Clear().Append(text)
        Loop
    End Sub

    ' One frame from the program, without its "%". A frame whose checksum fails gets no answer.
    Sub Handle(ByVal text As String)
        Dim datano As String = ""
        Dim fields As New List(Of String)
        Dim sum As Long = 0
        For Each part As String In text.Split("$"c)
            If part.StartsWith("@") Then
                sum += &H40
                part = part.Substring(1)
            End If
            If part = "" Then Continue For
            sum += HexValue(part.Substring(1))
            If part(0) = "L"c Then
                datano = part.Substring(1)
            ElseIf part(0) <> "S"c Then
                fields.Add(part)
            End If
        Next
        If datano.Length <> 2 Or (sum And &HFF) <> 0 Then Return

        Dim answer As New List(Of String)
        SyncLock Gate
            Select Case datano(0)
                Case "0"c
                    For Each tag As String In ToolTags
                        answer.Add(tag & Setting(tag))
                    Next
                Case "4"c
                    answer.Add("V" & Setting("V"))
                    answer.Add("X" & Setting("X"))
                Case "7"c
                    answer.Add("Z" & Setting("Z"))
                Case "6"c
                    ' Searching a few times, then connected.
                    Searches += 1
                    answer.Add("?" & If(Searches < 3, "0", "1"))
                    If Searches >= 3 Then Searches = 0
                Case "1"c, "2"c, "5"c, "8"c
                    For Each f As String In fields
                        Setting(f.Substring(0, 1)) = f.Substring(1)
                    Next
                Case "3"c
                    If datano = PendingDatano Then Pending = ""
                    Return
                Case Else
                    Return
            End Select
        End SyncLock
        Send(Frame(datano, answer))
    End Sub

    Function InRange(ByVal value As Double, ByVal target As Double, ByVal percent As Double) As Boolean
        Return value >= target * (100 - percent) / 100 And value <= target * (100 + percent) / 100
    End Function

    ' Judges a fastening against the stored setting and test mode, and sends it until echoed.
    Sub Fasten(ByVal torque As Double, ByVal angle As Double)
        Dim frameText As String
        SyncLock Gate
            Dim rawTorque As Long = CLng(Math.Floor(torque * 400))
            Dim rawAngle As Long = CLng(Math.Floor(angle))
            Dim testMode As Long = HexValue(Setting("O").PadLeft(4, "0"c).Substring(2, 1)) And 3
            Dim torqueOK As Boolean = InRange(rawTorque, HexValue(Setting("T")), HexValue(Setting("U")))
            Dim angleOK As Boolean = InRange(rawAngle, HexValue(Setting("W")), HexValue(Setting("Y")))
            Dim ok As Boolean = True
            If testMode = 0 Or testMode = 2 Then ok = ok And torqueOK
            If testMode = 1 Or testMode = 2 Then ok = ok And angleOK
            Sequence = If(Sequence >= 15, 1, Sequence + 1)
            PendingDatano = "3" & Hex(Sequence)
            frameText = Frame(PendingDatano, New String() {"Q" & Setting("Q"), "T" & Hex(rawTorque).PadLeft(4, "0"c),
                                                            "W" & Hex(rawAngle).PadLeft(4, "0"c), "R" & If(ok, "0", "1")})
            Pending = frameText
        End SyncLock
        Send(frameText)
    End Sub

    Sub Resend()
        Do
            Thread.Sleep(1000)
            Dim text As String
            SyncLock Gate
                text = Pending
            End SyncLock
            If text <> "" Then Send(text)
        Loop
    End Sub

End Module
