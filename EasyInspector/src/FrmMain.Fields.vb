' Holds the main form's fields: paired resolution tables, camera-type and trigger flags, capture
' and learning counters, and three large integer buffers. It also holds the constructor, which
' builds the designer controls, and Dispose, which releases the component container before the
' base form.
Imports System.Net

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    '定義 Dlg_CaptureDevice 參數放置區
    Friend captureDeviceDialog As New Dlg_CaptureDevice

#Region "變數設定"

    ''' <summary>
    ''' ResolutionWidths and ResolutionHeights are parallel, 26 entries each, and one index gives
    ''' one pair, e.g. index 1 is 640x480, so edit both together; 1280 pairs with 720, 960 and 1024,
    ''' so a width alone does not pick one pair.
    ''' </summary>
    Private ResolutionWidths() As Integer = {320, 640, 752, 800, 1024, 1280, 1280, 1292, 1296, 1280, 1392, 1600, 1628, 1920, _
                                  2048, 2304, 2560, 2592, 2592, 3000, 3200, 3488, 3840, 3856, 4384, 4608}

    Private ResolutionHeights() As Integer = {240, 480, 480, 600, 768, 720, 960, 960, 966, 1024, 1040, 1200, 1236, 1080, _
                                  1536, 1728, 1920, 1942, 1944, 2208, 2400, 2616, 2768, 2764, 3288, 3288}

    Private CameraInterface As Integer = 0

    Public LicenseFlag1 As Integer = 1

    Public LicenseFlag2 As Integer = 2

    Public LicenseFlag4 As Integer = 4

    Public LicenseFlag16 As Integer = 16

    Dim PrimaryText As String = ""
    Dim MasterImagePath As String = ""

    '主程式抬頭
    Public SoftTitle As String = "EasyInspector"

    '設定儲存的檢測結果 array大小
    Dim SpiralByteOffsets(120400 * 3) As Integer
    ''' <summary>
    ''' A VB array bound is the top index, so this array, SpiralByteOffsets and SpiralDy each hold
    ''' 120400*3+1 = 361201 elements.
    ''' </summary>
    Dim SpiralDx(120400 * 3) As Integer
    Dim SpiralDy(120400 * 3) As Integer

    Dim IsNoCameraMode As Boolean = False

    Dim IsEasyMonitoring As Boolean = False

    Private WithEvents tmrCamCtrl As New Timer

    Dim IsEpix As Boolean = False
    Dim IsBaumer As Boolean = False
    Dim IsBaumerHardTrigger As Boolean = False
    Dim BaslerActive As Boolean = False

    Dim IsBaslerHardTrigger As Boolean = False
    Dim CubeActive As Boolean = False
    Dim IsICubeHardTrigger As Boolean = False

    Dim IsTeli As Boolean = False
    Dim IsTeliHardTrigger As Boolean = False
    Dim IsNetworkCam As Boolean = False

    Dim IsDirectShow As Boolean = False

    Dim PendingCaptureMode As Integer = -999
    Dim FrameIndex As Integer = -9

    Dim IsLiveCapturePending As Boolean = False
    Dim IsStartArmed As Boolean = False

    Dim LastResultScore As Integer = -99999
    Dim SettingsPanelOpened As Boolean = False
    Dim LiveDisplay As New LiveDisp

    Dim IsStopRequested As Boolean = False
    Friend IsUsbIoFault As Boolean = False

    '字母識別
    Dim OcrEngines(999) As OcrEngine
    ''' <summary>
    ''' LearningStart's repeat count: the iterations of one learning round.
    ''' </summary>
    Dim LearningRepeatCount As Integer = 1000
    Dim MaxLearningIterations As Integer = 100000

    Dim IsPictureMouseDown As Boolean = False

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components can be Nothing, and when disposing is False the managed components are left
        ' alone.
        If disposing AndAlso Components IsNot Nothing Then
            Components.Dispose()
        End If
        ' The base form is disposed in both cases, after the components.
        MyBase.Dispose(disposing)
    End Sub

End Class
