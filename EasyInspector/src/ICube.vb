''' <summary>
''' Wraps the iCube camera SDK for a single camera, selected by index, and hands each captured frame
''' to a delegate supplied by the caller. clsInit must run first: it checks that the SDK is present,
''' opens the camera, reads its mode and image size, and selects software triggering.
''' StartAcquisition then applies the stored mode, binning/skip and ROI, registers MyCallbackFuncEx
''' and starts streaming. Every frame is copied into liveimgbuff, which GetByteArr returns. Exposure
''' and gain limits are cached by the Get methods, and the Set methods check values against those
''' cached limits.
''' </summary>
Public Class ICube
    Private myCallback As MyCallback
    Private myCallbackEx As MyCallbackEx


    ''' <summary>
    ''' Camera index passed to every SDK call; clsInit sets it from cam_order.
    ''' </summary>
    Private A_SN As Integer = 0
    Private A_MODE As Integer = 0
    Private bin_type As Integer = 0
    Private skip As Integer = 0
    Private trigger_mode As Integer = 0
    Private starttime As Long = 0
    Private cambuff() As Integer

    Public gSaveBmp As Boolean
    Public gSaveCallback As Boolean

    Private ROI As ICubeApi.ROI_PROPERTY
    ''' <summary>
    ''' Starts empty and is resized to each frame's byte count inside the frame callback.
    ''' </summary>
    Private liveimgbuff As Byte() = New Byte() {}
    '--- callback
    Public Delegate Function ICube_CallbackDelegate() As Integer
    ''' <summary>
    ''' Called after every frame copy, so it must be set through SetCallbackFunction before
    ''' StartAcquisition.
    ''' </summary>
    Dim m_ICube_CallbackDelegate As ICube_CallbackDelegate

    Public started As Boolean

    Public imgsz As Size

    ''' <summary>
    ''' Stay 0 until GetExposure/GetGain are called with "min" and "max", so SetExposure and SetGain
    ''' only accept 0 before then.
    ''' </summary>
    Private exp_min As Single
    Private exp_max As Single
    Private gain_min As Single
    Private gain_max As Single


    ''' <summary>
    ''' Returns the live buffer itself, not a copy, so the next same-sized frame overwrites what the
    ''' caller holds.
    ''' </summary>
    Public Function GetByteArr() As Byte()
        Return liveimgbuff
    End Function

    Public Sub SetCallbackFunction(m_CallbackDelegate As ICube_CallbackDelegate)
        m_ICube_CallbackDelegate = m_CallbackDelegate
    End Sub


    Public Function clsInit(ByVal cam_order As Integer) As Boolean

        'dll check
        Try
            ' Any exception from this first SDK call is taken to mean the library cannot be
            ' loaded, and initialisation stops there.
            Dim str1 As String = New String(" "c, 9)
            ICubeApi.ICubeSDK_GetVersion(1, str1)

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("No ICubeSDK.dll available", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try

        ' Resets the acquisition settings that StartAcquisition applies later: no binning, skip 1,
        ' and a disabled 640x480 ROI at the origin.
        A_SN = 0
        A_MODE = 0
        bin_type = 0
        skip = 1
        trigger_mode = 0
        starttime = 0
        ROI.bEnabled = 0
        ROI.nXPos = 0
        ROI.nYPos = 0
        ROI.nXRes = 640
        ROI.nYRes = 480

        Try

            Dim str1 As String = New String(" "c, 14)


            Dim rv As Integer = ICubeApi.ICubeSDK_Init()

            ' A result of -1 is reported as an init failure, and 0 or any other negative value as
            ' no camera; only positive results continue.
            If rv = -1 Then
                System.Windows.Forms.MessageBox.Show("Error Init", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            If rv < 1 Then
                System.Windows.Forms.MessageBox.Show("No Camera connected", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If


            ' The index is accepted as given and is not checked against the result of Init.
            A_SN = cam_order

        Catch ex As Exception

            System.Windows.Forms.MessageBox.Show("Error Init iCube: " + ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try


        '--- Open iCube
        Try
            Dim rv As Integer = ICubeApi.ICubeSDK_Open(A_SN)
            If rv <> 0 Then
                System.Windows.Forms.MessageBox.Show("Error Open", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            ' The camera's current mode is read here and written back unchanged by SetMode in
            ' StartAcquisition.
            rv = ICubeApi.ICubeSDK_GetMode(A_SN, A_MODE)
            If rv <> 0 Then
                System.Windows.Forms.MessageBox.Show("Error GetModeList", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Error Open iCube: " + ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try


        '--- GetSize
        Try
            Dim w As Integer
            Dim h As Integer
            Dim rv As Integer = ICubeApi.ICubeSDK_GetSize(A_SN, w, h)
            If rv <> 0 Then
                System.Windows.Forms.MessageBox.Show("Error GetSize", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            imgsz.Width = w
            imgsz.Height = h

            '--- check if image size is multiple of 4

            Dim mm As Integer
            ' A width or height that is not a multiple of 4 only triggers a warning, and
            ' initialisation continues; for example, w = 754 gives 754 Mod 4 = 2.
            mm = w Mod 4
            If mm <> 0 Then
                System.Windows.Forms.MessageBox.Show("The width of the camera image is not a multiple of 4 (" + w.ToString + ")." + vbNewLine + vbNewLine + "S/N: " + SerialNumber(A_SN))
            End If

            mm = h Mod 4
            If mm <> 0 Then
                System.Windows.Forms.MessageBox.Show("The height of the camera image is not a multiple of 4 (" + h.ToString + ")." + vbNewLine + vbNewLine + "S/N: " + SerialNumber(A_SN))
            End If


        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Error GetSize: " + ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try

        'Set Trigger

        Try
            Dim rv As Integer
            ' Software triggering is the starting state, which SendSWTrigger depends on.
            trigger_mode = 0 'software trigger
            rv = ICubeApi.ICubeSDK_SetTrigger(A_SN, trigger_mode)
            If rv <> 0 Then
                System.Windows.Forms.MessageBox.Show("Error SetTrigger", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Error SetTrigger: " + ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try


        Return True

    End Function

    ''' <summary>
    ''' Passes a ten-space string to the SDK as a buffer and returns it as it stands after the call;
    ''' returns "" and shows a message when the SDK reports an error.
    ''' </summary>
    Public Function SerialNumber(ByVal CameraNumber As Integer) As String
        Dim str1 As String = New String(" "c, 10)

        If ICubeApi.ICubeSDK_GetSerialNum(CameraNumber, str1) <> 0 Then
            MessageBox.Show("Error: ICubeSDK_GetSerialNum")
            Return ""
        End If

        Return str1
    End Function


    ''' <summary>
    ''' Returns Nothing for any mode not listed.
    ''' </summary>
    Private Function fmode2string(ByVal mode As Integer) As String
        Select Case mode
            Case ICubeApi.DCAM_767_MODE.DCAM_767_MODE_320_240
                Return "320x240"
            Case ICubeApi.DCAM_767_MODE.DCAM_767_MODE_640_480
                Return "640x480"
            Case ICubeApi.DCAM_767_MODE.DCAM_767_MODE_752_480
                Return "752x480"
            Case ICubeApi.DCAM_767_MODE.DCAM_767_MODE_800_600
                Return "800x600"
            Case ICubeApi.DCAM_767_MODE.DCAM_767_MODE_1024_768
                Return "1024x768"
            Case ICubeApi.DCAM_767_MODE.DCAM_767_MODE_1280_1024
                Return "1280x1024"
            Case ICubeApi.DCAM_767_MODE.DCAM_767_MODE_1600_1200
                Return "1600x1200"
            Case ICubeApi.DCAM_767_MODE.DCAM_767_MODE_2048_1536
                Return "2048x1536"
            Case ICubeApi.DCAM_767_MODE.DCAM_767_MODE_2592_1944
                Return "2592x1944"
            Case ICubeApi.DCAM_767_MODE.DCAM_767_MODE_3840_2748
                Return "3840x2748"
            Case ICubeApi.DCAM_767_MODE.DCAM_767_MODE_1920_1200
                Return "1920x1200"

        End Select
        Return Nothing
    End Function
    ''' <summary>
    ''' Each SDK step must return 0, otherwise a message is shown and the method returns False
    ''' without undoing earlier steps; mode, bin/skip and ROI are all applied before the callback is
    ''' registered and streaming starts.
    ''' </summary>
    Public Function StartAcquisition() As Boolean
        Dim rv As Integer
        'set mode
        rv = ICubeApi.ICubeSDK_SetMode(A_SN, A_MODE)
        If rv <> 0 Then
            System.Windows.Forms.MessageBox.Show("Error SetMode", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        rv = ICubeApi.ICubeSDK_SetBinSkip(A_SN, bin_type, skip)
        If rv <> 0 Then
            System.Windows.Forms.MessageBox.Show("Error SetBinSkip", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If


        rv = ICubeApi.ICubeSDK_SetResolution(A_SN, ROI)
        If rv <> 0 Then

            System.Windows.Forms.MessageBox.Show("Error SetResolution", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If


        '--- Set callback
        myCallbackEx = New MyCallbackEx(AddressOf MyCallbackFuncEx)


        rv = ICubeApi.ICubeSDK_SetCallbackEx(A_SN, 1, myCallbackEx, 0)
        If rv <> 0 Then
            System.Windows.Forms.MessageBox.Show("Error SetCallback", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        'Start
        rv = ICubeApi.ICubeSDK_Start(A_SN, 0, 0, -1)


        If rv <> 0 Then
            System.Windows.Forms.MessageBox.Show("Error Start", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Treats any exception as a failed stop, and shows no message for it.
    ''' </summary>
    Private Function StopAcquisition() As Boolean
        Try
            Dim rv As Integer
            rv = ICubeApi.ICubeSDK_Stop(A_SN)
            If rv <> 0 Then
                System.Windows.Forms.MessageBox.Show("Error Stop", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            Return True

        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Stores the mode as well, so a later SendSWTrigger knows software triggering is active.
    ''' </summary>
    Public Function SetSoftTriggerMode() As Boolean
        Dim rv As Integer
        Try

            trigger_mode = 0 'Software trigger
            rv = ICubeApi.ICubeSDK_SetTrigger(A_SN, trigger_mode)

            If rv <> 0 Then
                System.Windows.Forms.MessageBox.Show("Error SetTrigger", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            Return True
        Catch
            Return False
        End Try
    End Function

    Public Function SetHardTriggerMode() As Boolean
        Dim rv As Integer
        Try
            ' After this, SendSWTrigger refuses to fire until SetSoftTriggerMode is called again.
            trigger_mode = 2 'Hardware trigger
            rv = ICubeApi.ICubeSDK_SetTrigger(A_SN, trigger_mode)

            If rv <> 0 Then
                System.Windows.Forms.MessageBox.Show("Error SetTrigger", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fires one software trigger by passing 1 to SetTrigger; trigger_mode stays unchanged, so the
    ''' stored mode remains 0.
    ''' </summary>
    Public Function SendSWTrigger() As Boolean
        Try

            If trigger_mode = 2 Then
                System.Windows.Forms.MessageBox.Show("Wrong Trigger mode!", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            Dim rv As Integer = ICubeApi.ICubeSDK_SetTrigger(A_SN, 1)


            If rv <> 0 Then
                ' A failure is shown on the main form's status label in red instead of in a
                ' message box.
                My.Forms.FrmMain.SetLblStatus("Error SetTrigger", System.Drawing.Color.Red)
                Return False
            End If
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Always returns True without calling the camera.
    ''' </summary>
    Public Function SetOutput(ByVal output_on As Boolean) As Boolean
        Return True

    End Function


    ''' <summary>
    ''' Stops streaming only; a non-zero result or an exception is reported, and nothing is
    ''' returned.
    ''' </summary>
    Public Sub Terminate()

        Try
            Dim rv As Integer
            '--- Stop
            rv = ICubeApi.ICubeSDK_Stop(A_SN)
            If rv <> 0 Then
                System.Windows.Forms.MessageBox.Show("Error Stop", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Accepts "current", "min" or "max"; reading "min" or "max" also caches that limit for
    ''' SetExposure. Any other string matches no branch and returns 0, and SDK errors return -1.
    ''' </summary>
    Public Function GetExposure(ByVal min_max_step_current As String) As Double
        Try
            If min_max_step_current = "current" Then
                '--- current
                Dim exptime As Single
                If ICubeApi.ICubeSDK_GetExposure(A_SN, exptime) <> 0 Then
                    System.Windows.Forms.MessageBox.Show("Error GetExposure", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return (-1)
                End If
                Return (exptime)


            ElseIf min_max_step_current = "min" Or min_max_step_current = "max" Then
                'Get range
                Dim ppf As New ICubeApi.PARAM_PROPERTY_f

                If ICubeApi.ICubeSDK_GetExposureRange(A_SN, ppf) <> 0 Then
                    System.Windows.Forms.MessageBox.Show("Error ICubeSDK_GetExposureRange", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return (-1)
                End If

                If min_max_step_current = "min" Then
                    exp_min = ppf.nMin
                    Return exp_min
                ElseIf min_max_step_current = "max" Then
                    exp_max = ppf.nMax
                    Return exp_max
                End If
            End If
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
            Return (-1)
        End Try
    End Function

    ''' <summary>
    ''' Behaves like GetExposure, but reads the gain camera parameter as an Integer, and the
    ''' "min"/"max" reads fill the gain limits used by SetGain.
    ''' </summary>
    Public Function GetGain(ByVal min_max_step_current As String) As Double
        Try
            If min_max_step_current = "current" Then
                '--- current
                Dim gain As Integer
                If ICubeApi.ICubeSDK_GetCamParameter(A_SN, ICubeApi.NewCamParameter.CAM_PARAM_GAIN, gain) <> 0 Then
                    System.Windows.Forms.MessageBox.Show("Error GetGain", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return (-1)
                End If
                Return (gain)


            ElseIf min_max_step_current = "min" Or min_max_step_current = "max" Then
                'Get range
                Dim ppf As New ICubeApi.PARAM_PROPERTY

                If ICubeApi.ICubeSDK_GetCamParameterRange(A_SN, ICubeApi.NewCamParameter.CAM_PARAM_GAIN, ppf) <> 0 Then
                    System.Windows.Forms.MessageBox.Show("Error ICubeSDK_GetGainRange", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return (-1)
                End If

                If min_max_step_current = "min" Then
                    gain_min = ppf.nMin
                    Return gain_min
                ElseIf min_max_step_current = "max" Then
                    gain_max = ppf.nMax
                    Return gain_max
                End If
            End If
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
            Return (-1)
        End Try
    End Function

    ''' <summary>
    ''' -99999 and values outside the cached exposure limits return -1 without calling the SDK. For
    ''' example, with cached limits 0.1 and 100, a value of 50 is sent and 150 is rejected.
    ''' </summary>
    Public Function SetExposure(ByVal exptime As Single) As Integer
        If exptime = -99999 Then Return -1


        If exptime >= exp_min AndAlso exptime <= exp_max Then

            If ICubeApi.ICubeSDK_SetExposure(A_SN, exptime) <> 0 Then
                System.Windows.Forms.MessageBox.Show("Error SetExposure", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return (-1)
            End If

            Return (0)

        Else
            Return (-1)
        End If

    End Function


    ''' <summary>
    ''' Checks the value against the cached gain limits before rounding it. CInt uses banker's
    ''' rounding, so 2.5 is sent as 2 and 3.5 as 4.
    ''' </summary>
    Public Function SetGain(ByVal gain As Single) As Integer
        If gain = -99999 Then Return -1


        If gain >= gain_min AndAlso gain <= gain_max Then

            If ICubeApi.ICubeSDK_SetCamParameter(A_SN, ICubeApi.NewCamParameter.CAM_PARAM_GAIN, CInt(gain)) <> 0 Then
                System.Windows.Forms.MessageBox.Show("Error SetGain", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return (-1)
            End If

            Return (0)

        Else
            Return (-1)
        End If

    End Function


    ''' <summary>
    ''' Handles only event type 0, copying lBufferSize bytes from the native buffer before notifying
    ''' the caller. Other event types just return 1.
    ''' </summary>
    Public Function MyCallbackFuncEx(ByVal event_type As Integer, ByVal pBuf As IntPtr, ByVal lBufferSize As Integer, ByVal pCBContext As Integer) As Integer
        If event_type = 0 Then
            If liveimgbuff.Length <> lBufferSize Then
                ' The array is reallocated only when the frame size changes, so same-sized frames
                ' reuse one array.
                ReDim Preserve liveimgbuff(lBufferSize - 1)
            End If
            Runtime.InteropServices.Marshal.Copy(pBuf, liveimgbuff, 0, lBufferSize)
            m_ICube_CallbackDelegate()
        End If

        Return 1

    End Function

End Class
