' Closes the main window in a fixed order. It first refuses to close while the stop button is
' shown, then asks whether to save the master image. It then closes child forms, communication
' links, stage controllers and I/O, writes the fail log and common settings, and finally releases
' the camera. SaveMasterOnClose is set by the prompt and read later in the same handler, so the
' prompt must come before the save. Most saving is skipped when the engine was restored from a
' backup.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class FrmMain

    Inherits System.Windows.Forms.Form


    Public WithEvents ocr_chkHDoublesizeFont As System.Windows.Forms.CheckBox
    Private WithEvents ocr_lblCharRectSize_W As System.Windows.Forms.Label
    Private WithEvents Label145 As System.Windows.Forms.Label
    Private WithEvents Label144 As System.Windows.Forms.Label
    Private WithEvents Label147 As System.Windows.Forms.Label
    Private WithEvents ocr_lblCharRectSize_H As System.Windows.Forms.Label

    ''' <summary>
    ''' Width and height come from two parallel arrays indexed by CamNo, so CamNo must be a valid
    ''' index into both.
    ''' </summary>
    Friend Function GetFrameSize(ByVal CamNo As Integer) As Drawing.Size
        Return New Drawing.Size(ResolutionWidths(CamNo), ResolutionHeights(CamNo))
    End Function

    ''' <summary>
    ''' The checks run in a fixed order and the first true flag wins. If both a Baumer flag and a
    ''' Basler flag are set, the result is "BM". With no flag set, the result is Nothing.
    ''' </summary>
    Friend Function GetCameraTypeCode() As String
        If IsBaumer Or IsBaumerHardTrigger Then
            Return "BM"
        End If
        If IsEpix Then
            Return "EP"
        End If
        If BaslerActive Or IsBaslerHardTrigger Then
            Return "BL"
        End If
        If CubeActive Or IsICubeHardTrigger Then
            Return "IC"
        End If
        If IsTeli Or IsTeliHardTrigger Then
            Return "TL"
        End If
        If IsNetworkCam Then
            Return "NW"
        End If
        If IsDirectShow Then
            Return "DS"
        End If
        Return Nothing
    End Function

    Private Sub FrmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim i As Integer
        ' Mono cancels the close when any child control fails validation, .NET only when the active
        ' one does (an OCR box left empty on a hidden tab must not keep the program open).
        If e.Cancel AndAlso Validate() Then e.Cancel = False
        ' The handler cancels the close and exits before anything is released, so no hardware or
        ' settings state changes.
        If btnStop.Visible Then
            MsgBox(Lang.LoadedSentences.VI272, MsgBoxStyle.Information)
            e.Cancel = True
            Exit Sub
        End If

        ' Any positive interface stops the I/O polling timer. Only interface 2 also drives port 1
        ' to zero and closes the USB I/O form.
        If CameraInterface > 0 Then
            tmr_IOChk.Enabled = False
            If CameraInterface = 2 Then
                frmUsbio.SetPort1Output(0)
                frmUsbio.Close()
            End If
        End If

        ' The prompt is skipped after a backup restore or a remote close. SaveMasterOnClose then
        ' keeps whatever value it already had.
        If Not InspectionEngine.RestoredFromBackup AndAlso Not ClosedByRemoteCommand Then
            If SettingsPanelOpened Then
                ' Both branches ask the same question and differ only in the default button.
                ' Alignment state 4 defaults to No (Button2), and every other state defaults to
                ' Yes. Cancel, or closing the dialog, aborts the whole close.
                Select Case InspectionEngine.AlignmentState
                    Case 4
                        Select Case MessageBox.Show(Lang.LoadedSentences.VI000, SoftTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                            ' SaveMasterOnClose set here decides whether the master image is saved
                            ' further down.
                            Case Windows.Forms.DialogResult.Yes : SaveMasterOnClose = True
                            Case Windows.Forms.DialogResult.No : SaveMasterOnClose = False
                            Case Else : e.Cancel = True : Exit Sub
                        End Select
                    Case Else
                        Select Case MessageBox.Show(Lang.LoadedSentences.VI000, SoftTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                            Case Windows.Forms.DialogResult.Yes : SaveMasterOnClose = True
                            Case Windows.Forms.DialogResult.No : SaveMasterOnClose = False
                            Case Else : e.Cancel = True : Exit Sub
                        End Select
                End Select
            End If
        End If
        If InspectionForm.Visible Then InspectionForm.Close()
        Call CloseSettingsPanel()
        ' Pending window messages are processed after the settings panel and inspection form close
        ' and before the master image is saved.
        Call Application.DoEvents()

        If Not InspectionEngine.RestoredFromBackup Then
            If SaveMasterOnClose Then
                Call SaveMasterImage2("")
            End If
        End If

        ' The socket option needs no teardown here, so its branch is empty.
        If InspectionEngine.CommonParams.comm_rdo_remoting Then
            RemotingServerForm.Terminate()
        ElseIf InspectionEngine.CommonParams.comm_rdo_socket Then
        ElseIf InspectionEngine.CommonParams.comm_rdo_232c Then
            Call CloseSerialPort()
        End If
        ' The LED port is closed only in alignment state 3.
        If InspectionEngine.AlignmentState = 3 Then
            LedControlForm.ClosePort()
        End If
        If Not InspectionEngine.RestoredFromBackup Then
            ' Stage hardware is shut down only when MasterImagePath equals one of these two
            ' literal values. The "F" setup saves settings before stopping the axes. The "O" setup
            ' closes its serial port before saving settings.
            Select Case MasterImagePath
                Case "EI ROBO - F"
                    StageControlForm.SaveSettings()
                    StageControlForm.StopAllAxes()
                    StageControlForm.Close()

                    FrmConfig_Facility.Terminate()
                    FrmRemote.Terminate()
                Case "EI ROBO - O"
                    StageManagerForm.CloseSerialPort()
                    StageManagerForm.SaveSettings()
                    StageManagerForm.Close()
                    FrmConfig_Facility.Terminate()
                    FrmRemote.Terminate()
            End Select

            'faillog
            If InspectionEngine.CommonParams.chkfaillog Then
                Dim FirstFlg As Boolean
                Dim mytext As String
                Dim sw As StreamWriter

                ' The log name changes each month, built from the two-digit year and month. Rows
                ' are appended, and the header is written only when the file did not exist yet.
                mytext = InspectionEngine.AppRootDir & "\" & LogFolderName & "\EILOG_" & Format(Now, "yyMM") & ".csv"

                FirstFlg = File.Exists(mytext)
                sw = New StreamWriter(mytext, True, System.Text.Encoding.Default)
                If FirstFlg = False Then sw.Write("Date,Time,Frame No.,X,Y,W,H" & ControlChars.CrLf)
                ' Only the first FailLogCount entries are written.
                For i = 0 To FailLogCount - 1
                    ' The frame number is written one-based and padded to three digits, so wakuno
                    ' 4 becomes "005".
                    sw.Write(Format(FailLogs(i).datetime, "yy/MM/dd,HH:mm:ss") & "," & Format(FailLogs(i).wakuno + 1, "000") & "," & FailLogs(i).Position.X.ToString & "," & FailLogs(i).Position.Y.ToString & "," & FailLogs(i).Dimensions.Width.ToString & "," & FailLogs(i).Dimensions.Height.ToString & ControlChars.CrLf)
                Next
                ' When the count has reached the array length, a note line marks that later
                ' entries were not kept.
                If FailLogCount >= FailLogs.Length Then sw.Write("The number of items reached to the set maximum number of items." & ControlChars.CrLf)
                sw.Close()
            End If
            ' A negative instance number writes init_com.xml. Otherwise the number is added as two
            ' digits, so instance 3 writes init_com_03.xml.
            If InspectionEngine.InstanceNumber < 0 Then
                InspectionEngine.SaveCommonSettings(Me, FrmSettings, InspectionEngine.AppRootDir & "\SetupFiles\init_com.xml")
            Else
                InspectionEngine.SaveCommonSettings(Me, FrmSettings, InspectionEngine.AppRootDir & "\SetupFiles\init_com_" & Format(InspectionEngine.InstanceNumber, "00") & ".xml")
            End If
        End If
        tmrLive.Enabled = False
        ' Pins 23, 18, 19 and 20 are set to 0 before the port closes, and only when the Arduino
        ' form exists and is open.
        If InspectionEngine.CommonParams.chk_use_iotype4 Then
            If Not IsNothing(ArduinoForm) Then
                If ArduinoForm.opened Then
                    ArduinoForm.Output(23, 0)
                    ArduinoForm.Output(18, 0)
                    ArduinoForm.Output(19, 0)
                    ArduinoForm.Output(20, 0)
                    ArduinoForm.CloseArduino()
                End If
            End If
        End If

        ' Only the first matching camera type is released, following nearly the same priority as
        ' GetCameraTypeCode.
        If IsEpix Then
            ' Live capture is stopped before the camera handle is closed.
            FrameGrabber.StopLive()
            FrameGrabber.CloseCamera()
        ElseIf IsBaumer Then
            CameraController.ReleaseCamera()
        ElseIf IsBaslerHardTrigger Or BaslerActive Then
            BaslerCamForm.Terminate()
        ElseIf IsICubeHardTrigger Or CubeActive Then
            CubeCamera.Terminate()
        ElseIf IsTeliHardTrigger Or IsTeli Then
            TeliCamForm.[End]()
        End If
    End Sub
End Class
