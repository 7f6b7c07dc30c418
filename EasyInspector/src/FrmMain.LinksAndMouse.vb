' Lets outside programs and the operator drive the inspection form. A timer polls a command file
' and a serial port feeds in text lines; each command goes through ExecuteCommand, and a serial
' command's reply is written back on the port. Two one-shot timers start an inspection or close
' the form. The mouse handlers on the four picture boxes share one set of form fields. MouseDown
' hit-tests and records what was grabbed: a capture point, one of three alignment rectangles, or a
' reticle line. MouseMove applies the drag to those fields, and MouseUp clears the flags and hands
' the current parameter set back to InspectionEngine.
Option Explicit On
Imports System.Management
Imports System.Text
Imports Microsoft.VisualBasic
Imports bonetwrap
Imports hasp_net_windows
Imports System.Runtime.Remoting
Imports ClsRemoteLib
Imports slcr
Imports System.IO.Ports

Partial Public Class FrmMain
    Inherits Form

    ''' <summary>
    ''' Overwrites the response file named in the settings form with a single line. The returned
    ''' value is always 0, because i_res is never assigned and an Integer starts at 0.
    ''' </summary>
    Private Function WriteResponseFile(ByVal message As String) As Integer
        Dim i_res As Integer
        Dim objWriter As IO.StreamWriter

        ' Retries with no delay until the file can be opened, for example while another process
        ' still holds it. The UI thread is blocked for that whole time.
        Do
            Try
                objWriter = New IO.StreamWriter(My.Forms.FrmSettings.txtTxtExchResp.Text)
                Exit Do
            Catch
            End Try
        Loop
        objWriter.WriteLine(message)
        objWriter.Close()

        Return i_res
    End Function


    '-------------------------------------------------------------------------------
    '   Remoting Tick Event
    '-------------------------------------------------------------------------------
    Private Sub tmrRemotingCheck_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrRemotingCheck.Tick

        Dim objReader As System.IO.StreamReader
        Dim objWrite As IO.StreamWriter
        Dim strMsg As String
        Dim strPath As String

        ' The timer stays off while a command runs, so a slow ExecuteCommand cannot overlap the
        ' next tick. It is turned back on at but_end on every path.
        Me.tmrRemotingCheck.Enabled = False

        ' Picks the command file for the chosen exchange mode. With neither mode selected the path
        ' is empty, File.Exists returns False for it, and the tick does nothing.
        If InspectionEngine.CommonParams.comm_rdo_remoting = True Then
            strPath = InspectionEngine.AppRootDir & "\remotingmsg.txt"
        ElseIf InspectionEngine.CommonParams.comm_rdo_txt = True Then
            strPath = My.Forms.FrmSettings.txtTxtExchCommand.Text
        Else
            strPath = ""
        End If

        If IO.File.Exists(strPath) = True Then

            Try
                ' If the file cannot be opened, for instance while the sender is still writing it,
                ' this tick is skipped and the next one tries again.
                objReader = New IO.StreamReader(strPath, System.Text.Encoding.Default)
            Catch
                GoTo but_end
            End Try

            ' Only the first line is read. An empty file makes ReadLine return Nothing, which
            ' compares equal to "" in VB, so it is skipped the same way as a blank line.
            strMsg = objReader.ReadLine
            objReader.Close()

            If strMsg = "" Then GoTo but_end
            ' The result of ExecuteCommand is not used on this path. A reply, if any, is left for
            ' WriteResponseFile to send.
            ExecuteCommand(strMsg)

            ' Truncates the command file to a blank line once the command has run, so the next
            ' tick sees "" and does not run it again. This blocks until the file can be opened for
            ' writing.
            Do
                Try
                    objWrite = New IO.StreamWriter(strPath)
                    Exit Do
                Catch
                End Try
            Loop
            objWrite.WriteLine("")
            objWrite.Close()
        End If

but_end:

        Me.tmrRemotingCheck.Enabled = True

    End Sub

    ''' <summary>
    ''' SerialPort raises DataReceived on a worker thread. ReadLine blocks until a NewLine arrives,
    ''' and Invoke then runs HandleSerialLine on the UI thread, waiting until it returns. Any
    ''' exception, such as a read timeout or a port closed mid-read, drops that line without notice.
    ''' PollSerialPort also calls this with e as Nothing, which is harmless because e is never read.
    ''' </summary>
    Private Sub SP_DataReceived(sender As Object, e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SP.DataReceived
        Dim invoker As New LedControlForm.ProcDataDelegateLED(AddressOf Me.HandleSerialLine)
        Try
            Dim received As String = SP.ReadLine()
            Me.Invoke(invoker, received)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Works as request/response: the string ExecuteCommand returns for the received line is
    ''' written straight back to the port.
    ''' </summary>
    Private Sub HandleSerialLine(ByVal line As String)
        SendSerialLine(ExecuteCommand(line))
    End Sub
    ''' <summary>
    ''' When the port is already open, only a message is shown and the current port name stays as it
    ''' is, so the caller has to close the port before switching ports. Open failures, such as an
    ''' unknown or busy port, are reported in a message box.
    ''' </summary>
    Private Sub OpenSerialPort(ByVal portName As String)
        Try
            If SP.IsOpen Then
                MsgBox(Lang.LoadedSentences.VI163 & SP.PortName & Lang.LoadedSentences.VI164)
                Exit Sub
            End If
            SP.PortName = portName
            SP.Open()
            ' Mono's SerialPort never raises DataReceived; there a worker waits for the input.
            If Type.GetType("Mono.Runtime") IsNot Nothing Then
                ' A background thread does not keep the process alive when the form closes. The
                ' thread ends by itself once the port is closed.
                Dim poller As New Threading.Thread(AddressOf PollSerialPort)
                poller.IsBackground = True
                poller.Start()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Stands in for DataReceived where the runtime never raises it: while the port is open, each
    ''' line that arrives is handed to SP_DataReceived.
    ''' </summary>
    Private Sub PollSerialPort()
        ' When nothing is buffered the loop sleeps 20 ms between checks. When data is buffered it
        ' calls SP_DataReceived, whose ReadLine blocks until a full line is in. Any exception, for
        ' example from closing the port during a read, ends the poller silently.
        Try
            Do While SP.IsOpen
                If SP.BytesToRead > 0 Then
                    SP_DataReceived(SP, Nothing)
                Else
                    Threading.Thread.Sleep(20)
                End If
            Loop
        Catch
        End Try
    End Sub
    Private Sub CloseSerialPort()
        ' Closing the port also ends the loop in PollSerialPort, which checks SP.IsOpen each time
        ' round.
        If SP.IsOpen Then SP.Close()
    End Sub
    Private Sub SendSerialLine(ByVal line As String)
        Try
            ' WriteLine appends SP.NewLine, the same terminator SP_DataReceived waits for on
            ' reads. Write errors only raise a message box; ExecuteCommand's work is not undone.
            SP.WriteLine(line)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    '-------------------------------------------------------------------------------
    '   Run Batch Exec Tick Event
    '-------------------------------------------------------------------------------
    Private Sub tmrExecInspect_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrExecInspect.Tick
        ' One-shot: the timer turns itself off, so each Enabled = True elsewhere runs exactly one
        ' inspection. An empty (or Nothing) LastMessage runs a normal inspection; any other value
        ' is taken as an image file path to inspect.
        Me.tmrExecInspect.Enabled = False
        If LastMessage = "" Then
            RunInspection(0)
        Else
            InspectImageFile(LastMessage, 0)
        End If
    End Sub
    Private Sub tmrEnd_Tick(sender As Object, e As EventArgs) Handles tmrEnd.Tick
        ' Closing from a timer tick defers the Close until the code that enabled the timer has
        ' returned to the message loop.
        Me.tmrEnd.Enabled = False
        Me.Close()
    End Sub


    '-------------------------------------------------------------------------------
    '   Exchange Msg Rect Panel
    '-------------------------------------------------------------------------------
    Private Sub SetupPctRects()
        ' The six rectangle boxes take no mouse input themselves. Dragging and resizing them is
        ' driven by the Pic_Master handlers below, which compare the cursor with the boxes'
        ' bounds.
        Pct_Rect_OUT0.Enabled = False
        Pct_Rect_IN0.Enabled = False
        Pct_Rect_OUT1.Enabled = False
        Pct_Rect_IN1.Enabled = False
        Pct_Rect_OUT2.Enabled = False
        Pct_Rect_IN2.Enabled = False

        ' Moving each pair onto Pic_Master makes the inner box's Transparent background show
        ' Pic_Master's image, not the form. BringToFront puts each IN box over its OUT box. Each
        ' later pair ends above the earlier ones, so pair 1 is on top and pair 2 at the bottom.
        Pct_Rect_OUT2.Parent = Pic_Master
        Pct_Rect_IN2.Parent = Pic_Master
        Pct_Rect_IN2.BackColor = Color.Transparent
        Pct_Rect_OUT2.BringToFront()
        Pct_Rect_IN2.BringToFront()

        Pct_Rect_OUT0.Parent = Pic_Master
        Pct_Rect_IN0.Parent = Pic_Master
        Pct_Rect_IN0.BackColor = Color.Transparent
        Pct_Rect_OUT0.BringToFront()
        Pct_Rect_IN0.BringToFront()

        Pct_Rect_OUT1.Parent = Pic_Master
        Pct_Rect_IN1.Parent = Pic_Master
        Pct_Rect_IN1.BackColor = Color.Transparent
        Pct_Rect_OUT1.BringToFront()
        Pct_Rect_IN1.BringToFront()
    End Sub
    ''' <summary>
    ''' Keeps each inner box inset by inLine pixels on every side of its outer box, whenever the
    ''' outer box moves or resizes. This leaves a one-pixel ring of the outer box showing around the
    ''' transparent inner box. Example: OUT at (10,20) sized 100x50 gives IN at (11,21) sized 98x48.
    ''' </summary>
    Private Sub SyncInnerRectangle(sender As Object, e As EventArgs) Handles Pct_Rect_OUT2.Move, Pct_Rect_OUT2.SizeChanged, Pct_Rect_OUT1.Move, Pct_Rect_OUT1.SizeChanged, Pct_Rect_OUT0.Move, Pct_Rect_OUT0.SizeChanged
        Dim inLine As Integer = 1
        Dim ParentRect, InnerRect As PictureBox

        If sender Is Pct_Rect_OUT0 Then
            ParentRect = Pct_Rect_OUT0
            InnerRect = Pct_Rect_IN0
        ElseIf sender Is Pct_Rect_OUT1 Then
            ParentRect = Pct_Rect_OUT1
            InnerRect = Pct_Rect_IN1
        ElseIf sender Is Pct_Rect_OUT2 Then
            ParentRect = Pct_Rect_OUT2
            InnerRect = Pct_Rect_IN2
        Else
            GoTo but_end
        End If

        InnerRect.Top = ParentRect.Top + inLine
        InnerRect.Left = ParentRect.Left + inLine
        InnerRect.Width = ParentRect.Width - inLine * 2
        InnerRect.Height = ParentRect.Height - inLine * 2

but_end:
    End Sub


    '-------------------------------------------------------------------------------
    '   Mouse Events
    '-------------------------------------------------------------------------------
    Private Sub OnPictureMouseDown2(sender As Object, e As MouseEventArgs) Handles Pic_Master.MouseDown, Pic_DUT.MouseDown, Pic_Mask.MouseDown, Pic_View.MouseDown
        Dim i As Integer
        Dim newPos As Point
        Dim selectPicbox As PictureBox

        ' mdown is set even when the settings panel is hidden, so OnPictureMouseMove can show the
        ' VI165 warning while the button is held there.
        mdown = True

        If Not (Pnl_Settings.Visible) Then
            Exit Sub
        End If
        ' At "100 %" the mouse position is used as is. At any other zoom it goes through
        ' ToPictureLocation with True, the form MouseMove also uses before reading bitmap pixels.
        If cboZoom.Text = "100 %" Then
            newPos.X = e.X
            newPos.Y = e.Y
        Else
            newPos = ToPictureLocation(CType(sender, PictureBox).Width, CType(sender, PictureBox).Height, e.X, e.Y, True)
        End If

        If sender.Equals(Pic_Master) Then
            selectPicbox = Pic_Master
        ElseIf sender.Equals(Pic_View) Then
            selectPicbox = Pic_View
        ElseIf sender.Equals(Pic_DUT) Then
            selectPicbox = Pic_DUT
        Else
            selectPicbox = Pic_Mask
        End If

        '---------------------------------------------------------------------
        '   Set ref Position
        '---------------------------------------------------------------------
        If CaptureMode <> 0 Then
            ' The spinner is 1-based while InspectionParamsList is 0-based, so spinner value 1
            ' selects item 0.
            i = CInt(Me.nudKensaWakuBangou.Value) - 1

            ' Modes -2 to -7 store the clicked point in one field of the current parameter set and
            ' redraw the overlay. Mode 1 ends color picking and re-enables the controls it locked.
            ' Modes -1 and -8 only end the capture; their color was already set by MouseMove. In
            ' every non-zero mode the click finishes the capture and CaptureMode goes back to 0.
            Select Case CaptureMode
                Case -7
                    InspectionEngine.InspectionParamsList(i).gau_pos_scalemid2 = newPos
                    UpdateMeasureOverlay(True)
                Case -6
                    InspectionEngine.InspectionParamsList(i).gau_pos_scalemid1 = newPos
                    UpdateMeasureOverlay(True)
                Case -5
                    InspectionEngine.InspectionParamsList(i).gau_pos_scalemax = newPos
                    UpdateMeasureOverlay(True)
                Case -4
                    InspectionEngine.InspectionParamsList(i).gau_pos_scalemin = newPos
                    UpdateMeasureOverlay(True)
                Case -3
                    InspectionEngine.InspectionParamsList(i).gau_pos_ptrtip = newPos
                    UpdateMeasureOverlay(True)
                Case -2
                    InspectionEngine.InspectionParamsList(i).gau_pos_ptrrotcenter = newPos
                    UpdateMeasureOverlay(True)
                Case 1
                    pctColorPrev.Visible = False
                    Me.btnColorPicker.Enabled = True
                    Me.btnColorPickerCancel.Enabled = False
                    Me.Grb_PicSw.Enabled = True
                    Btn_Snap.Enabled = True
                Case -8
            End Select

            Me.Cursor = Cursors.Default
            CaptureMode = 0
        End If

        '---------------------------------------------------------------------
        '   Set pictureBox Size and Position
        '---------------------------------------------------------------------
sw_set_pct_pos_start:
        Dim descpctL(2) As PictureBox
        Dim selectparctL(2) As PictureBox

        ' Box hit-testing and grabbing apply only to Pic_Master, because the alignment rectangles
        ' are parented to it.
        If sender.Equals(Pic_Master) Then

            descpctL(0) = Pct_Rect_OUT0
            descpctL(1) = Pct_Rect_OUT1
            descpctL(2) = Pct_Rect_OUT2
            selectparctL(0) = Pct_Rect_IN0
            selectparctL(1) = Pct_Rect_IN1
            selectparctL(2) = Pct_Rect_IN2

            ' The first visible box whose HitTestRegion code is non-zero wins, in the order 0, 1,
            ' 2. Codes are 1 top-left, 2 top, 3 top-right, 4 right, 5 bottom-right, 6 bottom, 7
            ' bottom-left, 8 left and 10 inside (move). If nothing is hit, the loop leaves i at 3
            ' and DraggedAlignBox keeps its old value.
            For i = 0 To UBound(descpctL)
                If descpctL(i).Visible = True Then
                    DragHitCode = HitTestRegion(descpctL(i), e.X, e.Y, 3)
                    ' The grab offset is taken for each visible box tested, so after the loop it
                    ' belongs to the box that was hit. MouseMove uses it to keep the cursor at the
                    ' same point on the box while moving it.
                    GrabOffsetX = e.X - descpctL(i).Left
                    GrabOffsetY = e.Y - descpctL(i).Top
                    If DragHitCode <> 0 Then Exit For
                End If
            Next
            If i <= UBound(descpctL) Then
                DraggedAlignBox = descpctL(i)
            End If

sw_set_pct_pos:
            If i <= UBound(descpctL) Then
                ' The cursor matches the edge or corner grabbed. Opposite corners share a diagonal
                ' cursor, for example 1 and 5 both use SizeNWSE. Code 0 leaves the cursor as it
                ' is.
                Select Case DragHitCode
                    Case 1
                        Me.Pic_Master.Cursor = Cursors.SizeNWSE
                    Case 2
                        Me.Pic_Master.Cursor = Cursors.SizeNS
                    Case 3
                        Me.Pic_Master.Cursor = Cursors.SizeNESW
                    Case 4
                        Me.Pic_Master.Cursor = Cursors.SizeWE
                    Case 5
                        Me.Pic_Master.Cursor = Cursors.SizeNWSE
                    Case 6
                        Me.Pic_Master.Cursor = Cursors.SizeNS
                    Case 7
                        Me.Pic_Master.Cursor = Cursors.SizeNESW
                    Case 8
                        Me.Pic_Master.Cursor = Cursors.SizeWE
                    Case HitMove
                        Me.Pic_Master.Cursor = Cursors.SizeAll
                    Case 0
                End Select

                ' pctout_mdown marks that a box was grabbed. MouseMove then resizes or moves
                ' DraggedAlignBox instead of only hit-testing.
                pctout_mdown = True

                'pixel to point
                Dim p As Double = GetZoomScale(CType(sender, PictureBox).Width, CType(sender, PictureBox).Height, True)
                If InspectionEngine.MouseRectangle.mrect.Width + InspectionEngine.MouseRectangle.mrect.Height > (DraggedAlignBox.Width + DraggedAlignBox.Height) * p Then
                    InspectionEngine.MouseRectangle.active = False
                End If

            End If

        End If

        ' Reached when no alignment box was grabbed, including every click on the other three
        ' picture boxes.
        If pctout_mdown = False Then

            ' The first two reticles are horizontal lines tested on Y, the last two vertical lines
            ' tested on X. Each has 3 pixels of slack on each side, strictly. A line with Top 100
            ' and Bottom 101 takes clicks with Y from 98 to 103. The first match wins, and
            ' MouseMove then drags that reticle.
            Dim pctReticleL As PictureBox() = {pctReticleH0, pctReticleH1, pctReticleV0, pctReticleV1}
            For i = 0 To 3
                If i <= 1 Then
                    If e.Y > pctReticleL(i).Top - 3 And e.Y < pctReticleL(i).Bottom + 3 Then
                        selectPicbox.Cursor = Cursors.SizeNS
                        DraggedReticle = pctReticleL(i)
                        IsReticleDragging = True
                        Exit For
                    End If
                Else
                    If e.X > pctReticleL(i).Left - 3 And e.X < pctReticleL(i).Right + 3 Then
                        selectPicbox.Cursor = Cursors.SizeWE
                        DraggedReticle = pctReticleL(i)
                        IsReticleDragging = True
                        Exit For
                    End If
                End If
            Next
        End If

sw_set_pct_pos_end:

    End Sub
    Private Sub OnPictureMouseUp(sender As Object, e As MouseEventArgs) Handles Pic_Master.MouseUp, Pic_DUT.MouseUp, Pic_Mask.MouseUp, Pic_View.MouseUp
        Dim i As Integer
        ' Every drag state is cleared on any button release, whichever picture box gets it.
        mdown = False
        pctout_mdown = False
        IsReticleDragging = False

        Me.SetLblStatus("", Color.Black)

        If Not (Pnl_Settings.Visible) Then Exit Sub

        ' A result status of 1 is cleared by the first release on a picture box while the settings
        ' panel is shown.
        If LastResultCode = 1 Then
            LastResultCode = 0
            Me.SetLblStatus("", Color.Black)
        End If

        '---------------------------------------------------------------------
        '   Store Pic_Master SettingPos information
        '---------------------------------------------------------------------
sw_master_end:
        If sender.Equals(Pic_Master) Then

            Dim pct As PictureBox = Pic_Master
            ' Each release over Pic_Master, whether or not a box moved, marks the current
            ' parameter set as alignment-enabled. It then passes the form to CaptureFormToParams
            ' for that index.
            i = CInt(nudKensaWakuBangou.Value - 1)

            InspectionEngine.InspectionParamsList(i).AlignmentEnabled = True

            ' The pending flag always goes on parameter set 0, not the current one. It is set only
            ' when external alignment is checked and frmExtAlignment.method is 0 or less, or 1.
            If chkExtAlgnEnable.Checked = True And My.Forms.frmExtAlignment.method <= 1 Then
                InspectionEngine.InspectionParamsList(0).AlignmentPending = True
            End If

            InspectionEngine.CaptureFormToParams(Me, i)
            ' Resetting the hit code stops MouseMove from treating the next hover as a
            ' continuation of this resize.
            DragHitCode = 0
            pct.Cursor = Cursors.Default
        End If


sw_end:
    End Sub
    Private Sub OnPictureMouseMove(sender As Object, e As MouseEventArgs) Handles Pic_Master.MouseMove, Pic_DUT.MouseMove, Pic_Mask.MouseMove, Pic_View.MouseMove
        Dim i As Integer
        Dim newPos As Point
        Dim ref_color As Color
        Dim selectPicbox As PictureBox

        ' The conversion always uses Pic_Master's size, whichever picture box raised the event.
        If cboZoom.Text = "100 %" Then
            newPos.X = e.X
            newPos.Y = e.Y
        Else
            newPos = ToPictureLocation(Pic_Master.Width, Pic_Master.Height, e.X, e.Y, True)
        End If

        '---------------------------------------------------------------------
        '   Set pictureBox Size and Position
        '---------------------------------------------------------------------
        If sender.Equals(Pic_Master) Then
            selectPicbox = Pic_Master
        ElseIf sender.Equals(Pic_View) Then
            selectPicbox = Pic_View
        ElseIf sender.Equals(Pic_DUT) Then
            selectPicbox = Pic_DUT
        Else
            selectPicbox = Pic_Mask
        End If


        ' Pic_View shows only the coordinates; the other boxes also show the RGB under the cursor.
        ' If the point is outside the bitmap, or the box has no image, GetPixel throws. The
        ' exception is swallowed and ref_color keeps its default, so 0, 0, 0 is shown.
        If selectPicbox.Equals(Pic_View) Then
            lblPos_RGB.Text = "(" + newPos.X.ToString + "," + newPos.Y.ToString + ")"
        Else
            Dim bmp As Bitmap = CType(selectPicbox.Image, Bitmap)
            Try
                ref_color = bmp.GetPixel(newPos.X, newPos.Y)
            Catch
            End Try
            lblPos_RGB.Text = "(" + newPos.X.ToString + "," + newPos.Y.ToString + ")" + vbCrLf & "R: " + ref_color.R.ToString + vbCrLf & "G: " + ref_color.G.ToString + vbCrLf & "B: " + ref_color.B.ToString
        End If

        ' With the settings panel hidden, no editing happens. A press only raises the VI165 status
        ' in red.
        If Not (Pnl_Settings.Visible) Then
            If mdown Then
                SetLblStatus(Lang.LoadedSentences.VI165, Color.Red)
            End If
            '-------------------------------------------------
            '   Color Picker - Move Mouse
            '-------------------------------------------------
        ElseIf CaptureMode = 1 Or CaptureMode = -1 Or CaptureMode = -8 Then
            Pic_Master.Cursor = Cursors.Cross
            Dim bmp_cp As Bitmap = CType(Pic_Master.Image, Bitmap)
            Dim ref_color_cp As Color
            Try
                ref_color_cp = bmp_cp.GetPixel(newPos.X, newPos.Y)
                If CaptureMode = 1 Then
                    pctColorPicker.BackColor = ref_color_cp
                ElseIf CaptureMode = -1 Then
                    gau_pctPointerColor.BackColor = ref_color_cp
                ElseIf CaptureMode = -8 Then
                    gau_pctLampColor.BackColor = ref_color_cp
                End If
            Catch
            End Try
            '-------------------------------------------------
            '   Cursor Shape:Cross - Setting ReferencePos
            '-------------------------------------------------
        ElseIf CaptureMode < 0 Then
            Pic_Master.Cursor = Cursors.Cross
            GoTo sw_mousemove_end
            '-------------------------------------------------
            '   Setting Pic_Master SelectPosRect Resize
            '-------------------------------------------------
        Else
            If selectPicbox.Equals(Pic_Master) Then

                ' While the mouse rectangle stays active, a grabbed box is not dragged (see the
                ' size check in OnPictureMouseDown2).
                If pctout_mdown And InspectionEngine.MouseRectangle.active Then GoTo sw_mousemove_end

                '--- 選択中のPosRectの移動範囲 ---
                Dim LimitWidthPixel As Integer = 3
                ' sx, sy, ex and ey bound the displayed image in control pixels. At "100 %" they
                ' are 0..ImageSize. At other zooms the image corners are converted with
                ' ToPictureLocation(False), the reverse direction of the one used for newPos.
                Dim sx, sy, ex, ey As Integer
                If pctout_mdown = True Then
                    If cboZoom.Text = "100 %" Then
                        sx = 0
                        sy = 0
                        ex = InspectionEngine.ImageSize.Width
                        ey = InspectionEngine.ImageSize.Height
                    Else
                        Dim p As Point = ToPictureLocation(Pic_Master.Width, Pic_Master.Height, 0, 0, False)
                        sx = p.X
                        sy = p.Y

                        p = ToPictureLocation(Pic_Master.Width, Pic_Master.Height, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height, False)
                        ex = p.X
                        ey = p.Y
                    End If

                    ' In edge mode on the manual tab, the boxes become strips of fixed thickness h
                    ' = 20 times the zoom scale. At a scale of 0.5, for example, h is 10. Only the
                    ' strip's length and its cross position follow the drag.
                    If al_rdoEdge.Checked = True And al_TabAlgnMode.SelectedTab Is al_tabpageShudou Then
                        Dim h As Integer = CInt(20 * GetZoomScale(Pic_Master.Width, Pic_Master.Height, False))

                        ' CInt(True) is -1, so 1 And -1 gives 1, while 0 And anything gives 0. The
                        ' test is therefore true exactly when Pct_Rect_OUT0 is the dragged box,
                        ' which becomes a horizontal strip. Pct_Rect_OUT1 and Pct_Rect_OUT2 go to
                        ' the Else branch and become vertical strips.
                        If ((1 And CInt(DraggedAlignBox Is Pct_Rect_OUT0)) Or (0 And CInt(DraggedAlignBox Is Pct_Rect_OUT1 Or DraggedAlignBox Is Pct_Rect_OUT2))) <> 0 Then
                            With DraggedAlignBox
                                .Height = h

                                Select Case DragHitCode
                                    Case 1
                                        Me.Pic_Master.Cursor = Cursors.SizeNWSE
                                        ' Dragging the left edge keeps the right edge fixed, and
                                        ' the width must stay above LimitWidthPixel. With Left 100
                                        ' and Width 50 (right edge 150), e.X = 120 gives Left 120
                                        ' and Width 30. e.X = 148 would give Width 2, so nothing
                                        ' changes.
                                        If e.X > sx And LimitWidthPixel < (.Left + .Width - e.X) Then
                                            .Width = .Left + .Width - e.X
                                            .Left = e.X
                                        End If
                                        If e.Y > sy Then .Top = e.Y
                                    Case 2
                                        Me.Pic_Master.Cursor = Cursors.SizeNS
                                        If e.Y > sy Then .Top = e.Y
                                    Case 3
                                        Me.Pic_Master.Cursor = Cursors.SizeNESW
                                        If e.X < ex And LimitWidthPixel < (e.X - .Left) Then .Width = e.X - .Left
                                        If e.Y > sy Then .Top = e.Y
                                    Case 4
                                        Me.Pic_Master.Cursor = Cursors.SizeWE
                                        If e.X < ex And LimitWidthPixel < (e.X - .Left) Then .Width = e.X - .Left
                                    Case 5
                                        Me.Pic_Master.Cursor = Cursors.SizeNWSE
                                        If e.X < ex And LimitWidthPixel < (e.X - .Left) Then .Width = e.X - .Left
                                    Case 6
                                        Me.Pic_Master.Cursor = Cursors.SizeNS
                                    Case 7
                                        Me.Pic_Master.Cursor = Cursors.SizeNESW
                                        If e.X > sx And LimitWidthPixel < (.Left + .Width - e.X) Then
                                            .Width = .Left + .Width - e.X
                                            .Left = e.X
                                        End If
                                    Case 8
                                        Me.Pic_Master.Cursor = Cursors.SizeWE
                                        If e.X > sx And LimitWidthPixel < (.Left + .Width - e.X) Then
                                            .Width = .Left + .Width - e.X
                                            .Left = e.X
                                        End If
                                    Case HitMove
                                        Me.Pic_Master.Cursor = Cursors.SizeAll
                                        ' A move is applied to each axis separately and only while
                                        ' the whole box stays strictly inside sx..ex and sy..ey.
                                        ' At a border the box can still slide along the other
                                        ' axis.
                                        If e.X - GrabOffsetX > sx And e.X - GrabOffsetX + .Width < ex Then .Left = e.X - GrabOffsetX
                                        If e.Y - GrabOffsetY > sy And e.Y - GrabOffsetY + .Height < ey Then .Top = e.Y - GrabOffsetY
                                End Select
                            End With
                        Else
                            With DraggedAlignBox
                                ' Vertical strip: width is fixed at h. Horizontal edge codes
                                ' change height and top, while left-side codes just place Left at
                                ' the cursor.
                                .Width = h
                                Select Case DragHitCode
                                    Case 1
                                        Me.Pic_Master.Cursor = Cursors.SizeNWSE
                                        If e.X > sx Then
                                            .Left = e.X
                                        End If
                                        ' Dragging the top edge keeps the bottom fixed, and the
                                        ' height must stay above LimitWidthPixel, the same rule as
                                        ' for the left edge.
                                        If e.Y > sy And LimitWidthPixel < (.Top + .Height - e.Y) Then
                                            .Height = .Top + .Height - e.Y
                                            .Top = e.Y
                                        End If
                                    Case 2
                                        Me.Pic_Master.Cursor = Cursors.SizeNS
                                        If e.Y > sy And LimitWidthPixel < (.Top + .Height - e.Y) Then
                                            .Height = .Top + .Height - e.Y
                                            .Top = e.Y
                                        End If
                                    Case 3
                                        Me.Pic_Master.Cursor = Cursors.SizeNESW
                                        If e.Y > sy And LimitWidthPixel < (.Top + .Height - e.Y) Then
                                            .Height = .Top + .Height - e.Y
                                            .Top = e.Y
                                        End If
                                    Case 4
                                        Me.Pic_Master.Cursor = Cursors.SizeWE
                                    Case 5
                                        Me.Pic_Master.Cursor = Cursors.SizeNWSE
                                        If e.Y < ey And LimitWidthPixel < (e.Y - .Top) Then .Height = e.Y - .Top
                                    Case 6
                                        Me.Pic_Master.Cursor = Cursors.SizeNS
                                        If e.Y < ey And LimitWidthPixel < (e.Y - .Top) Then .Height = e.Y - .Top
                                    Case 7
                                        Me.Pic_Master.Cursor = Cursors.SizeNESW
                                        If e.X > sx Then .Left = e.X
                                        If e.Y < ey And LimitWidthPixel < (e.Y - .Top) Then .Height = e.Y - .Top
                                    Case 8
                                        Me.Pic_Master.Cursor = Cursors.SizeWE
                                        If e.X > sx Then .Left = e.X
                                    Case HitMove
                                        Me.Pic_Master.Cursor = Cursors.SizeAll
                                        If e.X - GrabOffsetX > sx And e.X - GrabOffsetX + .Width < ex Then .Left = e.X - GrabOffsetX
                                        If e.Y - GrabOffsetY > sy And e.Y - GrabOffsetY + .Height < ey Then .Top = e.Y - GrabOffsetY
                                End Select
                            End With
                        End If

                        GoTo sw_reticle
                    End If


                    ' Outside edge mode, the grabbed corner or edge resizes both dimensions under
                    ' the same minimum-size and image-bound rules. Right and bottom edges only set
                    ' the size, and left and top edges move the origin while keeping the far side
                    ' in place.
                    With DraggedAlignBox
                        Select Case DragHitCode
                            Case 1
                                Me.Pic_Master.Cursor = Cursors.SizeNWSE
                                If e.X > sx And LimitWidthPixel < (.Left + .Width - e.X) Then
                                    .Width = .Left + .Width - e.X
                                    .Left = e.X
                                End If
                                If e.Y > sy And LimitWidthPixel < (.Top + .Height - e.Y) Then
                                    .Height = .Top + .Height - e.Y
                                    .Top = e.Y
                                End If
                            Case 2
                                Me.Pic_Master.Cursor = Cursors.SizeNS
                                If e.Y > sy And LimitWidthPixel < (.Top + .Height - e.Y) Then
                                    .Height = .Top + .Height - e.Y
                                    .Top = e.Y
                                End If
                            Case 3
                                Me.Pic_Master.Cursor = Cursors.SizeNESW
                                If e.X < ex And LimitWidthPixel < (e.X - .Left) Then .Width = e.X - .Left
                                If e.Y > sy And LimitWidthPixel < (.Top + .Height - e.Y) Then
                                    .Height = .Top + .Height - e.Y
                                    .Top = e.Y
                                End If
                            Case 4
                                Me.Pic_Master.Cursor = Cursors.SizeWE
                                If e.X < ex And LimitWidthPixel < (e.X - .Left) Then .Width = e.X - .Left
                            Case 5
                                Me.Pic_Master.Cursor = Cursors.SizeNWSE
                                If e.X < ex And LimitWidthPixel < (e.X - .Left) Then .Width = e.X - .Left
                                ' Bottom-right corner: width and height follow the cursor
                                ' independently, each kept inside ex or ey and above
                                ' LimitWidthPixel.
                                If e.Y < ey And LimitWidthPixel < (e.Y - .Top) Then .Height = e.Y - .Top
                            Case 6
                                Me.Pic_Master.Cursor = Cursors.SizeNS
                                If e.Y < ey And LimitWidthPixel < (e.Y - .Top) Then .Height = e.Y - .Top
                            Case 7
                                Me.Pic_Master.Cursor = Cursors.SizeNESW
                                If e.X > sx And LimitWidthPixel < (.Left + .Width - e.X) Then
                                    .Width = .Left + .Width - e.X
                                    .Left = e.X
                                End If
                                If e.Y < ey And LimitWidthPixel < (e.Y - .Top) Then .Height = e.Y - .Top
                            Case 8
                                Me.Pic_Master.Cursor = Cursors.SizeWE
                                If e.X > sx And LimitWidthPixel < (.Left + .Width - e.X) Then
                                    .Width = .Left + .Width - e.X
                                    .Left = e.X
                                End If
                            Case HitMove
                                Me.Pic_Master.Cursor = Cursors.SizeAll
                                If e.X - GrabOffsetX > sx And e.X - GrabOffsetX + .Width < ex Then .Left = e.X - GrabOffsetX
                                If e.Y - GrabOffsetY > sy And e.Y - GrabOffsetY + .Height < ey Then .Top = e.Y - GrabOffsetY
                        End Select
                    End With
                    GoTo sw_reticle
                End If

                '--- 移動モード設定 ---
                Dim descpctL(2) As PictureBox
                descpctL(0) = Pct_Rect_OUT0
                descpctL(1) = Pct_Rect_OUT1
                descpctL(2) = Pct_Rect_OUT2

                For i = 0 To UBound(descpctL)
                    If descpctL(i).Visible = True Then
                        DragHitCode = HitTestRegion(descpctL(i), e.X, e.Y, 3)
                        GrabOffsetX = e.X - descpctL(i).Left
                        GrabOffsetY = e.Y - descpctL(i).Top
                        If DragHitCode <> 0 Then Exit For
                    End If
                Next
                If i <= UBound(descpctL) Then
                    DraggedAlignBox = descpctL(i)
                End If

                ' The loop ends with i past the last index only when no visible box reported a
                ' hit. IsExternalCapture then records that the pointer is outside every box, which
                ' enables the reticle hover check below.
                If i > UBound(descpctL) Then
                    IsExternalCapture = True
                    If InspectionEngine.MouseRectangle.outofrect Then
                        Me.Pic_Master.Cursor = Cursors.Default
                    End If
                Else
                    IsExternalCapture = False
                End If

                Select Case DragHitCode
                    Case 1
                        Me.Pic_Master.Cursor = Cursors.SizeNWSE
                    Case 2
                        Me.Pic_Master.Cursor = Cursors.SizeNS
                    Case 3
                        Me.Pic_Master.Cursor = Cursors.SizeNESW
                    Case 4
                        Me.Pic_Master.Cursor = Cursors.SizeWE
                    Case 5
                        Me.Pic_Master.Cursor = Cursors.SizeNWSE
                    Case 6
                        Me.Pic_Master.Cursor = Cursors.SizeNS
                    Case 7
                        Me.Pic_Master.Cursor = Cursors.SizeNESW
                    Case 8
                        Me.Pic_Master.Cursor = Cursors.SizeWE
                    Case HitMove
                        Me.Pic_Master.Cursor = Cursors.SizeAll
                End Select

            Else
                ' The other three picture boxes have no alignment boxes, so the pointer always
                ' counts as outside one.
                IsExternalCapture = True
            End If

sw_reticle:
            If IsReticleDragging Then
                Dim pct As PictureBox = DraggedReticle
                If DraggedReticle.Equals(pctReticleH0) Or DraggedReticle.Equals(pctReticleH1) Then
                    pct.Top = e.Y - CInt(DraggedReticle.Height / 2)
                Else
                    pct.Left = e.X - CInt(DraggedReticle.Width / 2)
                End If
                pct = Nothing
            ElseIf DragHitCode = 0 And IsExternalCapture And InspectionEngine.MouseRectangle.outofrect Then 'reticle
                Dim pctReticleL As PictureBox() = {pctReticleH0, pctReticleH1, pctReticleV0, pctReticleV1}
                For i = 0 To 3
                    If i <= 1 Then
                        If e.Y > pctReticleL(i).Top - 3 And e.Y < pctReticleL(i).Bottom + 3 Then
                            selectPicbox.Cursor = Cursors.SizeNS
                            GoTo sw_mousemove_end
                        End If
                    Else
                        If e.X > pctReticleL(i).Left - 3 And e.X < pctReticleL(i).Right + 3 Then
                            selectPicbox.Cursor = Cursors.SizeWE
                            GoTo sw_mousemove_end
                        End If
                    End If
                Next
                ' After a loop that found no reticle, i is 4, so the default cursor is restored.
                If i > 3 Then
                    selectPicbox.Cursor = Cursors.Default
                End If
            End If
        End If

sw_mousemove_end:

    End Sub

End Class
