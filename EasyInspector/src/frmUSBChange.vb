''' <summary>
''' A hidden form that counts every Windows message whose number equals msgUSB and shows the count
''' in lblCnt. At most one message per five seconds goes further. When LicenseChecker.IsAuto is
''' true, it enables frmMain's HaspCheckEnabled flag and puts an asterisk at the front of frmMain's
''' title. If chkUSBCheck is set, the form then pops up over frmMain. StartWatch must run first so
''' the window exists to receive messages, and btnOK hides it again.
''' </summary>
Public Class frmUSBChange

    ''' <summary>
    ''' Showing at zero opacity and hiding at once creates the window handle without a visible
    ''' flash, so WndProc gets messages while the form stays hidden.
    ''' </summary>
    Friend Sub StartWatch()
        Try
            Opacity = 0
            Show()
            Hide()
            Opacity = 100

        Catch ex As Exception
            MsgBox("StartWatch: " & ex.Message)
        End Try
    End Sub

    Dim cnt As Integer = 0
    Dim msgUSB As Object = 537
    Private dt As DateTime

#Region "WndProcメソッドのオーバーライド"
    '「WndProcメソッドのオーバーライド」で指定したもの

    Protected Overrides Sub WndProc(ByRef message As System.Windows.Forms.Message)

        'Windowsメッセージ毎の処理
        Select Case message.Msg

            Case (msgUSB)

                cnt = cnt + 1
                lblCnt.Text = cnt.ToString()

                '抜く行為だけして自動的に正常に戻った時に*付くのは仕方ないか。

                If (Now - dt).TotalSeconds < 5 Then
                    Exit Sub     'デバイスがコロコロ発生してる状態 理由は総務に相談中 
                End If
                ' Only messages that pass the check move dt forward, so messages at 0, 3 and 6
                ' seconds act at 0 and 6.
                dt = Now
                If LicenseChecker.IsAuto() Then
                    frmMain.HaspCheckEnabled = True
                    ' Checking the first character stops repeated events from stacking asterisks.
                    If frmMain.Text.Substring(0, 1) <> "*" Then
                        frmMain.Text = "*" & frmMain.Text
                    End If
                End If

                If InspectionEngine.CommonParams.chkUSBCheck = True Then
                    Location = frmMain.Location
                    Size = frmMain.Size
                    Show()
                    Activate()

                End If

        End Select

        'WndProcメソッドの呼び出し
        MyBase.WndProc(message)

    End Sub
#End Region

    Private Sub frmUSBChange_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Hide()
    End Sub

    Public Structure DEV_BROADCAST_VOLUME   'dbccs  DEV_BROADCAST_DEICE

        Public dbcv_size As UInteger
        Public dbcv_devicetype As UInteger
        Public dbcv_reserved As UInteger
        Public dbcv_unitmask As UInteger

    End Structure

    Private Enum DeviceNotifyEvent As Integer        'USBの抜き差し検出パターン

        ''' <summary>
        ''' Members without a value count up from this one, so DeviceRemoveComplete is &amp;H8004.
        ''' </summary>
        DeviceArrival = &H8000        '認識 
        DeviceQueryRemove                'アンマウントしていい？メッセージ 
        DeviceQueryRemoveFailed        'アンマウントだめよメッセージ 
        DeviceRemovePending                'アンマウント中メッセージ 
        DeviceRemoveComplete        '抜き差し完了メッセージ 

    End Enum

    Private Enum ConnectionState As Integer

        Disconnected = 0
        Connecting
        Connected
        Ready
        Busy
        Faulted
        Closed

    End Enum
End Class
