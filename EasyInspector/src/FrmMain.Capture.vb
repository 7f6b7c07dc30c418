' Camera set-up and single-frame capture for the inspection form. SelectDevice stops any running
' graph, picks a capture device and the enumerated format whose pixel count is closest to the
' configured resolution, and builds and runs a DirectShow graph through AddFiltersToFilterGraph.
' That method stores the GraphBuilder and SampleGrabber fields that StopGraph and CaptureImage
' later read. CaptureImage gets a frame from whichever camera back end is active and turns it into
' a 24-bit bitmap. It then rotates the bitmap, repairs listed defect pixels, hands the bytes to
' RunInspection and shows the result. SetOutputs drives the busy/OK/NG lines on several I/O
' devices, and FindEdgePosition scans one line of pixels for a rising brightness edge.
Option Strict Off
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Variable declarations"

    ''' <summary>
    ''' The three bytes sampled from the previous averaged DirectShow frame. They persist across
    ''' CaptureImage calls so that a grab returning the same buffered frame can be detected and
    ''' grabbed again.
    ''' </summary>
    Private LastSampleB As Byte
    Private LastSampleG As Byte
    Private LastSampleR As Byte
    Private MaskSaveFolder As String
    ''' <summary>
    ''' Start folders of the master, mask, open, new and save dialogs (taken from txtWakuFolder)
    ''' and of the table CSV dialog (AppRootDir until set); each becomes the folder chosen.
    ''' </summary>
    Private MasterLoadFolder, MaskLoadFolder, MasterOpenFolder, NewMasterFolder, MasterSaveFolder, TableCsvFolder As String
    ''' <summary>
    ''' USB-IO port 2 input of this tick and of the last idle tick, so that tmr_IOChk sees a
    ''' falling edge.
    ''' </summary>
    Private Port2Inputs, LastIdlePort2Inputs As Byte
#End Region

#Region "Directshow"
    ''' <summary>
    ''' Returns False only when the graph was built and started; it returns True on an empty format
    ''' list, on a resolution mismatch that stops set-up, or on any exception. A negative camid
    ''' shows the device dialog. Otherwise the index is applied only when it exists in the device
    ''' combo box.
    ''' </summary>
    Public Function SelectDevice(ByVal camid As Integer) As Boolean

        Dim frminfo As DirectShowUtility.FORMATINFORMATION
        Dim formatlist As Collection
        Dim formatcounter As Integer
        ' tempdist holds the pixel count of the best format found so far, tempdelta its distance
        ' from desired_pixels, and idxbase its position in the full enumerated list.
        Dim tempdist As Integer = 0
        Dim tempdelta As Integer = 0
        Dim idxbase As Integer = 0
        Dim validpin As Boolean = False

        Try
            StopGraph()

            '  Open the camera capture device
            If camid < 0 Then
                CaptureDeviceDialog.Start()
                CaptureDeviceDialog.ShowDialog()
            Else

                CaptureDeviceDialog.Start()
                If CaptureDeviceDialog.Cmb_Device.Items.Count > camid Then
                    CaptureDeviceDialog.Cmb_Device.SelectedIndex = camid
                End If

            End If

            '  Enumrate all supported video format by capture device
            formatlist = DirectShowUtility.EnumFormat(CaptureDeviceDialog.Pin)
            ' An empty list returns without building a graph; StopGraph has already run, so no
            ' graph is left running.
            If formatlist.Count <= 0 Then
                Return True
            Else

                Dim desired_pixels As Integer = 0
                Dim delta_pixels As Integer = 0
                Dim best_format_idx As Integer
                ' The target pixel count comes from the preset tables at camresolution_idx, or
                ' from the typed width and height. If those do not convert to integers, it falls
                ' back to 640 * 480 = 307200.
                If Not InspectionEngine.CommonParams.chkresolarb Then

                    desired_pixels = ResolutionWidths(InspectionEngine.CommonParams.camresolution_idx) * ResolutionHeights(InspectionEngine.CommonParams.camresolution_idx)
                Else
                    Try
                        desired_pixels = CInt(InspectionEngine.CommonParams.txtresolw) * CInt(InspectionEngine.CommonParams.txtresolh)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                        desired_pixels = 640 * 480
                    End Try
                End If


' Retry target: when the requested subtype is absent, cbocamfmt is reset to 0 and the jump returns
' here. The search then takes the "any supported subtype" branch, so the loop runs at most one
' extra time.
lb01retry:
                formatcounter = 0
                ' Values 1 to 5 restrict the search to one media subtype; 0 accepts any subtype
                ' DirectShowUtility reports as supported.
                If InspectionEngine.CommonParams.cbocamfmt > 0 Then
                    Dim validmedia As Boolean = False
                    Dim strtofind As String = ""

                    Select Case InspectionEngine.CommonParams.cbocamfmt

                        Case 1
                            strtofind = DirectShowDefine.GUIDString.MediaType.MEDIASUBTYPE_RGB24
                        Case 2
                            strtofind = DirectShowDefine.GUIDString.MediaType.MEDIASUBTYPE_RGB32
                        Case 3
                            strtofind = DirectShowDefine.GUIDString.MediaType.MEDIASUBTYPE_YUY2
                        Case 4
                            strtofind = DirectShowDefine.GUIDString.MediaType.MEDIASUBTYPE_UYVY
                        Case 5
                            strtofind = DirectShowDefine.GUIDString.MediaType.MEDIASUBTYPE_BAYER_GB8
                    End Select

                    ' formatcounter advances for every entry, matching or not, so idxbase stays an
                    ' index into the whole list, which is what GetFormat expects later.
                    For Each frminfo In formatlist
                        If DirectShowUtility.CompGUIDString(frminfo.SubType.ToString, strtofind) Then
                            Dim tempdistnow As Integer = Math.Abs(frminfo.Size.Width * frminfo.Size.Height)
                            If Not validmedia Then
                                validmedia = True
                                idxbase = formatcounter
                                tempdist = tempdistnow
                                tempdelta = Math.Abs(tempdistnow - desired_pixels)
                            Else
                                ' Because >= is used, the last of several equally close formats
                                ' wins. For example, with a target of 307200, formats of 320x240
                                ' (delta 230400), 640x480 (delta 0) and 800x600 (delta 172800)
                                ' give idxbase = 1.
                                If tempdelta >= Math.Abs(tempdistnow - desired_pixels) Then
                                    idxbase = formatcounter
                                    tempdist = tempdistnow
                                    tempdelta = Math.Abs(tempdistnow - desired_pixels)
                                End If

                            End If


                        End If
                        formatcounter += 1

                    Next

                    If Not validmedia Then
                        MessageBox.Show("Selected media subtype[" + My.Forms.FrmSettings.cboCamFormat.Text + "] is not found on this camera.", "Media Subtype Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        InspectionEngine.CommonParams.cbocamfmt = 0
                        My.Forms.FrmSettings.cboCamFormat.SelectedIndex = 0
                        GoTo lb01retry
                    End If
                Else
                    validpin = False
                    For Each frminfo In formatlist
                        If DirectShowUtility.SupportedSubType(frminfo.SubType) Then
                            Dim tempdistnow As Integer = Math.Abs(frminfo.Size.Width * frminfo.Size.Height)
                            If Not validpin Then
                                validpin = True
                                idxbase = formatcounter
                                tempdist = tempdistnow
                                tempdelta = Math.Abs(tempdistnow - desired_pixels)
                            Else
                                If tempdelta >= Math.Abs(tempdistnow - desired_pixels) Then
                                    idxbase = formatcounter
                                    tempdist = tempdistnow
                                    tempdelta = Math.Abs(tempdistnow - desired_pixels)
                                End If

                            End If

                        End If
                        formatcounter += 1
                    Next

                    ' Only a warning is shown here; idxbase and tempdist keep their initial value
                    ' of 0 for the steps below.
                    If Not validpin Then
                        MessageBox.Show("Supported media subtype is not found on this camera.", "Media Subtype Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If

                ' Maps the chosen format's pixel count back to the nearest preset. The strict >
                ' keeps the earliest preset on ties. Presets 640x480 and 1280x960 against a
                ' 1280x1024 format (1310720) give deltas 1003520 and 81920, so best_format_idx =
                ' 1.
                If Not InspectionEngine.CommonParams.chkresolarb Then

                    For i As Integer = 0 To UBound(ResolutionWidths)
                        desired_pixels = ResolutionWidths(i) * ResolutionHeights(i)
                        If i = 0 Then
                            best_format_idx = 0
                            delta_pixels = Math.Abs(tempdist - desired_pixels)
                        Else
                            If delta_pixels > Math.Abs(tempdist - desired_pixels) Then
                                best_format_idx = i
                                delta_pixels = Math.Abs(tempdist - desired_pixels)
                            End If
                        End If
                    Next i
                    ' If the camera's best match differs from the configured preset, the user is
                    ' told. When the combo box has that entry, the setting, the combo box and the
                    ' "RS," command are updated and set-up continues; otherwise set-up stops with
                    ' True.
                    If InspectionEngine.CommonParams.camresolution_idx <> best_format_idx Then
                        If My.Forms.FrmSettings.cboCamResol.Items.Count > best_format_idx Then
                            MsgBox(Lang.LoadedSentences.VI015 + Strings.Left(My.Forms.FrmSettings.cboCamResol.Text, 4) + Lang.LoadedSentences.VI016 + vbCrLf + Lang.LoadedSentences.VI017, MsgBoxStyle.Information)
                            InspectionEngine.CommonParams.camresolution_idx = best_format_idx
                            My.Forms.FrmSettings.cboCamResol.SelectedIndex = best_format_idx
                            ExecuteCommand("RS," + best_format_idx.ToString())
                        Else
                            MsgBox(Lang.LoadedSentences.VI015 + Strings.Left(My.Forms.FrmSettings.cboCamResol.Text, 4) + Lang.LoadedSentences.VI016, MsgBoxStyle.Information)
                            Return True
                        End If
                    End If

                Else
                    ' With an arbitrary resolution, only an exact pixel-count match is accepted;
                    ' any difference reports the requested size and stops without building a
                    ' graph.
                    If tempdelta <> 0 Then
                        MsgBox(Lang.LoadedSentences.VI015 + InspectionEngine.CommonParams.txtresolw + " x " + InspectionEngine.CommonParams.txtresolh + Lang.LoadedSentences.VI016, MsgBoxStyle.Information)
                        Return True

                    End If

                End If

                ' Get first available format
                Dim sourceformat As DirectShowDefine.AMMediaType = Nothing
                ' Fetches the media type of the same list entry chosen above, so the pin is set to
                ' that size and subtype.
                sourceformat = DirectShowUtility.GetFormat(CaptureDeviceDialog.Pin, idxbase)

                ' Configuration filter to desired format
                DirectShowUtility.SetFormat(CaptureDeviceDialog.Pin, sourceformat)

                ' This call also assigns the GraphBuilder and SampleGrabber fields, so the
                ' IMediaControl cast below acts on the new graph.
                AddFiltersToFilterGraph(CaptureDeviceDialog.Graph, CaptureDeviceDialog.Pin)

                Dim tmpMediaControl As DirectShowDefine.IMediaControl
                tmpMediaControl = GraphBuilder
                tmpMediaControl.Run()
                tmpMediaControl = Nothing

                ' Get captured image size
                InspectionEngine.ImageSize = DirectShowUtility.GetVideoSize(GraphBuilder)

                Return False

            End If

        Catch exp As Exception

            ' Any failure during set-up is shown and reported as True, the same as the other
            ' unsuccessful exits.
            MsgBox("Device selection: " + exp.Message)
            Return True

        End Try

    End Function

    ''' <summary>
    ''' Does nothing when no graph exists. Otherwise the graph is stopped before its DirectShow
    ''' objects are released, so no frames are delivered during release.
    ''' </summary>
    Private Sub StopGraph()
        '  Stop PG
        If GraphBuilder Is Nothing Then
            Return
        End If
        Dim tmpMediaControl As DirectShowDefine.IMediaControl = GraphBuilder
        tmpMediaControl.[Stop]()
        tmpMediaControl = Nothing

        '  Release all resource(DirectShow Object)
        DirectShowUtility.ReleaseInstance(GraphBuilder)
    End Sub

    ''' <summary>
    ''' Uses Pic_DShow as the video window with aspect-preserving scaling. It is called after the
    ''' stream is rendered, when the graph holds a renderer.
    ''' </summary>
    Private Sub AttachVideoRenderer()
        '  Set video renderer filter. If you want to show image, need set renderer filter.
        If GraphBuilder Is Nothing Then
            Return
        End If

        DirectShowUtility.SetVideoRenderer(GraphBuilder, Pic_DShow, DirectShowUtility.RendererScale.KeepAspect)

    End Sub

    ''' <summary>
    ''' Renders the capture pin through a sample grabber into the video window. The grabber takes
    ''' any video subtype, so it connects in the format SetFormat put on the pin and keeps the last
    ''' frame for GetCurrentBuffer; GetConnectedMediaType reports that format.
    ''' </summary>
    Private Sub AddFiltersToFilterGraph(ByVal graph As DirectShowDefine.IGraphBuilder, ByVal pin As DirectShowDefine.IPin)
        Dim hr As Integer
        Dim grabberFilter As DirectShowDefine.IBaseFilter
        Dim builder As DirectShowDefine.ICaptureGraphBuilder2
        Dim mt As New DirectShowDefine.AMMediaType

        ' The graph is kept in the form field that StopGraph, AttachVideoRenderer and CaptureImage
        ' all use.
        GraphBuilder = graph
        SampleGrabber = DirectCast(New DirectShowDefine.SampleGrabber, DirectShowDefine.ISampleGrabber)
        grabberFilter = DirectCast(SampleGrabber, DirectShowDefine.IBaseFilter)

        mt.majorType = New Guid(DirectShowDefine.GUIDString.MediaType.MEDIATYPE_Video)
        SampleGrabber.SetMediaType(mt)
        ' Buffering samples is what lets GetCurrentBuffer return the latest frame; one-shot off
        ' keeps the graph streaming after the first sample.
        SampleGrabber.SetBufferSamples(True)
        SampleGrabber.SetOneShot(False)

        hr = GraphBuilder.AddFilter(grabberFilter, "Sample Grabber")
        If hr < 0 Then Throw New DirectShowUtility.DirectShowException(hr, "Sample grabber not added to the graph.")

        builder = DirectCast(New DirectShowDefine.CaptureGraphBuilder2, DirectShowDefine.ICaptureGraphBuilder2)
        builder.SetFiltergraph(GraphBuilder)
        ' Null category and media type let the builder connect the given pin through the grabber
        ' to a default renderer. A negative HRESULT means failure.
        hr = builder.RenderStream(IntPtr.Zero, IntPtr.Zero, pin, grabberFilter, Nothing)
        If hr < 0 Then Throw New DirectShowUtility.DirectShowException(hr, "Capture pin not rendered.")

        AttachVideoRenderer()
    End Sub

    ''' <summary>
    ''' Returns the value from RunInspection, or -1 when the DirectShow graph or grabber is missing.
    ''' mode is passed through to RunInspection, and bm is read only on the Baumer path, as a pixel
    ''' pointer. The Finally block re-enables Btn_Snap on every exit, including early returns and
    ''' exceptions.
    ''' </summary>
    Friend Function CaptureImage(ByVal mode As Integer, Optional ByVal bm As Object = 0) As Integer

        Dim bmp As Bitmap
        Dim start As Date
        Dim Value1 As Integer
        Dim pBmp As IntPtr

        Btn_Snap.Enabled = False 'ダブルクリック対策
        Try
        start = Now
        SetLblStatus("", Color.Black)
        ' nudDelay is in seconds and blocks the UI thread before acquisition.
        If My.Forms.FrmSettings.nudDelay.Value <> 0 Then
            System.Threading.Thread.Sleep(My.Forms.FrmSettings.nudDelay.Value * 1000)
        End If

        bmp = Nothing

        ' When AlignmentState is 3, no back end is read and bmp stays Nothing for the rotation and
        ' inspection steps below.
        If InspectionEngine.AlignmentState <> 3 Then
            If IsEpix Then
                Dim w As Integer = InspectionEngine.ImageSize.Width
                Dim h As Integer = InspectionEngine.ImageSize.Height
                ' VB array bounds are upper indexes, so buf holds _bufferSize + 1 bytes.
                Dim buf(FrameGrabber._bufferSize) As Byte

                FrameGrabber.ReadBuffer(buf)
                bmp = ImageProcessor.CreateBitmapFromBytes(buf, w, h, PixelFormat.Format24bppRgb)
            ElseIf IsBaumer Then
                ' bm is taken as a pointer to 24-bit pixels with a stride of Width * 3.
                bmp = ImageProcessor.CreateBitmapFromPointer(bm, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height)

            ElseIf IsBaslerHardTrigger Or BaslerActive Then 'Basler
                Dim imgSize As Drawing.Size = BaslerCamForm.imgsz
                Dim arr As Byte()
                ' Each of the four Bayer layouts has its own demosaic routine. The second
                ' GetByteArr call supplies only the length. The returned pBmp is unmanaged and is
                ' freed after inspection.
                If BaslerCamForm.GetImageFormat() = BaslerCamForm.IMGFMT_BAYERGB8 Then
                    arr = BaslerCamForm.GetByteArr()
                    pBmp = ImageProcessor.DemosaicPatternA(arr, BaslerCamForm.GetByteArr().Length, imgSize.Width, imgSize.Height)
                ElseIf BaslerCamForm.GetImageFormat() = BaslerCamForm.IMGFMT_BAYERBG8 Then
                    arr = BaslerCamForm.GetByteArr()
                    pBmp = ImageProcessor.DemosaicPatternB(arr, BaslerCamForm.GetByteArr().Length, imgSize.Width, imgSize.Height)
                ElseIf BaslerCamForm.GetImageFormat() = BaslerCamForm.IMGFMT_BAYERRG8 Then
                    arr = BaslerCamForm.GetByteArr()
                    pBmp = ImageProcessor.DemosaicPatternC(arr, BaslerCamForm.GetByteArr().Length, imgSize.Width, imgSize.Height)
                Else
                    arr = BaslerCamForm.GetByteArr()
                    pBmp = ImageProcessor.DemosaicPatternD(arr, BaslerCamForm.GetByteArr().Length, imgSize.Width, imgSize.Height)
                End If
                bmp = ImageProcessor.CreateBitmapFromPointer(pBmp, imgSize.Width, imgSize.Height)
            ElseIf IsICubeHardTrigger Or CubeActive Then
                Dim buff() As Byte
                buff = CubeCamera.GetByteArr
                bmp = ImageProcessor.CreateBitmapFromBytes(buff, CubeCamera.imgsz.Width, CubeCamera.imgsz.Height, PixelFormat.Format24bppRgb)
            ElseIf IsTeliHardTrigger Or IsTeli Then 'Teli
                bmp = TeliCamForm.GetBitmap
            ElseIf IsNetworkCam Then
                bmp = ImageProcessor.CopyBMP24toBMP24(CurrentFrame)
            ElseIf IsDirectShow Then
                Dim rawbuf As IntPtr
                Dim ret As Integer
                Dim pulbyteCount As Integer
                Dim videoSize As Drawing.Size
                Dim Width As Integer, Height As Integer
                Dim sum_buf As Int32()
                Dim m_avg As Int32
                Dim m_sum_buf As Int32
                Dim m_sum As Integer
                Dim avr As Integer
                Dim snapCounter As Integer

                If GraphBuilder Is Nothing Then
                    MsgBox("No camera connected (grp).", MsgBoxStyle.Exclamation)
                    Return -1
                End If
                If SampleGrabber Is Nothing Then
                    MsgBox("No camera connected (smp).", MsgBoxStyle.Exclamation)
                    Return -1
                End If

                videoSize = DirectShowUtility.GetVideoSize(GraphBuilder)
                Width = videoSize.Width
                Height = videoSize.Height

                ' GetCurrentBuffer: Get the image buffer size only
                pulbyteCount = 0
                ' A call with a null pointer returns only the needed byte count in pulbyteCount,
                ' which sizes rawbuf below.
                ret = SampleGrabber.GetCurrentBuffer(pulbyteCount, IntPtr.Zero)
                If ret <> DirectShowDefine.S_OK Then
                    Throw New DirectShowUtility.DirectShowException(ret, Lang.LoadedSentences.VI125)
                End If

                '  Allocate unmanaged memory for image buffer
                rawbuf = Marshal.AllocHGlobal(pulbyteCount)

                If CInt(My.Forms.FrmSettings.nudImageAvgCount.Value) = 1 Then
                    ' GetCurrentBuffer: Get the image data
                    ret = SampleGrabber.GetCurrentBuffer(pulbyteCount, rawbuf)
                    If ret <> DirectShowDefine.S_OK Then
                        Marshal.FreeHGlobal(rawbuf)
                        Throw New DirectShowUtility.DirectShowException(ret, Lang.LoadedSentences.VI126)
                    End If
                Else
                    ' Sums are kept as Int32 per byte, so a byte total of 255 times the averaging
                    ' count fits easily.
                    sum_buf = New Int32(pulbyteCount - 1) {}
                    Dim smppic2(pulbyteCount - 1) As Byte
                    m_avg = My.Forms.FrmSettings.nudImageAvgCount.Value
                    For snapCounter = 0 To m_avg - 1
lbGrabRetry:
                        ' GetCurrentBuffer: Get the image data
                        ret = SampleGrabber.GetCurrentBuffer(pulbyteCount, rawbuf)

                        If ret <> DirectShowDefine.S_OK Then
                            Marshal.FreeHGlobal(rawbuf)
                            Throw New DirectShowUtility.DirectShowException(ret, Lang.LoadedSentences.VI126)
                        End If

                        Marshal.Copy(rawbuf, smppic2, 0, pulbyteCount)
                        ' Samples the bytes at one quarter, one half and three quarters of the
                        ' buffer. For a 640x480 RGB24 frame (921600 bytes), those are offsets
                        ' 230400, 460800 and 691200. The / operator yields a Double that is
                        ' rounded on assignment.
                        avr = pulbyteCount / 4
                        Dim blue1 As Byte = smppic2(avr)
                        avr = pulbyteCount / 2
                        Dim green1 As Byte = smppic2(avr)
                        avr = pulbyteCount / 4 * 3
                        Dim red1 As Byte = smppic2(avr)
                        ' A sample equal to the last one is treated as the same buffered frame and
                        ' grabbed again, so the loop repeats until one byte changes. Frames that
                        ' are all near white (>= 254) or all zero are kept anyway, with a status
                        ' message.
                        If LastSampleB = blue1 And LastSampleG = green1 And LastSampleR = red1 Then
                            If blue1 >= 254 And green1 >= 254 And red1 >= 254 Then
                                SetLblStatus("Pixel saturated.", Color.Blue)
                            ElseIf blue1 = 0 And green1 = 0 And red1 = 0 Then
                                SetLblStatus("Pixel value zero.", Color.Blue)
                            Else
                                GoTo lbGrabRetry
                            End If
                        Else
                            LastSampleB = blue1
                            LastSampleG = green1
                            LastSampleR = red1
                        End If

                        ' Adds this frame byte by byte into the running sum.
                        For m_sum = 0 To pulbyteCount - 1
                            sum_buf(m_sum) += smppic2(m_sum)
                        Next m_sum

                    Next snapCounter

                    ' Each mean is a Double that is rounded into a Byte. With three frames of 100,
                    ' 101 and 101, the sum is 302, the mean is 100.67, and the stored byte is 101.
                    For m_sum_buf = 0 To pulbyteCount - 1
                        smppic2(m_sum_buf) = (sum_buf(m_sum_buf) / m_avg)

                    Next
                    ' The averaged frame overwrites rawbuf so that the conversion below sees a
                    ' single frame.
                    Marshal.Copy(smppic2, 0, rawbuf, pulbyteCount)
                End If

                Dim tmt As New DirectShowDefine.AMMediaType
                ' The connected subtype, fixed by SetFormat during SelectDevice, decides the
                ' conversion. RGB24 is used in place; the other subtypes produce a new RGB buffer,
                ' after which rawbuf is freed.
                SampleGrabber.GetConnectedMediaType(tmt)

                If DirectShowUtility.CompGUIDString(tmt.subType.ToString, DirectShowDefine.GUIDString.MediaType.MEDIASUBTYPE_RGB24) Then
                    pBmp = rawbuf
                ElseIf DirectShowUtility.CompGUIDString(tmt.subType.ToString, DirectShowDefine.GUIDString.MediaType.MEDIASUBTYPE_YUY2) Then
                    pBmp = ImageProcessor.ConvertYuyvToRgb(rawbuf, pulbyteCount, Width, Height)
                    Marshal.FreeHGlobal(rawbuf)
                ElseIf DirectShowUtility.CompGUIDString(tmt.subType.ToString, DirectShowDefine.GUIDString.MediaType.MEDIASUBTYPE_RGB32) Then
                    pBmp = ImageProcessor.RepackFourToThreeBytes(rawbuf, pulbyteCount, Width, Height)
                    Marshal.FreeHGlobal(rawbuf)
                ElseIf DirectShowUtility.CompGUIDString(tmt.subType.ToString, DirectShowDefine.GUIDString.MediaType.MEDIASUBTYPE_UYVY) Then
                    pBmp = ImageProcessor.ConvertUyvyToRgb(rawbuf, pulbyteCount, Width, Height)
                    Marshal.FreeHGlobal(rawbuf)
                ElseIf DirectShowUtility.CompGUIDString(tmt.subType.ToString, DirectShowDefine.GUIDString.MediaType.MEDIASUBTYPE_BAYER_GB8) Then
                    pBmp = ImageProcessor.DemosaicPatternAFromPointer(rawbuf, pulbyteCount, Width, Height)
                    Marshal.FreeHGlobal(rawbuf)
                Else
                    MsgBox(Lang.LoadedSentences.VI127 + DirectShowUtility.GetMediaTypeName(tmt.subType.ToString()), MsgBoxStyle.Information)
                    Marshal.FreeHGlobal(rawbuf)
                End If


                ' The Bitmap wraps pBmp without copying it, so that memory must outlive bmp. It is
                ' freed only after inspection and the JPEG save.
                bmp = New Bitmap(Width, Height, Width * 3, PixelFormat.Format24bppRgb, pBmp)

                ' DirectShow RGB24 and RGB32 buffers are stored bottom row first, so a vertical
                ' flip puts them top row first; the YUV and Bayer conversions are not flipped.
                If DirectShowUtility.CompGUIDString(tmt.subType.ToString, DirectShowDefine.GUIDString.MediaType.MEDIASUBTYPE_RGB24) Or DirectShowUtility.CompGUIDString(tmt.subType.ToString, DirectShowDefine.GUIDString.MediaType.MEDIASUBTYPE_RGB32) Then
                    bmp.RotateFlip(RotateFlipType.RotateNoneFlipY)
                End If

            End If
        End If
        '-----Rotate----
        If InspectionEngine.CommonParams.cbocamrotflip > 0 Then
            If InspectionEngine.CommonParams.cbocamrotflip = 1 Then
                bmp.RotateFlip(RotateFlipType.Rotate270FlipNone)
            ElseIf InspectionEngine.CommonParams.cbocamrotflip = 2 Then
                bmp.RotateFlip(RotateFlipType.Rotate90FlipNone)
            ElseIf InspectionEngine.CommonParams.cbocamrotflip = 3 Then
                bmp.RotateFlip(RotateFlipType.Rotate180FlipNone)
            ElseIf InspectionEngine.CommonParams.cbocamrotflip = 4 Then
                bmp.RotateFlip(RotateFlipType.RotateNoneFlipX)
            ElseIf InspectionEngine.CommonParams.cbocamrotflip = 5 Then
                bmp.RotateFlip(RotateFlipType.RotateNoneFlipY)
            End If
        End If

        ' The return value only says whether a defect grid exists, and neither outcome changes the
        ' flow.
        If InterpolateDefectPixels(bmp) = 0 Then

        End If
        ' Width * Height * 3 bytes from ImageSize; 640x480 gives 921600 bytes.
        Dim bytarr(InspectionEngine.ImageSize.Width * InspectionEngine.ImageSize.Height * 3 - 1) As Byte : ImageProcessor.CopyBitmap24ToByteArray(bmp, bytarr)
        Value1 = RunInspection(bytarr, bmp, mode)
        ' Lets the form repaint the inspection result before saving and display switching.
        System.Windows.Forms.Application.DoEvents()

        If IsEasyMonitoring Then
            ' The first three characters of the quality text must parse as an integer; text
            ' beginning "100" gives quality 100.
            Dim val As Integer = CInt(My.Forms.FrmSettings.cboKekkagazouJpegQuality.Text.Substring(0, 3))
            ImageProcessor.SaveJpegImageWithQuality(bmp, InspectionEngine.AlertImagePath, val)
        End If

        ' The Epix and Baumer paths do not put their pixel memory in pBmp, so only the other paths
        ' free it here.
        If Not IsEpix AndAlso Not IsBaumer Then
            Marshal.FreeHGlobal(pBmp)
        End If

        ' If the result view is not forced and the DUT view is not selected, the DUT picture is
        ' shown for nudResultDispSec seconds, blocking the UI. The display then returns to the
        ' view chosen by the radio buttons.
        If My.Forms.FrmSettings.chkShowResult.Checked Then
            ShowDutView()
        Else
            If Not Rdo_ViewChange_DUT.Checked Then
                If My.Forms.FrmSettings.nudResultDispSec.Value > 0 Then
                    ShowOnlyPicture(Pic_DUT)
                    System.Windows.Forms.Application.DoEvents()
                    System.Threading.Thread.Sleep(My.Forms.FrmSettings.nudResultDispSec.Value * 1000)
                    If Rdo_ViewChange_Li.Checked Then
                        ShowOnlyPicture(Pic_View)
                    End If
                    If Rdo_ViewChange_Mst.Checked Then
                        ShowOnlyPicture(Pic_Master)
                    End If
                    If Rdo_ViewChange_Msk.Checked Then
                        ShowOnlyPicture(Pic_Mask)
                    End If
                End If
            End If
        End If

        ' The measured time includes the start delay and any result display pause.
        lblInspTime.Text = "Time = " & Format((Now - start).TotalMilliseconds / 1000, "0.00") & " sec"
        Return Value1
        Finally
            Btn_Snap.Enabled = True
        End Try

    End Function

    ''' <summary>
    ''' Output bits for interface 2 (frmUsbio port 1): bit 0 busy, bit 1 OK, bit 2 NG. For
    ''' interface 1 (USBIO port 1) bits 0 and 1 are always written high, bit 2 is cleared while
    ''' busy, bit 3 is set for NG. Arduino pins are 18 busy, 19 OK and 20 NG. Lamps are
    ''' 1 OK, 2 NG, 3 busy.
    ''' </summary>
    Private Sub SetOutputs(ByVal IsBusy As Boolean, ByVal IsOK As Boolean, ByVal IsAlarm As Boolean)

        Dim ret As Integer
        Dim lpulvalue8 As Byte

        If IsBusy Then
            ' The pulse sets bit 0 and then, with mask &HF1, clears bits 1 to 3 while keeping bit
            ' 0 and bits 4 to 7.
            If CameraInterface = 2 Then
                My.Forms.frmUsbio.SetPort1Output(My.Forms.frmUsbio.P1Byte Or &H1)
                My.Forms.frmUsbio.SetPort1Output((My.Forms.frmUsbio.P1Byte) And &HF1)
            ElseIf CameraInterface = 1 Then
                ' Reads the port so that the other bits survive the write. For example, a read of
                ' &H0C becomes (&H0C And &HFB) Or 3 = &H0B.
                ret = USBIO.uio_inp_retry(lpulvalue8, 1, 0)
                System.Threading.Thread.Sleep(1)
                ret = USBIO.uio_out_retry(1, (lpulvalue8 And &HFB) Or 3, 0)
                If ret <> 0 Then
                End If
            End If
            If InspectionEngine.CommonParams.chk_use_iotype4 Then
                ArduinoForm.Output(18, 1)
                ArduinoForm.Output(19, 0)
                ArduinoForm.Output(20, 0)
            End If
            ' On busy, bit 3 goes high. Bits 1 and 2 are cleared here unless the settings keep
            ' them on until busy ends or until reset.
            If IsBaumerHardTrigger Then
                If Not My.Forms.FrmSettings.chkS_DontSwOffWhenBusyIsOn.Checked Then
                    My.Forms.frmDIO_C.SetOutputBit(1, 0)
                    If Not My.Forms.FrmSettings.chkS_DontSwOffUntilResetIsOn.Checked Then
                        My.Forms.frmDIO_C.SetOutputBit(2, 0)
                    End If
                End If
                My.Forms.frmDIO_C.SetOutputBit(3, 1)
            End If
        Else
            ' OR with &HF2 or &HF4 raises the OK or NG bit together with bits 4 to 7. The mask
            ' &HFE then drops bit 0 to end busy.
            If CameraInterface = 2 Then
                If IsOK Then
                    My.Forms.frmUsbio.SetPort1Output(My.Forms.frmUsbio.P1Byte Or &HF2)
                Else
                    My.Forms.frmUsbio.SetPort1Output(My.Forms.frmUsbio.P1Byte Or &HF4)
                End If
                My.Forms.frmUsbio.SetPort1Output((My.Forms.frmUsbio.P1Byte) And &HFE)
            ElseIf CameraInterface = 1 Then
                ' The first write clears bit 3 for OK or sets it for NG. The port is then read
                ' again so that the second write only adds bit 2. An NG read of &H03 gives &H0B,
                ' and then &H0F.
                ret = USBIO.uio_inp_retry(lpulvalue8, 1, 0)
                If IsOK Then
                    ret = USBIO.uio_out_retry(1, (lpulvalue8 And &HF7) Or 3, 0)
                Else
                    ret = USBIO.uio_out_retry(1, lpulvalue8 Or &H8 Or 3, 0)
                End If
                System.Threading.Thread.Sleep(1)
                ret = USBIO.uio_inp_retry(lpulvalue8, 1, 0)
                System.Threading.Thread.Sleep(1)
                ret = USBIO.uio_out_retry(1, lpulvalue8 Or &H4 Or 3, 0)
                If ret <> 0 Then
                End If
            End If
            If InspectionEngine.CommonParams.chk_use_iotype4 Then
                If IsOK Then
                    ArduinoForm.Output(19, 1)
                Else
                    ArduinoForm.Output(20, 1)
                End If
                ArduinoForm.Output(18, 0)
            End If
            If IsBaumerHardTrigger Then
                ' When the busy phase left bits 1 and 2 untouched, the bit of the opposite result
                ' is cleared here. Otherwise the busy phase already cleared them and only the
                ' matching bit is set.
                If My.Forms.FrmSettings.chkS_DontSwOffWhenBusyIsOn.Checked Then
                    If IsOK Then
                        If Not My.Forms.FrmSettings.chkS_DontSwOffUntilResetIsOn.Checked Then
                            My.Forms.frmDIO_C.SetOutputBit(2, 0)
                        End If
                        My.Forms.frmDIO_C.SetOutputBit(1, 1)
                    Else
                        My.Forms.frmDIO_C.SetOutputBit(1, 0)
                        My.Forms.frmDIO_C.SetOutputBit(2, 1)
                    End If
                Else
                    If IsOK Then
                        My.Forms.frmDIO_C.SetOutputBit(1, 1)
                    Else
                        My.Forms.frmDIO_C.SetOutputBit(2, 1)
                    End If
                End If
                My.Forms.frmDIO_C.SetOutputBit(3, 0)
            End If
        End If

    End Sub

    ''' <summary>
    ''' DefectPixels is 2 x N: row 0 holds x, row 1 holds y. Each listed pixel is replaced by the
    ''' mean of the pixels two columns left and right, so every x must lie between 2 and width - 3.
    ''' Points run in order, so an earlier repaired pixel can feed a later one. Returns -1 when
    ''' there is no grid, else 0.
    ''' </summary>
    Private Function InterpolateDefectPixels(ByVal bmp As Bitmap) As Integer
        If Not IsNothing(InspectionEngine.DefectPixels) Then
            ' Dimension 2 of DefectPixels is the point index, so the loop visits every listed
            ' point.
            For j As Integer = 0 To UBound(InspectionEngine.DefectPixels, 2)

                Dim c1 As Color = bmp.GetPixel(InspectionEngine.DefectPixels(0, j) - 2, InspectionEngine.DefectPixels(1, j))
                Dim c2 As Color = bmp.GetPixel(InspectionEngine.DefectPixels(0, j) + 2, InspectionEngine.DefectPixels(1, j))
                ' The / operator gives a Double that is rounded when passed to FromArgb. For
                ' example, red values 100 and 103 average to 101.5, which becomes 102. Alpha is
                ' set to 255.
                Dim c3 As Color = Color.FromArgb((CInt(c1.R) + CInt(c2.R)) / 2, (CInt(c1.G) + CInt(c2.G)) / 2, (CInt(c1.B) + CInt(c2.B)) / 2)

                bmp.SetPixel(InspectionEngine.DefectPixels(0, j), InspectionEngine.DefectPixels(1, j), c3)
            Next
            Return 0
        Else
            Return -1
        End If

    End Function

    ''' <summary>
    ''' No warning below an ErrorStreak of 10. From 10 to 49 one shows with 30% chance and
    ''' a bar maximum of 5; from 50 to 99 with 50% chance and a maximum of 10; from 100 on always,
    ''' since Rnd is below 1, with a maximum of 20.
    ''' </summary>
    Private Function ShowHaspWarning() As Integer

        If HaspCheckEnabled Then

            Dim rndNumber As Single
            ' Seeds the generator from the system timer on each call, so the chance applies
            ' independently each time.
            Randomize()
            rndNumber = Rnd()
            'RND が 0.3 を下回っていたら表示
            If ErrorStreak >= 10 Then
                If ErrorStreak < 50 Then
                    If rndNumber < 0.3 Then
                        Dim warningForm As New FrmHaspWarning()
                        warningForm.ProgressBar1.Maximum = 5
                        ' The dialog is modal and blocks the caller until it is closed, then it is
                        ' disposed at once.
                        warningForm.ShowDialog(Me)
                        warningForm.Dispose()
                    End If
                ElseIf ErrorStreak < 100 Then
                    If rndNumber < 0.5 Then
                        Dim warningForm As New FrmHaspWarning()
                        warningForm.ProgressBar1.Maximum = 10
                        warningForm.ShowDialog(Me)
                        warningForm.Dispose()
                    End If
                Else
                    If rndNumber < 1 Then
                        Dim warningForm As New FrmHaspWarning()
                        warningForm.ProgressBar1.Maximum = 20
                        warningForm.ShowDialog(Me)
                        warningForm.Dispose()
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Return detected edge or gear
    ''' ギヤの検出（開始位置特定）
    ''' </summary>
    ''' <param name="lineData"></param>
    ''' <param name="direction"></param>
    ''' <param name="threshold"></param>
    ''' <param name="stepWidth"></param>
    ''' <param name="startSide"></param>
    ''' <returns>-1 when nothing is detected</returns>
    ''' <remarks></remarks>
    Private Function FindEdgePosition(ByVal lineData() As Byte, ByVal direction As Integer, ByVal threshold As Byte, ByVal stepWidth As Integer, ByVal startSide As Integer) As Integer

        '----------------------------------------------------------------
        'パラメータ : lineData()     ． 検査するラインのそのp点周辺 byte配列
        '             direction      ． ギアを探す方向
        '             threshold      ． 目的の量（数字：1-50）
        '             stepWidth　　  ． 何ピクセル飛ばしでギアを探すか 
        '             startSide      ． 座標の始点　
        '----------------------------------------------------------------

        Dim i As Integer
        ' Same length as lineData. Entries within stepWidth of either end are never written and
        ' stay 0.
        Dim byte_value7(UBound(lineData)) As Integer

        ' A central difference across 2 * stepWidth pixels. With stepWidth 2, lineData(i - 2) = 40
        ' and lineData(i + 2) = 90 give 50.
        For i = stepWidth To UBound(lineData) - stepWidth
            byte_value7(i) = CInt(lineData(i + stepWidth)) - CInt(lineData(i - stepWidth))               'Xp点周辺の輝度値の変化量を計算
        Next

        '◆直線部の正弦波へ修正（反転）
        If (direction = 0 And startSide = 0) Or (direction = 1 And startSide = 1) Or (direction = 2 And startSide = 0) Or (direction = 3 And startSide = 1) Then
            For i = stepWidth To UBound(lineData) - stepWidth  '(1)変化量を正弦波にする
                byte_value7(i) = -byte_value7(i)
            Next i
        End If

        Dim x_begin As Integer, x_end As Integer, step_ As Integer, bmax_max As Integer, i_max As Integer
        ' Directions 0 and 2 scan from the left end, and 1 and 3 from the right end, each starting
        ' stepWidth pixels in from that end.
        If direction = 0 Or direction = 2 Then
            x_begin = stepWidth
            x_end = UBound(lineData) - stepWidth
            step_ = 1
            bmax_max = (byte_value7(stepWidth))
            i_max = stepWidth
        Else
            x_begin = UBound(lineData) - stepWidth
            x_end = stepWidth
            step_ = -1
            bmax_max = (byte_value7(UBound(lineData) - stepWidth))
            i_max = UBound(lineData) - stepWidth
        End If
        ' Negative differences are skipped, so they neither raise the peak nor end the search. The
        ' search ends once a value falls threshold below the running maximum. With threshold 20
        ' and values 10, 45, 30, 20, it returns at 20 (45 - 20 = 25) and reports the position of
        ' 45.
        For i = x_begin To x_end Step step_     '(2)ギアを把握。開始位置を検出
            If byte_value7(i) >= 0 Then
                If byte_value7(i) > bmax_max Then
                    bmax_max = (byte_value7(i))
                    i_max = i
                End If

                If bmax_max - byte_value7(i) >= threshold Then
                    ' Only direction 0 returns the index from the left. All other directions,
                    ' including 2, return UBound - i_max; with UBound 99 and i_max 80, the result
                    ' is 19.
                    If direction = 0 Then
                        Return CInt(i_max)
                    Else
                        Return CInt(UBound(lineData) - i_max)
                    End If
                End If
            End If
        Next i

        ' No drop of threshold size followed a peak anywhere in the scanned range.
        Return -1

    End Function

#End Region

End Class
