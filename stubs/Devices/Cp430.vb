' Stand-in for the cp430 pulse-motion control board driver (the DeviceApi, DeviceInitializer and
' DeviceTypes.cp430_CloseDevice declare modules over its DLL), which no package registry serves.
' It is one board with 4 axes (0-3; the masks of StartDrive, ServoOn/Off, StopAll and the axis
' outputs have bit n for axis n). Each axis keeps its position counter (counter 1). A move is
' SetMoveDistance, WriteCommand 65 (move by that distance from where the axis is) and StartDrive:
' the counter then runs to its target at the axis' maximum speed in pulses per second, the drive
' status having bit 1 set until it is there, StopAll stops it where it is, and an axis whose servo
' is off does not start. Start speed and acceleration are checked but the moves have no ramps.
' A servo that is switched on from off returns its axis to the origin (the servo driver's origin
' return): the counter runs back to 0 at the maximum speed, as a move; switching it off stops a move.
' GetStatus: bit 0 the CW limit input, bit 1 the axis output (SetAxisOutput/ResetAxisOutput,
' DeviceApi.OutputBits), bit 11 the CCW limit input. Inputs: DeviceApi.InputBits (or the
' STUB_IO_INPUTS file, see StubInputs.vb), bit n = CW limit of axis n ON, bit 8 + n = CCW limit of
' axis n ON; a limit that is ON stops a move towards it (CW is the positive direction).
' Return codes: 0 success; 1 invalid handle, 2 no such axis, 3 parameter out of range, 4 axis
' moving, 5 servo off, 6 device already open, 7 no drive command written (3 too for a move with
' no maximum speed set).

Public Module DeviceInitializer

    ''' <summary>
    ''' The board's handle, set by InitializeDevice.
    ''' </summary>
    Public DeviceHandle As Integer

    Public ShortReserved As Short

    ''' <summary>
    ''' Opens the board and keeps its handle in DeviceHandle. Returns 0 or the open error.
    ''' </summary>
    Public Function InitializeDevice() As Integer
        Return DeviceApi.OpenBoard(DeviceHandle)
    End Function

End Module

Partial Public Module DeviceTypes

    Public Function cp430_CloseDevice(ByVal handle As Integer) As Integer
        Return DeviceApi.CloseDevice(handle)
    End Function

End Module

Public Module DeviceApi
    Private Const AxisCount As Integer = 4
    Private Const BoardHandle As Integer = 1
    Private Const CommandMoveBy As Short = 65

    Private Const ErrHandle As Integer = 1
    Private Const ErrAxis As Integer = 2
    Private Const ErrParameter As Integer = 3
    Private Const ErrMoving As Integer = 4
    Private Const ErrServoOff As Integer = 5
    Private Const ErrAlreadyOpen As Integer = 6
    Private Const ErrNoCommand As Integer = 7

    Private Class Axis
        Friend Counter As Integer
        Friend MaxSpeed As Integer
        Friend Distance As Integer
        Friend Command As Short
        Friend ServoOn As Boolean
        Friend Moving As Boolean
        Friend MoveFrom As Integer
        Friend MoveBy As Integer
        Friend MoveSpeed As Integer
        Friend MoveStart As DateTime
    End Class

    Private isOpen As Boolean
    Private outputs As Integer
    Private ReadOnly axes() As Axis = {New Axis, New Axis, New Axis, New Axis}

    ''' <summary>
    ''' The input bits: bit n = CW limit of axis n ON, bit 8 + n = CCW limit of axis n ON.
    ''' </summary>
    Public InputBits As Integer

    ''' <summary>
    ''' The axis outputs, bit n for axis n.
    ''' </summary>
    Public ReadOnly Property OutputBits() As Integer
        Get
            Return outputs
        End Get
    End Property

    Friend Function OpenBoard(ByRef handle As Integer) As Integer
        If isOpen Then Return ErrAlreadyOpen
        isOpen = True
        handle = BoardHandle
        Return 0
    End Function

    ''' <summary>
    ''' Closes the board; moves in progress stop where they are.
    ''' </summary>
    Public Function CloseDevice(ByVal handle As Integer) As Integer
        If Not IsValid(handle) Then Return ErrHandle
        StopAll(handle, CShort((1 << AxisCount) - 1))
        isOpen = False
        Return 0
    End Function

    ' ---- settings the stand-in's pulses need no more than a check of ----

    Public Function SetInputLevel(ByVal handle As Integer, ByVal axisNo As Short, ByVal signal As Short, ByVal level As Short) As Integer
        Return CheckAxis(handle, axisNo)
    End Function

    Public Function SetAxisMode(ByVal handle As Integer, ByVal axisNo As Short, ByVal mode1 As Short, ByVal mode2 As Short, ByVal mode3 As Short, ByVal mode4 As Short) As Integer
        Return CheckAxis(handle, axisNo)
    End Function

    Public Function SetSpeedChangeMode(ByVal handle As Integer, ByVal axisNo As Short, ByVal mode As Short) As Integer
        Return CheckAxis(handle, axisNo)
    End Function

    Public Function SetCorrection(ByVal handle As Integer, ByVal axisNo As Short, ByVal mode As Short, ByVal amount As Integer) As Integer
        Return CheckAxis(handle, axisNo)
    End Function

    Public Function SetDirection(ByVal handle As Integer, ByVal axisNo As Short, ByVal direction As Short) As Integer
        Return CheckAxis(handle, axisNo)
    End Function

    Public Function SetPulseMode(ByVal handle As Integer, ByVal axisNo As Short, ByVal mode As Short, ByVal logic As Short) As Integer
        Return CheckAxis(handle, axisNo)
    End Function

    Public Function SetCounterMode(ByVal handle As Integer, ByVal axisNo As Short, ByVal mode As Short, ByVal counterNo As Short) As Integer
        Return CheckAxis(handle, axisNo)
    End Function

    Public Function SetStartSpeed(ByVal handle As Integer, ByVal axisNo As Short, ByVal speed As Integer) As Integer
        Dim ret As Integer = CheckAxis(handle, axisNo)
        If ret = 0 AndAlso speed < 1 Then ret = ErrParameter
        Return ret
    End Function

    Public Function SetAcceleration(ByVal handle As Integer, ByVal axisNo As Short, ByVal accelData As Integer) As Integer
        Dim ret As Integer = CheckAxis(handle, axisNo)
        If ret = 0 AndAlso accelData < 0 Then ret = ErrParameter
        Return ret
    End Function

    ''' <summary>
    ''' Acceleration data for a linear ramp from startSpeed to maxSpeed in accelTime ms, in pulses
    ''' per second per second.
    ''' </summary>
    Public Function CalcAccelData(ByRef accelData As Integer, ByVal accelTime As Integer, ByVal maxSpeed As Integer, ByVal startSpeed As Integer, ByVal sCurveTime As Integer, ByVal reserved As Integer) As Integer
        If accelTime <= 0 OrElse startSpeed < 1 OrElse maxSpeed < startSpeed OrElse sCurveTime <> 0 Then Return ErrParameter
        accelData = CInt(CLng(maxSpeed - startSpeed) * 1000 \ accelTime)
        Return 0
    End Function

    ' ---- the moves ----

    Public Function SetMaxSpeed(ByVal handle As Integer, ByVal axisNo As Short, ByVal speed As Integer) As Integer
        Dim ret As Integer = CheckAxis(handle, axisNo)
        If ret <> 0 Then Return ret
        If speed < 1 Then Return ErrParameter
        axes(axisNo).MaxSpeed = speed
        Return 0
    End Function

    Public Function SetMoveDistance(ByVal handle As Integer, ByVal axisNo As Short, ByVal distance As Integer) As Integer
        Dim ret As Integer = CheckAxis(handle, axisNo)
        If ret <> 0 Then Return ret
        axes(axisNo).Distance = distance
        Return 0
    End Function

    Public Function WriteCommand(ByVal handle As Integer, ByVal axisNo As Short, ByVal command As Short) As Integer
        Dim ret As Integer = CheckAxis(handle, axisNo)
        If ret <> 0 Then Return ret
        If command <> CommandMoveBy Then Return ErrParameter
        axes(axisNo).Command = command
        Return 0
    End Function

    ''' <summary>
    ''' Starts the written command on every axis of the mask, or on none when one of them cannot.
    ''' </summary>
    Public Function StartDrive(ByVal handle As Integer, ByVal axisMask As Short) As Integer
        If Not IsValid(handle) Then Return ErrHandle
        If axisMask <= 0 OrElse axisMask >= (1 << AxisCount) Then Return ErrParameter
        For n As Integer = 0 To AxisCount - 1
            If (axisMask And (1 << n)) <> 0 Then
                UpdateAxis(n)
                If axes(n).Moving Then Return ErrMoving
                If Not axes(n).ServoOn Then Return ErrServoOff
                If axes(n).MaxSpeed < 1 Then Return ErrParameter
                If axes(n).Command <> CommandMoveBy Then Return ErrNoCommand
            End If
        Next
        For n As Integer = 0 To AxisCount - 1
            If (axisMask And (1 << n)) <> 0 Then
                With axes(n)
                    .Command = 0
                    .MoveFrom = .Counter
                    .MoveBy = .Distance
                    .MoveSpeed = .MaxSpeed
                    .MoveStart = DateTime.UtcNow
                    .Moving = True
                End With
                UpdateAxis(n)
            End If
        Next
        Return 0
    End Function

    Public Function StopAll(ByVal handle As Integer, ByVal axisMask As Short) As Integer
        If Not IsValid(handle) Then Return ErrHandle
        For n As Integer = 0 To AxisCount - 1
            If (axisMask And (1 << n)) <> 0 Then
                UpdateAxis(n)
                axes(n).Moving = False
            End If
        Next
        Return 0
    End Function

    Public Function ServoOn(ByVal handle As Integer, ByVal axisMask As Short) As Integer
        Return SetServo(handle, axisMask, True)
    End Function

    Public Function ServoOff(ByVal handle As Integer, ByVal axisMask As Short) As Integer
        Return SetServo(handle, axisMask, False)
    End Function

    Public Function SetAxisOutput(ByVal handle As Integer, ByVal axisMask As Short) As Integer
        If Not IsValid(handle) Then Return ErrHandle
        outputs = outputs Or (axisMask And ((1 << AxisCount) - 1))
        Return 0
    End Function

    Public Function ResetAxisOutput(ByVal handle As Integer, ByVal axisMask As Short) As Integer
        If Not IsValid(handle) Then Return ErrHandle
        outputs = outputs And Not axisMask
        Return 0
    End Function

    ' ---- reading back ----

    Public Function ReadCounter(ByVal handle As Integer, ByVal axisNo As Short, ByVal counterNo As Short, ByRef count As Integer) As Integer
        Dim ret As Integer = CheckAxis(handle, axisNo)
        If ret <> 0 Then Return ret
        If counterNo <> 1 Then Return ErrParameter
        UpdateAxis(axisNo)
        count = axes(axisNo).Counter
        Return 0
    End Function

    Public Function GetDriveStatus(ByVal handle As Integer, ByVal axisNo As Short, ByRef status As Short) As Integer
        Dim ret As Integer = CheckAxis(handle, axisNo)
        If ret <> 0 Then Return ret
        UpdateAxis(axisNo)
        status = If(axes(axisNo).Moving, CShort(2), CShort(0))
        Return 0
    End Function

    Public Function GetStatus(ByVal handle As Integer, ByVal axisNo As Short, ByRef status As Short) As Integer
        Dim ret As Integer = CheckAxis(handle, axisNo)
        If ret <> 0 Then Return ret
        UpdateAxis(axisNo)
        Dim bits As Integer = 0
        If LimitOn(axisNo, 1) Then bits = bits Or 1
        If (outputs And (1 << axisNo)) <> 0 Then bits = bits Or 2
        If LimitOn(axisNo, -1) Then bits = bits Or 2048
        status = CShort(bits)
        Return 0
    End Function

    ' ---- the board ----

    Private Function IsValid(ByVal handle As Integer) As Boolean
        Return isOpen AndAlso handle = BoardHandle
    End Function

    Private Function CheckAxis(ByVal handle As Integer, ByVal axisNo As Short) As Integer
        If Not IsValid(handle) Then Return ErrHandle
        If axisNo < 0 OrElse axisNo >= AxisCount Then Return ErrAxis
        Return 0
    End Function

    Private Function SetServo(ByVal handle As Integer, ByVal axisMask As Short, ByVal switchOn As Boolean) As Integer
        If Not IsValid(handle) Then Return ErrHandle
        For n As Integer = 0 To AxisCount - 1
            If (axisMask And (1 << n)) <> 0 Then
                UpdateAxis(n)
                With axes(n)
                    If Not switchOn Then
                        .Moving = False
                    ElseIf Not .ServoOn AndAlso .Counter <> 0 AndAlso .MaxSpeed >= 1 Then
                        .MoveFrom = .Counter
                        .MoveBy = -.Counter
                        .MoveSpeed = .MaxSpeed
                        .MoveStart = DateTime.UtcNow
                        .Moving = True
                    End If
                    .ServoOn = switchOn
                End With
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Whether the limit input of the axis in the direction given (1 CW, -1 CCW) is ON.
    ''' </summary>
    Private Function LimitOn(ByVal axisNo As Integer, ByVal direction As Integer) As Boolean
        ReadInputFile(InputBits)
        Dim bitNo As Integer = If(direction > 0, axisNo, 8 + axisNo)
        Return (InputBits And (1 << bitNo)) <> 0
    End Function

    ''' <summary>
    ''' Brings the counter of a moving axis to where the move has got to by now, ending the move at
    ''' its target or at a limit that is ON in its direction.
    ''' </summary>
    Private Sub UpdateAxis(ByVal axisNo As Integer)
        With axes(axisNo)
            If Not .Moving Then Exit Sub
            Dim length As Long = Math.Abs(CLng(.MoveBy))
            Dim done As Long = CLng((DateTime.UtcNow - .MoveStart).TotalSeconds * .MoveSpeed)
            If done >= length Then
                .Counter = .MoveFrom + .MoveBy
                .Moving = False
            Else
                .Counter = CInt(.MoveFrom + Math.Sign(.MoveBy) * done)
            End If
            If .Moving AndAlso LimitOn(axisNo, Math.Sign(.MoveBy)) Then .Moving = False
        End With
    End Sub

End Module
