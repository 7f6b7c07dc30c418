' Drives a two-channel LED controller over a serial port from a WinForms form. OpenPort must
' succeed first, because the checkbox and trackbar handlers exit while the port is closed. Each
' user change sends a "CU" request and then one command for channel 0 (LED1) or channel 1 (LED2).
' Reply lines arrive on the serial port's background thread and are marshalled to the UI thread.
' There, a line containing "!" raises an error box and any other line is stored as the latest
' reply.
Option Strict Off
Option Explicit On

Public Class LedControlForm

    ''' <summary>
    ''' Latest non-error reply line, emptied by SendRequest before each request.
    ''' </summary>
    Dim LEDRecv As String = ""
    Dim ARR_LED_SET() As Integer = {0, 0}
    Dim ARR_LED_TRACKBAR() As Integer = {0, 0}

    Public Delegate Sub ProcDataDelegateLED(ByVal x As String) 'declaring a delegate

    Private Function SetLfData() As Integer
        SendRequest("CU")

        Return 0
    End Function

    Private Sub SPLED_DataReceived(ByVal sender As System.Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SPLED.DataReceived
        Dim str_data As String
        Dim WorkProcData As New ProcDataDelegateLED(AddressOf sub_ProcDataLED)

        Try
            ' ReadLine waits for a full line; any exception here, including one from Invoke, is
            ' swallowed.
            str_data = SPLED.ReadLine()
            Me.Invoke(WorkProcData, str_data)

        Catch
        End Try
    End Sub

    Private Sub sub_ProcDataLED(ByVal text_line As String)
        If InStr(text_line, "!") > 0 Then
            MsgBox("LED Controller Error: " & text_line & vbCrLf & "Check the eqiupment and reboot the system.", MsgBoxStyle.Exclamation)
        Else
            LEDRecv = text_line
        End If

    End Sub

    Friend Function OpenPort(ByVal COM_Port As String) As Integer
        Try
            ' A second call keeps the open port and still returns 0; only a failed Open returns
            ' -1.
            If SPLED.IsOpen = True Then
                MsgBox(Lang.LoadedSentences.VI163 & Me.SPLED.PortName & Lang.LoadedSentences.VI164, MsgBoxStyle.Exclamation)
                Return 0
            End If
            Me.SPLED.PortName = COM_Port
            Me.SPLED.Open()

            Return 0
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            MsgBox("Check the power and COM port of the equipment, and reboot the system.")
            Return -1
        End Try


    End Function

    Friend Sub ClosePort()
        If SPLED.IsOpen = True Then
            SPLED.Close()
        End If
    End Sub

    Friend Sub SendCommand(ByVal cmd As String)
        ' Errors are shown to the user and not passed on, so callers cannot tell whether the
        ' command went out.
        Try

            Me.SPLED.WriteLine(cmd & vbCrLf)
        Catch e As Exception
            MsgBox(e.Message)
        End Try
    End Sub

    Friend Function SendRequest(ByVal cmd As String) As String
        Try


            ' Stale input is discarded, and the function returns "" at once; any reply reaches
            ' LEDRecv later through DataReceived.
            SPLED.DiscardInBuffer()
            LEDRecv = ""

            SendCommand(cmd)
            SendRequest = ""

        Catch e As Exception
            MsgBox(e.Message)
            SendRequest = ""
        End Try


    End Function


    Private Sub chkLED2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLED1.CheckedChanged, chkLED2.CheckedChanged
        SetLedFromCheckBox(sender)
    End Sub
    Friend Sub SetLedFromCheckBox(ByVal sender As Object)
        Dim stype As Integer
        Dim sSend As Integer

        If Not Me.SPLED.IsOpen Then Exit Sub

        SetLfData()


        ' Any sender other than chkLED1 maps to channel 1.
        If sender.Equals(chkLED1) Then
            stype = 0
        Else
            stype = 1
        End If

        If CType(sender, CheckBox).Checked Then
            sSend = 1
        Else
            sSend = 0
        End If
        ' For example, checking LED2 sends "L1 1", and unchecking LED1 sends "L0 0".
        SendCommand("L" & sSend.ToString & " " & stype.ToString)

    End Sub
    Private Sub trkLED2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkLED1.ValueChanged, trkLED2.ValueChanged
        SetLedFromTrackBar(sender)
    End Sub
    Friend Sub SetLedFromTrackBar(ByVal sender As Object)
        If Not Me.SPLED.IsOpen Then Exit Sub

        If sender.Equals(trkLED1) Then
            Me.lblLED1.Text = Me.trkLED1.Value.ToString()
        Else
            Me.lblLED2.Text = Me.trkLED2.Value.ToString()

        End If

        SetLfData()
        Dim stype As Integer
        Dim sValue As Integer
        If sender.Equals(trkLED1) Then
            stype = 0
            sValue = trkLED1.Value
        Else
            stype = 1
            sValue = trkLED2.Value
        End If
        ' The value is sent as two hex digits: 5 gives "05" and 200 gives "C8", so LED2 at 200
        ' sends "SI 1 C8".
        SendCommand("SI " & stype.ToString & " " & Strings.Right("00" & Hex(sValue), 2))

    End Sub
End Class
