Imports System.Runtime.InteropServices
Imports EasyInspector.DirectShowDefine

''' <summary>
''' Helpers over the DirectShow declarations: pin formats, the video window, camera controls and
''' media-subtype names. The camera-control helpers return True when the call failed.
''' </summary>
Public Class DirectShowUtility

    ''' <summary>
    ''' Camera-control state. CameraControlAvailableCheck sets 1 (DirectShow exposure and gain
    ''' usable) or -1 (none); the other camera types set their own code (Teli 2, Basler 3, iCube 4).
    ''' </summary>
    Public Shared camctrl_avail As Integer = CameraControlAvail.NOT_INITIALIZED

    ''' <summary>States in which white balance is not sent through the DirectShow filter.</summary>
    Public Enum CameraControlAvail
        NOT_INITIALIZED = 0
        MULTITUDE_ERROR = 2
        RESERVED_3 = 3
        AUTO_COLORWB_VIOLATION = 4
    End Enum

    Public Enum RendererScale
        KeepAspect
    End Enum

    ''' <summary>One format a capture pin offers: frame size and media subtype.</summary>
    Public Structure FORMATINFORMATION
        Public Size As Size
        Public SubType As Guid
    End Structure

    Public Class DirectShowException
        Inherits Exception

        Public Sub New(ByVal hr As Integer, ByVal msg As String)
            MyBase.New(msg & " (HRESULT 0x" & hr.ToString("X8") & ")")
            HResult = hr
        End Sub
    End Class

    ' Offset of bmiHeader in VIDEOINFOHEADER and VIDEOINFOHEADER2; biWidth and biHeight follow
    ' biSize at +4 and +8.
    Private Const VIH_BMIHEADER As Integer = 48
    Private Const VIH2_BMIHEADER As Integer = 72
    Private Const FOURCC_GUID_TAIL As String = "-0000-0010-8000-00aa00389b71"

    ''' <summary>Throws a DirectShowException for a failed HRESULT.</summary>
    Private Shared Sub Check(ByVal hr As Integer, ByVal msg As String)
        If hr < 0 Then Throw New DirectShowException(hr, msg)
    End Sub

    ''' <summary>Compares two GUID strings with or without braces, ignoring case.</summary>
    Public Shared Function CompGUIDString(ByVal guid1 As String, ByVal guid2 As String) As Boolean
        Return String.Compare(guid1.Trim("{"c, "}"c), guid2.Trim("{"c, "}"c), True) = 0
    End Function

    ''' <summary>
    ''' A readable name of a media subtype: the four-character code of FOURCC subtypes (MJPG,
    ''' I420, ...), else the GUID string itself.
    ''' </summary>
    Public Shared Function GetMediaTypeName(ByVal guidString As String) As String
        Dim g As String = guidString.Trim("{"c, "}"c)
        If g.EndsWith(FOURCC_GUID_TAIL, StringComparison.OrdinalIgnoreCase) Then
            Return System.Text.Encoding.ASCII.GetString(New Guid(g).ToByteArray(), 0, 4)
        End If
        Return guidString
    End Function

    ''' <summary>The subtypes the capture code converts to RGB24.</summary>
    Public Shared Function SupportedSubType(ByVal subType As Guid) As Boolean
        Dim s As String = subType.ToString()
        Return CompGUIDString(s, GUIDString.MediaType.MEDIASUBTYPE_RGB24) _
            Or CompGUIDString(s, GUIDString.MediaType.MEDIASUBTYPE_RGB32) _
            Or CompGUIDString(s, GUIDString.MediaType.MEDIASUBTYPE_YUY2) _
            Or CompGUIDString(s, GUIDString.MediaType.MEDIASUBTYPE_UYVY) _
            Or CompGUIDString(s, GUIDString.MediaType.MEDIASUBTYPE_BAYER_GB8)
    End Function

    ''' <summary>Size of the video the graph's renderer receives.</summary>
    Public Shared Function GetVideoSize(ByVal graph As IGraphBuilder) As Size
        Dim video As IBasicVideo = DirectCast(graph, IBasicVideo)
        Dim w As Integer
        Dim h As Integer
        Check(video.get_VideoWidth(w), "Video width not available.")
        Check(video.get_VideoHeight(h), "Video height not available.")
        Return New Size(w, h)
    End Function

    ''' <summary>
    ''' Every format the pin offers, in stream-caps order, so that an index into the collection
    ''' (from 0) is the index GetFormat takes. A pin without IAMStreamConfig, or none, offers none.
    ''' </summary>
    Public Shared Function EnumFormat(ByVal pin As IPin) As Collection
        Dim formats As New Collection
        Dim config As IAMStreamConfig = TryCast(pin, IAMStreamConfig)
        If config Is Nothing Then Return formats

        Dim count As Integer
        Dim capsSize As Integer
        Check(config.GetNumberOfCapabilities(count, capsSize), "Formats of the capture pin not available.")
        For i As Integer = 0 To count - 1
            Dim mt As AMMediaType = GetFormat(pin, i)
            Dim info As FORMATINFORMATION
            info.SubType = mt.subType
            info.Size = FormatSize(mt)
            formats.Add(info)
            Marshal.FreeCoTaskMem(mt.formatPtr)
            If mt.unkPtr <> IntPtr.Zero Then Marshal.Release(mt.unkPtr)
        Next
        Return formats
    End Function

    ''' <summary>The index-th format the pin offers (stream caps).</summary>
    Public Shared Function GetFormat(ByVal pin As IPin, ByVal index As Integer) As AMMediaType
        Dim config As IAMStreamConfig = DirectCast(pin, IAMStreamConfig)
        Dim count As Integer
        Dim capsSize As Integer
        Check(config.GetNumberOfCapabilities(count, capsSize), "Formats of the capture pin not available.")

        Dim caps As IntPtr = Marshal.AllocCoTaskMem(capsSize)
        Try
            Dim mt As AMMediaType = Nothing
            Check(config.GetStreamCaps(index, mt, caps), "Format " & index.ToString() & " of the capture pin not available.")
            Return mt
        Finally
            Marshal.FreeCoTaskMem(caps)
        End Try
    End Function

    ''' <summary>Makes the pin deliver this format; it must be set before the pin is connected.</summary>
    Public Shared Sub SetFormat(ByVal pin As IPin, ByVal mt As AMMediaType)
        Check(DirectCast(pin, IAMStreamConfig).SetFormat(mt), "Format not accepted by the capture pin.")
    End Sub

    Private Shared Function FormatSize(ByVal mt As AMMediaType) As Size
        Dim offset As Integer
        If mt.formatPtr = IntPtr.Zero Then
            Return Size.Empty
        ElseIf mt.formatType = New Guid(GUIDString.FormatType.FORMAT_VideoInfo) Then
            offset = VIH_BMIHEADER
        ElseIf mt.formatType = New Guid(GUIDString.FormatType.FORMAT_VideoInfo2) Then
            offset = VIH2_BMIHEADER
        Else
            Return Size.Empty
        End If
        Return New Size(Marshal.ReadInt32(mt.formatPtr, offset + 4), Marshal.ReadInt32(mt.formatPtr, offset + 8))
    End Function

    ''' <summary>
    ''' Puts the graph's video window into the control, filling its client area; with KeepAspect
    ''' the video keeps its proportions and is centred.
    ''' </summary>
    Public Shared Sub SetVideoRenderer(ByVal graph As IGraphBuilder, ByVal target As Control, ByVal scale As RendererScale)
        Dim window As IVideoWindow = DirectCast(graph, IVideoWindow)
        Check(window.put_Owner(target.Handle), "No video window in the graph.")
        Check(window.put_WindowStyle(WS_CHILD Or WS_CLIPSIBLINGS Or WS_CLIPCHILDREN), "Video window style not set.")

        Dim area As Rectangle = target.ClientRectangle
        If scale = RendererScale.KeepAspect Then
            Dim video As Size = GetVideoSize(graph)
            Dim ratio As Double = Math.Min(area.Width / video.Width, area.Height / video.Height)
            Dim w As Integer = CInt(video.Width * ratio)
            Dim h As Integer = CInt(video.Height * ratio)
            area = New Rectangle((area.Width - w) \ 2, (area.Height - h) \ 2, w, h)
        End If
        Check(window.SetWindowPosition(area.X, area.Y, area.Width, area.Height), "Video window position not set.")
    End Sub

    ''' <summary>Releases the COM object and clears the reference.</summary>
    Public Shared Sub ReleaseInstance(Of T As Class)(ByRef obj As T)
        If obj IsNot Nothing Then Marshal.ReleaseComObject(obj)
        obj = Nothing
    End Sub

#Region "Camera control"
    Public Shared Function ExposureAndGainGetRange(ByVal filter As IBaseFilter, ByRef expMin As Integer, ByRef expMax As Integer, ByRef expStep As Integer, ByRef gainMin As Integer, ByRef gainMax As Integer, ByRef gainStep As Integer) As Boolean
        Dim cam As IAMCameraControl = TryCast(filter, IAMCameraControl)
        Dim amp As IAMVideoProcAmp = TryCast(filter, IAMVideoProcAmp)
        Dim def As Integer
        Dim flags As Integer
        If cam Is Nothing OrElse amp Is Nothing Then Return True
        If cam.GetRange(CameraControl_Exposure, expMin, expMax, expStep, def, flags) <> S_OK Then Return True
        Return amp.GetRange(VideoProcAmp_Gain, gainMin, gainMax, gainStep, def, flags) <> S_OK
    End Function

    Public Shared Function ExposureAndGainGet(ByVal filter As IBaseFilter, ByRef exposure As Integer, ByRef gain As Integer) As Boolean
        Dim cam As IAMCameraControl = TryCast(filter, IAMCameraControl)
        Dim amp As IAMVideoProcAmp = TryCast(filter, IAMVideoProcAmp)
        Dim flags As Integer
        If cam Is Nothing OrElse amp Is Nothing Then Return True
        If cam.Get(CameraControl_Exposure, exposure, flags) <> S_OK Then Return True
        Return amp.Get(VideoProcAmp_Gain, gain, flags) <> S_OK
    End Function

    ''' <summary>Sets both values under manual control.</summary>
    Public Shared Function ExposureAndGainSet(ByVal filter As IBaseFilter, ByVal exposure As Integer, ByVal gain As Integer) As Boolean
        Dim cam As IAMCameraControl = TryCast(filter, IAMCameraControl)
        Dim amp As IAMVideoProcAmp = TryCast(filter, IAMVideoProcAmp)
        If cam Is Nothing OrElse amp Is Nothing Then Return True
        If cam.Set(CameraControl_Exposure, exposure, Flags_Manual) <> S_OK Then Return True
        Return amp.Set(VideoProcAmp_Gain, gain, Flags_Manual) <> S_OK
    End Function

    Public Shared Function WB_GetRange(ByVal filter As IBaseFilter, ByRef wbMin As Integer, ByRef wbMax As Integer, ByRef wbStep As Integer) As Boolean
        Dim amp As IAMVideoProcAmp = TryCast(filter, IAMVideoProcAmp)
        Dim def As Integer
        Dim flags As Integer
        If amp Is Nothing Then Return True
        Return amp.GetRange(VideoProcAmp_WhiteBalance, wbMin, wbMax, wbStep, def, flags) <> S_OK
    End Function

    Public Shared Function WB_Get(ByVal filter As IBaseFilter, ByRef wb As Integer) As Boolean
        Dim amp As IAMVideoProcAmp = TryCast(filter, IAMVideoProcAmp)
        Dim flags As Integer
        If amp Is Nothing Then Return True
        Return amp.Get(VideoProcAmp_WhiteBalance, wb, flags) <> S_OK
    End Function

    ''' <summary>Sets the white balance under manual control.</summary>
    Public Shared Function WB_Set(ByVal filter As IBaseFilter, ByVal wb As Integer) As Boolean
        Dim amp As IAMVideoProcAmp = TryCast(filter, IAMVideoProcAmp)
        If amp Is Nothing Then Return True
        Return amp.Set(VideoProcAmp_WhiteBalance, wb, Flags_Manual) <> S_OK
    End Function

    ''' <summary>1 when the filter's exposure and gain ranges can be read, else -1.</summary>
    Public Shared Function CameraControlAvailableCheck(ByVal filter As IBaseFilter) As Integer
        Dim r(5) As Integer
        If ExposureAndGainGetRange(filter, r(0), r(1), r(2), r(3), r(4), r(5)) Then Return -1
        Return 1
    End Function
#End Region

End Class
