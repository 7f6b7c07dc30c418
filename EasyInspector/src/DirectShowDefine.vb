Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes

''' <summary>
''' COM declarations of the DirectShow objects the capture path uses (quartz.dll, qedit.dll,
''' devenum.dll). Each interface carries the IID of the SDK and lists its methods in vtable order,
''' up to the last method this program calls; IBaseFilter and IPin are only passed on, so they
''' declare no methods. All methods keep their HRESULT (PreserveSig).
''' </summary>
Public Class DirectShowDefine

    ''' <summary>
    ''' HRESULT success code. The camera-control helpers treat every result other than S_OK as
    ''' failure, so S_FALSE (1) counts as failure there. The Check helper and the capture dialog
    ''' fail only on negative values.
    ''' </summary>
    Public Const S_OK As Integer = 0

    ''' <summary>
    ''' PIN_DIRECTION value passed as the pindir of ICaptureGraphBuilder2.FindPin, so the capture
    ''' dialog matches only output pins of the device filter.
    ''' </summary>
    Public Const PINDIR_OUTPUT As Integer = 1

    ' Property ids of IAMCameraControl / IAMVideoProcAmp and their manual-control flag.
    Public Const CameraControl_Exposure As Integer = 4
    ''' <summary>
    ''' White balance and gain are both properties of IAMVideoProcAmp. The WB_ helpers and the gain
    ''' half of the ExposureAndGain helpers therefore go through the same TryCast of one filter.
    ''' </summary>
    Public Const VideoProcAmp_WhiteBalance As Integer = 7
    Public Const VideoProcAmp_Gain As Integer = 9
    ''' <summary>
    ''' Passed as Flags to Set so that the value is applied under manual control. The flags that Get
    ''' and GetRange return go into local variables that are never read.
    ''' </summary>
    Public Const Flags_Manual As Integer = 2

    ' Window styles given to the video renderer's window when it is put into a control.
    Public Const WS_CHILD As Integer = &H40000000
    ''' <summary>
    ''' SetVideoRenderer ORs these with WS_CHILD and passes them to put_WindowStyle after put_Owner.
    ''' The clip styles keep the renderer window from painting over overlapping sibling and child
    ''' windows.
    ''' </summary>
    Public Const WS_CLIPSIBLINGS As Integer = &H4000000
    Public Const WS_CLIPCHILDREN As Integer = &H2000000

    ''' <summary>
    ''' The GUIDs are held as strings because a VB Const cannot be a Guid structure. Callers either
    ''' build New Guid from them or compare them with CompGUIDString, which ignores braces and case.
    ''' </summary>
    Public Class GUIDString
        ''' <summary>
        ''' SupportedSubType accepts exactly the five subtypes declared below. MEDIATYPE_Video is
        ''' the major type, not a subtype.
        ''' </summary>
        Public Class MediaType
            ''' <summary>
            ''' Passed as the pType of FindPin, so only a capture pin that delivers video matches.
            ''' </summary>
            Public Const MEDIATYPE_Video As String = "{73646976-0000-0010-8000-00AA00389B71}"
            ''' <summary>
            ''' The two RGB subtypes do not end with the FOURCC tail, so GetMediaTypeName returns
            ''' them as their GUID strings. YUY2, UYVY and the Bayer subtype end with that tail and
            ''' get a four-character name.
            ''' </summary>
            Public Const MEDIASUBTYPE_RGB24 As String = "{E436EB7D-524F-11CE-9F53-0020AF0BA770}"
            Public Const MEDIASUBTYPE_RGB32 As String = "{E436EB7E-524F-11CE-9F53-0020AF0BA770}"
            Public Const MEDIASUBTYPE_YUY2 As String = "{32595559-0000-0010-8000-00AA00389B71}"
            Public Const MEDIASUBTYPE_UYVY As String = "{59565955-0000-0010-8000-00AA00389B71}"
            ' 8-bit Bayer, first row G B, second row R G: the FOURCC subtype 'GBRG'.
            Public Const MEDIASUBTYPE_BAYER_GB8 As String = "{47524247-0000-0010-8000-00AA00389B71}"
        End Class

        ''' <summary>
        ''' FormatSize compares mt.formatType with these two values to pick where the bitmap header
        ''' starts: offset 48 for VideoInfo and 72 for VideoInfo2. Any other format type gives
        ''' Size.Empty.
        ''' </summary>
        Public Class FormatType
            ''' <summary>
            ''' Worked offsets: with VideoInfo, the width is read at formatPtr+52 and the height at
            ''' formatPtr+56. With VideoInfo2 they are read at +76 and +80.
            ''' </summary>
            Public Const FORMAT_VideoInfo As String = "{05589F80-C356-11CE-BF01-00AA0055595A}"
            Public Const FORMAT_VideoInfo2 As String = "{F72A76A0-EB0A-11D0-ACE4-0000C0CC16BA}"
        End Class

        Public Class Category
            ''' <summary>
            ''' Given to CreateClassEnumerator in Start so that only video input devices are listed.
            ''' </summary>
            Public Const CLSID_VideoInputDeviceCategory As String = "{860BB310-5D01-11D0-BD3B-00A0C911CE86}"
            ''' <summary>
            ''' Passed as the pCategory of FindPin. With fUnconnected False and num 0, the first
            ''' capture pin is taken whether or not it is already connected.
            ''' </summary>
            Public Const PIN_CATEGORY_CAPTURE As String = "{FB6C4281-0353-11D1-905F-0000C0CC16BA}"
        End Class
    End Class

    ''' <summary>
    ''' AM_MEDIA_TYPE. A filled instance owns formatPtr (CoTaskMem) and unkPtr.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Class AMMediaType
        ''' <summary>
        ''' The layout is Sequential, so the field order and types must match AM_MEDIA_TYPE exactly.
        ''' Reordering or retyping any field shifts formatPtr, and FormatSize would then read from
        ''' the wrong address.
        ''' </summary>
        Public majorType As Guid
        Public subType As Guid
        ''' <summary>
        ''' Marshalled as a 4-byte BOOL, the size the native structure uses for these two flags.
        ''' </summary>
        <MarshalAs(UnmanagedType.Bool)> Public fixedSizeSamples As Boolean
        <MarshalAs(UnmanagedType.Bool)> Public temporalCompression As Boolean
        Public sampleSize As Integer
        Public formatType As Guid
        ''' <summary>
        ''' Raw IUnknown pointer of the media type. EnumFormat releases it with Marshal.Release only
        ''' when it is not IntPtr.Zero.
        ''' </summary>
        Public unkPtr As IntPtr
        Public formatSize As Integer
        ''' <summary>
        ''' CoTaskMem block holding the format structure. EnumFormat frees it right after FormatSize
        ''' has read the size. A zero pointer makes FormatSize return Size.Empty.
        ''' </summary>
        Public formatPtr As IntPtr
    End Class

#Region "Classes"
    ''' <summary>
    ''' For a ComImport class, New creates the COM object from this CLSID. Start then uses
    ''' DirectCast to obtain IGraphBuilder, which performs a QueryInterface.
    ''' </summary>
    <ComImport(), Guid("E436EBB3-524F-11CE-9F53-0020AF0BA770")>
    Public Class FilterGraph
    End Class

    ''' <summary>
    ''' Start creates one of these per call and binds it to the new graph with SetFiltergraph. It
    ''' must be bound before the selection handler calls FindPin.
    ''' </summary>
    <ComImport(), Guid("BF87B6E1-8C27-11D0-B3F0-00AA003761C5")>
    Public Class CaptureGraphBuilder2
    End Class

    ''' <summary>
    ''' Created the same way as the other COM classes; its methods are reached by casting the object
    ''' to ISampleGrabber.
    ''' </summary>
    <ComImport(), Guid("C1F400A0-3F08-11D3-9F0B-006008039E37")>
    Public Class SampleGrabber
    End Class

    ''' <summary>
    ''' Start casts this object to ICreateDevEnum to enumerate the device category.
    ''' </summary>
    <ComImport(), Guid("62BE5D10-60EB-11D0-BD3B-00A0C911CE86")>
    Public Class SystemDeviceEnum
    End Class
#End Region

#Region "Interfaces"
    ''' <summary>
    ''' No methods are declared because the reference is only passed on. The interface is
    ''' IUnknown-based, so a TryCast to IAMCameraControl or IAMVideoProcAmp still works through
    ''' QueryInterface.
    ''' </summary>
    <ComImport(), Guid("56A86895-0AD4-11CE-B03A-0020AF0BA770"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Public Interface IBaseFilter
    End Interface

    ''' <summary>
    ''' Likewise only a typed handle; DirectShowUtility casts it to IAMStreamConfig to read and set
    ''' formats.
    ''' </summary>
    <ComImport(), Guid("56A86891-0AD4-11CE-B03A-0020AF0BA770"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Public Interface IPin
    End Interface

    ''' <summary>IFilterGraph methods first, as IGraphBuilder derives from it.</summary>
    <ComImport(), Guid("56A868A9-0AD4-11CE-B03A-0020AF0BA770"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Public Interface IGraphBuilder
        ''' <summary>
        ''' These must be the first two slots after IUnknown, matching IFilterGraph. Declaring any
        ''' method before them would misroute every call. pName is the name the graph gives the
        ''' filter; the dialog passes the combo text.
        ''' </summary>
        <PreserveSig()> Function AddFilter(<[In]()> ByVal pFilter As IBaseFilter, <[In](), MarshalAs(UnmanagedType.LPWStr)> ByVal pName As String) As Integer
        ''' <summary>
        ''' The dialog removes the previous device filter with this before adding a new one, so the
        ''' graph holds one capture filter at a time.
        ''' </summary>
        <PreserveSig()> Function RemoveFilter(<[In]()> ByVal pFilter As IBaseFilter) As Integer
    End Interface

    ''' <summary>
    ''' Every method is declared in slot order up to FindPin, the last one called. The unused
    ''' methods above it exist only so that FindPin lands on the right vtable entry.
    ''' </summary>
    <ComImport(), Guid("93E5A4E0-2D50-11D2-ABFA-00A0C9C6E38D"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Public Interface ICaptureGraphBuilder2
        ''' <summary>
        ''' Start calls this with the graph it has just created, so that FindPin and RenderStream
        ''' work on that graph.
        ''' </summary>
        <PreserveSig()> Function SetFiltergraph(<[In]()> ByVal pfg As IGraphBuilder) As Integer
        <PreserveSig()> Function GetFiltergraph(<Out()> ByRef ppfg As IGraphBuilder) As Integer
        <PreserveSig()> Function SetOutputFileName(<[In]()> ByRef pType As Guid, <[In](), MarshalAs(UnmanagedType.LPWStr)> ByVal lpstrFile As String, <Out()> ByRef ppf As IBaseFilter, <Out()> ByRef ppSink As IntPtr) As Integer
        ''' <summary>
        ''' pCategory and pType are pointers here, so IntPtr.Zero can be passed. riid is passed by
        ''' reference as the IID of the interface wanted.
        ''' </summary>
        <PreserveSig()> Function FindInterface(<[In]()> ByVal pCategory As IntPtr, <[In]()> ByVal pType As IntPtr, <[In]()> ByVal pf As IBaseFilter, <[In]()> ByRef riid As Guid, <Out(), MarshalAs(UnmanagedType.IUnknown)> ByRef ppint As Object) As Integer
        ''' <summary>pCategory and pType may be IntPtr.Zero (any); pSource is a filter or an output pin.</summary>
        <PreserveSig()> Function RenderStream(<[In]()> ByVal pCategory As IntPtr, <[In]()> ByVal pType As IntPtr, <[In](), MarshalAs(UnmanagedType.IUnknown)> ByVal pSource As Object, <[In]()> ByVal pfCompressor As IBaseFilter, <[In]()> ByVal pfRenderer As IBaseFilter) As Integer
        <PreserveSig()> Function ControlStream(<[In]()> ByVal pCategory As IntPtr, <[In]()> ByVal pType As IntPtr, <[In]()> ByVal pFilter As IBaseFilter, <[In]()> ByVal pstart As IntPtr, <[In]()> ByVal pstop As IntPtr, <[In]()> ByVal wStartCookie As Short, <[In]()> ByVal wStopCookie As Short) As Integer
        ''' <summary>
        ''' dwlSize is a 64-bit Long, matching the native DWORDLONG.
        ''' </summary>
        <PreserveSig()> Function AllocCapFile(<[In](), MarshalAs(UnmanagedType.LPWStr)> ByVal lpstrFile As String, <[In]()> ByVal dwlSize As Long) As Integer
        ''' <summary>
        ''' fAllowEscAbort is a 4-byte integer standing for a BOOL.
        ''' </summary>
        <PreserveSig()> Function CopyCaptureFile(<[In](), MarshalAs(UnmanagedType.LPWStr)> ByVal lpwstrOld As String, <[In](), MarshalAs(UnmanagedType.LPWStr)> ByVal lpwstrNew As String, <[In]()> ByVal fAllowEscAbort As Integer, <[In]()> ByVal pCallback As IntPtr) As Integer
        ''' <summary>
        ''' Unlike FindInterface, pCategory and pType are passed by reference as Guid, so a category
        ''' and a type must always be given. num is the zero-based index among the matching pins.
        ''' </summary>
        <PreserveSig()> Function FindPin(<[In](), MarshalAs(UnmanagedType.IUnknown)> ByVal pSource As Object, <[In]()> ByVal pindir As Integer, <[In]()> ByRef pCategory As Guid, <[In]()> ByRef pType As Guid, <[In](), MarshalAs(UnmanagedType.Bool)> ByVal fUnconnected As Boolean, <[In]()> ByVal num As Integer, <Out()> ByRef ppPin As IPin) As Integer
    End Interface

    <ComImport(), Guid("6B652FFF-11FE-4FCE-92AD-0266B5D7C78F"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Public Interface ISampleGrabber
        <PreserveSig()> Function SetOneShot(<[In](), MarshalAs(UnmanagedType.Bool)> ByVal OneShot As Boolean) As Integer
        ''' <summary>
        ''' LPStruct passes the class as a pointer to its sequential fields.
        ''' </summary>
        <PreserveSig()> Function SetMediaType(<[In](), MarshalAs(UnmanagedType.LPStruct)> ByVal pmt As AMMediaType) As Integer
        ''' <summary>
        ''' The caller supplies an AMMediaType instance; the Out attribute copies the native result
        ''' back into it.
        ''' </summary>
        <PreserveSig()> Function GetConnectedMediaType(<Out(), MarshalAs(UnmanagedType.LPStruct)> ByVal pmt As AMMediaType) As Integer
        ''' <summary>
        ''' GetCurrentBuffer has a sample to return only when buffering has been switched on with
        ''' True here.
        ''' </summary>
        <PreserveSig()> Function SetBufferSamples(<[In](), MarshalAs(UnmanagedType.Bool)> ByVal BufferThem As Boolean) As Integer
        ''' <summary>With pBuffer = IntPtr.Zero only the size of the current sample is returned.</summary>
        <PreserveSig()> Function GetCurrentBuffer(ByRef pBufferSize As Integer, <[In]()> ByVal pBuffer As IntPtr) As Integer
    End Interface

    ''' <summary>
    ''' InterfaceIsDual puts the four IDispatch slots before Run. Run, Pause and Stop then occupy
    ''' the first three IMediaControl slots, and Stop is bracketed because it is a VB keyword.
    ''' </summary>
    <ComImport(), Guid("56A868B1-0AD4-11CE-B03A-0020AF0BA770"), InterfaceType(ComInterfaceType.InterfaceIsDual)>
    Public Interface IMediaControl
        <PreserveSig()> Function Run() As Integer
        <PreserveSig()> Function Pause() As Integer
        <PreserveSig()> Function [Stop]() As Integer
    End Interface

    ''' <summary>
    ''' This is a dual interface, and every property appears as a put_/get_ pair in slot order up to
    ''' SetWindowPosition. BorderColor and FullScreenMode list get before put; swapping a pair would
    ''' call the other method.
    ''' </summary>
    <ComImport(), Guid("56A868B4-0AD4-11CE-B03A-0020AF0BA770"), InterfaceType(ComInterfaceType.InterfaceIsDual)>
    Public Interface IVideoWindow
        <PreserveSig()> Function put_Caption(<[In](), MarshalAs(UnmanagedType.BStr)> ByVal caption As String) As Integer
        <PreserveSig()> Function get_Caption(<Out(), MarshalAs(UnmanagedType.BStr)> ByRef caption As String) As Integer
        ''' <summary>
        ''' SetVideoRenderer sets WS_CHILD together with the two clip styles here.
        ''' </summary>
        <PreserveSig()> Function put_WindowStyle(<[In]()> ByVal windowStyle As Integer) As Integer
        <PreserveSig()> Function get_WindowStyle(<Out()> ByRef windowStyle As Integer) As Integer
        <PreserveSig()> Function put_WindowStyleEx(<[In]()> ByVal windowStyleEx As Integer) As Integer
        <PreserveSig()> Function get_WindowStyleEx(<Out()> ByRef windowStyleEx As Integer) As Integer
        ''' <summary>
        ''' Automation booleans: -1 means true and 0 means false, carried as Integer.
        ''' </summary>
        <PreserveSig()> Function put_AutoShow(<[In]()> ByVal autoShow As Integer) As Integer
        <PreserveSig()> Function get_AutoShow(<Out()> ByRef autoShow As Integer) As Integer
        <PreserveSig()> Function put_WindowState(<[In]()> ByVal windowState As Integer) As Integer
        <PreserveSig()> Function get_WindowState(<Out()> ByRef windowState As Integer) As Integer
        <PreserveSig()> Function put_BackgroundPalette(<[In]()> ByVal backgroundPalette As Integer) As Integer
        <PreserveSig()> Function get_BackgroundPalette(<Out()> ByRef backgroundPalette As Integer) As Integer
        <PreserveSig()> Function put_Visible(<[In]()> ByVal visible As Integer) As Integer
        <PreserveSig()> Function get_Visible(<Out()> ByRef visible As Integer) As Integer
        <PreserveSig()> Function put_Left(<[In]()> ByVal left As Integer) As Integer
        <PreserveSig()> Function get_Left(<Out()> ByRef left As Integer) As Integer
        <PreserveSig()> Function put_Width(<[In]()> ByVal width As Integer) As Integer
        <PreserveSig()> Function get_Width(<Out()> ByRef width As Integer) As Integer
        <PreserveSig()> Function put_Top(<[In]()> ByVal top As Integer) As Integer
        <PreserveSig()> Function get_Top(<Out()> ByRef top As Integer) As Integer
        <PreserveSig()> Function put_Height(<[In]()> ByVal height As Integer) As Integer
        <PreserveSig()> Function get_Height(<Out()> ByRef height As Integer) As Integer
        ''' <summary>
        ''' Takes the handle of the owning window. SetVideoRenderer passes target.Handle, which
        ''' makes the renderer window a child of the control.
        ''' </summary>
        <PreserveSig()> Function put_Owner(<[In]()> ByVal owner As IntPtr) As Integer
        <PreserveSig()> Function get_Owner(<Out()> ByRef owner As IntPtr) As Integer
        <PreserveSig()> Function put_MessageDrain(<[In]()> ByVal drain As IntPtr) As Integer
        <PreserveSig()> Function get_MessageDrain(<Out()> ByRef drain As IntPtr) As Integer
        <PreserveSig()> Function get_BorderColor(<Out()> ByRef color As Integer) As Integer
        <PreserveSig()> Function put_BorderColor(<[In]()> ByVal color As Integer) As Integer
        <PreserveSig()> Function get_FullScreenMode(<Out()> ByRef fullScreenMode As Integer) As Integer
        <PreserveSig()> Function put_FullScreenMode(<[In]()> ByVal fullScreenMode As Integer) As Integer
        <PreserveSig()> Function SetWindowForeground(<[In]()> ByVal focus As Integer) As Integer
        <PreserveSig()> Function NotifyOwnerMessage(<[In]()> ByVal hwnd As IntPtr, <[In]()> ByVal msg As Integer, <[In]()> ByVal wParam As IntPtr, <[In]()> ByVal lParam As IntPtr) As Integer
        ''' <summary>
        ''' Coordinates are relative to the owner's client area. Example: a 640x400 area and 640x480
        ''' video give ratio min(1, 0.833) = 0.833, a 533x400 window at x = (640-533)\2 = 53 and y =
        ''' 0.
        ''' </summary>
        <PreserveSig()> Function SetWindowPosition(<[In]()> ByVal left As Integer, <[In]()> ByVal top As Integer, <[In]()> ByVal width As Integer, <[In]()> ByVal height As Integer) As Integer
    End Interface

    ''' <summary>
    ''' A dual interface reached by casting the graph. get_AvgTimePerFrame returns a Double because
    ''' the native REFTIME type is a double.
    ''' </summary>
    <ComImport(), Guid("56A868B5-0AD4-11CE-B03A-0020AF0BA770"), InterfaceType(ComInterfaceType.InterfaceIsDual)>
    Public Interface IBasicVideo
        <PreserveSig()> Function get_AvgTimePerFrame(<Out()> ByRef pAvgTimePerFrame As Double) As Integer
        <PreserveSig()> Function get_BitRate(<Out()> ByRef pBitRate As Integer) As Integer
        <PreserveSig()> Function get_BitErrorRate(<Out()> ByRef pBitErrorRate As Integer) As Integer
        ''' <summary>
        ''' GetVideoSize reads width and height through here. A negative HRESULT makes GetVideoSize
        ''' throw a DirectShowException.
        ''' </summary>
        <PreserveSig()> Function get_VideoWidth(<Out()> ByRef pVideoWidth As Integer) As Integer
        <PreserveSig()> Function get_VideoHeight(<Out()> ByRef pVideoHeight As Integer) As Integer
    End Interface

    ''' <summary>On a capture pin: the formats it offers (stream caps) and the one it uses.</summary>
    <ComImport(), Guid("C6E13340-30AC-11D0-A18C-00A0C9118956"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Public Interface IAMStreamConfig
        ''' <summary>
        ''' An AMMediaType returned by GetFormat for index i can be passed back here to select the
        ''' i-th format that EnumFormat listed.
        ''' </summary>
        <PreserveSig()> Function SetFormat(<[In](), MarshalAs(UnmanagedType.LPStruct)> ByVal pmt As AMMediaType) As Integer
        <PreserveSig()> Function GetFormat(<Out()> ByRef ppmt As AMMediaType) As Integer
        ''' <summary>
        ''' piSize is the byte size of the capability structure. GetFormat allocates exactly that
        ''' many bytes for pSCC.
        ''' </summary>
        <PreserveSig()> Function GetNumberOfCapabilities(<Out()> ByRef piCount As Integer, <Out()> ByRef piSize As Integer) As Integer
        ''' <summary>
        ''' iIndex runs from 0 to count-1. GetFormat frees the pSCC buffer in its Finally block. The
        ''' formatPtr and unkPtr of the returned media type belong to the caller; EnumFormat frees
        ''' them.
        ''' </summary>
        <PreserveSig()> Function GetStreamCaps(<[In]()> ByVal iIndex As Integer, <Out()> ByRef ppmt As AMMediaType, <[In]()> ByVal pSCC As IntPtr) As Integer
    End Interface

    <ComImport(), Guid("C6E13360-30AC-11D0-A18C-00A0C9118956"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Public Interface IAMVideoProcAmp
        ''' <summary>
        ''' The helpers discard pDefault and pCapsFlags; only the minimum, maximum and step reach
        ''' the caller.
        ''' </summary>
        <PreserveSig()> Function GetRange(<[In]()> ByVal Prop As Integer, <Out()> ByRef pMin As Integer, <Out()> ByRef pMax As Integer, <Out()> ByRef pSteppingDelta As Integer, <Out()> ByRef pDefault As Integer, <Out()> ByRef pCapsFlags As Integer) As Integer
        ''' <summary>
        ''' Called with Flags_Manual by the WB_Set and ExposureAndGainSet helpers.
        ''' </summary>
        <PreserveSig()> Function [Set](<[In]()> ByVal Prop As Integer, <[In]()> ByVal lValue As Integer, <[In]()> ByVal Flags As Integer) As Integer
        <PreserveSig()> Function [Get](<[In]()> ByVal Prop As Integer, <Out()> ByRef lValue As Integer, <Out()> ByRef Flags As Integer) As Integer
    End Interface

    <ComImport(), Guid("C6E13370-30AC-11D0-A18C-00A0C9118956"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Public Interface IAMCameraControl
        ''' <summary>
        ''' Same layout as IAMVideoProcAmp. The property id used here is CameraControl_Exposure (4).
        ''' </summary>
        <PreserveSig()> Function GetRange(<[In]()> ByVal Prop As Integer, <Out()> ByRef pMin As Integer, <Out()> ByRef pMax As Integer, <Out()> ByRef pSteppingDelta As Integer, <Out()> ByRef pDefault As Integer, <Out()> ByRef pCapsFlags As Integer) As Integer
        <PreserveSig()> Function [Set](<[In]()> ByVal Prop As Integer, <[In]()> ByVal lValue As Integer, <[In]()> ByVal Flags As Integer) As Integer
        <PreserveSig()> Function [Get](<[In]()> ByVal Prop As Integer, <Out()> ByRef lValue As Integer, <Out()> ByRef Flags As Integer) As Integer
    End Interface

    ''' <summary>Returns S_FALSE and no enumerator when the category has no device.</summary>
    <ComImport(), Guid("29840822-5B84-11D0-BD3B-00A0C911CE86"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Public Interface ICreateDevEnum
        ''' <summary>
        ''' dwFlags 0 enumerates every device in the category. Start returns on any result other
        ''' than S_OK, which leaves the device list empty.
        ''' </summary>
        <PreserveSig()> Function CreateClassEnumerator(<[In]()> ByRef clsidDeviceClass As Guid, <Out()> ByRef ppEnumMoniker As IEnumMoniker, <[In]()> ByVal dwFlags As Integer) As Integer
    End Interface

    <ComImport(), Guid("55272A00-42CB-11CE-8135-00AA004BB851"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Public Interface IPropertyBag
        ''' <summary>
        ''' Struct marshals the returned VARIANT as an Object. FriendlyName reads the "FriendlyName"
        ''' entry this way and converts it with CStr; no error log is passed.
        ''' </summary>
        <PreserveSig()> Function Read(<[In](), MarshalAs(UnmanagedType.LPWStr)> ByVal pszPropName As String, <Out(), MarshalAs(UnmanagedType.Struct)> ByRef pVar As Object, <[In]()> ByVal pErrorLog As IntPtr) As Integer
    End Interface
#End Region

End Class
