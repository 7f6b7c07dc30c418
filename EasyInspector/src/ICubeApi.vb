' Declares the managed binding to a native camera library loaded by the name ICubeSDK64: integer
' constants for status codes, modes, register identifiers and states, structures that mirror
' native records, and P/Invoke entry points. The class holds no state of its own. Each import is a
' Shared method with an empty body that forwards its arguments to the native export named in its
' EntryPoint. Every function import returns an Integer status code that callers compare against
' the IC_ constants. Most calls take the camera index as their first argument, so it is the only
' thing tying one call to another on the same device.
Imports System.Runtime.InteropServices

''' <summary>
''' Used only as a namespace for constants, nested types and Shared imports, so nothing needs to
''' construct it.
''' </summary>
Public Class ICubeApi
#Region " Return Codes "

    ''' <summary>
    ''' Zero means success. IC_ERROR is the one positive code, and every specific failure is
    ''' negative, so callers must test for equality with IC_SUCCESS rather than for a value greater
    ''' than zero.
    ''' </summary>
    Public Const IC_SUCCESS As Integer = 0
    Public Const IC_ERROR As Integer = 1
    Public Const IC_IF_NOT_OPEN As Integer = -1
    Public Const IC_WRONG_PARAM As Integer = -2
    Public Const IC_OUT_OF_MEMORY As Integer = -3
    Public Const IC_ALREADY_DONE As Integer = -4
    Public Const IC_WRONG_CLOCK_VAL As Integer = -5
    Public Const IC_COM_LIB_INIT As Integer = -6
    Public Const IC_NOT_IF_STARTED As Integer = -7

    Public Const IC_WRONG_ROI_ID As Integer = -8
    Public Const IC_IF_NOT_ENABLED As Integer = -9
    Public Const IC_COLOR_CAM_ONLY As Integer = -10
    Public Const IC_DRIVER_VERSION As Integer = -11
    Public Const IC_D3D_INIT As Integer = -12
    Public Const IC_BAD_POINTER As Integer = -13
    Public Const IC_ERROR_FILE_SIZE As Integer = -14
    Public Const IC_RECONNECTION_ACTIVE As Integer = -15
    Public Const IC_USB_REQUEST_FAIL As Integer = -16
    Public Const IC_RESOURCE_IN_USE As Integer = -17
    Public Const IC_DEVICE_GONE As Integer = -18
    Public Const IC_DLL_MISMATCH As Integer = -19
    Public Const IC_WRONG_FW_VERSION As Integer = -20
    Public Const IC_NO_RGB_CALLBACK As Integer = -21
    Public Const IC_NO_USB30_CAMERA As Integer = -22
    Public Const IC_ERR_FIX_RELATION As Integer = -23
    Public Const IC_CRC_CONFIG_DATA As Integer = -24
    Public Const IC_CONFIG_DATA As Integer = -25
#End Region

#Region " Resolution Modes "
    ''' <summary>
    ''' Mode identifiers are consecutive indices starting at 0, not pixel sizes. The resolution is
    ''' encoded only in the constant name, so code needing width and height must map the index
    ''' itself.
    ''' </summary>
    Public Const MODE_320x240 As Integer = 0
    Public Const MODE_640x480 As Integer = 1
    Public Const MODE_752x480 As Integer = 2
    Public Const MODE_800x600 As Integer = 3
    Public Const MODE_1024x768 As Integer = 4
    Public Const MODE_1280x1024 As Integer = 5
    Public Const MODE_1600x1200 As Integer = 6
    Public Const MODE_2048x1536 As Integer = 7
    Public Const MODE_2592x1944 As Integer = 8
    Public Const MODE_3840x2748 As Integer = 9
    ''' <summary>
    ''' The index order does not follow resolution order: MODE_1920x1200 is 10 but comes after
    ''' MODE_3840x2748 at 9, so sorting by index does not sort by size.
    ''' </summary>
    Public Const MODE_1920x1200 As Integer = 10

    ''' <summary>
    ''' The same mode identifiers as an enumeration, as GetMode reports them.
    ''' </summary>
    Enum DCAM_767_MODE
        ''' <summary>
        ''' Each member is defined from the matching MODE_ constant, so an Integer from GetMode can
        ''' be cast to this enumeration and compared with either form without translation.
        ''' </summary>
        DCAM_767_MODE_320_240 = MODE_320x240
        DCAM_767_MODE_640_480 = MODE_640x480
        DCAM_767_MODE_752_480 = MODE_752x480
        DCAM_767_MODE_800_600 = MODE_800x600
        DCAM_767_MODE_1024_768 = MODE_1024x768
        DCAM_767_MODE_1280_1024 = MODE_1280x1024
        DCAM_767_MODE_1600_1200 = MODE_1600x1200
        DCAM_767_MODE_2048_1536 = MODE_2048x1536
        DCAM_767_MODE_2592_1944 = MODE_2592x1944
        DCAM_767_MODE_3840_2748 = MODE_3840x2748
        DCAM_767_MODE_1920_1200 = MODE_1920x1200
    End Enum

    'CMOS
    Public Const MODE_SKIP As Integer = 0
    ''' <summary>
    ''' MODE_SKIP and MODE_BIN select which kind of reduction the nMode argument of SetBinSkip,
    ''' GetBinSkip and GetBinSkipList refers to. BIN_SKIP_ values below are the matching nParameter
    ''' settings.
    ''' </summary>
    Public Const MODE_BIN As Integer = 1

    Public Const BIN_SKIP_OFF As Integer = 0
    Public Const BIN_SKIP_2ND_PIXEL As Integer = 1
    Public Const BIN_SKIP_4TH_PIXEL As Integer = 2
#End Region

#Region " Measure Field In Percent "
    ''' <summary>
    ''' The values run in reverse order of the field size, so 100 percent is 2 and 30 percent is 0.
    ''' A larger constant means a larger field, but the value is not a percentage.
    ''' </summary>
    Public Const MEASUREFIELD_100 As Integer = 2
    Public Const MEASUREFIELD_60 As Integer = 1
    Public Const MEASUREFIELD_30 As Integer = 0
#End Region

#Region " Shutter Modes "
    ''' <summary>
    ''' The values 0 to 2 are sequential identifiers, and only these three are defined.
    ''' </summary>
    Public Const SHUTTER_ROLLING As Integer = 0
    Public Const SHUTTER_GLOBAL_RESET As Integer = 1
    Public Const SHUTTER_GLOBAL As Integer = 2
#End Region

#Region " ON / OFF "
    Public Const OFF As Integer = 0
    ''' <summary>
    ''' The trailing underscore is needed because On is a reserved word in Visual Basic. OFF and ON_
    ''' are the plain 0/1 values for Integer flags such as bAuto.
    ''' </summary>
    Public Const ON_ As Integer = 1
#End Region

#Region " Extern Trigger Level "
    ''' <summary>
    ''' The edge constants are 0/1 selectors, with rising edge as 1.
    ''' </summary>
    Public Const FALLING_EDGE As Integer = 0
    Public Const RISING_EDGE As Integer = 1
#End Region

#Region " Trigger Return Mode "
    ''' <summary>
    ''' Both return-mode values are plain 0/1 selectors, like the edge constants above.
    ''' </summary>
    Public Const DELAYED_TRIGGER_RETURN As Integer = 0
    Public Const IMMEDIATE_TRIGGER_RETURN As Integer = 1
#End Region

#Region " 8 bit / 16 bit  "
    ''' <summary>
    ''' IS_8BIT is 0 and IS_16BIT is 1, so these are selectors and not bit counts. Do not pass 8 or
    ''' 16 where one of these is expected.
    ''' </summary>
    Public Const IS_8BIT As Integer = 0
    Public Const IS_16BIT As Integer = 1
#End Region

#Region " Bayer Mode  "
    ''' <summary>
    ''' The two demosaic kernel sizes map to 0 for 3x3 and 1 for 5x5.
    ''' </summary>
    Public Const DE_BAYER_3x3 As Integer = 0
    Public Const DE_BAYER_5x5 As Integer = 1
#End Region

#Region " Gamma Mode  "
    ''' <summary>
    ''' As with the measure field, the numbering runs downward in declaration order: DEFAULT is 2
    ''' and ITU709 is 0.
    ''' </summary>
    Public Const GAMMA_MODE_DEFAULT As Integer = 2
    Public Const GAMMA_MODE_sRGB As Integer = 1
    Public Const GAMMA_MODE_ITU709 As Integer = 0
#End Region

#Region " Display Flags  "
    ''' <summary>
    ''' These select the rendering path. The D3D option pairs with the IC_D3D_INIT return code
    ''' above.
    ''' </summary>
    Public Const DISPLAY_GDI As Integer = 0
    Public Const DISPLAY_D3D As Integer = 1
#End Region


#Region " Register "
    ''' <summary>
    ''' Register identifiers are the Type argument of ICubeSDK_SetCamParameter, GetCamParameter,
    ''' GetCamParameterRange, GetParamAuto, SetParamAuto, SetParamOnePush and SetParamAutoDef. They
    ''' are not contiguous: after 28 the numbers jump to 43, 94 and 96 onward, so new entries must
    ''' use the exact value the library expects.
    ''' </summary>
    Public Const REG_BRIGHTNESS As Integer = 1
    Public Const REG_CONTRAST As Integer = 2
    Public Const REG_GAMMA As Integer = 3
    Public Const REG_FLIPPED_V As Integer = 4
    Public Const REG_FLIPPED_H As Integer = 5
    Public Const REG_WHITE_BALANCE As Integer = 6
    Public Const REG_EXPOSURE_TIME As Integer = 7
    Public Const REG_EXPOSURE_TARGET As Integer = 8
    Public Const REG_RED As Integer = 9
    Public Const REG_GREEN As Integer = 10
    Public Const REG_BLUE As Integer = 11
    Public Const REG_BLACKLEVEL As Integer = 12
    Public Const REG_GAIN As Integer = 13
    Public Const REG_COLOR As Integer = 14
    Public Const REG_PLL As Integer = 15
    Public Const REG_STROBE_LENGHT As Integer = 16
    Public Const REG_STROBE_DELAY As Integer = 17
    Public Const REG_TRIGGER_DELAY As Integer = 18
    Public Const REG_SATURATION As Integer = 19
    Public Const REG_COLOR_ENHANCE As Integer = 20
    Public Const REG_TRIGGER_INVERT As Integer = 21
    Public Const REG_RECONNECTIONS As Integer = 22
    Public Const REG_MEASURE_FIELD_AE As Integer = 23
    Public Const REG_AVI_STATE As Integer = 24
    Public Const REG_FOCUS As Integer = 25
    Public Const REG_SHUTTER As Integer = 26
    Public Const REG_ROI_ID As Integer = 27
    Public Const REG_ROI_CYCLE As Integer = 28
    ''' <summary>
    ''' Gaps in the numbering mean that loops over a numeric range from REG_BRIGHTNESS to
    ''' REG_AQU_FRAMERATE would hit identifiers this file does not define.
    ''' </summary>
    Public Const REG_DEFECT_COR As Integer = 43
    Public Const REG_SW_TRIG_MODE As Integer = 94
    Public Const REG_ROI_FPGA_ONE_FRAME As Integer = 96
    Public Const REG_CALLBACK_BR_FRAMES As Integer = 97
    Public Const REG_FGPA_VBLANKING As Integer = 98
    Public Const REG_FGPA_HBLANKING As Integer = 99
    Public Const REG_FGPA_CLK_DIVIDER As Integer = 100
    Public Const REG_FGPA_ON_BOARD As Integer = 101
    Public Const REG_SET_GPIO As Integer = 102
    Public Const REG_GET_GPIO As Integer = 103
    Public Const REG_SET_GPIO_MODE As Integer = 104
    Public Const REG_MASK_ROI_ID As Integer = 105
    Public Const REG_RED_OFFSET As Integer = 106
    Public Const REG_GREEN_OFFSET As Integer = 107
    Public Const REG_BLUE_OFFSET As Integer = 108
    Public Const REG_HUE As Integer = 109
    Public Const REG_COLOR_CORRECTION As Integer = 110
    Public Const REG_GAMMA_ENABLE As Integer = 111
    Public Const REG_GAMMA_MODE As Integer = 112
    Public Const REG_INVERT_PIXEL As Integer = 113
    Public Const REG_TNR As Integer = 115
    Public Const REG_BAYER_CONVERSION As Integer = 116
    Public Const REG_COLOR_PROCESSING As Integer = 117
    Public Const REG_USB_SPEED As Integer = 118
    Public Const REG_DEVICE_SPEED As Integer = 119
    Public Const REG_DATA_TRANSMISSION As Integer = 120
    Public Const REG_SIGNIFICANT_BITS As Integer = 125
    Public Const REG_GRAPHIC_MODE As Integer = 126
    Public Const REG_EDGE_ENHANCEMENT As Integer = 128
    Public Const REG_EDGE_ENHANCEMENT_GAIN As Integer = 129
    Public Const REG_TRIG_TIMEOUT As Integer = 138
    Public Const REG_PIPE_TIMEOUT_MODE As Integer = 139
    Public Const REG_RESET_CAMERA As Integer = 140
    Public Const REG_DISCONNECTIONS As Integer = 141
    Public Const REG_XACT_RECOVER_MODE As Integer = 142
    Public Const REG_RESET_TO_DEFAULT As Integer = 143
    Public Const REG_SW_TRIG_WD_MODE As Integer = 146
    Public Const REG_AQU_FRAMERATE As Integer = 147
#End Region


#Region " Param Values "
    ''' <summary>
    ''' The Type argument of Set/GetCamParameter and GetCamParameterRange: the register identifiers
    ''' above.
    ''' </summary>
    Enum NewCamParameter
        ''' <summary>
        ''' Defined from REG_GAIN, so the enumeration value is 13 and can be passed, converted to
        ''' Integer, as the Type argument of the parameter functions.
        ''' </summary>
        CAM_PARAM_GAIN = REG_GAIN
    End Enum

    ''' <summary>
    ''' Shared constant for the gamma register's default, kept apart from the per-register ranges
    ''' that GetCamParameterRange reports.
    ''' </summary>
    Public Const DEFAULT_GAMMA As Integer = 64
#End Region

#Region " ROI Definitions "
    ''' <summary>
    ''' Two overlapping ROI numbering schemes are defined. In this first set, ROI_ID_1_2 and
    ''' ROI_ID_1_1 take 0 and 1, and numbered IDs start at 2.
    ''' </summary>
    Public Const ROI_ID_1_2 As Integer = 0
    Public Const ROI_ID_1_1 As Integer = 1
    Public Const ROI_ID_2 As Integer = 2
    Public Const ROI_ID_3 As Integer = 3
    Public Const ROI_ID_4 As Integer = 4

    ''' <summary>
    ''' The second set numbers ROIs from 0 to 5 and reuses the values of the first set, so an
    ''' Integer value alone cannot tell which scheme it came from.
    ''' </summary>
    Public Const ROI_ID_0 As Integer = 0
    Public Const ROI_ID_1 As Integer = 1
    ''' <summary>
    ''' The trailing underscore keeps these names distinct from ROI_ID_2 to ROI_ID_4 of the first
    ''' set. Their values are identical.
    ''' </summary>
    Public Const ROI_ID_2_ As Integer = 2
    Public Const ROI_ID_3_ As Integer = 3
    Public Const ROI_ID_4_ As Integer = 4
    Public Const ROI_ID_5 As Integer = 5

    ''' <summary>
    ''' Two step sizes are defined: 4 in general and 8 for the variant named 11000. ROI positions
    ''' and sizes set through ICubeSDK_SetResolution would be chosen as multiples of the applicable
    ''' step.
    ''' </summary>
    Public Const ROI_STEP_SIZE As Integer = 4
    Public Const ROI_STEP_SIZE_11000 As Integer = 8
#End Region

#Region " Trigger Mode Definition "
    Public Const TRIG_SW_START As Integer = 0          'default
    Public Const TRIG_SW_DO As Integer = 1
    Public Const TRIG_HW_START As Integer = 2
    Public Const TRIG_STOP As Integer = 3

    ''' <summary>
    ''' Values 4 and 5 continue the trigger numbering after TRIG_STOP, giving second forms of the
    ''' software and hardware start modes.
    ''' </summary>
    Public Const TRIG_SW_START_2 As Integer = 4
    Public Const TRIG_HW_START_2 As Integer = 5
#End Region

#Region " Version Information "
    ''' <summary>
    ''' These are the nType values for ICubeSDK_GetVersion: 0 selects the DLL version string and 1
    ''' the API version string.
    ''' </summary>
    Public Const DLL_VERSION As Integer = 0
    Public Const API_VERSION As Integer = 1
#End Region

#Region " Callback Mode Definition "
    ''' <summary>
    ''' These are the nMode argument of ICubeSDK_SetCallback and SetCallbackEx, selecting raw (0) or
    ''' RGB (1) frame delivery.
    ''' </summary>
    Public Const CALLBACK_RAW As Integer = 0
    Public Const CALLBACK_RGB As Integer = 1
#End Region

#Region " Display Mode Definition "
    ''' <summary>
    ''' These are the nMode argument of ICubeSDK_SetDisplayMode. DISPLAY_RECT, value 2, is the case
    ''' where the DISP_PROPERTY rectangle passed alongside matters.
    ''' </summary>
    Public Const DISPLAY_NORMAL As Integer = 0
    Public Const DISPLAY_FIT_TO_WINDOW As Integer = 1
    Public Const DISPLAY_RECT As Integer = 2
#End Region

#Region " Avi Mode Definition "
    ''' <summary>
    ''' This is the nMode argument of ICubeSDK_SaveAvi. It is the only AVI mode defined.
    ''' </summary>
    Public Const AVI_DIB As Integer = 0
#End Region

#Region " Structures "

    ''' <summary>
    ''' A Visual Basic Structure is laid out sequentially by default, so these four Integers marshal
    ''' as a 16-byte left, top, right, bottom rectangle. It is passed by value to
    ''' ICubeSDK_SetDisplayMode.
    ''' </summary>
    Structure DISP_PROPERTY
        Dim left As Integer
        Dim Top As Integer
        Dim right As Integer
        Dim bottom As Integer
    End Structure

    ''' <summary>
    ''' This record is passed ByRef, so the native side receives a pointer and can fill it, which
    ''' GetResolution relies on. bEnabled is an Integer flag rather than Boolean, keeping each field
    ''' 4 bytes wide; field order must not change.
    ''' </summary>
    Structure ROI_PROPERTY
        Dim bEnabled As Integer
        Dim nXRes As Integer
        Dim nYRes As Integer
        Dim nXPos As Integer
        Dim nYPos As Integer
    End Structure

    ''' <summary>
    ''' Filled by ICubeSDK_GetResolutionRange with the minimum and maximum width and height. Use it
    ''' to bound the nXRes and nYRes values before calling SetResolution.
    ''' </summary>
    Structure ROI_RANGE_PROPERTY
        Dim nXMin As Integer
        Dim nXMax As Integer
        Dim nYMin As Integer
        Dim nYMax As Integer
    End Structure

    ''' <summary>
    ''' This range record is filled by ICubeSDK_GetCamParameterRange for integer registers. The
    ''' flags are 0/1 Integers telling whether the register is enabled and whether it supports auto
    ''' and one-push. nDef, nMin and nMax give the default and limits for SetCamParameter.
    ''' </summary>
    Structure PARAM_PROPERTY
        Dim bEnabled As Integer
        Dim bAuto As Integer
        Dim bOnePush As Integer
        Dim nDef As Integer
        Dim nMin As Integer
        Dim nMax As Integer
    End Structure

    ''' <summary>
    ''' Same layout as PARAM_PROPERTY except that the last three fields are Single. It is used only
    ''' by ICubeSDK_GetExposureRange, since exposure is set and read as Single. Passing the integer
    ''' version there would reinterpret the float bits as integers.
    ''' </summary>
    Structure PARAM_PROPERTY_f
        Dim bEnabled As Integer
        Dim bAuto As Integer
        Dim bOnePush As Integer
        Dim nDef As Single
        Dim nMin As Single
        Dim nMax As Single
    End Structure

#End Region

#Region "Netcam Definitions"
    ''' <summary>
    ''' Fixed character counts for name, serial and version strings. Strings passed through the
    ''' VBByRefStr parameters below are sized by the caller, so these are the lengths to pre-fill
    ''' buffers with.
    ''' </summary>
    Public Const NETCAM_NAME_LENGTH As Integer = 14
    Public Const NETCAM_SERIAL_LENGTH As Integer = 10
    Public Const NETCAM_VERSION_LENGTH As Integer = 9
#End Region

#Region "Netcam State Definitions "
    ''' <summary>
    ''' The open state is 0 for closed and 1 for open, matching the Integer results of
    ''' ICubeSDK_IsOpen and IsOpenEx.
    ''' </summary>
    Public Const IS_CLOSED As Integer = 0
    Public Const IS_OPEN As Integer = 1

    ''' <summary>
    ''' The started state is 0 for stopped and 1 for started, matching ICubeSDK_IsStarted.
    ''' </summary>
    Public Const IS_STOPPED As Integer = 0
    Public Const IS_STARTED As Integer = 1

    ''' <summary>
    ''' These event identifiers distinguish a new frame from disconnect, reconnect and transfer
    ''' failure notifications.
    ''' </summary>
    Public Const EVENT_NEW_FRAME As Integer = 0
    Public Const EVENT_DEV_DISCONNECTED As Integer = 1
    Public Const EVENT_DEV_RECONNECTED As Integer = 2
    Public Const EVENT_USB_TRANSFER_FAILED As Integer = 3

    ''' <summary>
    ''' These three selectors go with the REG_PIPE_TIMEOUT_MODE register.
    ''' </summary>
    Public Const MODE_TIMEOUT_NONE As Integer = 0
    Public Const MODE_TIMEOUT_ALL As Integer = 1
    Public Const MODE_TIMEOUT_PART As Integer = 2

#End Region

#Region "Usb3.0-Cam Functions"
    ''' <summary>
    ''' Every import in this region uses ExactSpelling, so no A or W suffix is searched for.
    ''' SetLastError lets callers read Marshal.GetLastWin32Error after a failing call. This entry
    ''' takes no camera index and returns a status code.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_Init", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_Init() As Integer
    End Function


    ''' <summary>
    ''' The index chosen here is the nCamIndex that later calls for the same device must repeat.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_Open", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_Open(ByVal nCamIndex As Integer) As Integer
    End Function


    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_Close", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_Close(ByVal nCamIndex As Integer) As Integer
    End Function


    ''' <summary>
    ''' Two forms of the open query are exposed with the same signature. Both return an Integer,
    ''' compared against IS_OPEN and IS_CLOSED.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_IsOpen", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_IsOpen(ByVal nCamIndex As Integer) As Integer
    End Function


    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_IsOpenEx", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_IsOpenEx(ByVal nCamIndex As Integer) As Integer
    End Function


    ''' <summary>
    ''' The delegate is marshaled to a native function pointer, and the marshaler does not keep it
    ''' alive after this call returns. The caller must hold a reference to the delegate for as long
    ''' as frames can arrive, or the garbage collector may collect it. nMode takes CALLBACK_RAW or
    ''' CALLBACK_RGB.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_SetCallback", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_SetCallback(ByVal nCamIndex As Integer, ByVal nMode As Integer, ByVal pCallbackFunc As MyCallback, ByRef pCBContext As Integer) As Integer
    End Function


    ''' <summary>
    ''' Same pattern as ICubeSDK_SetCallback but with the MyCallbackEx delegate type. The same rule
    ''' about keeping the delegate referenced applies.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_SetCallbackEx", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_SetCallbackEx(ByVal nCamIndex As Integer, ByVal nMode As Integer, ByVal pCallbackFunc As MyCallbackEx, ByRef pCBContext As Integer) As Integer
    End Function

    ''' <summary>
    ''' ImgHandle, Preview and Callback are plain Integers here, so window handles and flags are
    ''' passed as 32-bit values.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_Start", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_Start(ByVal nCamIndex As Integer, ByVal ImgHandle As Integer, ByVal Preview As Integer, ByVal Callback As Integer) As Integer
    End Function


    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_IsStarted", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_IsStarted(ByVal nCamIndex As Integer) As Integer
    End Function


    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_Stop", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_Stop(ByVal nCamIndex As Integer) As Integer
    End Function


    ''' <summary>
    ''' VBByRefStr passes a copy of the string as a writable character buffer and copies it back
    ''' afterwards. The native side can only write as many characters as the string already holds,
    ''' so callers pre-fill Name with enough spaces.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_GetName", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_GetName(ByVal nCamIndex As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef Name As String) As Integer
    End Function


    ''' <summary>
    ''' Both frame counters are returned through a ByRef Integer rather than the return value, which
    ''' stays a status code.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_GetBrokenFrames", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_GetBrokenFrames(ByVal nCamIndex As Integer, ByRef pnFrames As Integer) As Integer
    End Function


    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_GetGoodFrames", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_GetGoodFrames(ByVal nCamIndex As Integer, ByRef pnFrames As Integer) As Integer
    End Function


    ''' <summary>
    ''' Width and height come back through two ByRef Integers.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_GetSize", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_GetSize(ByVal nCamIndex As Integer, ByRef pnXRes As Integer, ByRef pnYRes As Integer) As Integer
    End Function


    ''' <summary>
    ''' The DISP_PROPERTY structure is passed by value, so changes the library makes to it are not
    ''' seen by the caller.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_SetDisplayMode", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_SetDisplayMode(ByVal nCamIndex As Integer, ByVal nMode As Integer, ByVal roiprop As DISP_PROPERTY) As Integer
    End Function


    ''' <summary>
    ''' This is the only import declared as a Sub, so no status code is returned. An empty result
    ''' string is the only sign of a failed call. pVersion must be pre-sized as described for
    ''' GetName.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_GetVersion", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Sub ICubeSDK_GetVersion(ByVal nType As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pVersion As String)
    End Sub


    ''' <summary>
    ''' The firmware version and serial number use the same caller-sized VBByRefStr buffer.
    ''' NETCAM_VERSION_LENGTH and NETCAM_SERIAL_LENGTH give the sizes to allocate.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_GetFWVersion", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_GetFWVersion(ByVal nCamIndex As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pVersion As String) As Integer
    End Function


    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_GetSerialNum", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_GetSerialNum(ByVal nCamIndex As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pVersion As String) As Integer
    End Function


    ''' <summary>
    ''' ROI_PROPERTY is passed ByRef both when setting and when reading the ROI, so the library
    ''' receives a pointer to the caller's structure in either case.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_SetResolution", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_SetResolution(ByVal nCamIndex As Integer, ByRef roiprop As ROI_PROPERTY) As Integer
    End Function


    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_GetResolution", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_GetResolution(ByVal nCamIndex As Integer, ByRef roiprop As ROI_PROPERTY) As Integer
    End Function


    ''' <summary>
    ''' Call this before ICubeSDK_SetResolution to learn the allowed width and height limits.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_GetResolutionRange", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_GetResolutionRange(ByVal nCamIndex As Integer, ByRef roiprop As ROI_RANGE_PROPERTY) As Integer
    End Function


    ''' <summary>
    ''' Unlike the other imports, these parameters are declared Long, which is 64 bits in Visual
    ''' Basic.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_SetResolutionParam", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_SetResolutionParam(ByVal nCamIndex As Long, ByVal ImgHandle As Long, ByVal Preview As Long, ByVal Callback As Long) As Integer
    End Function


    ''' <summary>
    ''' The mode is one of the MODE_ indices or DCAM_767_MODE values.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_SetMode", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_SetMode(ByVal nCamIndex As Integer, ByVal nMode As Integer) As Integer
    End Function


    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_GetMode", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_GetMode(ByVal nCamIndex As Integer, ByRef nMode As Integer) As Integer
    End Function


    ''' <summary>
    ''' A blittable Integer array is pinned and passed as a pointer to its first element, so native
    ''' writes land directly in pList. The caller must allocate the array before the call because
    ''' the callee cannot resize it. pLength is passed ByRef alongside.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_GetModeList", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_GetModeList(ByVal nCamIndex As Integer, ByRef pLength As Integer, ByVal pList As Integer()) As Integer
    End Function


    ''' <summary>
    ''' nParameter takes a BIN_SKIP_ value and nMode takes MODE_SKIP or MODE_BIN. In GetBinSkip the
    ''' same nParameter is ByRef and receives the current setting.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_SetBinSkip", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_SetBinSkip(ByVal nCamIndex As Integer, ByVal nParameter As Integer, ByVal nMode As Integer) As Integer
    End Function


    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_GetBinSkip", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_GetBinSkip(ByVal nCamIndex As Integer, ByRef nParameter As Integer, ByVal nMode As Integer) As Integer
    End Function


    ''' <summary>
    ''' List query following the same caller-allocated array pattern as ICubeSDK_GetModeList,
    ''' filtered by the MODE_SKIP or MODE_BIN selector.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_GetBinSkipList", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_GetBinSkipList(ByVal nCamIndex As Integer, ByVal nMode As Integer, ByRef pLength As Integer, ByVal pList As Integer()) As Integer
    End Function


    ''' <summary>
    ''' The file name also goes through VBByRefStr, so it is marshaled as an ANSI buffer and copied
    ''' back after the call.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_SaveToFile", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_SaveToFile(ByVal nCamIndex As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef Name As String) As Integer
    End Function


    ''' <summary>
    ''' nMode takes AVI_DIB and nTimeInSecs is the length of the recording in seconds.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_SaveAvi", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_SaveAvi(ByVal nCamIndex As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef Name As String, ByVal nMode As Integer, ByVal nTimeInSecs As Integer) As Integer
    End Function


    ''' <summary>
    ''' nMode takes a TRIG_ value, and GetTrigger reports the current one through its ByRef nMode.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_SetTrigger", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_SetTrigger(ByVal nCamIndex As Integer, ByVal nMode As Integer) As Integer
    End Function


    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_GetTrigger", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_GetTrigger(ByVal nCamIndex As Integer, ByRef nMode As Integer) As Integer
    End Function


    ''' <summary>
    ''' Type is a REG_ identifier and Value is an Integer, so registers with fractional meaning
    ''' cannot be set this way. Exposure has its own Single-valued functions below for that reason.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_SetCamParameter", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_SetCamParameter(ByVal nCamIndex As Integer, ByVal Type As Integer, ByVal Value As Integer) As Integer
    End Function


    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_GetCamParameter", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_GetCamParameter(ByVal nCamIndex As Integer, ByVal Type As Integer, ByRef Value As Integer) As Integer
    End Function


    ''' <summary>
    ''' Fills the integer PARAM_PROPERTY for the given register. Check bEnabled and the nMin to nMax
    ''' range before calling ICubeSDK_SetCamParameter.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_GetCamParameterRange", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_GetCamParameterRange(ByVal nCamIndex As Integer, ByVal Type As Integer, ByRef paramprop As PARAM_PROPERTY) As Integer
    End Function


    ''' <summary>
    ''' Exposure is a Single, passed by value to set it and ByRef to read it. GetExposureRange pairs
    ''' with PARAM_PROPERTY_f.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_SetExposure", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_SetExposure(ByVal nCamIndex As Integer, ByVal Value As Single) As Integer
    End Function


    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_GetExposure", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_GetExposure(ByVal nCamIndex As Integer, ByRef Value As Single) As Integer
    End Function


    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_GetExposureRange", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_GetExposureRange(ByVal nCamIndex As Integer, ByRef paramprop As PARAM_PROPERTY_f) As Integer
    End Function


    ''' <summary>
    ''' bAuto is an Integer flag, OFF or ON_, for the register given in Type. Read it with
    ''' GetParamAuto and set it with SetParamAuto.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_GetParamAuto", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_GetParamAuto(ByVal nCamIndex As Integer, ByVal Type As Integer, ByRef bAuto As Integer) As Integer
    End Function


    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_SetParamAuto", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_SetParamAuto(ByVal nCamIndex As Integer, ByVal Type As Integer, ByVal bAuto As Integer) As Integer
    End Function


    ''' <summary>
    ''' These take only the camera index and register identifier. Any value they produce is read
    ''' back with ICubeSDK_GetCamParameter, and PARAM_PROPERTY.bOnePush indicates whether a register
    ''' supports the one-push form.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_SetParamOnePush", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_SetParamOnePush(ByVal nCamIndex As Integer, ByVal Type As Integer) As Integer
    End Function


    <System.Runtime.InteropServices.DllImport("ICubeSDK64", entrypoint:="ICubeSDK_SetParamAutoDef", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ICubeSDK_SetParamAutoDef(ByVal nCamIndex As Integer, ByVal Type As Integer) As Integer
    End Function


#End Region

End Class
