' Drives a three-axis motion stage through DeviceApi and loads and saves its speed, step and
' direction settings as initSMan.xml under AppRootDir\SetupFiles\Models. InitializeAxes must run
' first: it loads the settings into inivals and the text boxes, opens the device, and configures
' each axis. It then turns servos and closed loops on, which fills the servoStatus bits.
' CheckAxesReady tests those bits before MoveAxisBy starts any drive. The arrow, home and stop
' buttons run through the same methods, and RefreshAxisStatus polls each axis until it stops,
' updating the limit and position labels.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml.Serialization
Imports System.Threading

Public Class StageControlForm

    ''' <summary>
    ''' The loops below run from XAxisIndex to ZAxisIndex and compare indexes with inivals.noaxes,
    ''' so these three must stay 0, 1 and 2 in that order.
    ''' </summary>
    Friend XAxisIndex As Integer = 0
    Friend YAxisIndex As Integer = 1
    Friend ZAxisIndex As Integer = 2

    ''' <summary>
    ''' Filled in frmStgMan_Load with the arrow buttons of both group boxes so their images can be
    ''' made transparent.
    ''' </summary>
    Private imgBtns As ArrayList = New ArrayList
    ''' <summary>
    ''' Holds the defaults of a new InitSMan until readini replaces it from the file; noaxes here is
    ''' the highest axis index in use (0 = X only, 2 = X, Y and Z).
    ''' </summary>
    Private inivals As InitSMan = New InitSMan
    ''' <summary>
    ''' What GetServoStatus reports: bit n is set while the servo of axis n is on (SetServoSwitch),
    ''' bit n + 3 while its closed loop is on (SetClosedLoop), each after the board accepted it.
    ''' </summary>
    Private servoStatus As Integer

    Sub New()
        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' Fills the acceleration combos, then loads settings, opens the device and sets up each axis.
    ''' If InitializeDevice returns non-zero it exits early, leaving servos off and servoStatus at
    ''' 0.
    ''' </summary>
    Friend Sub InitializeAxes()
        Me.cboAccel.Text = "Accel.[ms]"

        ' 加速度項目のコンボボックスにデータを加える
        Me.cboAccelX.Items.Clear()
        Me.cboAccelY.Items.Clear()
        Me.cboAccelZ.Items.Clear()

        Dim i As Integer
        Dim instr As String() = {"10", "20", "50", "100", "200", "500", "1000", "2000", "5000"}
        Me.cboAccelX.Items.AddRange(instr)
        Me.cboAccelY.Items.AddRange(instr)
        Me.cboAccelZ.Items.AddRange(instr)

        '----------------------------------------------------
        ' 設定ファイルの読み込み
        Call readini()

        ' デバイスの初期化
        If DeviceInitializer.InitializeDevice() <> 0 Then
            Exit Sub
        End If

        ' 各軸のパラメータを設定
        For i = XAxisIndex To ZAxisIndex
            If i <= inivals.noaxes Then
                DeviceApi.SetInputLevel(DeviceInitializer.DeviceHandle, CShort(i), 0, 0)
                DeviceApi.SetAxisMode(DeviceInitializer.DeviceHandle, CShort(i), 0, 1, 0, 0)
                DeviceApi.SetSpeedChangeMode(DeviceInitializer.DeviceHandle, CShort(i), 1)
                DeviceApi.SetCorrection(DeviceInitializer.DeviceHandle, CShort(i), 0, 0)
                DeviceApi.SetDirection(DeviceInitializer.DeviceHandle, CShort(i), 0)
                DeviceApi.SetPulseMode(DeviceInitializer.DeviceHandle, CShort(i), 1, 1)
            End If
        Next
        ' 全軸停止
        Call StopAllAxes()

        ' 速度項目に最大・最小速度をセット
        Call setparam()

        ' サーボON
        Call SetServoPower(1)
        Thread.Sleep(500)

        If inivals.noaxes = ZAxisIndex Then
            ' Cycling each servo through SetServoSwitch is what sets servo bits 0 to 2 of
            ' servoStatus; CheckAxesReady fails without it.
            Call PulseAxisCommand(ZAxisIndex)
        End If
        If inivals.noaxes = ZAxisIndex Then
            ' noaxes can be at most 2, so this equals noaxes >= ZAxisIndex; the correction amount
            ' is 30 pulses.
            SetClosedLoop(2, 1, 30)
        End If
        If inivals.noaxes >= XAxisIndex Then
            Call PulseAxisCommand(XAxisIndex)
        End If
        If inivals.noaxes >= YAxisIndex Then
            Call PulseAxisCommand(YAxisIndex)
        End If

        If inivals.noaxes >= XAxisIndex Then
            SetClosedLoop(0, 1, 30)
        End If
        If inivals.noaxes >= YAxisIndex Then
            SetClosedLoop(1, 1, 30)
        End If

        ' 全軸の現在値を取得する
        Call RefreshAxisStatus()

        ' サーボの状態を確認する
        Call CheckAxesReady()

        DeviceApi.SetCounterMode(DeviceInitializer.DeviceHandle, CShort(XAxisIndex), 0, 1)
        DeviceApi.SetCounterMode(DeviceInitializer.DeviceHandle, CShort(YAxisIndex), 0, 1)
        DeviceApi.SetCounterMode(DeviceInitializer.DeviceHandle, CShort(ZAxisIndex), 0, 1)

    End Sub

    ' サーボの状態を確認する
    Friend Function CheckAxesReady() As Integer
        Dim statusData As Short = CShort(GetServoStatus())

        Dim stmask As Short = 0
        If inivals.noaxes >= XAxisIndex Then
            stmask = CShort(stmask Or 9)
        End If
        If inivals.noaxes >= YAxisIndex Then
            stmask = CShort(stmask Or 18)
        End If
        If inivals.noaxes >= ZAxisIndex Then
            stmask = CShort(stmask Or 36)
        End If

        If (statusData And stmask) = stmask Then
            Return 0
        End If
        MsgBox("The axis servo is turned OFF, or HOME drive is not completed.  Please execute HOME drive.", MsgBoxStyle.Exclamation)
        Return -1
    End Function

    ' 指定された軸の現在位置を返す
    Friend Function ReadAxisPosition(ByVal axisnum As Integer) As Integer
        Dim pos As Integer
        Dim wkint As Integer
        wkint = DeviceApi.ReadCounter(DeviceInitializer.DeviceHandle, CShort(axisnum), 1, pos)
        If wkint = 0 Then
            Return pos
        Else
            Return (0)
        End If
    End Function

    ' 指定された軸を目標位置まで移動する
    Friend Function MoveAxisToTarget(ByVal axisnum As Integer, ByVal posTrgt As Long) As Integer
        If (axisnum = XAxisIndex And inivals.noaxes < XAxisIndex) Or (axisnum = YAxisIndex And inivals.noaxes < YAxisIndex) Or (axisnum = ZAxisIndex And inivals.noaxes < ZAxisIndex) Then
            Exit Function
        End If

        Dim stepdr As Integer = CInt(posTrgt - ReadAxisPosition(axisnum))
        MoveAxisBy(axisnum, stepdr)
    End Function

    ' 指定された軸を指定パルス数だけ移動する
    Friend Function MoveAxisBy(ByVal axisnum As Integer, ByVal stepdr As Integer) As Integer
        Dim retInt As Integer
        If (axisnum = XAxisIndex And inivals.noaxes < XAxisIndex) Or (axisnum = YAxisIndex And inivals.noaxes < YAxisIndex) Or (axisnum = ZAxisIndex And inivals.noaxes < ZAxisIndex) Then
        Else
            If CheckAxesReady() <> 0 Then
                Exit Function
            End If

            retInt = DeviceApi.SetMoveDistance(DeviceInitializer.DeviceHandle, CShort(axisnum), stepdr)
            If retInt = 0 Then
                retInt = DeviceApi.WriteCommand(DeviceInitializer.DeviceHandle, CShort(axisnum), 65)
                If retInt = 0 Then
                    ' 軸方向移動開始(１軸)
                    retInt = DeviceApi.StartDrive(DeviceInitializer.DeviceHandle, CShort(2 ^ axisnum))
                    DeviceInitializer.ShortReserved = 0
                End If
            End If

            If retInt <> 0 Then
                ' The first non-zero board code from the three calls is shown in hex.
                MsgBox("エラーが発生しました!" & vbCrLf & "戻り値：" & Hex(retInt), MsgBoxStyle.OkOnly, "")
            End If
        End If
    End Function

    '   各軸の状態と位置データを読み込んで表示する
    Friend Function RefreshAxisStatus() As Integer
        Dim drvsts As Short
        Dim moving As Boolean
        Dim stope As Short
        Dim posx As Integer
        Dim wkint As Integer

        '----------------------------------------------------------------------
        ' 各軸の状態を読込み、ラベルにセットする
        Dim lblcw As Label = XCwLimitLabel
        Dim lblccw As Label = XCcwLimitLabel
        Dim lbladdress As Label = lblAddressX
        For i As Integer = XAxisIndex To ZAxisIndex
            If i <= inivals.noaxes Then
                Select Case i
                    Case XAxisIndex
                        lblcw = XCwLimitLabel
                        lblccw = XCcwLimitLabel
                        lbladdress = lblAddressX
                    Case YAxisIndex
                        lblcw = YCwLimitLabel
                        lblccw = YCcwLimitLabel
                        lbladdress = lblAddressY
                    Case ZAxisIndex
                        lblcw = ZCwLimitLabel
                        lblccw = ZCcwLimitLabel
                        lbladdress = lblAddressZ
                End Select
                Do
                    wkint = DeviceApi.GetDriveStatus(DeviceInitializer.DeviceHandle, CShort(i), drvsts)
                    If wkint = 0 Then
                        If (drvsts And 2) <> 0 Then
                            moving = True
                        Else
                            moving = False
                        End If
                    End If
                    wkint = DeviceApi.GetStatus(DeviceInitializer.DeviceHandle, CShort(i), stope)
                    If wkint = 0 Then
                        If (stope And 1) <> 0 Then
                            ' Status bit value 1 lights the CW limit label and bit value 2048
                            ' lights the CCW limit label.
                            lblcw.BackColor = Color.Lime
                        Else
                            lblcw.BackColor = Color.Silver
                        End If
                        If (stope And 2048) <> 0 Then
                            lblccw.BackColor = Color.Red
                        Else
                            lblccw.BackColor = Color.Silver
                        End If
                    End If
                    wkint = DeviceApi.ReadCounter(DeviceInitializer.DeviceHandle, CShort(i), 1, posx)
                    If wkint = 0 Then lbladdress.Text = CStr(posx)

                    ' Keeps the form responsive during the wait; clicks such as the stop buttons
                    ' are handled inside this loop.
                    System.Windows.Forms.Application.DoEvents()
                Loop While moving
            End If
        Next
    End Function

    ' 指定された軸のサーボを一旦OFFにしてからONにする
    Friend Function PulseAxisCommand(ByVal axisnum As Integer) As Integer
        Dim axisno As Integer
        If axisnum <= inivals.noaxes Then
            Select Case axisnum
                Case XAxisIndex
                    axisno = 0
                Case YAxisIndex
                    axisno = 1
                Case ZAxisIndex
                    axisno = 2
            End Select

            ' サーボをOFFにする
            SetServoSwitch(axisno, 0)
            Thread.Sleep(100)
            ' サーボをONにする
            SetServoSwitch(axisno, 1)
        End If
    End Function

    ' サーボのON/OFFを制御する
    Friend Function SetServoPower(ByVal flgonoff As Integer) As Integer
        Dim retInt As Integer
        If flgonoff = 1 Then
            retInt = DeviceApi.ServoOn(DeviceInitializer.DeviceHandle, 7)
        Else
            retInt = DeviceApi.ServoOff(DeviceInitializer.DeviceHandle, 7)
        End If
        If retInt <> 0 Then
            MsgBox("エラーが発生しました!" & vbCrLf & "戻り値：" & Hex(retInt), MsgBoxStyle.OkOnly, "")
        End If
    End Function

    ' 指定された軸のサーボをON/OFFする
    Friend Function SetServoSwitch(ByVal axisnum As Integer, ByVal flgonoff As Integer) As Integer
        Dim retInt As Integer
        If flgonoff = 1 Then
            retInt = DeviceApi.ServoOn(DeviceInitializer.DeviceHandle, CShort(2 ^ axisnum))
        Else
            retInt = DeviceApi.ServoOff(DeviceInitializer.DeviceHandle, CShort(2 ^ axisnum))
        End If
        If retInt <> 0 Then
            MsgBox("エラーが発生しました!" & vbCrLf & "戻り値：" & Hex(retInt), MsgBoxStyle.OkOnly, "")
        ElseIf flgonoff = 1 Then
            servoStatus = servoStatus Or CInt(2 ^ axisnum)
        Else
            servoStatus = servoStatus And Not CInt(2 ^ axisnum)
        End If
        Return retInt
    End Function

    ' 指定された軸のクローズドループ(補正)をON/OFFする
    Friend Function SetClosedLoop(ByVal axisnum As Integer, ByVal flgonoff As Integer, ByVal amount As Integer) As Integer
        ' The board's correction is the closed loop: flgonoff 1 corrects up to amount pulses.
        Dim retInt As Integer = DeviceApi.SetCorrection(DeviceInitializer.DeviceHandle, CShort(axisnum), CShort(flgonoff), amount)
        If retInt <> 0 Then
            MsgBox("エラーが発生しました!" & vbCrLf & "戻り値：" & Hex(retInt), MsgBoxStyle.OkOnly, "")
        ElseIf flgonoff = 1 Then
            ' Closed-loop bits sit three above the servo bits: axis 1 sets 2 ^ 4 = 16.
            servoStatus = servoStatus Or CInt(2 ^ (axisnum + 3))
        Else
            servoStatus = servoStatus And Not CInt(2 ^ (axisnum + 3))
        End If
        Return retInt
    End Function

    ' サーボの状態を返す
    Friend Function GetServoStatus() As Integer
        Return servoStatus
    End Function

    ' 全軸を減速停止する
    Friend Function StopAllAxes() As Integer
        DeviceApi.StopAll(DeviceInitializer.DeviceHandle, 7)
        Return 0
    End Function

    '---------------------------------------------------------------------
    ' 設定値をファイルに保存する
    Friend Sub SaveSettings()
        Try
            ' ダイアログ内の変数に値を設定する
            Me.inivals.XPulses = Me.txtStepX.Text
            Me.inivals.ypls = Me.txtStepY.Text
            Me.inivals.ZPulses = Me.txtStepZ.Text
            Me.inivals.HighSpeedX = Me.XMaxSpeedTextBox.Text
            Me.inivals.spdhy = Me.txtMaxSpdY.Text
            Me.inivals.HighSpeedZ = Me.ZMaxSpeedTextBox.Text
            Me.inivals.LowSpeedX = Me.txtStartSpdX.Text
            Me.inivals.spdly = Me.txtStartSpdY.Text
            Me.inivals.LowSpeedZ = Me.txtStartSpdZ.Text
            Me.inivals.AccelerationX = Me.cboAccelX.Text
            Me.inivals.accy = Me.cboAccelY.Text
            Me.inivals.AccelerationZ = Me.cboAccelZ.Text
            Me.inivals.revx = Me.chkReverseX.Checked
            Me.inivals.revy = Me.chkReverseY.Checked
            Me.inivals.ReverseZ = Me.chkReverseZ.Checked
            ' The selected index becomes noaxes, the highest axis index used by every check in
            ' this form.
            Me.inivals.noaxes = Me.cboNoAxes.SelectedIndex

            Dim rowdat As String = InspectionEngine.AppRootDir & "\SetupFiles\Models\initSMan.xml"

            Dim fs As System.IO.FileStream
            Dim serializer As XmlSerializer = New XmlSerializer(GetType(InitSMan))
            ' ファイルをオープンし、データをシリアライズする
            fs = New System.IO.FileStream(rowdat, System.IO.FileMode.Create)
            serializer.Serialize(fs, inivals)
            ' ファイルを閉じる
            fs.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' If the file is missing or cannot be read, the message is shown and inivals keeps its current
    ''' values, which are still pushed to the controls. noaxes must be a valid cboNoAxes index or
    ''' -1; otherwise the assignment below throws outside the Try.
    ''' </summary>
    Private Sub readini()
        Dim rowdat As String = InspectionEngine.AppRootDir & "\SetupFiles\Models\initSMan.xml"

        Try
            Dim serializer As XmlSerializer = New XmlSerializer(GetType(InitSMan))
            Using fs As New System.IO.FileStream(rowdat, System.IO.FileMode.Open)
                ' デシリアライズして読み込む
                inivals = CType(serializer.Deserialize(fs), InitSMan)
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Me.txtStepX.Text = inivals.XPulses
        Me.txtStepY.Text = inivals.ypls
        Me.txtStepZ.Text = inivals.ZPulses
        Me.XMaxSpeedTextBox.Text = inivals.HighSpeedX
        Me.txtMaxSpdY.Text = inivals.spdhy
        Me.ZMaxSpeedTextBox.Text = inivals.HighSpeedZ
        Me.txtStartSpdX.Text = inivals.LowSpeedX
        Me.txtStartSpdY.Text = inivals.spdly
        Me.txtStartSpdZ.Text = inivals.LowSpeedZ
        Me.cboAccelX.Text = inivals.AccelerationX
        Me.cboAccelY.Text = inivals.accy
        Me.cboAccelZ.Text = inivals.AccelerationZ
        Me.chkReverseX.Checked = inivals.revx
        Me.chkReverseY.Checked = inivals.revy
        Me.chkReverseZ.Checked = inivals.ReverseZ
        Me.cboNoAxes.SelectedIndex = inivals.noaxes
    End Sub

    '2010/12/06
    ' 手動移動速度設定
    Private Function setparam() As Integer
        Dim accchk As Integer
        Dim dAccel As Integer
        If DeviceApi.SetStartSpeed(DeviceInitializer.DeviceHandle, CShort(XAxisIndex), CInt(Me.txtStartSpdX.Text)) = 0 AndAlso _
           DeviceApi.SetStartSpeed(DeviceInitializer.DeviceHandle, CShort(YAxisIndex), CInt(Me.txtStartSpdY.Text)) = 0 AndAlso _
           DeviceApi.SetStartSpeed(DeviceInitializer.DeviceHandle, CShort(ZAxisIndex), CInt(Me.txtStartSpdZ.Text)) = 0 AndAlso _
           DeviceApi.SetMaxSpeed(DeviceInitializer.DeviceHandle, CShort(XAxisIndex), CInt(Me.XMaxSpeedTextBox.Text)) = 0 AndAlso _
           DeviceApi.SetMaxSpeed(DeviceInitializer.DeviceHandle, CShort(YAxisIndex), CInt(Me.txtMaxSpdY.Text)) = 0 AndAlso _
           DeviceApi.SetMaxSpeed(DeviceInitializer.DeviceHandle, CShort(ZAxisIndex), CInt(Me.ZMaxSpeedTextBox.Text)) = 0 Then
            accchk = DeviceApi.CalcAccelData(dAccel, CInt(Me.cboAccelX.Text), CInt(Me.XMaxSpeedTextBox.Text), CInt(Me.txtStartSpdX.Text), 0, 0)
            accchk = DeviceApi.SetAcceleration(DeviceInitializer.DeviceHandle, CShort(XAxisIndex), dAccel)
            accchk = DeviceApi.CalcAccelData(dAccel, CInt(Me.cboAccelY.Text), CInt(Me.txtMaxSpdY.Text), CInt(Me.txtStartSpdY.Text), 0, 0)
            accchk = DeviceApi.SetAcceleration(DeviceInitializer.DeviceHandle, CShort(YAxisIndex), dAccel)
            accchk = DeviceApi.CalcAccelData(dAccel, CInt(Me.cboAccelZ.Text), CInt(Me.ZMaxSpeedTextBox.Text), CInt(Me.txtStartSpdZ.Text), 0, 0)
            accchk = DeviceApi.SetAcceleration(DeviceInitializer.DeviceHandle, CShort(ZAxisIndex), dAccel)
        Else
            MsgBox("エラーが発生しました!" & vbCrLf & "戻り値：" & Hex(accchk), MsgBoxStyle.OkOnly, "")
        End If
    End Function

    ' 矢印ボタンで指定された軸を指定パルス数だけ移動する
    Private Sub btnCCWX_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZCcwButton.Click, ZCwButton.Click, YCcwButton.Click, YCwButton.Click, XCwButton.Click, XCcwButton.Click

        ' Disabled for the whole move, because the DoEvents wait in RefreshAxisStatus could
        ' otherwise let the same button start another move.
        CType(sender, Button).Enabled = False '[2008/10/09]

        ' If the sender matches no arrow, this calls MoveAxisBy with axis 0 and step 0.
        Dim paxis As Integer = 0
        Dim pstep As Integer = 0

        If sender.Equals(XCwButton) Then
            paxis = XAxisIndex
            pstep = CInt(txtStepX.Text)
            If chkReverseX.Checked = True Then
                ' CW uses +step and CCW uses -step, and Reverse flips the sign: step 100 with
                ' Reverse checked makes X CW move -100.
                pstep = 0 - pstep '[2010/09/02]
            End If
        ElseIf sender.Equals(YCwButton) Then
            paxis = YAxisIndex
            pstep = CInt(txtStepY.Text)
            If chkReverseY.Checked = True Then
                pstep = 0 - pstep '[2010/09/02]
            End If
        ElseIf sender.Equals(ZCwButton) Then
            paxis = ZAxisIndex
            pstep = CInt(txtStepZ.Text)
            If chkReverseZ.Checked = True Then
                pstep = 0 - pstep '[2010/09/02]
            End If

        ElseIf sender.Equals(XCcwButton) Then
            paxis = XAxisIndex
            pstep = -CInt(txtStepX.Text)
            If chkReverseX.Checked = True Then
                pstep = 0 - pstep '[2010/09/02]
            End If
        ElseIf sender.Equals(YCcwButton) Then
            paxis = YAxisIndex
            pstep = -CInt(txtStepY.Text)
            If chkReverseY.Checked = True Then
                pstep = 0 - pstep '[2010/09/02]
            End If
        ElseIf sender.Equals(ZCcwButton) Then
            paxis = ZAxisIndex
            pstep = -CInt(txtStepZ.Text)
            If chkReverseZ.Checked = True Then
                pstep = 0 - pstep '[2010/09/02]
            End If
        End If

        MoveAxisBy(paxis, pstep)
        ' 各軸，現在地取得
        RefreshAxisStatus()
        CType(sender, Button).Enabled = True  '[2008/10/09]
    End Sub

    '//2010.12.01
    Private Sub frmStgMan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Collects the buttons of both arrow group boxes.
        For Each ctl As Control In grbXYArrow.Controls
            If TypeOf (ctl) Is Button Then
                imgBtns.Add(ctl)
            End If
        Next

        For Each ctl As Control In grbZArrow.Controls
            If TypeOf (ctl) Is Button Then
                imgBtns.Add(ctl)
            End If
        Next

        Dim imgBtn As Bitmap
        For i As Integer = 0 To imgBtns.Count - 1
            imgBtn = CType(CType(imgBtns(i), Button).Image, Bitmap)
            If imgBtn IsNot Nothing Then
                ' Magenta pixels of each button image become transparent.
                imgBtn.MakeTransparent(Color.Magenta)
                CType(imgBtns(i), Button).Image = imgBtn
            End If
        Next

        ' Uses inivals as loaded by readini, so InitializeAxes has to run before the form is first
        ' shown for these to match the file. Y has no own stop button, because btnStopXY is
        ' shared.
        If inivals.noaxes < 2 Then
            ZCcwButton.Enabled = False
            ZCwButton.Enabled = False
            btnStopZ.Enabled = False
            btnHomeZ.Enabled = False
        End If
        If inivals.noaxes < 1 Then
            YCcwButton.Enabled = False
            YCwButton.Enabled = False
            btnHomeY.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Normalises numeric fields through a CLng round trip, so " 0012" becomes "12" and "12.6"
    ''' becomes "13". Text that does not convert shows the error and cancels, so focus stays in the
    ''' box.
    ''' </summary>
    Private Sub txtStepZ_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtStartSpdZ.Validating, ZMaxSpeedTextBox.Validating, txtStartSpdY.Validating, txtMaxSpdY.Validating, txtStartSpdX.Validating, XMaxSpeedTextBox.Validating, txtStepX.Validating, txtStepY.Validating, txtStepZ.Validating
        Try
            CType(sender, TextBox).Text = CStr(CLng(CType(sender, TextBox).Text))
        Catch ex As Exception
            MsgBox(ex.Message)
            e.Cancel = True
        End Try
    End Sub

    ''' <summary>
    ''' Runs only on a real close, not on btnClose, which hides the form. It stops all axes,
    ''' switches all servos off and closes the device handle.
    ''' </summary>
    Private Sub frmStgMan_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' 全軸停止
        Call StopAllAxes()
        ' サーボOFF
        Call SetServoPower(0)
        ' デバイスをクローズ
        Call DeviceApi.CloseDevice(DeviceInitializer.DeviceHandle)
    End Sub

    '--------------------------------------------------
    ' 速度設定ボタン
    '--------------------------------------------------
    Private Sub btnParamSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnParamSet.Click
        ' Reapplies the speeds and accelerations currently typed in the form.
        setparam()
    End Sub

    '-------------------------------------------------
    ' HOME動作ボタン
    '-------------------------------------------------
    Private Sub btnHomeZ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHomeX.Click, btnHomeY.Click, btnHomeZ.Click
        ' Asks for confirmation before anything is sent to the board.
        If MsgBox("Do you really want to execute HOME drive?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim paxis As Integer = 0
        If sender.Equals(btnHomeX) Then
            paxis = XAxisIndex
        ElseIf sender.Equals(btnHomeY) Then
            paxis = YAxisIndex
        ElseIf sender.Equals(btnHomeZ) Then
            paxis = ZAxisIndex
        End If

        '--- HOME復帰エリア
        If paxis <= inivals.noaxes Then
            Dim ret As Integer = 0
            Dim statusData As Short
            ' Indexed by axis, so paxis 0 to 2 uses 1, 2 and 4.
            Dim drvbit As Short() = {1, 2, 4, 8}

            ' 現在の制御状態を読込み
            ret = DeviceApi.GetStatus(DeviceInitializer.DeviceHandle, CShort(paxis), statusData)
            If ret = 0 Then
                ' When status bit value 2 is set, the axis output bit is reset; otherwise it is
                ' set.
                If (statusData And 2) <> 0 Then
                    ret = DeviceApi.ResetAxisOutput(DeviceInitializer.DeviceHandle, drvbit(paxis))
                Else
                    ret = DeviceApi.SetAxisOutput(DeviceInitializer.DeviceHandle, drvbit(paxis))
                End If
                If ret <> 0 Then
                    ' On a failed output call the device is closed and the code shown; later
                    ' DeviceApi calls use the closed handle until InitializeAxes runs again.
                    Call DeviceTypes.cp430_CloseDevice(DeviceInitializer.DeviceHandle)

                    ' エラー処理
                    MsgBox(ret)
                    Exit Sub
                Else
                    ' Cycles the servo, waits for all axes to stop, sets the counter mode again,
                    ' then refreshes once more so the labels show the counter after that change.
                    PulseAxisCommand(paxis)

                    ' 全ての軸の現在座標を読み込む
                    Call RefreshAxisStatus()

                    DeviceApi.SetCounterMode(DeviceInitializer.DeviceHandle, CShort(paxis), 0, 1)

                    ' 全ての軸の現在座標を読み込む
                    Call RefreshAxisStatus()
                End If
            Else
                Call DeviceTypes.cp430_CloseDevice(DeviceInitializer.DeviceHandle)
                'エラー処理
                MsgBox(ret)
                Exit Sub
            End If
        End If

    End Sub

    ''' <summary>
    ''' Both the Z and XY stop buttons stop every axis.
    ''' </summary>
    Private Sub btnStopXY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStopZ.Click, btnStopXY.Click
        Call StopAllAxes()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Hides the form only; the form, the open device and the servo state stay as they are.
        Me.Hide()
    End Sub

End Class
