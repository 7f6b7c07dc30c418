' Stand-in for the serial stage controller that StageManagerForm drives (19200 baud, 8N1, lines
' ending in CR LF, one reply line per command), which no package registry serves. Run it on one end
' of a pseudo-terminal pair whose other end the program opens, e.g.
'     socat pty,raw,echo=0,link=COM1 pty,raw,echo=0,link=/tmp/stage &
'     mono StageController.exe /tmp/stage
' It is one controller with axes X, Y and Z. A move runs at the axis' maximum speed in pulses per
' second, the axis being busy until it is there; a jog runs until its stop. Replies ("OK" after a
' command that sets or starts something, "NG" to one it does not know or whose value is wrong):
'   B<a>            "1" while axis a is busy, else "0";  B   the same for any axis
'   H<a>            home: move to 0          J<a>+ / J<a>-   jog          E<a>   stop
'   S<a>+n / S<a>-n step n pulses            A<a>+n / A<a>-n move to position n
'   Q<a>            position                 C<a> / C<a>n    encoder count, get / set (follows the moves)
'   V<a> / V<a>max,start   speeds in Hz, get ("max,start") / set
'   R<a> / R<a>h    acceleration 0-F (hex), get / set
'   T<r><a> / T<r><a>n     teach point of row r (hex 0-F), get / set; -2147483648 is an empty point
'   I               inputs, two hex digits;  O / O<hh>   outputs, get / set, two hex digits
' Inputs: the STUB_IO_INPUTS file (see stubs/Devices/StubInputs.vb), bit n = input n ON; 0 while it
' is unset.
Imports System.IO

Module StageController

    Private Const EmptyPoint As Long = -2147483648L

    Private Class Axis
        Friend Position As Long
        Friend EncoderOffset As Long
        Friend MaxSpeed As Long = 5000
        Friend StartSpeed As Long = 100
        Friend Accel As Integer
        Friend Moving As Boolean
        Friend Jogging As Integer
        Friend MoveFrom As Long
        Friend MoveTo As Long
        Friend MoveStart As DateTime
    End Class

    Private ReadOnly axes() As Axis = {New Axis, New Axis, New Axis}
    Private ReadOnly teach(15, 2) As Long
    Private outputs As Integer

    Sub Main(ByVal args As String())
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: StageController <serial port or pty path>")
            Environment.Exit(2)
        End If
        For r As Integer = 0 To 15
            For a As Integer = 0 To 2
                teach(r, a) = EmptyPoint
            Next
        Next
        ' The pty is opened as a file: socat has made it raw, and the line settings are the other end's.
        Using port As New FileStream(args(0), FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
            Dim reader As New StreamReader(port, Text.Encoding.ASCII)
            Dim writer As New StreamWriter(port, Text.Encoding.ASCII)
            writer.NewLine = vbCrLf
            writer.AutoFlush = True
            Do
                Dim line As String = reader.ReadLine()
                If line Is Nothing Then Exit Do
                writer.WriteLine(Answer(line.Trim()))
            Loop
        End Using
    End Sub

    ''' <summary>
    ''' The reply to one command line.
    ''' </summary>
    Friend Function Answer(ByVal command As String) As String
        If command = "" Then Return "NG"
        Dim code As Char = command(0)
        Dim rest As String = command.Substring(1)
        Select Case code
            Case "B"c
                If rest = "" Then Return If(Enumerable.Range(0, 3).Any(Function(k) IsBusy(k)), "1", "0")
            Case "I"c
                If rest = "" Then Return ReadInputs().ToString("X2")
                Return "NG"
            Case "O"c
                If rest = "" Then Return outputs.ToString("X2")
                Dim bits As Integer
                If Not Integer.TryParse(rest, Globalization.NumberStyles.HexNumber, Nothing, bits) OrElse bits > 255 Then Return "NG"
                outputs = bits
                Return "OK"
            Case "T"c
                Dim row As Integer
                If rest.Length < 2 OrElse Not Integer.TryParse(rest.Substring(0, 1), Globalization.NumberStyles.HexNumber, Nothing, row) Then Return "NG"
                Dim a As Integer = AxisIndex(rest(1))
                If a < 0 Then Return "NG"
                If rest.Length = 2 Then Return teach(row, a).ToString()
                Dim point As Long
                If Not Long.TryParse(rest.Substring(2), point) Then Return "NG"
                teach(row, a) = point
                Return "OK"
        End Select

        If rest = "" Then Return "NG"
        Dim n As Integer = AxisIndex(rest(0))
        If n < 0 Then Return "NG"
        Dim value As String = rest.Substring(1)
        Dim ax As Axis = axes(n)
        Update(n)
        Dim number As Long
        Select Case code
            Case "B"c
                If value <> "" Then Return "NG"
                Return If(IsBusy(n), "1", "0")
            Case "Q"c
                If value <> "" Then Return "NG"
                Return ax.Position.ToString()
            Case "C"c
                If value = "" Then Return (ax.Position + ax.EncoderOffset).ToString()
                If Not Long.TryParse(value, number) Then Return "NG"
                ax.EncoderOffset = number - ax.Position
                Return "OK"
            Case "V"c
                If value = "" Then Return ax.MaxSpeed.ToString() & "," & ax.StartSpeed.ToString()
                Dim speeds() As String = value.Split(","c)
                Dim maxSpeed, startSpeed As Long
                If speeds.Length <> 2 OrElse Not Long.TryParse(speeds(0), maxSpeed) OrElse Not Long.TryParse(speeds(1), startSpeed) Then Return "NG"
                If startSpeed < 1 OrElse maxSpeed < startSpeed Then Return "NG"
                ax.MaxSpeed = maxSpeed
                ax.StartSpeed = startSpeed
                Return "OK"
            Case "R"c
                If value = "" Then Return ax.Accel.ToString("X")
                Dim accel As Integer
                If value.Length <> 1 OrElse Not Integer.TryParse(value, Globalization.NumberStyles.HexNumber, Nothing, accel) Then Return "NG"
                ax.Accel = accel
                Return "OK"
            Case "E"c
                If value <> "" Then Return "NG"
                ax.Moving = False
                ax.Jogging = 0
                Return "OK"
        End Select

        ' The rest start a motion; a busy axis takes none.
        If IsBusy(n) Then Return "NG"
        Select Case code
            Case "H"c
                If value <> "" Then Return "NG"
                StartMove(ax, 0)
            Case "J"c
                If value <> "+" AndAlso value <> "-" Then Return "NG"
                ax.Jogging = If(value = "+", 1, -1)
                ax.MoveFrom = ax.Position
                ax.MoveStart = DateTime.UtcNow
            Case "S"c, "A"c
                If value = "" OrElse (value(0) <> "+"c AndAlso value(0) <> "-"c) OrElse Not Long.TryParse(value, number) Then Return "NG"
                StartMove(ax, If(code = "S"c, ax.Position + number, number))
            Case Else
                Return "NG"
        End Select
        Return "OK"
    End Function

    Private Function AxisIndex(ByVal name As Char) As Integer
        Return "XYZ".IndexOf(name)
    End Function

    Private Function IsBusy(ByVal n As Integer) As Boolean
        Update(n)
        Return axes(n).Moving OrElse axes(n).Jogging <> 0
    End Function

    Private Sub StartMove(ByVal ax As Axis, ByVal target As Long)
        ax.MoveFrom = ax.Position
        ax.MoveTo = target
        ax.MoveStart = DateTime.UtcNow
        ax.Moving = target <> ax.Position
    End Sub

    ''' <summary>
    ''' Brings the position of a moving axis to where it has got to by now.
    ''' </summary>
    Private Sub Update(ByVal n As Integer)
        Dim ax As Axis = axes(n)
        Dim done As Long = CLng((DateTime.UtcNow - ax.MoveStart).TotalSeconds * ax.MaxSpeed)
        If ax.Jogging <> 0 Then
            ax.Position = ax.MoveFrom + ax.Jogging * done
        ElseIf ax.Moving Then
            If done >= Math.Abs(ax.MoveTo - ax.MoveFrom) Then
                ax.Position = ax.MoveTo
                ax.Moving = False
            Else
                ax.Position = ax.MoveFrom + Math.Sign(ax.MoveTo - ax.MoveFrom) * done
            End If
        End If
    End Sub

    Private Function ReadInputs() As Integer
        Dim bits As Integer = 0
        ReadInputFile(bits)
        Return bits And &HFF
    End Function

End Module
