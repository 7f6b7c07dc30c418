' Finds digital I/O boards through the Dio464Driver calls, opens the one chosen in CmbInfo, and
' shows its 32 input and 32 output bits on this form. InitializeBoards puts the designer controls
' into arrays indexed by bit number, lists the boards and opens the selected one. Selecting a
' combo entry copies that board's record into HUSB464Info00, which the open call then uses. While
' a board is open, lngHandle holds its handle (-1 otherwise) and TmrInOut repaints the bits
' through IODataView. Outputs change by reading the whole 32-bit output word, altering bits and
' writing it back. Every driver call signals failure with a nonzero code, which Error_Main
' reports.
Imports Dio464Driver
Partial Public Class frmDIO_H
    Inherits System.Windows.Forms.Form

    Const CNCMDLVL As Integer = 16
    ''' <summary>
    ''' Set to -1 whenever no board is open; CloseDevice and the Closed handler test for -1 before
    ''' touching the device.
    ''' </summary>
    Dim lngHandle As Long ' 使用するHUSB464のデバイスハンドル

    ''' <summary>
    ''' Record of the board chosen in CmbInfo; GetStatDoOpenDevice opens the device it describes, so
    ''' a selection must be made before opening.
    ''' </summary>
    Dim HUSB464Info00 As DeviceTypes.BoardInfo ' HUSB464の情報アクセス用
    ''' <summary>
    ''' Declared with upper bound CNCMDLVL, so it has CNCMDLVL + 1 slots, indexed in the same order
    ''' as the CmbInfo entries.
    ''' </summary>
    Dim HUSB464Info(CNCMDLVL) As DeviceTypes.BoardInfo ' HUSB464の全デバイス情報を格納
    ' ボタンコントロール格納配列
    Dim BtnOutList(32) As Button
    ' In、Outデータ表示用Label
    Dim ShpIn(32) As Label, LblIn(16) As Label, LblOut(16) As Label

    ' ビット列(16桁)を出力する
    Friend Function WriteBitString(ByVal strData As String) As Integer
        ' The leftmost character drives port 15 and the rightmost drives port 0. For example,
        ' "0000000000000101" sets ports 0 and 2 and clears the other thirteen. Any character other
        ' than "0" or "1" leaves that port unchanged, and a string shorter than 16 characters
        ' makes Substring throw.
        Dim intLoopX As Integer
        For intLoopX = 0 To 15
            ' Each port goes through SetOutputBit, so every character costs one output read and
            ' one output write.
            If strData.Substring(15 - intLoopX, 1) = "1" Then
                SetOutputBit(intLoopX, 1)
            ElseIf strData.Substring(15 - intLoopX, 1) = "0" Then
                SetOutputBit(intLoopX, 0)
            End If
        Next
    End Function

    ' 入力ポートが指定状態になるまで待つ
    Friend Function WaitForInputBit(ByVal intPort As Integer, ByVal intData As Integer, ByVal dblTimeout As Double) As Integer
        Dim dtStart As DateTime = Now
        ' The mask has only the watched bit set; for example, intPort 3 gives 8.
        Dim intMask As Integer = CInt(2 ^ intPort)
        Dim intGetData As Integer
        Dim intRet As Integer
        ' Because the loop tests its condition at the bottom, the input is read at least once even
        ' when dblTimeout is 0.
        Do
            intRet = dio464_rInDW(lngHandle, intGetData)
            ' A read failure ends the wait with -1.
            If intRet <> 0 Then Error_Main(intRet) : Return -1
            ' An intData of 1 waits for the bit to go high; any other value waits for it to go
            ' low.
            If intData = 1 Then
                If (intGetData And intMask) > 0 Then Return 0
            Else
                If (intGetData And intMask) = 0 Then Return 0
            End If
            ' Keeps the form responsive while waiting, and lets TmrInOut ticks run during the
            ' wait.
            Application.DoEvents()
        Loop While (Now - dtStart).TotalSeconds <= dblTimeout
        Return -1
    End Function

    ' 初期設定
    Friend Function InitializeBoards() As Integer
        Dim intLoopX As Integer
        ' フォームサイズチェック
        If (Me.Height > Screen.PrimaryScreen.Bounds.Height) Or (Me.Width > Screen.PrimaryScreen.Bounds.Width) Then
            MsgBox("デスクトップ領域に表示できません")
            Me.Close()
            Exit Function
        End If
        CmbInfo.Items.Clear()
        ' Clears any old handle before detection, so a failed detection leaves the form in the "no
        ' board open" state.
        lngHandle = -1
        ' Array index n holds the button for output bit n, which lets IODataView and CloseDevice
        ' walk all 32 buttons by bit number.
        BtnOutList(0) = BtnOut0
        BtnOutList(1) = BtnOut1
        BtnOutList(2) = BtnOut2
        BtnOutList(3) = BtnOut3
        BtnOutList(4) = BtnOut4
        BtnOutList(5) = BtnOut5
        BtnOutList(6) = BtnOut6
        BtnOutList(7) = BtnOut7
        BtnOutList(8) = BtnOut8
        BtnOutList(9) = BtnOut9
        BtnOutList(10) = BtnOut10
        BtnOutList(11) = BtnOut11
        BtnOutList(12) = BtnOut12
        BtnOutList(13) = BtnOut13
        BtnOutList(14) = BtnOut14
        BtnOutList(15) = BtnOut15
        BtnOutList(16) = BtnOut16
        BtnOutList(17) = BtnOut17
        BtnOutList(18) = BtnOut18
        BtnOutList(19) = BtnOut19
        BtnOutList(20) = BtnOut20
        BtnOutList(21) = BtnOut21
        BtnOutList(22) = BtnOut22
        BtnOutList(23) = BtnOut23
        BtnOutList(24) = BtnOut24
        BtnOutList(25) = BtnOut25
        BtnOutList(26) = BtnOut26
        BtnOutList(27) = BtnOut27
        BtnOutList(28) = BtnOut28
        BtnOutList(29) = BtnOut29
        BtnOutList(30) = BtnOut30
        BtnOutList(31) = BtnOut31

        For intLoopX = 0 To 31
            ' All 32 buttons share one handler, which works out the bit from the button that was
            ' clicked.
            AddHandler BtnOutList(intLoopX).Click, AddressOf BtnOut_Click
        Next
        ' ShpIn(n) is the indicator for input bit n and is coloured by IODataView.
        ShpIn(0) = ShpIn0
        ShpIn(1) = ShpIn1
        ShpIn(2) = ShpIn2
        ShpIn(3) = ShpIn3
        ShpIn(4) = ShpIn4
        ShpIn(5) = ShpIn5
        ShpIn(6) = ShpIn6
        ShpIn(7) = ShpIn7
        ShpIn(8) = ShpIn8
        ShpIn(9) = ShpIn9
        ShpIn(10) = ShpIn10
        ShpIn(11) = ShpIn11
        ShpIn(12) = ShpIn12
        ShpIn(13) = ShpIn13
        ShpIn(14) = ShpIn14
        ShpIn(15) = ShpIn15
        ShpIn(16) = ShpIn16
        ShpIn(17) = ShpIn17
        ShpIn(18) = ShpIn18
        ShpIn(19) = ShpIn19
        ShpIn(20) = ShpIn20
        ShpIn(21) = ShpIn21
        ShpIn(22) = ShpIn22
        ShpIn(23) = ShpIn23
        ShpIn(24) = ShpIn24
        ShpIn(25) = ShpIn25
        ShpIn(26) = ShpIn26
        ShpIn(27) = ShpIn27
        ShpIn(28) = ShpIn28
        ShpIn(29) = ShpIn29
        ShpIn(30) = ShpIn30
        ShpIn(31) = ShpIn31

        ' Only 16 LblOut and LblIn labels exist; they are just shown and hidden together with the
        ' bit controls.
        LblOut(0) = LblOut0
        LblOut(1) = lblOut1
        LblOut(2) = lblOut2
        LblOut(3) = lblOut3
        LblOut(4) = LblOut4
        LblOut(5) = LblOut5
        LblOut(6) = LblOut6
        LblOut(7) = LblOut7
        LblOut(8) = LblOut8
        LblOut(9) = LblOut9
        LblOut(10) = LblOut10
        LblOut(11) = LblOut11
        LblOut(12) = LblOut12
        LblOut(13) = LblOut13
        LblOut(14) = LblOut14
        LblOut(15) = LblOut15

        LblIn(0) = LblIn0
        LblIn(1) = LblIn1
        LblIn(2) = LblIn2
        LblIn(3) = LblIn3
        LblIn(4) = LblIn4
        LblIn(5) = LblIn5
        LblIn(6) = LblIn6
        LblIn(7) = LblIn7
        LblIn(8) = LblIn8
        LblIn(9) = LblIn9
        LblIn(10) = LblIn10
        LblIn(11) = LblIn11
        LblIn(12) = LblIn12
        LblIn(13) = LblIn13
        LblIn(14) = LblIn14
        LblIn(15) = LblIn15

        ' Stage Controller の検出
        If Not GetStatDoDeviceInfo() = 0 Then
            MsgBox("Could not detect stage controller.  Check if the power is ON and restart the software.", MsgBoxStyle.Exclamation)
            Return -1
        Else
            ' インタフェースボードの開放
            Call GetStatDoOpenDevice()
        End If
    End Function

    Friend Function CloseDevice() As Integer
        Dim intRet As Integer
        Dim intLoopX As Short

        ' Does nothing when no board is open, so calling this twice is harmless.
        If lngHandle <> -1 Then
            ' Drives every output low before the handle is released. If this write fails, the
            ' method exits and the board stays open.
            intRet = dio464_wOutDW(lngHandle, 0)
            If intRet <> 0 Then Error_Main(intRet) : Exit Function
            ' The timer stops before the handle closes, so a tick cannot read from a closed
            ' handle.
            TmrInOut.Enabled = False
            ' インタフェースボードのCloseDevice
            intRet = dio464_CloseDevice(lngHandle)
            If intRet <> 0 Then Error_Main(intRet) : Exit Function
            ' Marks the board as closed only after the driver close has succeeded.
            lngHandle = -1
            ' ノードの状態を再設定
            For intLoopX = 0 To 31
                ShpIn(intLoopX).BackColor = Color.White
                ShpIn(intLoopX).Visible = False
                BtnOutList(intLoopX).BackColor = SystemColors.Control
                BtnOutList(intLoopX).Enabled = False
                BtnOutList(intLoopX).Visible = False
            Next
            For intLoopX = 0 To 15
                LblIn(intLoopX).Visible = False
                LblOut(intLoopX).Visible = False
            Next
            CmbInfo.Enabled = True
            BtnOpen.Enabled = True
            BtnDeviceClose.Enabled = False
            CmbInfo.Enabled = True
        End If
    End Function
    ' 1ポートを設定する
    ' intPort 対象ポート:0～31
    ' intData 設定データ:0～1
    Friend Function SetOutputBit(ByVal intPort As Integer, ByVal intData As Integer) As Integer
        Dim intGetDataX As Integer, intMask As Integer, intRet As Integer
        ' The write below replaces the whole 32-bit word, so the current outputs are read first to
        ' keep the other 31 bits.
        intRet = dio464_rOutDW(lngHandle, intGetDataX)
        If intRet <> 0 Then Error_Main(intRet) : Exit Function
        ' Port 31 is handled apart because 2 ^ 31 does not fit in a signed Integer; the literal
        ' &H80000000 is the sign bit.
        If intPort < 31 Then
            ' For example, with outputs at &HF, port 2 and intData 0 give mask 4 and write &HB.
            ' Any intData other than 1 clears the bit.
            intMask = 2 ^ intPort
            If intData = 1 Then
                intMask = intGetDataX Or intMask
            Else
                intMask = intGetDataX And (Not intMask)
            End If
        Else
            ' 32端子目を設定
            If intData = 1 Then
                intMask = intGetDataX Or &H80000000
            Else
                intMask = intGetDataX And &H7FFFFFFF
            End If
        End If
        intRet = dio464_wOutDW(lngHandle, intMask)
        If intRet <> 0 Then Error_Main(intRet) : Exit Function
    End Function
    ' データを入力する
    Friend Function ReadInputWord() As Integer
        Dim intData As Integer
        Dim intRet As Integer
        ' 外部入力状態を得る
        intRet = dio464_rInDW(lngHandle, intData)
        ' Returns -1 on a driver error. Since -1 is also the value of an input word with all 32
        ' bits high, callers cannot tell the two apart from the value alone.
        If intRet <> 0 Then Error_Main(intRet) : Return -1
        Return intData
    End Function
    ' 1ポートを反転する
    Private Function IOReverseByte(ByVal intPort As Integer) As Integer
        Dim intGetDataX As Integer
        Dim intMask As Integer
        Dim intRet As Integer
        ' 現在出力データの入力
        intRet = dio464_rOutDW(lngHandle, intGetDataX)
        If intRet <> 0 Then Error_Main(intRet) : Exit Function
        ' 出力データ設定
        If intPort < 31 Then
            intMask = 2 ^ intPort
            ' XOR flips only the masked bit; for example, &H5 with port 0 becomes &H4.
            intGetDataX = intGetDataX Xor (intMask)
        Else
            ' 32端子目を反転
            ' 32端子目がHIならLOW
            If (intGetDataX And &H80000000) <> 0 Then
                intGetDataX = intGetDataX And &H7FFFFFFF
            Else
                intGetDataX = intGetDataX Or &H80000000
            End If
        End If
        intRet = dio464_wOutDW(lngHandle, intGetDataX)
        If intRet <> 0 Then Error_Main(intRet) : Exit Function
    End Function
    ' 装着されているインタフェースボード台数を調べBoard ID等を表示
    Private Function GetStatDoDeviceInfo() As Integer
        Dim intDeviceCount As Integer, intRet As Integer
        Dim intLoopX As Short
        ' 使われているhandleをクリア
        lngHandle = -1
        ' An exception from the driver count call, not just a nonzero code, is shown and turned
        ' into -1.
        Try
            intRet = dio464_GetDeviceCount(intDeviceCount)
            If intRet <> 0 Then Error_Main(intRet) : Return intRet
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return -1
        End Try
        If intDeviceCount = 0 Then
            MsgBox("HUSB-DIO464ボードがありません")
            Return -1
        ElseIf intDeviceCount > CNCMDLVL Then
            MsgBox("HUSB-DIO464ボードが17枚以上")
        Else
            ' Board情報を配列に格納
            intRet = dio464_GetDeviceInfo(intDeviceCount, HUSB464Info(0))
            If intRet <> 0 Then Error_Main(intRet) : Exit Function
            ' ボードコンボに登録
            For intLoopX = 0 To intDeviceCount - 1
                ' Each combo entry shows short_0 in hex, and its index matches the index in
                ' HUSB464Info.
                Call CmbInfo.Items.Add(Hex(HUSB464Info(intLoopX).short_0))
            Next intLoopX
            ' Setting the index raises SelectedIndexChanged, which copies board 0 into
            ' HUSB464Info00 before any open.
            CmbInfo.SelectedIndex = 0
            BtnGetDevInf.Enabled = False
            BtnOpen.Enabled = True
        End If
    End Function
    ' インタフェースボードの開放
    Private Function GetStatDoOpenDevice() As Integer
        Dim intLoopX As Short
        Dim intRet As Integer
        ' The driver fills lngHandle. If it fails, the controls stay hidden and the timer stays
        ' off.
        intRet = dio464_OpenDevice(lngHandle, HUSB464Info00)
        If intRet <> 0 Then Error_Main(intRet) : Exit Function
        ' ノード状態を設定
        For intLoopX = 0 To 31
            BtnOutList(intLoopX).Enabled = True
            BtnOutList(intLoopX).Visible = True
            ShpIn(intLoopX).Visible = True
        Next
        For intLoopX = 0 To 15
            LblIn(intLoopX).Visible = True
            LblOut(intLoopX).Visible = True
        Next
        ' Polling of the inputs and outputs starts only once the handle is valid.
        TmrInOut.Enabled = True
        ' ボタンコンボの設定
        CmbInfo.Enabled = False
        BtnOpen.Enabled = False
        BtnDeviceClose.Enabled = True
    End Function

    Private Sub frmDIO_H_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Copies e.Cancel into a Short and back, so the close goes ahead unchanged.
        Dim Cancel As Short = e.Cancel
        e.Cancel = Cancel
    End Sub

    Private Sub frmDIO_H_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed

        ' 開いているボードを正常に閉じる
        If lngHandle <> -1 Then
            BtnDeviceClose_Click(BtnDeviceClose, New System.EventArgs())
        End If

    End Sub

    Private Sub BtnGetDevInf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGetDevInf.Click
        Call GetStatDoDeviceInfo()
    End Sub

    Private Sub CmbInfo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbInfo.SelectedIndexChanged
        ' 選択されたBoard情報を表示
        HUSB464Info00 = HUSB464Info(CmbInfo.SelectedIndex)
        ' ラベル設定
        LblInfo0.Text = "Board ID:"
        LblInfo1.Text = "EndPoint:"
        LblInfo2.Text = "EP spec :"
        LblInfo3.Text = "EP size :"
        LblInfo4.Text = "EPoption:"
        LblInfo5.Text = "EPhandle:"
        LblBrdID.Text = Hex(HUSB464Info00.short_0)
        LblEPcnt.Text = Hex(HUSB464Info00.short_1)
        LblEPspc0.Text = Hex(HUSB464Info00.short_2) & "h"
        LblEPspc1.Text = Hex(HUSB464Info00.short_3) & "h"
        ' The size fields are shown in decimal, while the others are shown in hex.
        LblEPsiz0.Text = HUSB464Info00.short_10
        LblEPsiz1.Text = HUSB464Info00.short_11
        LblEPopt0.Text = Hex(HUSB464Info00.short_18) & "h"
        LblEPopt1.Text = Hex(HUSB464Info00.short_19) & "h"
        LblEPhdl0.Text = Hex(HUSB464Info00.int_0) & "h"
        LblEPhdl1.Text = Hex(HUSB464Info00.int_1) & "h"

    End Sub

    Private Sub BtnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpen.Click
        ' インタフェースボードのOpen
        Call GetStatDoOpenDevice()
    End Sub

    Private Sub BtnDeviceClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDeviceClose.Click
        ' インタフェースボードのClose
        Call CloseDevice()
    End Sub

    Private Sub BtnOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOut.Click
        ' 出力データの反転
        Call IOReverseByte(CType(DirectCast(sender, System.Windows.Forms.Button).TabIndex, Short))
    End Sub

    Private Sub TmrInOut_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TmrInOut.Tick
        ' 入出力データの取得・表示
        Call IODataView()
    End Sub

    ' 入出力データの表示・設定
    Private Sub IODataView()
        Dim intGetDataX As Integer
        Dim intRet As Integer
        Dim shtLoopX As Short
        ' 入出力データを取得
        ' 外部入力状態
        intRet = dio464_rInDW(lngHandle, intGetDataX)
        ' On a read failure the timer is switched off, so the error box is not repeated on every
        ' tick.
        If intRet <> 0 Then Error_Main(intRet) : TmrInOut.Enabled = False : Exit Sub
        ' 入力状態をLED表示
        For shtLoopX = 0 To 30
            If (intGetDataX And (2 ^ shtLoopX)) = 0 Then
                ShpIn(shtLoopX).BackColor = Color.White
            Else
                ShpIn(shtLoopX).BackColor = Color.Lime
            End If
        Next
        ' Lime means the bit is high and white means it is low.
        If (intGetDataX And &H80000000) <> 0 Then
            ShpIn(31).BackColor = Color.Lime
        Else
            ShpIn(31).BackColor = Color.White
        End If
        ' 外部出力状態
        intRet = dio464_rOutDW(lngHandle, intGetDataX)
        If intRet <> 0 Then Error_Main(intRet) : TmrInOut.Enabled = False : Exit Sub
        ' 出力状態をボタン色表示
        For shtLoopX = 0 To 30
            If (intGetDataX And (2 ^ shtLoopX)) = 0 Then
                BtnOutList(shtLoopX).BackColor = SystemColors.Control
            Else
                BtnOutList(shtLoopX).BackColor = Color.Lime
            End If
        Next
        If (intGetDataX And &H80000000) <> 0 Then
            BtnOutList(31).BackColor = Color.Lime
        Else
            BtnOutList(31).BackColor = SystemColors.Control
        End If
    End Sub
    ''' <summary>
    ''' Only the six codes listed produce a message; any other nonzero code is ignored without a
    ''' message.
    ''' </summary>
    Private Sub Error_Main(ByRef ret As Integer)

        Select Case ret
            Case 1
                MsgBox("No device detected." & vbCrLf & "Return:" & Hex(ret))
            Case 2
                MsgBox("Device open conflict." & vbCrLf & "Return:" & Hex(ret))
            Case 4
                MsgBox("Lack of device info memory." & vbCrLf & "Return:" & Hex(ret))
            Case 8
                MsgBox("Invalid device handle." & vbCrLf & "Return:" & Hex(ret))
            Case 16
                MsgBox("I/O port on the device is not available." & vbCrLf & "Return:" & Hex(ret))
            Case 256
                MsgBox("Out of parameter range." & vbCrLf & "Return:" & Hex(ret))
        End Select

    End Sub
    Private Sub btnFrmInit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFrmInit.Click
        InitializeBoards()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Hides the form instead of closing it, so the board stays open and TmrInOut keeps
        ' polling.
        Me.Hide()
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        ' Repaints once on demand. It uses lngHandle as it stands, so with no board open the
        ' driver call fails and the timer is switched off.
        IODataView()
    End Sub
End Class
