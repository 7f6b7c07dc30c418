' Drives a single camera through the BGAPI library: InitializeCamera opens every system, checks
' every camera, opens the one whose running 1-based position equals the requested id, attaches one
' image buffer and starts acquisition without a trigger. After start, a background thread polls
' frames and hands each to the main form on the UI thread, while CaptureFrame takes one frame on
' demand. The camera, systems, buffer and the acquisition and trigger flags are module fields
' shared by both threads, so InitializeCamera must succeed before SetTriggerMode, CaptureFrame or
' ReleaseCamera, which all use cam_AP directly. Every BGAPI call signals success with 1, and any
' other value is treated as an error code.
Partial Module CameraController
    ''' <summary>
    ''' Passed to the Boolean parameter of SetTriggerMode, so 0 becomes False and acquisition starts
    ''' in free-run.
    ''' </summary>
    Private Const Triggermode As Integer = 0

    Private WithEvents picboxSenderAP0 As PictureBox
    ''' <summary>
    ''' Running 1-based position of the wanted camera, counted over the cameras of all systems in
    ''' order; init_camera reads it to pick which camera to open.
    ''' </summary>
    Private m_camera_id_AP0 As Integer
    Private m_system_AP0() As BGAPI.System

    ''' <summary>
    ''' Set by init_systems and kept for release_systems; it sizes the system array and bounds every
    ''' loop over systems.
    ''' </summary>
    Private m_system_count_AP1 As Integer = 0
    ''' <summary>
    ''' The one image buffer given to the camera; CaptureFrame fetches and requeues it, and
    ''' ReleaseCamera frees it.
    ''' </summary>
    Private image_AP1 As New BGAPI.Image

    Private Sub picboxSenderAP0_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picboxSenderAP0.Paint

    End Sub


    ''' <summary>
    ''' Last BGAPI status written by InitializeCamera, SetTriggerMode and ReleaseCamera, and
    ''' returned by the first and last; 1 means success.
    ''' </summary>
    Private error_AP As Integer = 0
    Private cam_AP As BGAPI.Camera = Nothing
    ''' <summary>
    ''' Read by the poll thread on every pass; it is set only after setStart succeeds and cleared
    ''' only after a full release.
    ''' </summary>
    Private acquisition_AP As Boolean = False
    ''' <summary>
    ''' True while the camera waits for its trigger; FrmMain.callback then takes each frame.
    ''' </summary>
    Private trigger_AP As Boolean = False


    Friend ReadOnly Property GetCameraId() As Integer
        Get
            Return m_camera_id_AP0
        End Get
    End Property

    Friend Sub AttachPreview(ByRef previewBox As PictureBox)
        picboxSenderAP0 = previewBox
    End Sub

    Friend Function InitializeCamera(ByVal camera_id_AP As Integer) As Integer

        Try

            m_camera_id_AP0 = camera_id_AP
            ' Each step runs only when the one before returned 1, so the nesting fixes the order:
            ' systems, camera, polling mode, buffer, pixel format, poll thread, trigger mode,
            ' start.
            error_AP = init_systems(m_system_count_AP1, m_system_AP0)
            If error_AP = 1 Then
                ' The literal 0 goes to a ByRef parameter, so the system index init_camera picks
                ' is not kept.
                error_AP = init_camera(m_system_count_AP1, m_system_AP0, 0, cam_AP)
                If error_AP = 1 Then
                    error_AP = cam_AP.setImagePolling(True)
                    If error_AP = 1 Then
                        error_AP = BGAPI.EntryPoint.createImage(image_AP1)
                        If error_AP = 1 Then
                            error_AP = cam_AP.setImage(image_AP1)
                            If error_AP = 1 Then
                                error_AP = cam_AP.setPixelFormat(35127317)

                                If 1 = error_AP Then
                                    ' The poll thread starts before setStart but only sleeps until
                                    ' acquisition_AP becomes True.
                                    setup_graphic_stuff_i()
                                    SetTriggerMode(Triggermode)
                                    error_AP = cam_AP.setStart(True)
                                    If error_AP = 1 Then
                                        acquisition_AP = True
                                    Else
                                        MsgBox("setStart returned with errorcode " + error_AP.ToString)

                                    End If
                                Else
                                    MsgBox("setPixelFormat returned with errorcode " + error_AP.ToString)
                                End If
                            Else
                                MsgBox("Error {0} while setImage. " + error_AP.ToString)
                            End If
                            ' Frees the buffer when setImage, setPixelFormat or setStart failed,
                            ' before the systems are released below.
                            If error_AP <> 1 Then
                                BGAPI.EntryPoint.releaseImage(image_AP1)
                            End If
                        Else
                            MsgBox("Error {0} while createImage. " + error_AP.ToString)
                        End If
                    Else
                        MsgBox("Error {0} while setImagePolling. " + error_AP.ToString)
                    End If
                Else
                    MsgBox("init_camera Errorcode: " + error_AP.ToString)
                End If
                ' Any failure after init_systems succeeded releases all systems, so a later call
                ' starts again from countSystems.
                If error_AP <> 1 Then
                    release_systems(m_system_count_AP1, m_system_AP0)
                End If
            Else
                MsgBox("init_systems Errorcode: " + error_AP.ToString)
            End If

            ' 1 only when acquisition started; after an exception, the status reached so far is
            ' returned.
            Return error_AP

        Catch ex As Exception
            MsgBox("Failed to initialize a camera.  Camera ID = " & camera_id_AP & vbNewLine & ex.Message)
            Return error_AP
        End Try


    End Function


    ''' <summary>
    ''' Frames come by image polling: a background thread takes each one with getImage and hands it
    ''' to FrmMain.InvokeBaumerImage, which shows or inspects it on the UI thread and queues the
    ''' image again. The main form is taken here, on the UI thread, since My.Forms is per thread.
    ''' </summary>
    Private Sub setup_graphic_stuff_i()
        Dim main_AP As FrmMain = My.Forms.FrmMain
        Dim thread_AP As New Threading.Thread(Sub() poll_images_AP(main_AP))
        thread_AP.IsBackground = True
        thread_AP.Start()
    End Sub

    ''' <summary>
    ''' Runs until the main form is disposed; each pass waits up to 1000 ms in getImage, or sleeps
    ''' 100 ms when acquisition is off, trigger mode is on or no frame came in time.
    ''' </summary>
    Private Sub poll_images_AP(ByVal main_AP As FrmMain)
        Dim pimage_AP As BGAPI.Image = Nothing
        Do
            ' In trigger mode the frames are left to CaptureFrame.
            If acquisition_AP AndAlso Not trigger_AP AndAlso cam_AP.getImage(pimage_AP, 1000) = 1 Then
                Try
                    ' Invoke blocks until the UI thread has run the delivery, so the next getImage
                    ' cannot overwrite pimage_AP before it is handed on.
                    main_AP.Invoke(New MethodInvoker(Sub() deliver_image_AP(main_AP, pimage_AP)))
                Catch
                    ' Polling ends with the main form; any other failure costs only this frame.
                    If main_AP.IsDisposed Then Exit Do
                End Try
            Else
                Threading.Thread.Sleep(100)
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Runs on the UI thread, after whatever ran there meanwhile: a frame taken before acquisition
    ''' stopped or the trigger was set is only queued again.
    ''' </summary>
    Private Sub deliver_image_AP(ByVal main_AP As FrmMain, ByVal pimage_AP As BGAPI.Image)
        If acquisition_AP AndAlso Not trigger_AP Then
            main_AP.InvokeBaumerImage(cam_AP, pimage_AP)
        Else
            ' Requeueing keeps the buffer in use by the camera even though this frame is dropped.
            cam_AP.setImage(pimage_AP)
        End If
    End Sub

    '---- Public functions that do basic cam functions ------
    Friend Function SetTriggerMode(ByVal mode_AP As Boolean) As Integer
        ' The flag is set before the camera is told, so the poll loop stops or resumes even when
        ' setTrigger fails; failures are only reported.
        trigger_AP = mode_AP
        If mode_AP Then

            error_AP = cam_AP.setTrigger(True)
            If error_AP <> 1 Then
                MsgBox("BGAPI::Camera::setTrigger Error: " + error_AP.ToString)
            End If

            Dim ptrigger_AP As New BGAPI.BGAPI_FeatureState
            error_AP = cam_AP.getTrigger(ptrigger_AP)
            If error_AP <> 1 Then
                MsgBox("BGAPI::Camera::getTrigger Error: " + error_AP.ToString)
            End If

        Else

            error_AP = cam_AP.setTrigger(False)
            If error_AP <> 1 Then
                MsgBox("BGAPI::Camera::setTrigger Error: " + error_AP.ToString)
            End If

            Dim ptrigger_AP1 As New BGAPI.BGAPI_FeatureState
            error_AP = cam_AP.getTrigger(ptrigger_AP1)
            If error_AP <> 1 Then
                MsgBox("BGAPI::Camera::getTrigger Error: " + error_AP.ToString)
            End If
        End If
    End Function

    ''' <summary>
    ''' If getImage or setImage fails, this returns IntPtr.Zero instead of an image pointer.
    ''' </summary>
    Friend Function CaptureFrame() As IntPtr
        Dim result_AP As Integer = 0

        ' Waits up to 1000 ms for a frame in the shared buffer.
        Dim get_result_AP As Integer = cam_AP.getImage(image_AP1, 1000)

        'Setting the image again is necessary to grab the next image 
        'Otherwise the system repeats sending the same image, but each getImage resets the timeout, too
        result_AP = cam_AP.setImage(image_AP1)
        ' setImage has already run whatever getImage returned, so the buffer is requeued even
        ' after a timeout.
        If result_AP <> 1 OrElse get_result_AP <> 1 Then
            Return Nothing
        End If

        Dim pimage_AP As New IntPtr
        ' Reads the pointer to the frame data out of the buffer.
        image_AP1.get(pimage_AP)
        Return pimage_AP
    End Function


    Friend Function ReleaseCamera() As Integer


        Try
            ' Stops at the first failure in the order acquisition, systems, buffer; acquisition_AP
            ' is cleared only when all three succeed, so the poll thread goes idle only after a
            ' full release.
            error_AP = cam_AP.setStart(False)

            If error_AP <> 1 Then
                MsgBox("setStart Errorcode:  " + error_AP.ToString)
            Else
                error_AP = release_systems(m_system_count_AP1, m_system_AP0)
                If error_AP <> 1 Then
                    MsgBox("release_systems Errorcode:  " + error_AP.ToString)
                Else
                    error_AP = BGAPI.EntryPoint.releaseImage(image_AP1)
                    If error_AP <> 1 Then
                        MsgBox("releaseImage Errorcode: " + error_AP.ToString)
                    Else
                        acquisition_AP = False

                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox("Failed to release a camera." + vbNewLine + ex.Message)

        End Try
        Return error_AP

    End Function

    Private Function init_systems(ByRef system_count_AP As Integer, ByRef system_AP() As BGAPI.System) As Integer
        Dim error_AP As Integer = 0
        Dim system_number_AP As Integer = 0

        ' With zero systems the array below is empty, the loop is skipped and countSystems' status
        ' 1 is returned; init_camera then finds no camera.
        error_AP = BGAPI.EntryPoint.countSystems(system_count_AP)
        If error_AP <> 1 Then
            MsgBox("BGAPI.EntryPoint.countSystems Errorcode:  " + error_AP.ToString() + "system_count " + system_count_AP.ToString())
            Return error_AP
        Else

            ' An upper bound of count - 1 gives exactly one slot per system.
            ReDim system_AP(system_count_AP - 1)
            For system_number_AP = 0 To system_count_AP - 1
                error_AP = BGAPI.EntryPoint.createSystem(system_number_AP, system_AP(system_number_AP))
                If (error_AP <> 1) Then

                    MsgBox("BGAPI.EntryPoint.createSystem Errorcode:" + error_AP.ToString + " Systemnumber " + system_number_AP.ToString())
                    Return error_AP
                End If
                ' Each system is created and then opened before the next one is touched.
                error_AP = system_AP(system_number_AP).open()
                If (error_AP <> 1) Then
                    MsgBox("open Systemnumber " + system_number_AP.ToString + "Errorcode: " & error_AP)
                    Return error_AP
                End If
            Next
            Return error_AP
        End If

    End Function

    ''' <summary>
    ''' Makes two passes: the first creates each camera, reads its device information and releases
    ''' it again, so one unreachable camera fails the whole call; the second opens only the camera
    ''' whose running count equals m_camera_id_AP0.
    ''' </summary>
    Private Function init_camera(ByVal system_count_AP As Integer, ByRef system_AP() As BGAPI.System, ByRef camera_counter_AP As Integer, ByRef camera_AP As BGAPI.Camera) As Integer

        Dim error_AP As Integer = 0
        Dim system_number_AP As Integer = 0
        Dim camera_number_AP As Integer = 0

        ' One camera count per system, indexed like system_AP.
        Dim camera_count_AP(system_count_AP - 1) As Integer
        Dim next_cam_AP As Integer = 0


        Dim pdevice_state_AP As New BGAPI.BGAPI_FeatureState
        Dim pdevice_info_AP As New BGAPI.BGAPIX_CameraInfo


        For system_number_AP = 0 To system_count_AP - 1
            error_AP = system_AP(system_number_AP).countCameras(camera_count_AP(system_number_AP))
            If (error_AP <> 1) Then
                MsgBox("countCameras Systemnumber " + system_number_AP.ToString() + "Errorcode: " & error_AP)
                ' Returns 0 rather than the error code; to the caller any value other than 1 is
                ' failure.
                Return 0
            End If

            For camera_number_AP = 0 To camera_count_AP(system_number_AP) - 1

                next_cam_AP = next_cam_AP + 1
                error_AP = system_AP(system_number_AP).createCamera(camera_number_AP, camera_AP)
                If (error_AP <> 1) Then
                    MsgBox("\n")
                    MsgBox("createCamera Systemnumber " + system_number_AP.ToString() + "Errorcode: " & error_AP)
                    Return error_AP
                End If
                error_AP = camera_AP.getDeviceInformation(pdevice_state_AP, pdevice_info_AP)
                If error_AP <> 1 Then
                    MsgBox("\n")

                    MsgBox("getDeviceInformation Errorcode: " + error_AP.ToString)
                    system_AP(system_number_AP).releaseCamera(camera_AP)
                    Return 0
                End If

                system_AP(system_number_AP).releaseCamera(camera_AP)
            Next
        Next

        ' The count restarts so the second pass numbers cameras exactly as the first did.
        next_cam_AP = 0
        error_AP = 0
        For system_number_AP = 0 To system_count_AP - 1
            For camera_number_AP = 0 To camera_count_AP(system_number_AP) - 1
                ' With two systems holding 2 and 3 cameras, ids run 1 to 5, and id 4 is reached at
                ' system 1, camera index 1.
                next_cam_AP = next_cam_AP + 1
                ' The id is read from the module field m_camera_id_AP0, so InitializeCamera has
                ' to set that field before this runs.
                If next_cam_AP = m_camera_id_AP0 Then
                    camera_counter_AP = system_number_AP
                    error_AP = system_AP(camera_counter_AP).createCamera(camera_number_AP, camera_AP)
                    If (error_AP <> 1) Then
                        MsgBox("\n")

                        MsgBox("createCamera Systemnumber " + system_number_AP.ToString() + "Errorcode: " & error_AP)
                        Return error_AP
                    End If

                    error_AP = camera_AP.open()
                    If (error_AP <> 1) Then
                        MsgBox("\n")

                        MsgBox("open Systemnumber " + system_number_AP.ToString() + "Errorcode: " & error_AP)
                        Return error_AP
                    End If
                    ' Leaves only the inner loop; the outer loop goes on, but next_cam_AP is
                    ' already past the id, so nothing else matches.
                    Exit For
                End If
            Next

        Next

        ' Stays 0 when no camera matched, for example an id of 0 or above the total, which
        ' InitializeCamera treats as failure.
        Return error_AP
    End Function

    Private Function release_systems(ByVal system_count_AP As Integer, ByRef system_AP() As BGAPI.System) As Integer
        Dim error_AP As Integer = 0
        Dim system_number_AP As Integer = 0

        ' Goes on after a failed release and clears every slot, but returns only the last system's
        ' status, so an earlier failure does not change the result.
        For system_number_AP = 0 To system_count_AP - 1
            error_AP = system_AP(system_number_AP).release()
            If (error_AP <> 1) Then
                MsgBox("release " + system_number_AP.ToString() + "Errorcode: " & error_AP)
            End If
            system_AP(system_number_AP) = Nothing
        Next
        Return error_AP
    End Function
End Module
