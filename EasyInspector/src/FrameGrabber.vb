' Wraps a frame-grabber library in a module: it declares the library's exported functions, opens
' the capture unit from a format file, starts and stops live capture, copies the current frame
' into a caller's byte array, and stretches that frame onto a PictureBox when the box repaints.
' OpenCamera has to run first, because it sets _isOpen and caches the width, height and
' three-bytes-per-pixel buffer size that ReadBuffer and outside callers rely on. CloseCamera,
' StopLive and the paint handler return early while _isOpen is False, but StartLive and ReadBuffer
' call into the library directly. Every routine passes 1 wherever a unit map or frame buffer is
' asked for, so live capture, reading and painting all use the same buffer. Library failures come
' back as negative codes, which each routine shows in a message box.
Imports System.Windows.Forms

Module FrameGrabber

    Private Declare Function PXD_PIXCIOPEN Lib "XCLIBWNT.DLL" Alias "_pxd_PIXCIopen@12" (ByVal driverParms As String, ByVal formatName As String, ByVal formatFile As String) As Int32
    Private Declare Function PXD_PIXCICLOSE Lib "XCLIBWNT.DLL" Alias "_pxd_PIXCIclose@0" () As Int32
    Private Declare Function PXD_MESGFAULT Lib "XCLIBWNT.DLL" Alias "_pxd_mesgFault@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_MESGERRORCODE Lib "XCLIBWNT.DLL" Alias "_pxd_mesgErrorCode@4" (ByVal errorCode As Int32) As String
    Private Declare Function PXD_MESGFAULTTEXT Lib "XCLIBWNT.DLL" Alias "_pxd_mesgFaultText@12" (ByVal unitMap As Int32, ByVal text As Byte, ByVal textSize As Int32) As Int32
    Private Declare Function PXD_INFOMODEL Lib "XCLIBWNT.DLL" Alias "_pxd_infoModel@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_INFOSUBMODEL Lib "XCLIBWNT.DLL" Alias "_pxd_infoSubmodel@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_INFOUNITS Lib "XCLIBWNT.DLL" Alias "_pxd_infoUnits@0" () As Int32
    Private Declare Function PXD_INFODRIVERID Lib "XCLIBWNT.DLL" Alias "_pxd_infoDriverId@0" () As String
    Private Declare Function PXD_INFOLIBRARYID Lib "XCLIBWNT.DLL" Alias "_pxd_infoLibraryId@0" () As String
    Private Declare Function PXD_INFOMEMSIZE Lib "XCLIBWNT.DLL" Alias "_pxd_infoMemsize@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_IMAGEXDIM Lib "XCLIBWNT.DLL" Alias "_pxd_imageXdim@0" () As Int32
    Private Declare Function PXD_IMAGEYDIM Lib "XCLIBWNT.DLL" Alias "_pxd_imageYdim@0" () As Int32
    Private Declare Function PXD_IMAGECDIM Lib "XCLIBWNT.DLL" Alias "_pxd_imageCdim@0" () As Int32
    Private Declare Function PXD_IMAGEBDIM Lib "XCLIBWNT.DLL" Alias "_pxd_imageBdim@0" () As Int32
    Private Declare Function PXD_IMAGEZDIM Lib "XCLIBWNT.DLL" Alias "_pxd_imageZdim@0" () As Int32
    Private Declare Function PXD_IMAGEIDIM Lib "XCLIBWNT.DLL" Alias "_pxd_imageIdim@0" () As Int32
    Private Declare Function PXD_IMAGEASPECTRATIO Lib "XCLIBWNT.DLL" Alias "_pxd_imageAspectRatio@0" () As Double
    Private Declare Function PXD_IMAGEXDIMS Lib "XCLIBWNT.DLL" Alias "_pxd_imageXdims@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_IMAGEYDIMS Lib "XCLIBWNT.DLL" Alias "_pxd_imageYdims@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_IMAGECDIMS Lib "XCLIBWNT.DLL" Alias "_pxd_imageCdims@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_IMAGEBDIMS Lib "XCLIBWNT.DLL" Alias "_pxd_imageBdims@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_IMAGEZDIMS Lib "XCLIBWNT.DLL" Alias "_pxd_imageZdims@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_IMAGEIDIMS Lib "XCLIBWNT.DLL" Alias "_pxd_imageIdims@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_IMAGEASPECTRATIOS Lib "XCLIBWNT.DLL" Alias "_pxd_imageAspectRatios@4" (ByVal unitMap As Int32) As Double
    Private Declare Function PXD_WRITEUCHAR Lib "XCLIBWNT.DLL" Alias "_pxd_writeuchar@36" (ByVal unitMap As Int32, ByVal frameBuffer As Int32, ByVal ulx As Int32, ByVal uly As Int32, ByVal lrx As Int32, ByVal lry As Int32, ByVal data As Byte, ByVal count As Int32, ByVal colorSpace As String) As Int32
    Private Declare Function PXD_READUSHORT Lib "XCLIBWNT.DLL" Alias "_pxd_readushort@36" (ByVal unitMap As Int32, ByVal frameBuffer As Int32, ByVal ulx As Int32, ByVal uly As Int32, ByVal lrx As Int32, ByVal lry As Int32, ByVal data As Int16, ByVal count As Int32, ByVal colorSpace As String) As Int32
    Private Declare Function PXD_WRITEUSHORT Lib "XCLIBWNT.DLL" Alias "_pxd_writeushort@36" (ByVal unitMap As Int32, ByVal frameBuffer As Int32, ByVal ulx As Int32, ByVal uly As Int32, ByVal lrx As Int32, ByVal lry As Int32, ByVal data As Int16, ByVal count As Int32, ByVal colorSpace As String) As Int32
    Private Declare Function PXD_DEFINEIMAGE Lib "XCLIBWNT.DLL" Alias "_pxd_defineImage@28" (ByVal unitMap As Int32, ByVal frameBuffer As Int32, ByVal ulx As Int32, ByVal uly As Int32, ByVal lrx As Int32, ByVal lry As Int32, ByVal colorSpace As String) As IntPtr
    Private Declare Function PXD_DEFINEIMAGE3 Lib "XCLIBWNT.DLL" Alias "_pxd_defineImage3@32" (ByVal unitMap As Int32, ByVal startBuffer As Int32, ByVal endBuffer As Int32, ByVal ulx As Int32, ByVal uly As Int32, ByVal lrx As Int32, ByVal lry As Int32, ByVal colorSpace As String) As IntPtr
    Private Declare Function PXD_DEFINEPXIMAGE Lib "XCLIBWNT.DLL" Alias "_pxd_definePximage@28" (ByVal unitMap As Int32, ByVal frameBuffer As Int32, ByVal ulx As Int32, ByVal uly As Int32, ByVal lrx As Int32, ByVal lry As Int32, ByVal colorSpace As String) As IntPtr
    Private Declare Function PXD_DEFINEPXIMAGE3 Lib "XCLIBWNT.DLL" Alias "_pxd_definePximage3@32" (ByVal unitMap As Int32, ByVal startBuffer As Int32, ByVal endBuffer As Int32, ByVal ulx As Int32, ByVal uly As Int32, ByVal lrx As Int32, ByVal lry As Int32, ByVal colorSpace As String) As IntPtr
    Private Declare Sub PXD_DEFINEPXIMAGEFREE Lib "XCLIBWNT.DLL" Alias "_pxd_definePximageFree@4" (ByVal image As IntPtr)
    Private Declare Sub PXD_DEFINEPXIMAGE3FREE Lib "XCLIBWNT.DLL" Alias "_pxd_definePximage3Free@4" (ByVal image As IntPtr)
    Private Declare Function PXD_DOSNAP Lib "XCLIBWNT.DLL" Alias "_pxd_doSnap@12" (ByVal unitMap As Int32, ByVal buffer As Int32, ByVal timeout As Int32) As Int32
    Private Declare Function PXD_GOSNAP Lib "XCLIBWNT.DLL" Alias "_pxd_goSnap@8" (ByVal unitMap As Int32, ByVal buffer As Int32) As Int32
    Private Declare Function PXD_GOSNAPPAIR Lib "XCLIBWNT.DLL" Alias "_pxd_goSnapPair@12" (ByVal unitMap As Int32, ByVal buffer1 As Int32, ByVal buffer2 As Int32) As Int32
    Private Declare Function PXD_GOLIVE Lib "XCLIBWNT.DLL" Alias "_pxd_goLive@8" (ByVal unitMap As Int32, ByVal buffer As Int32) As Int32
    Private Declare Function PXD_GOUNLIVE Lib "XCLIBWNT.DLL" Alias "_pxd_goUnLive@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_GOABORTLIVE Lib "XCLIBWNT.DLL" Alias "_pxd_goAbortLive@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_GOLIVEPAIR Lib "XCLIBWNT.DLL" Alias "_pxd_goLivePair@12" (ByVal unitMap As Int32, ByVal buffer1 As Int32, ByVal buffer2 As Int32) As Int32
    Private Declare Function PXD_GOLIVESEQ Lib "XCLIBWNT.DLL" Alias "_pxd_goLiveSeq@24" (ByVal unitMap As Int32, ByVal startBuffer As Int32, ByVal endBuffer As Int32, ByVal incBuffer As Int32, ByVal numBuffers As Int32, ByVal period As Int32) As Int32
    Private Declare Function PXD_GOLIVETRIG Lib "XCLIBWNT.DLL" Alias "_pxd_goLiveTrig@92" (ByVal unitMap As Int32, ByVal buffer As Int32, ByVal trig1 As Int32, ByVal trig2 As Int32, ByVal trig3 As Int32, ByVal trig4 As Int32, ByVal trig5 As Int32, ByVal trig6 As Int32, ByVal trig7 As Int32, ByVal trig8 As Int32, ByVal trig9 As Int32, ByVal trig10 As Int32, ByVal trig11 As Int32, ByVal trig12 As Int32, ByVal trig13 As Int32, ByVal trig14 As Int32, ByVal trig15 As Int32, ByVal trig16 As Int32, ByVal trig17 As Int32, ByVal trig18 As Int32, ByVal trig19 As Int32, ByVal trig20 As Int32, ByVal trig21 As Int32) As Int32
    Private Declare Function PXD_GOLIVESEQTRIG Lib "XCLIBWNT.DLL" Alias "_pxd_goLiveSeqTrig@108" (ByVal unitMap As Int32, ByVal startBuffer As Int32, ByVal endBuffer As Int32, ByVal incBuffer As Int32, ByVal numBuffers As Int32, ByVal period As Int32, ByVal trig1 As Int32, ByVal trig2 As Int32, ByVal trig3 As Int32, ByVal trig4 As Int32, ByVal trig5 As Int32, ByVal trig6 As Int32, ByVal trig7 As Int32, ByVal trig8 As Int32, ByVal trig9 As Int32, ByVal trig10 As Int32, ByVal trig11 As Int32, ByVal trig12 As Int32, ByVal trig13 As Int32, ByVal trig14 As Int32, ByVal trig15 As Int32, ByVal trig16 As Int32, ByVal trig17 As Int32, ByVal trig18 As Int32, ByVal trig19 As Int32, ByVal trig20 As Int32, ByVal trig21 As Int32) As Int32
    Private Declare Function PXD_GONELIVE Lib "XCLIBWNT.DLL" Alias "_pxd_goneLive@8" (ByVal unitMap As Int32, ByVal reserved As Int32) As Int32
    Private Declare Function PXD_VIDEOFIELDSPERFRAME Lib "XCLIBWNT.DLL" Alias "_pxd_videoFieldsPerFrame@0" () As Int32
    Private Declare Function PXD_VIDEOFIELDSPERFRAMES Lib "XCLIBWNT.DLL" Alias "_pxd_videoFieldsPerFrames@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_VIDEOFIELDCOUNT Lib "XCLIBWNT.DLL" Alias "_pxd_videoFieldCount@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_CAPTUREDBUFFER Lib "XCLIBWNT.DLL" Alias "_pxd_capturedBuffer@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_CAPTUREDSYSTICKS Lib "XCLIBWNT.DLL" Alias "_pxd_capturedSysTicks@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_CAPTUREDFIELDCOUNT Lib "XCLIBWNT.DLL" Alias "_pxd_capturedFieldCount@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_BUFFERSFIELDCOUNT Lib "XCLIBWNT.DLL" Alias "_pxd_buffersFieldCount@8" (ByVal unitMap As Int32, ByVal buffer As Int32) As Int32
    Private Declare Function PXD_BUFFERSSYSTICKS Lib "XCLIBWNT.DLL" Alias "_pxd_buffersSysTicks@8" (ByVal unitMap As Int32, ByVal buffer As Int32) As Int32
    Private Declare Function PXD_BUFFERSGPIN Lib "XCLIBWNT.DLL" Alias "_pxd_buffersGPIn@8" (ByVal unitMap As Int32, ByVal buffer As Int32) As Int32
    Private Declare Function PXD_SETVIDMUX Lib "XCLIBWNT.DLL" Alias "_pxd_setVidMux@8" (ByVal unitMap As Int32, ByVal inputMux As Int32) As Int32
    Private Declare Function PXD_GETVIDMUX Lib "XCLIBWNT.DLL" Alias "_pxd_getVidMux@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_SETCONTRASTBRIGHTNESS Lib "XCLIBWNT.DLL" Alias "_pxd_setContrastBrightness@20" (ByVal unitMap As Int32, ByVal contrast As Double, ByVal brightness As Double) As Int32
    Private Declare Function PXD_SETHUESATURATION Lib "XCLIBWNT.DLL" Alias "_pxd_setHueSaturation@28" (ByVal unitMap As Int32, ByVal hue As Double, ByVal uGain As Double, ByVal vGain As Double) As Int32
    Private Declare Function PXD_GETCONTRAST Lib "XCLIBWNT.DLL" Alias "_pxd_getContrast@4" (ByVal unitMap As Int32) As Double
    Private Declare Function PXD_GETBRIGHTNESS Lib "XCLIBWNT.DLL" Alias "_pxd_getBrightness@4" (ByVal unitMap As Int32) As Double
    Private Declare Function PXD_GETHUE Lib "XCLIBWNT.DLL" Alias "_pxd_getHue@4" (ByVal unitMap As Int32) As Double
    Private Declare Function PXD_GETUGAIN Lib "XCLIBWNT.DLL" Alias "_pxd_getUGain@4" (ByVal unitMap As Int32) As Double
    Private Declare Function PXD_GETVGAIN Lib "XCLIBWNT.DLL" Alias "_pxd_getVGain@4" (ByVal unitMap As Int32) As Double
    Private Declare Function PXD_SETEXSYNCPRIN Lib "XCLIBWNT.DLL" Alias "_pxd_setExsyncPrin@12" (ByVal unitMap As Int32, ByVal exsync As Int32, ByVal prin As Int32) As Int32
    Private Declare Function PXD_GETEXSYNC Lib "XCLIBWNT.DLL" Alias "_pxd_getExsync@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_GETPRIN Lib "XCLIBWNT.DLL" Alias "_pxd_getPrin@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_SETEXSYNCPRINCMODE Lib "XCLIBWNT.DLL" Alias "_pxd_setExsyncPrincMode@12" (ByVal unitMap As Int32, ByVal exsyncMode As Int32, ByVal princMode As Int32) As Int32
    Private Declare Function PXD_GETEXSYNCMODE Lib "XCLIBWNT.DLL" Alias "_pxd_getExsyncMode@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_GETPRINCMODE Lib "XCLIBWNT.DLL" Alias "_pxd_getPrincMode@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_GETGPIN Lib "XCLIBWNT.DLL" Alias "_pxd_getGPIn@8" (ByVal unitMap As Int32, ByVal data As Int32) As Int32
    Private Declare Function PXD_SETGPIN Lib "XCLIBWNT.DLL" Alias "_pxd_setGPIn@8" (ByVal unitMap As Int32, ByVal data As Int32) As Int32
    Private Declare Function PXD_SETGPOUT Lib "XCLIBWNT.DLL" Alias "_pxd_setGPOut@8" (ByVal unitMap As Int32, ByVal data As Int32) As Int32
    Private Declare Function PXD_GETGPOUT Lib "XCLIBWNT.DLL" Alias "_pxd_getGPOut@8" (ByVal unitMap As Int32, ByVal data As Int32) As Int32
    Private Declare Function PXD_GETGPTRIGGER Lib "XCLIBWNT.DLL" Alias "_pxd_getGPTrigger@8" (ByVal unitMap As Int32, ByVal which As Int32) As Int32
    Private Declare Function PXD_SETCAMERALINKCCOUT Lib "XCLIBWNT.DLL" Alias "_pxd_setCameraLinkCCOut@8" (ByVal unitMap As Int32, ByVal data As Int32) As Int32
    Private Declare Function PXD_GETCAMERALINKCCOUT Lib "XCLIBWNT.DLL" Alias "_pxd_getCameraLinkCCOut@8" (ByVal unitMap As Int32, ByVal data As Int32) As Int32
    Private Declare Function PXD_RENDERDIBCREATE Lib "XCLIBWNT.DLL" Alias "_pxd_renderDIBCreate@32" (ByVal unitMap As Int32, ByVal buffer As Int32, ByVal ulx As Int32, ByVal uly As Int32, ByVal lrx As Int32, ByVal lry As Int32, ByVal mode As Int32, ByVal options As Int32) As IntPtr
    Private Declare Function PXD_RENDERDIBFREE Lib "XCLIBWNT.DLL" Alias "_pxd_renderDIBFree@4" (ByVal dib As IntPtr) As Int32
    Private Declare Function PXD_RENDERSTRETCHDIBITS Lib "XCLIBWNT.DLL" Alias "_pxd_renderStretchDIBits@52" (ByVal unitMap As Int32, ByVal buffer As Int32, ByVal ulx As Int32, ByVal uly As Int32, ByVal lrx As Int32, ByVal lry As Int32, ByVal options As Int32, ByVal hdc As IntPtr, ByVal destX As Int32, ByVal destY As Int32, ByVal destWidth As Int32, ByVal destHeight As Int32, ByVal winOptions As Int32) As Int32
    Private Declare Function PXD_SAVEBMP Lib "XCLIBWNT.DLL" Alias "_pxd_saveBmp@36" (ByVal unitMap As Int32, ByVal fileName As String, ByVal buffer As Int32, ByVal ulx As Int32, ByVal uly As Int32, ByVal lrx As Int32, ByVal lry As Int32, ByVal saveMode As Int32, ByVal options As Int32) As Int32
    Private Declare Function PXD_LOADBMP Lib "XCLIBWNT.DLL" Alias "_pxd_loadBmp@36" (ByVal unitMap As Int32, ByVal fileName As String, ByVal buffer As Int32, ByVal ulx As Int32, ByVal uly As Int32, ByVal lrx As Int32, ByVal lry As Int32, ByVal loadMode As Int32, ByVal options As Int32) As Int32
    Private Declare Function PXD_SAVETGA Lib "XCLIBWNT.DLL" Alias "_pxd_saveTga@36" (ByVal unitMap As Int32, ByVal fileName As String, ByVal buffer As Int32, ByVal ulx As Int32, ByVal uly As Int32, ByVal lrx As Int32, ByVal lry As Int32, ByVal saveMode As Int32, ByVal options As Int32) As Int32
    Private Declare Function PXD_SAVEPCX Lib "XCLIBWNT.DLL" Alias "_pxd_savePcx@36" (ByVal unitMap As Int32, ByVal fileName As String, ByVal buffer As Int32, ByVal ulx As Int32, ByVal uly As Int32, ByVal lrx As Int32, ByVal lry As Int32, ByVal saveMode As Int32, ByVal options As Int32) As Int32
    Private Declare Function PXD_SAVETIFF Lib "XCLIBWNT.DLL" Alias "_pxd_saveTiff@36" (ByVal unitMap As Int32, ByVal fileName As String, ByVal buffer As Int32, ByVal ulx As Int32, ByVal uly As Int32, ByVal lrx As Int32, ByVal lry As Int32, ByVal saveMode As Int32, ByVal options As Int32) As Int32
    Private Declare Function PXD_LOADTIFF Lib "XCLIBWNT.DLL" Alias "_pxd_loadTiff@36" (ByVal unitMap As Int32, ByVal fileName As String, ByVal buffer As Int32, ByVal ulx As Int32, ByVal uly As Int32, ByVal lrx As Int32, ByVal lry As Int32, ByVal loadMode As Int32, ByVal options As Int32) As Int32
    Private Declare Function PXD_SAVERAWBUFFERS Lib "XCLIBWNT.DLL" Alias "_pxd_saveRawBuffers@32" (ByVal unitMap As Int32, ByVal fileName As String, ByVal startBuffer As Int32, ByVal endBuffer As Int32, ByVal fileHandle As Int32, ByVal fileOffset As Int32, ByVal allocGranularity As Int32, ByVal options As Int32) As Int32
    Private Declare Function PXD_LOADRAWBUFFERS Lib "XCLIBWNT.DLL" Alias "_pxd_loadRawBuffers@32" (ByVal unitMap As Int32, ByVal fileName As String, ByVal startBuffer As Int32, ByVal endBuffer As Int32, ByVal fileHandle As Int32, ByVal fileOffset As Int32, ByVal allocGranularity As Int32, ByVal options As Int32) As Int32
    Private Declare Function PXD_RENDERDIRECTVIDEOUNLIVE Lib "XCLIBWNT.DLL" Alias "_pxd_renderDirectVideoUnLive@8" (ByVal unitMap As Int32, ByVal hWnd As IntPtr) As Int32
    Private Declare Function PXD_RENDERDIRECTVIDEOLIVE Lib "XCLIBWNT.DLL" Alias "_pxd_renderDirectVideoLive@32" (ByVal unitMap As Int32, ByVal hWnd As IntPtr, ByVal buffer As Int32, ByVal ulx As Int32, ByVal uly As Int32, ByVal lrx As Int32, ByVal lry As Int32, ByVal options As Int32) As Int32
    Private Declare Function PXD_RENDERDIRECTVIDEODONE Lib "XCLIBWNT.DLL" Alias "_pxd_renderDirectVideoDone@8" (ByVal unitMap As Int32, ByVal hWnd As IntPtr) As Int32
    Private Declare Function PXD_RENDERDIRECTVIDEOINIT Lib "XCLIBWNT.DLL" Alias "_pxd_renderDirectVideoInit@8" (ByVal unitMap As Int32, ByVal hWnd As IntPtr) As Int32
    Private Declare Function PXD_SETIMAGEDARKBALANCE Lib "XCLIBWNT.DLL" Alias "_pxd_setImageDarkBalance@20" (ByVal unitMap As Int32, ByVal reference As Int32, ByVal target As Int32, ByVal gamma As Double) As Int32
    Private Declare Function PXD_SETIMAGEBRIGHTBALANCE Lib "XCLIBWNT.DLL" Alias "_pxd_setImageBrightBalance@20" (ByVal unitMap As Int32, ByVal reference As Int32, ByVal target As Int32, ByVal gamma As Double) As Int32
    Private Declare Function PXD_SERIALCONFIGURE Lib "XCLIBWNT.DLL" Alias "_pxd_serialConfigure@40" (ByVal unitMap As Int32, ByVal reserved0 As Int32, ByVal baudRate As Double, ByVal dataBits As Int32, ByVal parity As Int32, ByVal stopBits As Int32, ByVal reserved1 As Int32, ByVal reserved2 As Int32, ByVal reserved3 As Int32) As Int32
    Private Declare Function PXD_SERIALREAD Lib "XCLIBWNT.DLL" Alias "_pxd_serialRead@16" (ByVal unitMap As Int32, ByVal reserved As Int32, ByVal data As Byte, ByVal count As Int32) As Int32
    Private Declare Function PXD_SERIALWRITE Lib "XCLIBWNT.DLL" Alias "_pxd_serialWrite@16" (ByVal unitMap As Int32, ByVal reserved As Int32, ByVal data As Byte, ByVal count As Int32) As Int32
    Private Declare Function clSerialInit Lib "XCLIBWNT.DLL" () As Int32
    Private Declare Sub clSerialClose Lib "XCLIBWNT.DLL" ()
    Private Declare Function clSerialRead Lib "XCLIBWNT.DLL" () As Int32
    Private Declare Function clSerialWrite Lib "XCLIBWNT.DLL" () As Int32
    Private Declare Function clGetNumBytesAvail Lib "XCLIBWNT.DLL" () As Int32
    Private Declare Function clFlushPort Lib "XCLIBWNT.DLL" () As Int32
    Private Declare Function clGetErrorText Lib "XCLIBWNT.DLL" () As Int32
    Private Declare Function clGetNumSerialPorts Lib "XCLIBWNT.DLL" () As Int32
    Private Declare Function clGetSerialPortIdentifier Lib "XCLIBWNT.DLL" () As Int32
    Private Declare Function clGetManufacturerInfo Lib "XCLIBWNT.DLL" () As Int32
    Private Declare Function clGetSupportedBaudRates Lib "XCLIBWNT.DLL" () As Int32
    Private Declare Function clSetBaudRate Lib "XCLIBWNT.DLL" () As Int32
    Private Declare Function PXD_SV9M001_SETEXPOSUREANDGAIN Lib "XCLIBWNT.DLL" Alias "_pxd_SV9M001_setExposureAndGain@48" (ByVal unitMap As Int32, ByVal reserved As Int32, ByVal exposure As Double, ByVal gainA As Double, ByVal gainB As Double, ByVal gainC As Double, ByVal gainD As Double) As Int32
    Private Declare Function PXD_SV9M001_SETRESOLUTIONANDTIMING Lib "XCLIBWNT.DLL" Alias "_pxd_SV9M001_setResolutionAndTiming@56" (ByVal unitMap As Int32, ByVal reserved As Int32, ByVal subsample As Int32, ByVal aoiLeft As Int32, ByVal aoiTop As Int32, ByVal aoiWidth As Int32, ByVal aoiHeight As Int32, ByVal scanDirection As Int32, ByVal pixelClock As Double, ByVal framePeriod As Double, ByVal reservedValue As Double) As Int32
    Private Declare Function PXD_SV9M001_SETVIDEOANDTRIGGERMODE Lib "XCLIBWNT.DLL" Alias "_pxd_SV9M001_setVideoAndTriggerMode@32" (ByVal unitMap As Int32, ByVal reserved As Int32, ByVal videoMode As Int32, ByVal controlledMode As Int32, ByVal controlledTrigger As Int32, ByVal reserved1 As Int32, ByVal reserved2 As Int32, ByVal reserved3 As Int32) As Int32
    Private Declare Function PXD_SV9M001_SETCTRLRATE Lib "XCLIBWNT.DLL" Alias "_pxd_SV9M001_setCtrlRate@32" (ByVal unitMap As Int32, ByVal reserved As Int32, ByVal frameRate As Double, ByVal reserved1 As Double, ByVal reserved2 As Double) As Int32
    Private Declare Function PXD_SV9M001_SETEXPOSUREANDDIGITALGAIN Lib "XCLIBWNT.DLL" Alias "_pxd_SV9M001_setExposureAndDigitalGain@48" (ByVal unitMap As Int32, ByVal reserved As Int32, ByVal exposure As Double, ByVal gainA As Double, ByVal gainB As Double, ByVal gainC As Double, ByVal gainD As Double) As Int32
    Private Declare Function PXD_SV9M001_GETEXPOSURE Lib "XCLIBWNT.DLL" Alias "_pxd_SV9M001_getExposure@4" (ByVal unitMap As Int32) As Double
    Private Declare Function PXD_SV9M001_GETAOITOP Lib "XCLIBWNT.DLL" Alias "_pxd_SV9M001_getAoiTop@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_SV9M001_GETAOILEFT Lib "XCLIBWNT.DLL" Alias "_pxd_SV9M001_getAoiLeft@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_SV9M001_GETGAIN Lib "XCLIBWNT.DLL" Alias "_pxd_SV9M001_getGain@8" (ByVal unitMap As Int32, ByVal color As Int32) As Double
    Private Declare Function PXD_SV9M001_GETPIXELCLOCK Lib "XCLIBWNT.DLL" Alias "_pxd_SV9M001_getPixelClock@4" (ByVal unitMap As Int32) As Double
    Private Declare Function PXD_SV9M001_GETFRAMEPERIOD Lib "XCLIBWNT.DLL" Alias "_pxd_SV9M001_getFramePeriod@4" (ByVal unitMap As Int32) As Double
    Private Declare Function PXD_SV9M001_GETVIDEOMODE Lib "XCLIBWNT.DLL" Alias "_pxd_SV9M001_getVideoMode@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_SV9M001_GETCTRLFRAMERATE Lib "XCLIBWNT.DLL" Alias "_pxd_SV9M001_getCtrlFrameRate@4" (ByVal unitMap As Int32) As Double
    Private Declare Function PXD_SV9M001_GETCTRLVIDEOMODE Lib "XCLIBWNT.DLL" Alias "_pxd_SV9M001_getCtrlVideoMode@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_SV9M001_GETCTRLTRIGGERMODE Lib "XCLIBWNT.DLL" Alias "_pxd_SV9M001_getCtrlTriggerMode@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_SV9M001_GETSUBSAMPLE Lib "XCLIBWNT.DLL" Alias "_pxd_SV9M001_getSubsample@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_SV9M001_GETSCANDIRECTION Lib "XCLIBWNT.DLL" Alias "_pxd_SV9M001_getScanDirection@4" (ByVal unitMap As Int32) As Int32
    Private Declare Function PXD_SV9M001_GETDIGITALGAIN Lib "XCLIBWNT.DLL" Alias "_pxd_SV9M001_getDigitalGain@4" (ByVal unitMap As Int32) As Double
    Private Declare Function PXD_XCLIBESCAPED Lib "XCLIBWNT.DLL" Alias "_pxd_xclibEscaped@12" (ByVal reserved1 As Int32, ByVal reserved2 As Int32, ByVal reserved3 As Int32) As Int32
    ''' <summary>
    ''' Declaring data ByRef passes the address of whatever element the caller supplies, so the
    ''' library writes count bytes starting at that element. ReadBuffer passes buffer(0), which
    ''' makes the whole array the destination.
    ''' </summary>
    Private Declare Function PXD_READUCHAR Lib "XCLIBWNT.DLL" Alias "_pxd_readuchar@36" (ByVal unitMap As Int32, ByVal frameBuffer As Int32, ByVal ulx As Int32, ByVal uly As Int32, ByVal lrx As Int32, ByVal lry As Int32, ByRef data As Byte, ByVal count As Int32, ByVal colorSpace As String) As Int32
    ''' <summary>
    ''' This routine is bound from a second DLL, so a call to it also needs that library on the load
    ''' path.
    ''' </summary>
    Private Declare Function PXIP8_PIXNEG Lib "PXIPLWNT.DLL" Alias "_pxip8_pixneg@12" (ByVal abortFlag As Int32, ByVal source As Int32, ByVal destination As Int32) As Int32
    ''' <summary>
    ''' Declared straight from GDI, so it works on any device context, including one taken from a
    ''' WinForms Graphics object.
    ''' </summary>
    Private Declare Function SetStretchBltMode Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal mode As Int32) As Int32
    Private Const AsciiB As Int32 = 98
    Private Const AsciiE As Int32 = 101
    Private Const AsciiN As Int32 = 110
    Private Const AsciiO As Int32 = 111
    Private Const AsciiP As Int32 = 112
    Private Const AsciiS As Int32 = 115
    Private Const AsciiR As Int32 = 114
    Private Const AsciiV As Int32 = 118
    Private Const AsciiW As Int32 = 119
    Private Const AsciiZ As Int32 = 122
    Private Const AsciiUpperB As Int32 = 66
    Private Const AsciiUpperG As Int32 = 71
    Private Const AsciiUpperR As Int32 = 82
    Private Const Flag1 As Int32 = 1
    Private Const Flag2 As Int32 = 2
    Private Const Flag4 As Int32 = 4
    Private Const Flag8 As Int32 = 8
    Private Const Flag16 As Int32 = 16
    Private Const Flag32 As Int32 = &H20
    Private Const Flag64 As Int32 = &H40
    Private Const Flag128 As Int32 = &H80
    Private Const Flag129 As Int32 = &H81
    Private Const Mode0 As Int32 = 0
    Private Const Mode4096 As Int32 = &H1000
    Private Const Mode8192 As Int32 = &H2000
    Private Const Mode12288 As Int32 = &H3000
    Private Const Mode128 As Int32 = &H80
    Private Const Level0 As Int32 = 0
    Private Const Level1 As Int32 = 1
    Private Const Level2 As Int32 = 2
    Private Const Level3 As Int32 = 3
    Private Const Level4 As Int32 = 4
    Private Const SwitchOn1 As Int32 = 1
    Private Const SwitchOff1 As Int32 = 0
    Private Const SwitchOff2 As Int32 = 0
    Private Const SwitchOn2 As Int32 = 1
    Private Const Bit1 As Int32 = 1
    Private Const Bit2 As Int32 = 2
    Private Const Bit4 As Int32 = 4
    Private Const Bit8 As Int32 = 8
    Private Const Bit16 As Int32 = &H10
    Private Const Bit32 As Int32 = &H20
    Private Const Bit256 As Int32 = &H100
    Private Const Bit512 As Int32 = &H200
    Private Const Bit1024 As Int32 = &H400
    Private Const Bit2048 As Int32 = &H800
    Private Const Step0 As Int32 = 0
    Private Const Step2 As Int32 = 2
    Private Const Step4 As Int32 = 4
    Private Const Step6 As Int32 = 6
    Private Const Option64 As Int32 = &H40
    Private Const Option2048 As Int32 = &H800
    Private Const Option4096 As Int32 = &H1000
    Private Const Option8192 As Int32 = &H2000
    Private Const Code0 As Int32 = 0
    Private Const Code16 As Int32 = &H10
    Private Const Code1 As Int32 = 1
    Private Const Code1Alt As Int32 = 1
    Private Const Code17 As Int32 = &H11
    Private Const Code33 As Int32 = &H21
    Private Const Code2 As Int32 = 2
    Private Const Code18 As Int32 = &H12
    Private Const Code34 As Int32 = &H22
    Private Const Code3 As Int32 = 3
    Private Const Code19 As Int32 = &H13
    Private Const Code35 As Int32 = &H23
    Private Const Code67 As Int32 = &H43
    Private Const Code4 As Int32 = 4
    Private Const Code20 As Int32 = &H14
    Private Const Code36 As Int32 = &H24
    Private Const AsciiC As Int32 = 99
    Private Const AsciiUpperD As Int32 = 68
    Private Const Mask15 As Int32 = &HF
    Private Const Mask28672 As Int32 = &H7000
    Private Const Mask4095 As Int32 = &HFFF
    Private Const Id0 As Int32 = 0
    Private Const Id114 As Int32 = 114
    Private Const Id188 As Int32 = 188
    Private Const Id184 As Int32 = 184
    Private Const Id109 As Int32 = 109
    Private Const Id183 As Int32 = 183
    Private Const Id171 As Int32 = 171
    Private Const Id131 As Int32 = &H83
    Private Const Setting0 As Int32 = 0
    Private Const Setting2 As Int32 = 2
    Private Const Setting4 As Int32 = 4
    Private Const Setting8 As Int32 = 8
    Private Const Setting256 As Int32 = &H100
    Private Const Setting512 As Int32 = &H200
    Private Const ValueNone As Int32 = -1
    Private Const ValueThree As Int32 = 3
    ''' <summary>
    ''' Because the field is WithEvents, the Handles clause on PaintTarget_Paint attaches the
    ''' handler to whichever PictureBox is stored here. Assigning a different box detaches the
    ''' handler from the old one, and while this is Nothing no painting happens.
    ''' </summary>
    Private WithEvents PaintTarget As PictureBox
    ''' <summary>
    ''' Bytes needed for one full frame at three bytes per pixel. Set only by a successful
    ''' OpenCamera, and it stays 0 until then.
    ''' </summary>
    Friend _bufferSize As Int32
    ''' <summary>
    ''' Frame width and height in pixels, read from the library after opening. ReadBuffer uses them
    ''' as the lower-right corner of the read rectangle and to compute the byte count.
    ''' </summary>
    Friend _imageWidth As Int32
    Friend _imageHeight As Int32
    ''' <summary>
    ''' True only between a successful OpenCamera and the next CloseCamera. CloseCamera, StopLive
    ''' and the paint handler check it; StartLive and ReadBuffer do not.
    ''' </summary>
    Private _isOpen As Boolean = False

    ''' <summary>
    ''' Opens the library with a fixed format file. On success it caches the image geometry and
    ''' buffer size; on failure it reports through a message box and the library's fault routine,
    ''' and leaves _isOpen False.
    ''' </summary>
    Friend Sub OpenCamera()

        ' Closing first lets OpenCamera be called again while already open. The return code is
        ' discarded, so a close with nothing open does not stop the open that follows.
        PXD_PIXCICLOSE()
        _isOpen = False
        Dim ret As Int32
        Dim driverParms As String = ""
        Dim formatName As String = ""
        ' The video format comes from this absolute path on drive C, while the driver parameters
        ' and format name stay empty.
        Dim formatFile As String = "C:\CALVODEX.fmt"
        ret = PXD_PIXCIOPEN(driverParms, formatName, formatFile)
        ' A negative return means the open failed. The cached width, height and size are then left
        ' as they were, so they may hold values from an earlier open or still be zero.
        If ret < 0 Then
            MsgBox("SV9T --- THE OPEN FAILED", MsgBoxStyle.OkOnly, Nothing)
            ' Asks the library to report its fault state for unit map 1, after the generic message
            ' box. The return value is ignored.
            PXD_MESGFAULT(1)
        Else
            _isOpen = True
            ' The dimensions are read only after _isOpen is set and only on success, so they
            ' always describe the format the library just opened.
            _imageWidth = PXD_IMAGEXDIM()
            _imageHeight = PXD_IMAGEYDIM()
            ' Three bytes per pixel matches the "BGR" read in ReadBuffer; for example, a 640 × 480
            ' frame gives 640 × 480 × 3 = 921600 bytes. With VB's default integer overflow
            ' checking, a product beyond Int32 would throw instead of wrapping.
            _bufferSize = (_imageWidth * _imageHeight) * 3
        End If
    End Sub

    ''' <summary>
    ''' Releases the library if OpenCamera succeeded, and does nothing otherwise, so calling it
    ''' twice or without an open is harmless.
    ''' </summary>
    Friend Sub CloseCamera()
        If Not _isOpen Then
            Return
        End If
        ' A negative return is only reported, not retried.
        Dim ret As Int32 = PXD_PIXCICLOSE()
        If ret < 0 Then
            MsgBox(("SV9T.CloseSV() ret = " & ret.ToString), MsgBoxStyle.OkOnly, Nothing)
        End If
        ' Cleared even when the close reported an error, so a later CloseCamera will not try
        ' again, and the paint handler stops drawing.
        _isOpen = False
    End Sub

    ''' <summary>
    ''' Starts continuous capture of unit map 1 into frame buffer 1 and returns the library's code,
    ''' which is negative on failure after the message box has been shown. There is no _isOpen
    ''' check, so calling it before OpenCamera goes straight to the library.
    ''' </summary>
    Friend Function StartLive() As Int32
        Dim ret As Int32 = PXD_GOLIVE(1, 1)
        ' The bit-depth result is discarded; the call changes no state in this module.
        PXD_IMAGEBDIM()
        If ret < 0 Then
            MsgBox(("SV9T.LiveStart() ret = " & ret.ToString), MsgBoxStyle.OkOnly, Nothing)
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Stops live capture on unit map 1. When nothing is open it returns the default 0 of the
    ''' uninitialised local, which callers cannot tell apart from a successful stop.
    ''' </summary>
    Friend Function StopLive() As Int32
        Dim result As Int32
        If Not _isOpen Then
            Return result
        End If
        Dim ret As Int32 = PXD_GOUNLIVE(1)
        If ret < 0 Then
            MsgBox(("SV9T.LiveEnd() ret = " & ret.ToString), MsgBoxStyle.OkOnly, Nothing)
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Stores the box so its Paint events reach PaintTarget_Paint through WithEvents. ByRef adds
    ''' nothing here, since only the reference is copied into the field.
    ''' </summary>
    Friend Sub AttachPaintTarget(ByRef target As PictureBox)
        PaintTarget = target
    End Sub

    ''' <summary>
    ''' Copies the whole current frame from buffer 1 into the caller's array as interleaved BGR
    ''' bytes. The array must hold at least _imageWidth × _imageHeight × 3 bytes, which is
    ''' _bufferSize. An empty array throws IndexOutOfRangeException at buffer(0), and Nothing throws
    ''' NullReferenceException, both before the library is called.
    ''' </summary>
    Friend Sub ReadBuffer(ByRef buffer As Byte())
        ' The rectangle runs from 0,0 to the cached width and height, and the count is recomputed
        ' from those same fields, so it always equals _bufferSize after a successful open. Before
        ' any open, both are 0.
        Dim ret As Int32 = PXD_READUCHAR(1, 1, 0, 0, _imageWidth, _imageHeight, buffer(0), _imageWidth * _imageHeight * 3, "BGR")
        If ret < 0 Then
            MsgBox(("SV9T.GetBuffer() ret = " & ret.ToString), MsgBoxStyle.OkOnly, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Draws the current contents of buffer 1, stretched to the box's full client size, each time
    ''' the PictureBox repaints; while the camera is closed the box is left as WinForms painted it.
    ''' </summary>
    Private Sub PaintTarget_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles PaintTarget.Paint
        If Not _isOpen Then
            Return
        End If
        Dim graphics As Graphics = e.Graphics
        ' While this raw device context is held, the Graphics object must not be used, so nothing
        ' between here and ReleaseHdc touches it.
        Dim hdc As IntPtr = graphics.GetHdc()
        ' GDI stretch mode 3 is COLORONCOLOR, which drops eliminated rows and columns instead of
        ' blending them when the frame is scaled down.
        SetStretchBltMode(hdc, 3)
        ' The destination is 0,0 to the PictureBox's Width and Height, so the frame is scaled to
        ' fill the control whatever its aspect ratio. The source corners are passed as the library
        ' expects for this call.
        Dim ret As Int32 = PXD_RENDERSTRETCHDIBITS(1, 1, 0, 0, -1, -1, 0, hdc, 0, 0, PaintTarget.Width, PaintTarget.Height, 0)
        If ret < 0 Then
            MsgBox(("SV9T.PaintEvent() ret = " & ret.ToString), MsgBoxStyle.OkOnly, Nothing)
        End If
        ' Must always pair with GetHdc above; leaving the context held would make the Graphics
        ' object unusable for the rest of this paint.
        graphics.ReleaseHdc(hdc)
    End Sub

End Module
