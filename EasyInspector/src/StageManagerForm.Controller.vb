' Drives a serial stage controller from this window: it opens the port, sends one-line text
' commands and reads one-line replies, and shows axis positions and input/output states.
' InitializeForm gathers the per-axis controls into lists indexed by axis and prepares the teach
' grid. It then loads the saved settings and connects, reads axis parameters and the teach table,
' homes the axes and refreshes the display, each step only if the one before returned 0. Every
' motion command first asks the controller whether its axis is busy and goes ahead only on a reply
' of "0". All traffic passes through SendCommand, which returns an empty string when the write or
' read throws, so callers see a failed reply.
Partial Public Class StageManagerForm
    Inherits System.Windows.Forms.Form

    Friend Sub InitializeForm()
        Dim objbmp As Bitmap
        Dim intLoopIndex As Integer
        Dim ctl As Control

        'Make button images transparent
        For Each ctl In Me.grbXYArrow.Controls
            ' Buttons from both arrow groups go into one list, so the transparency pass below
            ' covers the XY and Z arrows alike; other control types in the groups are left out.
            If TypeOf ctl Is Button Then
                _arrowButtons.Add(ctl)
            End If
        Next

        For Each ctl In Me.grbZArrow.Controls
            If TypeOf ctl Is Button Then
                _arrowButtons.Add(ctl)
            End If
        Next

        For intLoopIndex = 0 To _arrowButtons.Count - 1
            ' A button without a picture has a Nothing image and is skipped; the keyed bitmap is
            ' assigned back so the button shows it.
            objbmp = CType(CType(_arrowButtons(intLoopIndex), Button).Image, Bitmap)
            If Not objbmp Is Nothing Then
                objbmp.MakeTransparent(Color.Magenta) 'this color should not present in the image to draw
                CType(_arrowButtons(intLoopIndex), Button).Image = objbmp
            End If
        Next

        ' Collect controls into arraylists
        _ccwButtons.Add(btnCCWX)
        ' Each of these lists is filled in X, Y, Z order, so index 0, 1 and 2 pick the same axis
        ' in every list; RefreshAxisPosition relies on this when it indexes _addressLabels by
        ' axis.
        _ccwButtons.Add(btnCCWY)
        _ccwButtons.Add(btnCCWZ)

        _cwButtons.Add(btnCWX)
        _cwButtons.Add(btnCWY)
        _cwButtons.Add(btnCWZ)

        _reverseChecks.Add(chkReverseX)
        _reverseChecks.Add(chkReverseY)
        _reverseChecks.Add(chkReverseZ)

        _jogRadios.Add(rdoJogX)
        _jogRadios.Add(rdoJogY)
        _jogRadios.Add(rdoJogZ)

        _stepRadios.Add(rdoStepX)
        _stepRadios.Add(rdoStepY)
        _stepRadios.Add(rdoStepZ)

        _stepTextBoxes.Add(txtStepX)
        _stepTextBoxes.Add(txtStepY)
        _stepTextBoxes.Add(txtStepZ)

        _homeButtons.Add(btnHomeX)
        _homeButtons.Add(btnHomeY)
        _homeButtons.Add(btnHomeZ)

        _maxSpeedBoxes.Add(txtMaxSpdX)
        _maxSpeedBoxes.Add(txtMaxSpdY)
        _maxSpeedBoxes.Add(txtMaxSpdZ)

        _startSpeedBoxes.Add(txtStartSpdX)
        _startSpeedBoxes.Add(txtStartSpdY)
        _startSpeedBoxes.Add(txtStartSpdZ)

        _accelComboBoxes.Add(cboAccelX)
        _accelComboBoxes.Add(cboAccelY)
        _accelComboBoxes.Add(cboAccelZ)

        _addressLabels.Add(lblAddressX)
        _addressLabels.Add(lblAddressY)
        _addressLabels.Add(lblAddressZ)

        _inputLabels.Add(lblI0)
        _inputLabels.Add(lblI1)
        _inputLabels.Add(lblI2)
        _inputLabels.Add(lblI3)
        _inputLabels.Add(lblI4)
        _inputLabels.Add(lblI5)
        _inputLabels.Add(lblI6)
        _inputLabels.Add(lblI7)

        ' The eight output labels line up with output bits 0 to 7, the same bits SetOutputBits
        ' changes.
        _outputLabels.Add(lblO0)
        _outputLabels.Add(lblO1)
        _outputLabels.Add(lblO2)
        _outputLabels.Add(lblO3)
        _outputLabels.Add(lblO4)
        _outputLabels.Add(lblO5)
        _outputLabels.Add(lblO6)
        _outputLabels.Add(lblO7)

        'Init data grid
        With dgvTeach
            .AllowUserToResizeColumns = True
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText

            .DefaultCellStyle.Font = New Font(dgvTeach.Font.Name, 8.0!)

            ' With no blank new-row line, the grid holds exactly the 16 rows added below.
            .AllowUserToAddRows = False
            ' The grid must already have at least five columns, or indexing Columns throws.
            For intLoopIndex = 0 To 4
                .Columns(intLoopIndex).ReadOnly = False
            Next
            For intLoopIndex = 0 To 4
                .Columns(intLoopIndex).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            Next
            ' The cell template style is set before Rows.Add, so the 16 new rows take right
            ' alignment in the first three columns.
            For intLoopIndex = 0 To 2
                .Columns(intLoopIndex).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            Next
            dgvTeach.Rows.Add(16)
        End With

        ' Runs before the port preselection and LoadSettings below, both of which read
        ' _initializer.
        LoadSettings2()

        'Populate comport list
        Dim ports As String()

        ' Clearing first keeps a repeated call from listing each port twice.
        cboCommport.Items.Clear()

        'Retrieve COM port names
        ports = IO.Ports.SerialPort.GetPortNames()

        For Each port As String In ports
            cboCommport.Items.Add(port)
        Next

        'Preselect setting
        For intLoopIndex = 0 To cboCommport.Items.Count - 1
            If cboCommport.Items(intLoopIndex).ToString = _initializer.commportstr Then
                cboCommport.SelectedIndex = intLoopIndex
                Exit For
            End If
        Next
        ' A For loop that finishes without Exit For leaves the counter one past its end. For
        ' example, with three ports and no match the counter ends at 3, which equals Count, so the
        ' prompt appears. With no ports at all the loop never runs, the counter stays 0, which is
        ' also Count.
        If intLoopIndex = cboCommport.Items.Count Then MsgBox("Choose the COM port number.", MsgBoxStyle.Information)

        ' This also writes the saved port name into cboCommport.Text, even when that name is not
        ' in the list.
        LoadSettings()

        ' Each stage runs only when the one before returned 0, so a failed connection skips
        ' reading, homing and refreshing.
        If ConnectController() = 0 Then
            If ReadAxisParams() = 0 Then
                If ReadTeachTable() = 0 Then
                    ' The upper bound is inclusive, so noaxes is the highest axis index: a value
                    ' of 2 homes axes 0, 1 and 2.
                    For intLoopIndex = 0 To _initializer.noaxes
                        HomeAxis(intLoopIndex)
                    Next

                    ' Waits for the homing moves to finish before reading inputs and outputs.
                    RefreshControllerState()
                End If
            End If
        End If

    End Sub

    'Ask the controller whether an axis is busy
    '
    Friend Function GetAxisBusyStatus(ByVal axis As Integer, ByVal showMessage As Boolean) As String
        ' Sends "B" plus the axis name; the reply is "0" for idle and "1" for busy.
        Dim sResponse As String = SendCommand("B" & _axisNames(axis))
        If sResponse = "0" Then
            Return sResponse
        End If
        If sResponse = "1" Then
            If showMessage Then
                MsgBox("Axis " & _axisNames(axis) & " is busy.")
            End If
            Return sResponse
        End If
        ' Any other reply, including the empty string SendCommand returns on a port error, becomes
        ' "-1", which every caller treats as not idle.
        Return "-1"
    End Function

    Friend Function HomeAxis(ByVal axis As Integer) As Integer
        ' Homing starts only on an idle reply; a busy axis or a failed query returns -1 without
        ' sending "H".
        If GetAxisBusyStatus(axis, True) <> "0" Then
            Return -1
        End If
        Dim sResponse As String = SendCommand("H" & _axisNames(axis))
        If sResponse <> "OK" Then
            MsgBox("Controller returned: " & sResponse)
            Return -1
        End If
        Return 0
    End Function

    Friend Function SendJogCommand(ByVal axis As Integer, ByVal direction As String) As Integer
        If GetAxisBusyStatus(axis, True) <> "0" Then
            Return -1
        End If
        Dim result As Integer
        ' The direction string is appended as given, so the caller decides its exact form.
        Dim sResponse As String = SendCommand("J" & _axisNames(axis) & direction)
        If sResponse <> "OK" Then
            MsgBox("Controller returned: " & sResponse)
        End If
        Return result
    End Function

    Friend Function SendStepCommand(ByVal axis As Integer, ByVal direction As String, ByVal steps As Long) As Integer
        If GetAxisBusyStatus(axis, True) <> "0" Then
            Return -1
        End If
        Dim result As Integer
        ' With steps = 500, the command is "S", then the axis name, then the direction text, then
        ' "500".
        Dim sResponse As String = SendCommand("S" & _axisNames(axis) & direction & CStr(steps))
        If sResponse <> "OK" Then
            MsgBox("Controller returned: " & sResponse)
        End If
        Return result
    End Function

    Friend Function MoveAxisOffset(ByVal axis As Integer, ByVal offset As Long) As Integer
        If GetAxisBusyStatus(axis, True) <> "0" Then
            Return -1
        End If
        Dim result As Integer
        Dim sResponse As String
        Dim sOffset As String = offset.ToString()
        ' A positive offset needs an explicit sign: 250 becomes "+250", while -40 already reads
        ' "-40" and is sent unchanged.
        If offset >= 0 AndAlso sOffset.IndexOf("+") < 0 Then
            sOffset = "+" & sOffset
        End If
        sResponse = SendCommand("A" & _axisNames(axis) & sOffset)
        If sResponse <> "OK" Then
            MsgBox("Controller returned: " & sResponse & vbCrLf & "Axis = " & _axisNames(axis))
        End If
        Return result
    End Function

    Friend Function QueryAxisValue(ByVal axis As Integer) As Integer
        Dim sResponse As String = SendCommand("Q" & _axisNames(axis))
        ' A reply such as "1500" becomes 1500. A non-numeric reply, including the empty one from a
        ' port error, is shown and gives 0.
        If IsNumeric(sResponse) Then
            Return CInt(sResponse)
        End If
        MsgBox("Controller returned: " & sResponse)
        Return 0
    End Function

    ''' <summary>
    ''' Shows the position of the axis in its label until the controller reports it idle, then once
    ''' more where it stopped. DoEvents lets a jog button's release stop the axis meanwhile.
    ''' </summary>
    Friend Sub RefreshAxisPosition(ByVal axis As Integer)
        Do
            ' The label shows the raw reply text. DoEvents runs after each query, so the loop
            ' keeps polling while clicks are handled.
            CType(_addressLabels(axis), Label).Text = SendCommand("Q" & _axisNames(axis))
            Application.DoEvents()
        Loop While GetAxisBusyStatus(axis, False) = "1"
        CType(_addressLabels(axis), Label).Text = SendCommand("Q" & _axisNames(axis))
    End Sub

    'Wait until every axis in use has stopped
    '
    Friend Sub Position_move_wait()
        ' SelectedIndex is used as the highest axis index, inclusive; with nothing selected it is
        ' -1 and no axis is polled.
        For axis As Integer = 0 To cboNoAxes.SelectedIndex
            RefreshAxisPosition(axis)
        Next
    End Sub

    ''' <summary>
    ''' After homing: the positions once the axes have stopped, and the inputs and outputs.
    ''' </summary>
    Friend Sub RefreshControllerState()
        Position_move_wait()
        ' The Get handlers are called directly with their own buttons as sender, so the same code
        ' that serves a click reads the states here.
        btnInputGet_Click(btnInputGet, EventArgs.Empty)
        btnOutputGet_Click(btnOutputGet, EventArgs.Empty)
    End Sub

    Friend Function SetOutputByte(ByVal value As Integer) As Integer
        ' The byte goes out as at least two uppercase hex digits: 10 becomes "0A", giving "O0A",
        ' and 255 becomes "OFF".
        Dim sResponse As String = SendCommand("O" & value.ToString("X").PadLeft(2, "0"c))
        If sResponse <> "OK" Then
            MsgBox("Controller returned: " & sResponse)
            Return -1
        End If
        Return 0
    End Function

    Friend Function SetOutputBits(ByVal bits As String) As Integer
        ' Starting from the current output state means a position that is neither "1" nor "0"
        ' leaves its bit as it was.
        Dim outputs As Integer = ReadOutputState()
        For bit As Integer = 0 To 7
            ' Bit n is read from index 15 - n, so only the last eight of at least sixteen
            ' characters count, the rightmost being bit 0. For example, with outputs 0x0F, a "1"
            ' at index 8 sets bit 7 and a "0" at index 15 clears bit 0, giving 0x8E.
            If bits.Substring(15 - bit, 1) = "1" Then
                outputs = outputs Or CInt(Math.Pow(2, bit))
            ElseIf bits.Substring(15 - bit, 1) = "0" Then
                outputs = outputs And Not CInt(Math.Pow(2, bit))
            End If
        Next
        Return SetOutputByte(outputs)
    End Function

    'Update from controls status to variables
    '
    Friend Function SaveSettings2() As Integer
        ' Mirrors the control-to-setting part of LoadSettings in reverse; window size and position
        ' are not written here.
        _initializer.noaxes = cboNoAxes.SelectedIndex
        _initializer.commportstr = cboCommport.Text
        _initializer.rdoJogX = rdoJogX.Checked
        _initializer.rdoJogY = rdoJogY.Checked
        _initializer.rdoJogZ = rdoJogZ.Checked
        _initializer.rdoStepX = rdoStepX.Checked
        _initializer.rdoStepY = rdoStepY.Checked
        _initializer.rdoStepZ = rdoStepZ.Checked

        _initializer.stepx = txtStepX.Text
        _initializer.stepy = txtStepY.Text
        _initializer.stepz = txtStepZ.Text

        _initializer.revx = chkReverseX.Checked
        _initializer.revy = chkReverseY.Checked
        _initializer.revz = chkReverseZ.Checked

        Return 0
    End Function

    ''' <summary>
    ''' Close keeps the window and its port for the point list: what the controls show goes to the
    ''' settings (SaveSettings2) that SaveSettings writes when the program ends, and the window hides.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        SaveSettings2()
        Me.Hide()
    End Sub

    Private Sub frmStgMan_O_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ShutdownController()
    End Sub

    'Set the serial port parameters of the controller
    '
    Private Function ConfigureSerialPort() As Integer
        ' 19200 baud, 8 data bits, no parity, one stop bit and no handshake; the controller must
        ' use the same settings.
        ControllerPort.BaudRate = 19200
        ControllerPort.Parity = IO.Ports.Parity.None
        ControllerPort.DataBits = 8
        ControllerPort.StopBits = IO.Ports.StopBits.One
        ControllerPort.Handshake = IO.Ports.Handshake.None
        ' ReadTimeout bounds how long ReadLine in SendCommand waits. NewLine is CR LF for both
        ' WriteLine and ReadLine, so each command is sent with CR LF and each reply must end with
        ' it.
        ControllerPort.ReadTimeout = TimeoutMs
        ControllerPort.NewLine = vbCrLf
        Return 0
    End Function

    Private Function ConnectController() As Integer
        Dim result As Integer
        Try
            ' The port is closed before anything else, because SerialPort refuses a new PortName
            ' while open; OpenSerialPort sets it afterwards.
            CloseSerialPort()
            ConfigureSerialPort()
            result = OpenSerialPort(_initializer.commportstr)
        Catch ex As Exception
            MsgBox(ex.Message)
            result = -1
        End Try
        Return result
    End Function

    Private Function ShutdownController() As Integer
        Dim result As Integer
        Try
            ' Closing a port that is not open does nothing, so this returns 0 even if no
            ' connection was made.
            CloseSerialPort()
            result = 0
        Catch ex As Exception
            MsgBox(ex.Message)
            result = -1
        End Try
        Return result
    End Function

    '
    ' Paint the row numbers in the row headers
    '
    Private Sub PaintRowHeaders(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgvTeach.CellPainting
        'Paint the row label
        If (e.ColumnIndex < 0 And e.RowIndex >= 0) Then

            'Paint the default border/background
            e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
            'Get the bounds for where the text will go
            Dim r As Rectangle = e.CellBounds
            'Adjust the bounds so its slightly inside the header cell
            r.Inflate(-2, -2)

            'Draw the text in the designated area
            System.Windows.Forms.TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString, _
                    e.CellStyle.Font, r, e.CellStyle.ForeColor, _
                    System.Windows.Forms.TextFormatFlags.Right Or _
                    System.Windows.Forms.TextFormatFlags.VerticalCenter)
            ' Marking the paint as handled stops the grid from drawing its own header over the
            ' number; RowIndex + 1 makes the first row read "1".
            e.Handled = True
        End If
    End Sub

    '
    ' Write and read a command on the selected comport
    '
    Private Function SendCommand(ByVal sCommand As String) As String
        Dim sResponse As String
        sResponse = ""
        Try
            ' One command gets exactly one reply line; a reply that never arrives raises a
            ' timeout, which the handler below turns into an empty result.
            ControllerPort.WriteLine(sCommand)
            sResponse = ControllerPort.ReadLine
            SendCommand = sResponse
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            SendCommand = sResponse
        End Try
        Return sResponse
    End Function

    'Open the selected comport
    '
    Private Function OpenSerialPort(ByVal strCommPort As String) As Integer
        Try
            ControllerPort.PortName = strCommPort
            ' After ConnectController has closed the port, this branch is reached only if the port
            ' was opened again in between.
            If ControllerPort.IsOpen = True Then
                MsgBox("Port " & ControllerPort.PortName & " is already open.", MsgBoxStyle.Exclamation)
                OpenSerialPort = -1
                Exit Function
            Else
                ControllerPort.Open()
            End If

            OpenSerialPort = 0
            Exit Function
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            OpenSerialPort = -1
            Exit Function
        End Try
    End Function

    'Close the comport opened
    Friend Sub CloseSerialPort()
        ' The IsOpen check lets this run at any time, both before connecting and when the form
        ' closes.
        If ControllerPort.IsOpen = True Then ControllerPort.Close()
    End Sub


    'Set controls based on the configuration. 
    '
    Private Function LoadSettings() As Integer
        ' The saved size is raised to a minimum and the saved position is kept on a screen, so bad
        ' stored values still leave the window visible.
        Me.Size = InspectionEngine.EnforceMinFormSize(New Size(_initializer.frmwidth, _initializer.frmheight))
        Me.Location = InspectionEngine.ClampPointToScreens(New Point(_initializer.frmposx, _initializer.frmposy), Me.Size)

        ' noaxes must be a valid index for cboNoAxes, or setting SelectedIndex throws.
        cboNoAxes.SelectedIndex = _initializer.noaxes
        cboCommport.Text = _initializer.commportstr
        rdoJogX.Checked = _initializer.rdoJogX
        rdoJogY.Checked = _initializer.rdoJogY
        rdoJogZ.Checked = _initializer.rdoJogZ
        rdoStepX.Checked = _initializer.rdoStepX
        rdoStepY.Checked = _initializer.rdoStepY
        rdoStepZ.Checked = _initializer.rdoStepZ

        txtStepX.Text = _initializer.stepx
        txtStepY.Text = _initializer.stepy
        txtStepZ.Text = _initializer.stepz

        chkReverseX.Checked = _initializer.revx
        chkReverseY.Checked = _initializer.revy
        chkReverseZ.Checked = _initializer.revz

        Return 0
    End Function

End Class
