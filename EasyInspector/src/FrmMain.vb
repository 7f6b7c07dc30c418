' Holds the main inspection form's shared state and has no methods. Friend WithEvents control
' fields can take Handles-clause event handlers. DirectShow graph and sample-grabber references,
' camera, mail, web-client and Firmata objects are kept as fields. Integer and bit constants serve
' as mode, hit-test, drawing, mask, state and error codes. The imports bring in serial ports,
' threading, the ZXing barcode and QR decoders, HTTP cache policies and the LattePanda Firmata
' namespace for the rest of the partial class. Every field starts at its type's default (Nothing,
' 0, False) until some code assigns it.
Imports System.IO.Ports
Imports System.Net
Imports System.Threading
Imports IFRemoteLib.Interface
Imports IFRemoteLib.CLS
Imports System.Drawing.Imaging
Imports ZXing
Imports ZXing.Common
Imports ZXing.QrCode
Imports System.Net.Cache
Imports LattePanda.Firmata

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Controls"
    Private Components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets any method of this partial class bind to these controls with a Handles
    ''' clause. Assigning a new control to one of these fields moves those handlers from the old
    ''' control to the new one.
    ''' </summary>
    Friend WithEvents kb_btnKobetsu As Button
    Friend WithEvents kb_nudOKCountMax As NumericUpDown
    Friend WithEvents kb_cboBGStripe As ComboBox
    Friend WithEvents kb_cboBW As ComboBox
    Friend WithEvents Label65 As Label
    Friend WithEvents kb_lblNGKosuu As Label
    Friend WithEvents kb_chkLimitWidth As CheckBox
    Friend WithEvents chkSaveImg As CheckBox
    Friend WithEvents kb_chkInvertOKNG As CheckBox
    Friend WithEvents GroupBox11 As GroupBox
    Friend WithEvents kb_Btn_MaskPaint As Button
    Friend WithEvents cboZoom As ComboBox
    Friend WithEvents tabpageBCR As TabPage
    Friend WithEvents GroupBox12 As GroupBox
    Friend WithEvents cr_rdoRot0 As RadioButton
    Friend WithEvents cr_rdoRot180 As RadioButton
    Friend WithEvents cr_rdoRotR90 As RadioButton
    Friend WithEvents cr_rdoRotL90 As RadioButton
    Friend WithEvents cr_Btn_MasterRefresh As Button
    Friend WithEvents cr_btnKobetsu As Button
    Friend WithEvents GroupBox13 As GroupBox
    Friend WithEvents cr_chkIncludeString As CheckBox
    Friend WithEvents cr_txtIncludeString As TextBox
    Friend WithEvents Label66 As Label
    Friend WithEvents cr_pctTrimImg As PictureBox
    Friend WithEvents lblPos_RGB As Label
    Friend WithEvents nudExposure As NumericUpDown
    Friend WithEvents nudGain As NumericUpDown
    Friend WithEvents btnMasterSaveAs As Button
    Friend WithEvents Label69 As Label
    Friend WithEvents Label68 As Label
    Friend WithEvents pnlPassFailCnt As Panel
    Friend WithEvents lblPass As Label
    Friend WithEvents lblPassCnt As Label
    Friend WithEvents lblFailCnt As Label
    Friend WithEvents lblFail As Label
    Friend WithEvents chkShowInVList As CheckBox
    Friend WithEvents lblErrCnt As Label
    Friend WithEvents nudWhiteBalance As NumericUpDown
    Friend WithEvents Label67 As Label
    Friend WithEvents kb_chkMeidosa As CheckBox
    Friend WithEvents kb_lblMeidosa As Label
    Friend WithEvents cr_txtResult As TextBox
    Friend WithEvents kb_chkAutoGain As CheckBox
    Friend WithEvents kb_nudGainAdjMax As NumericUpDown
    Friend WithEvents kb_nudGainAdjMin As NumericUpDown
    Friend WithEvents kb_nudGainAdjRange As NumericUpDown
    Friend WithEvents kb_lblAutoGain2 As Label
    Friend WithEvents kb_lblAutoGain3 As Label
    Friend WithEvents kb_lblAutoGain1 As Label
    Friend WithEvents kb_nudDetectSizeMax As NumericUpDown
    Friend WithEvents Label55 As Label
    Friend WithEvents kb_rdoCalcMaxWidth As RadioButton
    Friend WithEvents kb_rdoCalcPeripheral As RadioButton
    Friend WithEvents da_rdoCalcWidth As RadioButton
    Friend WithEvents da_NudMinus As NumericUpDown
    Friend WithEvents da_NudCrossLine As NumericUpDown
    Friend WithEvents Label59 As Label
    Friend WithEvents Label57 As Label
    Friend WithEvents Label58 As Label
    Friend WithEvents da_chkCalcCross As CheckBox
    Friend WithEvents da_chkOutRangeY As CheckBox
    Friend WithEvents da_chkOutRangeX As CheckBox
    Friend WithEvents Label21 As Label
    Friend WithEvents da_chkJudgY As CheckBox
    Friend WithEvents da_chkJudgX As CheckBox
    Friend WithEvents da_txtRangeYH As TextBox
    Friend WithEvents da_txtRangeYL As TextBox
    Friend WithEvents da_txtRangeXH As TextBox
    Friend WithEvents Label20 As Label
    Friend WithEvents da_txtRangeXL As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents da_chkCalcDiff As CheckBox
    Friend WithEvents da_rdoCalcCenterPos As RadioButton
    Friend WithEvents Label22 As Label
    Friend WithEvents ocr_chkFmtString As CheckBox
    Friend WithEvents ocr_btnDictionary As Button
    Friend WithEvents Label29 As Label
    Friend WithEvents cr_txtFmtString As TextBox
    Friend WithEvents nudEllipsePerc As NumericUpDown
    Friend WithEvents chkEllipse As CheckBox
    Friend WithEvents Label108 As Label
    Friend WithEvents cboMaskNo As ComboBox
    Friend WithEvents Label109 As Label
    Friend WithEvents kb_cboMaskNo As ComboBox
    Friend WithEvents pr_rdoProfMin As RadioButton
    Friend WithEvents pr_rdoProfMax As RadioButton
    Friend WithEvents pr_rdoProfAvg As RadioButton
    Friend WithEvents kb_cboEvalColor As ComboBox
    Friend WithEvents Label111 As Label
    Friend WithEvents pctReticleH0 As PictureBox
    Friend WithEvents pctReticleH1 As PictureBox
    Friend WithEvents pctReticleV1 As PictureBox
    Friend WithEvents pctReticleV0 As PictureBox
    Friend WithEvents Pic_DShow As PictureBox
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handler may touch these controls
    ''' directly without Invoke.
    ''' </summary>
    Friend WithEvents tmrAfterBoot As System.Windows.Forms.Timer
    Friend WithEvents btnMasterOpen_Alias As Button
    Friend WithEvents btnExtAlgn As Button
    Friend WithEvents chkExtAlgnEnable As CheckBox
    Friend WithEvents lblExtAlgnDetails As Label
    Friend WithEvents chkExtAlNumber As CheckBox
    Friend WithEvents txtExtAlNumber As TextBox
    Friend WithEvents Label98 As Label
    Friend WithEvents Label99 As Label
    Friend WithEvents pnlExtAlNumber As Panel
    Friend WithEvents nudExtAlNumberMax As NumericUpDown
    Friend WithEvents nudExtAlNumberMin As NumericUpDown
    Friend WithEvents kb_pnlPerifMaxW As Panel
    Friend WithEvents Label100 As Label
    Friend WithEvents Label64 As Label
    Friend WithEvents kb_nudOKCountMin As NumericUpDown
    Friend WithEvents kb_chkCountMode As CheckBox
    Friend WithEvents pr_tabpage_focus As TabPage
    Friend WithEvents GroupBox14 As GroupBox
    Friend WithEvents pr_lblFocusIdx As Label
    Friend WithEvents pr_chkFocusIdx As CheckBox
    Friend WithEvents pr_txtFocusMax As TextBox
    Friend WithEvents pr_txtFocusMin As TextBox
    Friend WithEvents Label119 As Label
    Friend WithEvents Label120 As Label
    Friend WithEvents Label122 As Label
    Friend WithEvents pr_cboEdgeSurudosa As ComboBox
    Friend WithEvents Label114 As Label
    Friend WithEvents Label112 As Label
    Friend WithEvents pr_nudNoiseElim As NumericUpDown
    Friend WithEvents GroupBox17 As GroupBox
    Friend WithEvents pr_rdoFocusSum As RadioButton
    Friend WithEvents pr_rdoFocusTop1PerSum As RadioButton
    Friend WithEvents pr_rdoFocusMax As RadioButton
    Friend WithEvents kb_pnlCountMode As Panel
    Friend WithEvents kb_nudCountSzMax_Perc As NumericUpDown
    Friend WithEvents kb_nudCountSzMin_Perc As NumericUpDown
    Friend WithEvents kb_chkCountSzMax As CheckBox
    Friend WithEvents kb_chkCountSzMin As CheckBox
    Friend WithEvents Label115 As Label
    Friend WithEvents pr_grbMask As GroupBox
    Friend WithEvents pr_Btn_MaskPaint As Button
    Friend WithEvents pr_cboMaskNo As ComboBox
    Friend WithEvents lblAsp As Label
    Friend WithEvents chkDispAllWaku As CheckBox
    Friend WithEvents tabJudgment As TabControl
    Friend WithEvents tabpJudgDetect As TabPage
    Friend WithEvents nudJudgDetectNoiseElim As NumericUpDown
    Friend WithEvents Label116 As Label
    Friend WithEvents tabpJudgBlob As TabPage
    Friend WithEvents Label117 As Label
    Friend WithEvents nudOkCountMin As NumericUpDown
    Friend WithEvents nudJudgBlobSzMin As NumericUpDown
    Friend WithEvents Label121 As Label
    Friend WithEvents nudOkCountMax As NumericUpDown
    Friend WithEvents gau_nudJudgMin As NumericUpDown
    Friend WithEvents cr_chkFmt_Space As CheckBox
    Friend WithEvents btnNGReset As Button
    Friend WithEvents Label134 As Label
    Friend WithEvents gau_Btn_MasterRefresh As Button
    Friend WithEvents gau_chkMiddlePoint2 As CheckBox
    Friend WithEvents gau_nudScaleMiddle2 As NumericUpDown
    Friend WithEvents Label136 As Label
    Friend WithEvents gau_btnSetpos_ScaleMiddle2 As Button
    Friend WithEvents gau_chkMiddlePoint1 As CheckBox
    Friend WithEvents gau_nudScaleMiddle1 As NumericUpDown
    Friend WithEvents Label135 As Label
    Friend WithEvents gau_btnSetpos_ScaleMiddle1 As Button
    Friend WithEvents gau_txtPercenage As TextBox
    Friend WithEvents Label138 As Label
    Friend WithEvents gau_rdoDetectionMeansPass As RadioButton
    Friend WithEvents gau_rdoDetectionMeansFail As RadioButton
    Friend WithEvents Label137 As Label
    Friend WithEvents gau_nudTolerance_Lamp As NumericUpDown
    Friend WithEvents Label139 As Label
    Friend WithEvents gau_nudColorTolerance_Lamp As NumericUpDown
    Friend WithEvents gau_pctLampColor As PictureBox
    Friend WithEvents gau_btnSetColor_Lamp As Button
    Friend WithEvents Label140 As Label
    Friend WithEvents Label141 As Label
    Friend WithEvents cr_nudNumJudgeH As NumericUpDown
    Friend WithEvents cr_nudNumJudgeL As NumericUpDown
    Friend WithEvents cr_chkNumJudge As CheckBox
    Friend WithEvents Label143 As Label
    Friend WithEvents Label142 As Label
    Friend WithEvents ocr_nudNumJudgeH As NumericUpDown
    Friend WithEvents ocr_nudNumJudgeL As NumericUpDown
    Friend WithEvents ocr_chkNumJudge As CheckBox
    Friend WithEvents gau_btnKobetsu As Button
    Friend WithEvents gau_lblDetected As Label
    Friend WithEvents ocr_btnAutoArinashi As Button
    Friend WithEvents ocr_btnAutoPeriod As Button
    Friend WithEvents ocr_btnAutoReadChar As Button
    Friend WithEvents ocr_pctUpArrow As PictureBox
    Friend WithEvents Label146 As Label
    Friend WithEvents ocr_chkRedChar As CheckBox
#End Region

#Region "COMMON"
    ''' <summary>
    ''' Friend makes these values readable and writable from any code in the assembly, not only this
    ''' form. The integers start at 0 and the Boolean at False.
    ''' </summary>
    Friend IsExternalCapture As Boolean
    Friend AlignShiftX As Integer
    Friend AlignShiftY As Integer
    Friend Frame1OffsetX As Integer
    Friend Frame1OffsetY As Integer
    Friend RotationAngle As Double

    'キャプチャデバイス

    'Live Disp
    Dim GraphBuilder As DirectShowDefine.IGraphBuilder
    Dim SampleGrabber As DirectShowDefine.ISampleGrabber

#End Region


#Region "フォーム制御(最大化など)"
    ''' <summary>
    ''' Six consecutive mode codes, 0 through 5. A new mode needs a value outside this range so it
    ''' cannot match an existing one.
    ''' </summary>
    Const ModeIdle As Integer = 0
    Const ModeSettingUp As Integer = 1
    Const ModeRunning As Integer = 2
    Const ModeChecking As Integer = 3
    Const ModeStopping As Integer = 4
    Const ModeDone As Integer = 5

    ''' <summary>
    ''' Each pair below is a 0/1 choice between two options.
    ''' </summary>
    Const SmallBothValue As Integer = 0
    Const SmallDisappearValue As Integer = 1

    Const TargetAllValue As Integer = 0
    Const TargetBlueValue As Integer = 1

    Const AlignAutoValue As Integer = 0
    Const AlignManualValue As Integer = 1

    ''' <summary>
    ''' Both coordinates start at 0 until first written.
    ''' </summary>
    Dim LastStrokeX As Integer
    Dim LastStrokeY As Integer

#End Region

#Region "FlickerDetection"
    Const GridSnapSize As Integer = 8
    Const HandleSize As Integer = 4
    Const MinDragDistance As Integer = 1
    Const RotationStepIndex As Integer = 3
#End Region

#Region "up/downbutton"
    ''' <summary>
    ''' One Dim statement declares two Public Booleans, and both start False.
    ''' </summary>
    Public mdown As Boolean, pctout_mdown As Boolean
#End Region

#Region "車輪"
    Dim IsReticleDragging As Boolean
#End Region

#Region "枠ドラッグ中"
    ''' <summary>
    ''' Public, so other forms can set or read this flag. It starts False.
    ''' </summary>
    Public wakudrag As Boolean
    ''' <summary>
    ''' 1 stops MouseRect from following the mouse on Pic_Master; 0 lets it.
    ''' </summary>
    Public MouseMoveLock As Integer
#End Region

#Region "Resizing Stuff"
    ''' <summary>
    ''' Nine distinct hit codes, 0 to 8. By their names, 1 to 4 are the four sides and 5 to 8 the
    ''' four corners, with 0 for no hit. DragHitCode holds an Integer of this kind and starts at
    ''' HitNone.
    ''' </summary>
    Const HitNone As Integer = 0
    Const HitTop As Integer = 1
    Const HitBottom As Integer = 2
    Const HitLeft As Integer = 3
    Const HitRight As Integer = 4
    Const HitTopLeft As Integer = 5
    Const HitTopRight As Integer = 6
    Const HitBottomLeft As Integer = 7
    Const HitBottomRight As Integer = 8
    ''' <summary>
    ''' Both PictureBox references stay Nothing while nothing is being dragged. Code must check for
    ''' Nothing before using them.
    ''' </summary>
    Friend DraggedAlignBox As PictureBox
    Dim DragHitCode As Integer
    Private DraggedReticle As PictureBox
    ''' <summary>
    ''' Offsets of the grab point from the dragged box, kept so the box does not jump to the cursor.
    ''' Both start at 0.
    ''' </summary>
    Dim GrabOffsetX As Integer
    Dim GrabOffsetY As Integer
    Dim AlignFlags As Integer

#End Region

#Region "waitCaption"
    ''' <summary>
    ''' Outline, Fill, Frame, Grid and Highlight are single bits (1, 2, 8, 16, 32), so they can be
    ''' joined with Or and tested with And. For example, Frame Or Grid = 24, and 24 And DrawFlagGrid
    ''' = 16. DrawFlagCross (3) has the same bits as Outline Or Fill. DrawFlagCenter (4) is a bit of
    ''' its own.
    ''' </summary>
    Const DrawFlagOutline As Integer = 1
    Const DrawFlagFill As Integer = 2
    Const DrawFlagCross As Integer = 3
    Const DrawFlagCenter As Integer = 4
    Const DrawFlagFrame As Integer = 8
    Const DrawFlagGrid As Integer = 16
    Const DrawFlagHighlight As Integer = 32

    ''' <summary>
    ''' Integer on/off values for flags that are stored as numbers rather than Booleans.
    ''' </summary>
    Const FlagEnabledValue As Integer = 1
    Const FlagDisabledValue As Integer = 0

    ''' <summary>
    ''' Every error code is negative and distinct, running -1 to -8 here. ErrorGeneric (-9) and the
    ''' frame-wait sentinel AwaitingFrame (-99) continue the set further down. A new code must stay
    ''' clear of all ten.
    ''' </summary>
    Const ErrorNotReady As Integer = -1
    Const ErrorNoDevice As Integer = -2
    Const ErrorTimeout As Integer = -3
    Const ErrorCapture As Integer = -4
    Const ErrorFileOpen As Integer = -5
    Const ErrorInvalidParam As Integer = -6
    Const ErrorNoImage As Integer = -7
    Const ErrorUnknown As Integer = -8
    ''' <summary>
    ''' Starts at 0 until assigned.
    ''' </summary>
    Friend CaptureMode As Integer
#End Region


#Region "DemoSub"
    ''' <summary>
    ''' LastResultCode starts at 0, which is none of the negative error codes. A fresh form
    ''' therefore reports no error.
    ''' </summary>
    Const StateActiveValue As Integer = 1
    Const StateInactiveValue As Integer = 0
    Dim LastResultCode As Integer
    Friend SelectedFrameIndex As Integer
    Friend HaspCheckEnabled As Boolean
    ''' <summary>
    ''' Both counters start at 0. ErrorStreak is private to the form, while WarningCount is visible
    ''' across the assembly.
    ''' </summary>
    Dim ErrorStreak As Integer
    Friend WarningCount As Integer

#End Region

#Region "EnduserLicense"
    ''' <summary>
    ''' Public Integer, so other code can read it. It starts at 0.
    ''' </summary>
    Public licensefunc As Integer
#End Region


#Region "バージョンタイトル"
#End Region



#Region "全体品種関連データ変数"
    Const DefaultWidth As Integer = 601

#End Region

#Region "MAPフラグ"
    ''' <summary>
    ''' ImageBuffer is Nothing until allocated. Each of its bytes can hold a combination of the mask
    ''' bits below. For example, PixelMaskOn Or PixelMaskEdge = &amp;H3, and a value of &amp;H85 has
    ''' PixelMaskHigh, PixelMaskFill and PixelMaskOn set. PixelMaskHigh is bit 7 (128), so bits 3 to
    ''' 6 are not used by these constants. PixelMaskOff is the empty set.
    ''' </summary>
    Dim ImageBuffer() As Byte
    Const PixelMaskOff As Byte = &H0
    Const PixelMaskOn As Byte = &H1
    Const PixelMaskEdge As Byte = &H2
    Const PixelMaskFill As Byte = &H4
    Const PixelMaskHigh As Byte = &H80

#End Region


#Region "Redrectangle"
    ''' <summary>
    ''' Jagged arrays: the outer array and each inner array are allocated separately. Inner arrays
    ''' may differ in length, and any of them may be Nothing, so each level needs its own check.
    ''' </summary>
    Dim RegionBoxes()() As Rectangle
    Dim PointGroups()() As Point
#End Region

#Region "Progress"
#End Region

#Region "EMail送信"
    ''' <summary>
    ''' Nothing until an EMailFunctions instance is assigned.
    ''' </summary>
    Dim MailSender As EMailFunctions
#End Region

#Region ""
    Const MaxFrameCount As Integer = 3000
    Const MaxRetryCount As Integer = 3

    ''' <summary>
    ''' Device-specific form and interface references. Each is Nothing until created, so code must
    ''' check before calling into one.
    ''' </summary>
    Dim BaslerCamForm As Basler.frmBasler
    Dim CubeCamera As ICube
    Dim TeliCamForm As Teli.frmTeliGeni

#End Region

#Region "STM制御用"
    Const ErrorGeneric As Integer = -9


#End Region


#Region "追加color処理"
#End Region


#Region "ダウンロードリスナー"
    ''' <summary>
    ''' A WebClient runs one request at a time, and starting a second while one is running throws
    ''' NotSupportedException. It is disposable, and System.Net.Cache supplies the cache policies it
    ''' can take.
    ''' </summary>
    Dim NetworkCamClient As WebClient
#End Region


#Region "CSV保存中"
    ''' <summary>
    ''' A Bitmap holds GDI+ resources that are released by Dispose, not only by garbage collection.
    ''' It is Nothing until a frame is stored.
    ''' </summary>
    Dim CurrentFrame As System.Drawing.Bitmap
#End Region

#Region "起動directory"
    ''' <summary>
    ''' Starts as Nothing, not an empty string, so comparisons and Length calls need a Nothing
    ''' check.
    ''' </summary>
    Dim LastMessage As String
#End Region

#Region "Multicam関連"
    ''' <summary>
    ''' State bits as UShort: Armed 1, Triggered 2, Latched 4, Idle 0. Several can be set at once in
    ''' CurrentState, e.g. Armed Or Latched = 5, and And tests each one. CurrentState starts at 0,
    ''' equal to StateIdle.
    ''' </summary>
    Const StateIdle As UShort = &H0
    Const StateArmed As UShort = &H1
    Const StateTriggered As UShort = &H2
    Const StateLatched As UShort = &H4
    Dim CurrentState As UShort

    ''' <summary>
    ''' Both Booleans start False.
    ''' </summary>
    Dim SaveMasterOnClose As Boolean
    Dim ClosedByRemoteCommand As Boolean

#End Region

#Region "ライブDisp関連"
    ''' <summary>
    ''' Being Const, this value is fixed when the program is compiled. Code guarded by it stays off
    ''' unless the constant is changed and the program rebuilt.
    ''' </summary>
    Const ShowDebugInfo As Boolean = False

#End Region

#Region "NG画像自動保存関連"
    Dim LogFolderName As String

    ''' <summary>
    ''' Starts at Date.MinValue, the default for Date.
    ''' </summary>
    Dim LastInspectTime As Date
    ''' <summary>
    ''' FailLogs is Nothing until allocated. FailLogCount is a separate Integer, so it need not
    ''' equal FailLogs.Length.
    ''' </summary>
    Dim FailLogs() As FailLog
    Dim FailLogCount As Integer
    ''' <summary>
    ''' VB checks integer arithmetic by default. Adding to either counter past Integer.MaxValue
    ''' (2,147,483,647) throws OverflowException.
    ''' </summary>
    Dim FailCount As Integer
    Dim PassCount As Integer
#End Region


#Region "OCR関連"
#End Region

#Region "Captionsub"
#End Region

#Region "Firmata"
    ''' <summary>
    ''' A form type from the imported LattePanda.Firmata namespace. It is Nothing until created.
    ''' </summary>
    Dim ArduinoForm As LattePanda.Firmata.frmArduino
#End Region

#Region "CodeRead"
    ''' <summary>
    ''' FontImageFiles and FontImages are separate arrays. Nothing ties their lengths together, so
    ''' an index valid in one is not proven valid in the other.
    ''' </summary>
    Dim FontImageFiles() As String
#End Region

#Region "重ね合わせ画像"
    Dim FontImages() As Image
    ''' <summary>
    ''' Starts as IntPtr.Zero. Memory it points to is unmanaged and not tracked by the garbage
    ''' collector, so it must be freed explicitly by whatever allocates it.
    ''' </summary>
    Dim DemosaicBuffer As IntPtr
#End Region

End Class
