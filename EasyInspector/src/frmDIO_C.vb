''' <summary>
''' Drives a digital I/O board through DioDriver and turns its input notifications into actions on
''' the main form. InitializeBoard opens the device named in CommonParams and stores the port number
''' that every later driver call uses. It then clears output bits 0 through 7 and registers this
''' form's window handle for notification on sub-ports 0 through 3. WndProc handles those
''' notifications, but only while FrmMain is visible. The output and input helpers leave the last
''' driver result in nErr.
''' </summary>
Public Class frmDIO_C

    ''' <summary>
    ''' This is a one-shot permission for the eject pulse. Case 0 clears it before pulsing, so each
    ''' arming yields at most one pulse. It is Friend so code outside this form can set it.
    ''' </summary>
    Friend _ejectArmed As Boolean
    Private nPortNo As Short
    'エラー値
    Private nErr As Integer
    'デバイス名
    Private strDevName As String
    Private nSubPortNo As Short
    Private dwChangeStatus As Short
    Private m_nInitFlag As Integer

    Protected Overrides Sub WndProc(ByRef message As System.Windows.Forms.Message)

        ' Messages with any other number, and all messages while FrmMain is hidden, go straight to
        ' the base handler.
        If message.Msg = 4864 AndAlso My.Forms.FrmMain.Visible Then
            ' The low 16 bits of LParam select the action. For example, LParam 65537 gives nLow 1
            ' and nHigh 1. nHigh is not used by any case.
            Dim nLow As Integer = message.LParam.ToInt32 And 65535
            Dim nHigh As Integer = message.LParam.ToInt32 >> 16
            Select Case nLow
                Case 0
                    ' When armed, this drives output bit 0 high, waits nudS_EjectTime milliseconds
                    ' on this thread, then drives it low again.
                    If Not _ejectArmed Then Exit Select
                    _ejectArmed = False
                    Call SetOutputBit(0, 1)
                    Threading.Thread.Sleep(CInt(My.Forms.FrmSettings.nudS_EjectTime.Value))
                    Call SetOutputBit(0, 0)
                Case 1
                    My.Forms.FrmMain.callback(0)
                Case 2
                    My.Forms.FrmMain.FutagoBtn()
                Case 3
                    ' None of the entries is 255, so WriteOutputBits drives all eight bits low.
                    Dim MyByte(7) As Byte
                    MyByte(0) = 0
                    MyByte(1) = 0
                    MyByte(2) = 0
                    MyByte(3) = 0
                    MyByte(4) = 0
                    MyByte(5) = 0
                    MyByte(6) = 0
                    MyByte(7) = 0
                    WriteOutputBits(MyByte)
            End Select
        End If

        ' Runs for every message, handled or not, so normal window processing continues.
        MyBase.WndProc(message)
    End Sub

    '-----------------------------------------------------------------------------
    '処理            :出力関数(DigitalOutByte)
    '-----------------------------------------------------------------------------
    Friend Function WriteOutputBits(ByVal nOutByte() As Byte) As Boolean

        Dim i As Integer

        WriteOutputBits = True


        ' Each array index is a bit number, and the value 255 leaves that bit untouched. For
        ' example, {1, 255, 0} sets bit 0 high, skips bit 1 and sets bit 2 low. If one write
        ' fails, the result is False, but the remaining bits are still written.
        For i = 0 To UBound(nOutByte)

            If nOutByte(i) <> 255 Then

                'デジタル出力
                nErr = DioDriver.DioOutBit(nPortNo, CShort(i), nOutByte(i))
                If nErr <> 0 Then WriteOutputBits = False
            End If

        Next


    End Function

    '-----------------------------------------------------------------------------
    '処理            :出力関数(DigitalOutBit)
    '-----------------------------------------------------------------------------
    Friend Function SetOutputBit(ByVal nOutPort As Short, ByVal nOutBit As Byte) As Boolean

        'デジタル出力
        nErr = DioDriver.DioOutBit(nPortNo, nOutPort, nOutBit)
        ' Returns True only when the driver reports 0.
        SetOutputBit = (nErr = 0)


    End Function

    '-----------------------------------------------------------------------------
    '処理            :入力関数(DigitalInputBit)
    '-----------------------------------------------------------------------------
    '戻り値          :入力値
    '注意事項        :1ビット単位での入力を行います。
    '-----------------------------------------------------------------------------
    Friend Function ReadInputBit(ByVal nInputPort As Short) As Byte

        '変数宣言
        Dim nInBit As Byte

        'デジタル入力
        nErr = DioDriver.DioInpBit(nPortNo, nInputPort, nInBit)

        'デジタル入力値を返す
        ReadInputBit = nInBit

    End Function

    ''*****************************************************************************        
    '''<summary>
    '''DIO初期化
    ''' </summary>
    ''' <remarks></remarks>
    ''*****************************************************************************
    Friend Sub InitializeBoard()

        'DIO初期化
        strDevName = InspectionEngine.CommonParams.dioname
        ' DioInit fills nPortNo, which every later call uses.
        nErr = DioDriver.DioInit(strDevName, nPortNo)

        '初期化できなかった場合
        If nErr <> 0 Then
            ' A failure is only shown to the user, and the remaining setup steps still run.
            System.Windows.Forms.MessageBox.Show("Failed to initialize I/O board (" & strDevName & ").")
        End If

        '出力のリセット
        Dim nOutByte(7) As Byte
        nOutByte(0) = 0
        nOutByte(1) = 0
        nOutByte(2) = 0
        nOutByte(3) = 0
        nOutByte(4) = 0
        nOutByte(5) = 0
        nOutByte(6) = 0
        nOutByte(7) = 0
        WriteOutputBits(nOutByte)

        nSubPortNo = 0
        dwChangeStatus = 1      'ポート状態が０から１に変化したとき
        ' Registering Me.Handle makes the driver deliver changes as window messages, which WndProc
        ' then receives.
        nErr = DioDriver.DioNotifyInterrupt(nPortNo, nSubPortNo, dwChangeStatus, Me.Handle.ToInt32)

        nSubPortNo = 1
        dwChangeStatus = 1      'ポート状態が０から１に変化したとき
        '割り込みハンドラ登録
        nErr = DioDriver.DioNotifyInterrupt(nPortNo, nSubPortNo, dwChangeStatus, Me.Handle.ToInt32)

        nSubPortNo = 2
        dwChangeStatus = 1      'ポート状態が０から１に変化したとき
        '割り込みハンドラ登録
        nErr = DioDriver.DioNotifyInterrupt(nPortNo, nSubPortNo, dwChangeStatus, Me.Handle.ToInt32)

        nSubPortNo = 3
        dwChangeStatus = 1      'ポート状態が０から１に変化したとき
        '割り込みハンドラ登録
        nErr = DioDriver.DioNotifyInterrupt(nPortNo, nSubPortNo, dwChangeStatus, Me.Handle.ToInt32)

        'デジタルフィルタの設定
        nErr = DioDriver.DioSetDigitalFilter(nPortNo, 18)

    End Sub

    Private Sub frmDIO_C_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Setting DialogResult before Close lets a ShowDialog caller see OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
