' Declares plain data holders for inspection settings and results; each class has only public
' fields with initial values and no methods. KensaPar_Com carries form geometry, image and CSV
' saving, the communication choice, drawing colors, camera and I/O options, and email-alert
' settings, and its field initializers supply the defaults whenever an instance is created.
' KensaParFile groups an array of KensaPar. KensaResult holds one pass/fail code, six numeric
' slots and a text value. FailLog records a time, a wakuno and a rectangle given as a position and
' a size.
Imports EasyInspector.Lang

Public Class KensaParFile
    Public arrKPar() As KensaPar
End Class

Public Class KensaPar_Com
    '////////////////////////詳細設定////////////////////////

    Public frmposx As Integer = 0
    Public frmposy As Integer = 0
    Public frmwidth As Integer = 680
    Public frmheight As Integer = 763

    ''' <summary>
    ''' The % type character makes this field an Integer, the same as writing As Integer.
    ''' </summary>
    Public camresolution_idx% = 1

    Public sound_on_ok As Boolean = True
    Public sound_on_ng As Boolean = True
    Public gazouhozon_ok As Boolean = False
    Public gazouhozon_ng As Boolean = False
    Public gazouhozonok_dir As String = ""
    Public gazouhozonng_dir As String = ""
    Public kekkahozon_path As String = ""
    Public kekkahozon_chk As Boolean = False
    Public chkcsvdaily As Boolean = False                 'added 20201221 v2.7.2.0
    ''' <summary>
    ''' The two CSV layout flags form a pair, and by default only the _h flag is set.
    ''' </summary>
    Public rdocsvfmt_h As Boolean = True
    Public rdocsvfmt_v As Boolean = False
    Public kekkagazouformat_ok_lidx As Integer = 0          '0:JPEG 1:BMP
    Public kekkagazouformat_ng_lidx As Integer = 0          '0:JPEG 1:BMP
    Public kekkagazou_jpgqual_lidx As Integer = 4

    ''' <summary>
    ''' The path is interpolated from InspectionEngine.AppRootDir when the object is constructed, so
    ''' the default follows wherever the application root points at that moment; txtncmaster and
    ''' txtncdut below are built the same way.
    ''' </summary>
    Public wakufolder As String = $"{InspectionEngine.AppRootDir}\SetupFiles\Defaults"
    Public masterfname As String = "sample.JPG"
    Public wakuwidth_now As Integer = 3        'kensahyoujiwaku width of wakuON
    Public wakuwidth_others As Integer = 2     'kensahyoujiwaku width of waku OFF
    Public nudcrosslinewidth As Integer = 1
    Public kenshutupixels_wakubase As Boolean = True
    Public kenshutupixels_pixels As Boolean = False
    Public ngwaku_disp As Boolean = True
    Public okwaku_disp As Boolean = False
    Public always_nocam As Boolean = False
    Public hide_camerahisetsuzoku_window As Boolean = False 'Default changed to false as camera setting is required for color sequence. 20250509
    Public hide_closebutton As Boolean = False '20250509
    Public disp_lastmaster_onboot As Boolean = True

    'Communication
    Public comm_rdo_none As Boolean = True
    ''' <summary>
    ''' Together with comm_rdo_none these five flags form one choice; in the defaults only
    ''' comm_rdo_none is True, so no communication channel is selected.
    ''' </summary>
    Public comm_rdo_socket As Boolean = False
    Public comm_rdo_txt As Boolean = False
    Public comm_rdo_232c As Boolean = False
    Public comm_rdo_remoting As Boolean = False

    Public comm_socket_txt_ip As String = "localhost"
    ''' <summary>
    ''' The port is kept as text (default "8000"), not as a number.
    ''' </summary>
    Public comm_socket_txt_port As String = "8000"
    Public comm_socket_cbo_pc As Integer = 0
    Public comm_socket_delimiter As String = "None"

    ''' <summary>
    ''' These have no initializer, so both paths start as Nothing rather than as an empty string;
    ''' the same holds for txtPasswd, while chkDisableBGColor starts as False.
    ''' </summary>
    Public comm_txtexch_txt_commandpath As String
    Public comm_txtexch_txt_resppath As String

    Public comm_232c_commport As String = "COM1"

    'End of communication

    Public chknohint_nohint As Boolean = False
    Public chkdrawdimline As Boolean = True

    Public chkPasswd As Boolean = False
    Public txtPasswd As String

    Public cboLang As Integer = 0

    Public chkShowResult As Boolean = True
    Public zkkd As String = "---"
    Public skyk0 As String = "---"
    Public sykg0 As String = "---"
    Public otpk0 As String = "---"

    Public chkPassFailCnt As Boolean = False
    Public chkPassFailTable As Boolean = True
    Public nudTableMax As Decimal = 100

    Public chkVList As Boolean = False

    Public chkKurikaeshi As Boolean = False

    Public chkDisableBGColor As Boolean
    ''' <summary>
    ''' Colors are stored as ARGB integers from Color.ToArgb, and Color.FromArgb turns them back
    ''' into Color values; Red, for example, is stored as &amp;HFFFF0000.
    ''' </summary>
    Public color_ng As Integer = Color.Red.ToArgb
    Public color_found As Integer = Color.Lime.ToArgb
    Public color_waku As Integer = Color.Magenta.ToArgb
    Public color_waku_other As Integer = Color.Lime.ToArgb
    Public color_crossline As Integer = Color.Lime.ToArgb

    Public nudDelay As Decimal = 0
    Public nudRetry As Decimal = 0
    Public nudKurikaeshi As Decimal = 0
    Public nudKurikaeshiPass As Decimal = 0

    Public nudResultDispSec As Decimal = 2

    Public chkUSBCheck As Boolean = False
    Public chkCreateDateFolder As Boolean = False

    Public chkOvlToResult As Boolean = False
    Public chkOvlToLive As Boolean = False
    Public chkOvlFromFile As Boolean = False
    Public nudOvlOpacity As Decimal = 50

    Public chkDispCrossLine As Boolean = False

    Public cboSaveImgItem As Integer = 0

    Public lastcamera As Integer = 0

    Public dioname As String = "DIO000"
    Public nuds_ejecttime As Decimal = 200
    Public chks_donot_off_when_busy As Boolean = False
    Public chks_donot_off_until_reset As Boolean = False

    Public chkresolarb As Boolean = False
    Public txtresolw As String = "640"
    Public txtresolh As String = "480"
    Public chknocamctrl As Boolean = False

    Public cbocamfmt As Integer = 0 '2.0.8.3

    Public chkkeepngstat As Boolean = False

    Public chkfaillog As Boolean = False
    Public nudfaillog_maxitems As Integer = 10000
    Public nudfaillog_expiration As Integer = 180

    Public frmvlistposx As Integer = 600
    Public frmvlistposy As Integer = 400
    Public frmvlistwidth As Integer = 400
    Public frmvlistheight As Integer = 160
    ''' <summary>
    ''' Default widths for four columns in order: 40, 120, 80 and 80; each instance gets its own new
    ''' array.
    ''' </summary>
    Public frmvlistcolwidth() As Integer = {40, 120, 80, 80}

    Public chkrefreshliveloc As Boolean = False

    Public frmcompposx As Integer = 0
    Public frmcompposy As Integer = 0
    Public frmcompwidth As Integer = 640
    Public frmcompheight As Integer = 480

    Public rdosw_master As Boolean = True
    Public rdosw_result As Boolean = False

    Public stoponfail As Boolean = True

    Public chkvisualcheck As Boolean = False
    Public wakufontsz As Integer = 9
    Public cbovisualdispsize As Integer = 0

    Public nudimgavgcount As Decimal = 1

    Public chkfolderinsp As Boolean = False
    Public chkfolderstoponfail As Boolean = False
    Public txtfolderinstp As String = ""

    Public chkincludeaxisaddress As Boolean = False

    Public csvsave_noerrmsg As Boolean = False

    Public cbocamrotflip As Integer = 0

    Public txtncmaster As String = $"{InspectionEngine.AppRootDir}\SetupFiles\Defaults\sample.JPG"
    Public txtncdut As String = $"{InspectionEngine.AppRootDir}\SetupFiles\Defaults\sample_undertest.JPG"
    Public chknc_fnametoid As Boolean = False

    Public chk_btnmasteropenalias As Boolean = False

    Public chk_DispAllWaku As Boolean = True
    Public chk_use_vccommand As Boolean = False
    Public chk_use_iotype4 As Boolean = False

    ''' <summary>
    ''' Field initializers run in declaration order, so this copies the value comm_232c_commport
    ''' already holds, "COM1"; moving this line above that field would leave it Nothing, and later
    ''' changes to comm_232c_commport do not carry over here.
    ''' </summary>
    Public cbo_commport_type4 As String = comm_232c_commport

    Public txtNWCamURL As String = "http://192.168.100.100/snapshot.jpg" '2.0.7.5h
    Public txtNWCamID As String = "admin"
    Public txtNWCamPasswd As String = "1234"

    'EmailAlert
    Public em_chkkurikaeshi_autostart As Boolean = False
    Public em_chkdisable_browser As Boolean = True
    Public em_chkdisable_alertmail As Boolean = True
    Public em_txtsmtphost As String = "smtp.aaa.com"
    Public em_txtsmtpport As String = "587"
    Public em_txtsmtpaccount As String = "user1"
    Public em_txtsmtppasswd As String = ""
    Public em_txtmailfrom As String = "user1@aaa.com"
    Public em_txtmailto As String = "user2@aaa.com"
    Public em_dgvsendcc As String = ""
    Public em_nudfailretries As Decimal = 0
    Public em_nudinterval As Decimal = 60
    Public em_nudfailinterval As Decimal = 5
    '/EmailAlert

    Public SummaryTemplate As String = $"{vbTab}{vbTab}{LoadedSentences.VI186} = 0{vbTab}{LoadedSentences.VI187} = 0.00%"
    Public txtled_com As String = "1"

End Class

''' <summary>
''' passfail starts at 0, and values(5) declares six Single elements, indexes 0 through 5.
''' </summary>
Public Class KensaResult
    Public passfail As Integer = 0 'updated in ver 2.3.7.8
    Public values(5) As Single
    Public strvalue As String = ""
End Class

Public Class FailLog
    ''' <summary>
    ''' Until it is assigned, the time keeps DateTime's default value, DateTime.MinValue.
    ''' </summary>
    Public datetime As DateTime
    Public wakuno As Integer
    Public Position As Point
    Public Dimensions As Size
End Class
