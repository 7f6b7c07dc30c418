Partial Class FrmSettings
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSettings))
        Me.cboKekkagazouJpegQuality = New System.Windows.Forms.ComboBox()
        Me.chkIncludeAxisAddressToFilename = New System.Windows.Forms.CheckBox()
        Me.cboSaveImgItem = New System.Windows.Forms.ComboBox()
        Me.chkCreateDateFolder = New System.Windows.Forms.CheckBox()
        Me.Btn_ImgDirNg = New System.Windows.Forms.Button()
        Me.cboKekkaGazouFmt_NG = New System.Windows.Forms.ComboBox()
        Me.txtKekkaGazouPathNg = New System.Windows.Forms.TextBox()
        Me.cboKekkaGazouFmt_OK = New System.Windows.Forms.ComboBox()
        Me.txtKekkaGazouPathOk = New System.Windows.Forms.TextBox()
        Me.Chk_HozonNG = New System.Windows.Forms.CheckBox()
        Me.Btn_ImgDirOk = New System.Windows.Forms.Button()
        Me.Chk_HozonOK = New System.Windows.Forms.CheckBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Btn_NGColor = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.grpKensaKekka = New System.Windows.Forms.GroupBox()
        Me.rdoCsvFormatV = New System.Windows.Forms.RadioButton()
        Me.rdoCsvFormatH = New System.Windows.Forms.RadioButton()
        Me.chkCSVDaily = New System.Windows.Forms.CheckBox()
        Me.chkLogSave = New System.Windows.Forms.CheckBox()
        Me.btnKekkaFileHozonsaki = New System.Windows.Forms.Button()
        Me.txtKekkaFilePath = New System.Windows.Forms.TextBox()
        Me.grpWakuColors = New System.Windows.Forms.GroupBox()
        Me.nudResultDispSec = New System.Windows.Forms.NumericUpDown()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.chkOKWaku = New System.Windows.Forms.CheckBox()
        Me.nudOvlOpacity = New System.Windows.Forms.NumericUpDown()
        Me.btnMasterOvlEdit = New System.Windows.Forms.Button()
        Me.chkOvlToResult = New System.Windows.Forms.CheckBox()
        Me.chkOvlToLive = New System.Windows.Forms.CheckBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.chkDispCrossLine = New System.Windows.Forms.CheckBox()
        Me.nudCrossLineWidth = New System.Windows.Forms.NumericUpDown()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.btnCrossLineColor = New System.Windows.Forms.Button()
        Me.pctCrossLineColor = New System.Windows.Forms.PictureBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Pic_FoundColor = New System.Windows.Forms.PictureBox()
        Me.Btn_FoundColor = New System.Windows.Forms.Button()
        Me.cboVisualDispSize = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.nudFontSize = New System.Windows.Forms.NumericUpDown()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.chkVisualCheck = New System.Windows.Forms.CheckBox()
        Me.chkVList = New System.Windows.Forms.CheckBox()
        Me.nudTableMax = New System.Windows.Forms.NumericUpDown()
        Me.chkDisableBGColor = New System.Windows.Forms.CheckBox()
        Me.chkPassFailTable = New System.Windows.Forms.CheckBox()
        Me.nudWakuWidth_Others = New System.Windows.Forms.NumericUpDown()
        Me.nudWakuWidth_Now = New System.Windows.Forms.NumericUpDown()
        Me.chkShowResult = New System.Windows.Forms.CheckBox()
        Me.da_chkDispLine = New System.Windows.Forms.CheckBox()
        Me.Chk_SoundNg = New System.Windows.Forms.CheckBox()
        Me.chkPassFailCnt = New System.Windows.Forms.CheckBox()
        Me.chkNoHint = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkCloseButtonHide = New System.Windows.Forms.CheckBox()
        Me.Pic_NGColor = New System.Windows.Forms.PictureBox()
        Me.chkNGWaku = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Chk_SoundOk = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnWakuColor_Others = New System.Windows.Forms.Button()
        Me.btnWakuColor_Now = New System.Windows.Forms.Button()
        Me.pctWakuColor_Others = New System.Windows.Forms.PictureBox()
        Me.pctWakuColor_Now = New System.Windows.Forms.PictureBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkOvlFromFile = New System.Windows.Forms.CheckBox()
        Me.grpBase = New System.Windows.Forms.GroupBox()
        Me.grpComm = New System.Windows.Forms.GroupBox()
        Me.cboSocketDelimiter = New System.Windows.Forms.ComboBox()
        Me.cboComPort = New System.Windows.Forms.ComboBox()
        Me.btnCommTxtResp = New System.Windows.Forms.Button()
        Me.btnCommTxtCmd = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btnGetIP = New System.Windows.Forms.Button()
        Me.rdoCommRemoting = New System.Windows.Forms.RadioButton()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtTxtExchResp = New System.Windows.Forms.TextBox()
        Me.txtTxtExchCommand = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtSocetPort = New System.Windows.Forms.TextBox()
        Me.txtSocetIP = New System.Windows.Forms.TextBox()
        Me.cboSocketPC = New System.Windows.Forms.ComboBox()
        Me.rdoComm232C = New System.Windows.Forms.RadioButton()
        Me.rdoCommTxtExch = New System.Windows.Forms.RadioButton()
        Me.rdoCommSocket = New System.Windows.Forms.RadioButton()
        Me.rdoCommNone = New System.Windows.Forms.RadioButton()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.grpOthers = New System.Windows.Forms.GroupBox()
        Me.chkKeepNGState = New System.Windows.Forms.CheckBox()
        Me.cboComPortType4 = New System.Windows.Forms.ComboBox()
        Me.chkUseIOtype4 = New System.Windows.Forms.CheckBox()
        Me.chkUseVCCommand = New System.Windows.Forms.CheckBox()
        Me.cboCamRotFlip = New System.Windows.Forms.ComboBox()
        Me.btnHotpixelCorr = New System.Windows.Forms.Button()
        Me.btnFolderInspBrowse = New System.Windows.Forms.Button()
        Me.txtFolderInspection = New System.Windows.Forms.TextBox()
        Me.chkFolderStopOnFail = New System.Windows.Forms.CheckBox()
        Me.chkFolderInspection = New System.Windows.Forms.CheckBox()
        Me.chkRefreshLiveLocation = New System.Windows.Forms.CheckBox()
        Me.pnlFailLog = New System.Windows.Forms.Panel()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.nudFailLogExpiration = New System.Windows.Forms.NumericUpDown()
        Me.nudFailLogMaxItems = New System.Windows.Forms.NumericUpDown()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.chkFailLog = New System.Windows.Forms.CheckBox()
        Me.lblResolArb = New System.Windows.Forms.Label()
        Me.lblResolX = New System.Windows.Forms.Label()
        Me.txtResolH = New System.Windows.Forms.TextBox()
        Me.txtResolW = New System.Windows.Forms.TextBox()
        Me.chkResolArb = New System.Windows.Forms.CheckBox()
        Me.chkUSBCheck = New System.Windows.Forms.CheckBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.lblCamResol = New System.Windows.Forms.Label()
        Me.lblCamResolComment = New System.Windows.Forms.Label()
        Me.cboCamFormat = New System.Windows.Forms.ComboBox()
        Me.cboCamResol = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cboLang = New System.Windows.Forms.ComboBox()
        Me.chkNoCamAlways = New System.Windows.Forms.CheckBox()
        Me.chkNoCamCtrl = New System.Windows.Forms.CheckBox()
        Me.chkNoCamWindowHideAlways = New System.Windows.Forms.CheckBox()
        Me.chkDispLastMasterOnBoot = New System.Windows.Forms.CheckBox()
        Me.lblLED_ComPort = New System.Windows.Forms.Label()
        Me.txtLED_ComPort = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.grpKenshuturitsuKeisan = New System.Windows.Forms.GroupBox()
        Me.rdoKenshuturituKeisan_WAKU = New System.Windows.Forms.RadioButton()
        Me.rdoKenshuturituKeisan_Pixels = New System.Windows.Forms.RadioButton()
        Me.btnCamSelect = New System.Windows.Forms.Button()
        Me.tabSettings = New System.Windows.Forms.TabControl()
        Me.tpShousai = New System.Windows.Forms.TabPage()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.nudKurikaeshiPass = New System.Windows.Forms.NumericUpDown()
        Me.chkKurikaeshi = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.nudKurikaeshiInterval = New System.Windows.Forms.NumericUpDown()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.nudDelay = New System.Windows.Forms.NumericUpDown()
        Me.nudImageAvgCount = New System.Windows.Forms.NumericUpDown()
        Me.nudRetry = New System.Windows.Forms.NumericUpDown()
        Me.grpPassWord = New System.Windows.Forms.GroupBox()
        Me.txtPasswd = New System.Windows.Forms.TextBox()
        Me.chkBtnMasterOpenAliasVisible = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.chkPasswd = New System.Windows.Forms.CheckBox()
        Me.tpAfterBoot = New System.Windows.Forms.TabPage()
        Me.tpOptions = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnCreateRecoveryData = New System.Windows.Forms.Button()
        Me.btnSelectRecoveryDate = New System.Windows.Forms.Button()
        Me.btnSaveSupportData = New System.Windows.Forms.Button()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.btnOpt_ExtCmd_DeActivate = New System.Windows.Forms.Button()
        Me.btnOpt_SpecialCameras_DeActivate = New System.Windows.Forms.Button()
        Me.btnOpt_RingInspectionFrame_DeActivate = New System.Windows.Forms.Button()
        Me.btnOpt_MultiMask_DeActivate = New System.Windows.Forms.Button()
        Me.btnOpt_ExtendedAlignment_DeActivate = New System.Windows.Forms.Button()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.lblOpt_ExtCmd = New System.Windows.Forms.Label()
        Me.lblOpt_SpecialCameras = New System.Windows.Forms.Label()
        Me.lblOpt_RingInspectionFrame = New System.Windows.Forms.Label()
        Me.lblOpt_MultiMask = New System.Windows.Forms.Label()
        Me.lblOpt_ExtendedAlignment = New System.Windows.Forms.Label()
        Me.btnOpt_ExtCmd = New System.Windows.Forms.Button()
        Me.btnOpt_SpecialCameras = New System.Windows.Forms.Button()
        Me.btnOpt_RingInspectionFrame = New System.Windows.Forms.Button()
        Me.btnOpt_MultiMask = New System.Windows.Forms.Button()
        Me.btnOpt_ExtendedAlignment = New System.Windows.Forms.Button()
        Me.btnExtendedCommands = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.tpSNiPER = New System.Windows.Forms.TabPage()
        Me.chkS_DontSwOffUntilResetIsOn = New System.Windows.Forms.CheckBox()
        Me.chkS_DontSwOffWhenBusyIsOn = New System.Windows.Forms.CheckBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.nudS_EjectTime = New System.Windows.Forms.NumericUpDown()
        Me.tpEasyMonitoring = New System.Windows.Forms.TabPage()
        Me.em_chkEnableMonitoring = New System.Windows.Forms.CheckBox()
        Me.em_nudFailRetries = New System.Windows.Forms.NumericUpDown()
        Me.em_nudFailInterval = New System.Windows.Forms.NumericUpDown()
        Me.em_nudInterval = New System.Windows.Forms.NumericUpDown()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.em_chkKurikaeshiAutoStart = New System.Windows.Forms.CheckBox()
        Me.em_chkDisableMonitoringByBrowser = New System.Windows.Forms.CheckBox()
        Me.em_chkDisableAlertMail = New System.Windows.Forms.CheckBox()
        Me.grbEMail = New System.Windows.Forms.GroupBox()
        Me.em_btn_Send_cc_Delete = New System.Windows.Forms.Button()
        Me.em_txtSend_cc = New System.Windows.Forms.TextBox()
        Me.lblSendMail_cc = New System.Windows.Forms.Label()
        Me.em_btn_Send_cc_Add = New System.Windows.Forms.Button()
        Me.em_dgvSend_cc = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.em_txt_SMTP_Mail_To = New System.Windows.Forms.TextBox()
        Me.lblSendMail_To = New System.Windows.Forms.Label()
        Me.em_txt_SMTP_Mailfrom = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.em_txt_SMTP_Password = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.em_txt_SMTP_Account = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.em_txt_SMTP_Port = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.em_txt_SMTP_Host = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.em_lblExpirationDate = New System.Windows.Forms.Label()
        Me.ToolTips = New System.Windows.Forms.ToolTip(Me.Components)
        Me.grpKensaKekka.SuspendLayout()
        Me.grpWakuColors.SuspendLayout()
        CType(Me.nudResultDispSec, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudOvlOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCrossLineWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctCrossLineColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_FoundColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudTableMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudWakuWidth_Others, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudWakuWidth_Now, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_NGColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctWakuColor_Others, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctWakuColor_Now, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBase.SuspendLayout()
        Me.grpComm.SuspendLayout()
        Me.grpOthers.SuspendLayout()
        Me.pnlFailLog.SuspendLayout()
        CType(Me.nudFailLogExpiration, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudFailLogMaxItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpKenshuturitsuKeisan.SuspendLayout()
        Me.tabSettings.SuspendLayout()
        Me.tpShousai.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.nudKurikaeshiPass, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKurikaeshiInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudImageAvgCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRetry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPassWord.SuspendLayout()
        Me.tpAfterBoot.SuspendLayout()
        Me.tpOptions.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tpSNiPER.SuspendLayout()
        CType(Me.nudS_EjectTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpEasyMonitoring.SuspendLayout()
        CType(Me.em_nudFailRetries, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.em_nudFailInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.em_nudInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbEMail.SuspendLayout()
        CType(Me.em_dgvSend_cc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboKekkagazouJpegQuality
        '
        Me.cboKekkagazouJpegQuality.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKekkagazouJpegQuality.FormattingEnabled = True
        Me.cboKekkagazouJpegQuality.Items.AddRange(New Object() {resources.GetString("cboKekkagazouJpegQuality.Items"), resources.GetString("cboKekkagazouJpegQuality.Items1"), resources.GetString("cboKekkagazouJpegQuality.Items2"), resources.GetString("cboKekkagazouJpegQuality.Items3"), resources.GetString("cboKekkagazouJpegQuality.Items4"), resources.GetString("cboKekkagazouJpegQuality.Items5"), resources.GetString("cboKekkagazouJpegQuality.Items6"), resources.GetString("cboKekkagazouJpegQuality.Items7"), resources.GetString("cboKekkagazouJpegQuality.Items8"), resources.GetString("cboKekkagazouJpegQuality.Items9")})
        resources.ApplyResources(Me.cboKekkagazouJpegQuality, "cboKekkagazouJpegQuality")
        Me.cboKekkagazouJpegQuality.Name = "cboKekkagazouJpegQuality"
        '
        'chkIncludeAxisAddressToFilename
        '
        resources.ApplyResources(Me.chkIncludeAxisAddressToFilename, "chkIncludeAxisAddressToFilename")
        Me.chkIncludeAxisAddressToFilename.Name = "chkIncludeAxisAddressToFilename"
        Me.chkIncludeAxisAddressToFilename.UseVisualStyleBackColor = True
        '
        'cboSaveImgItem
        '
        Me.cboSaveImgItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSaveImgItem.FormattingEnabled = True
        Me.cboSaveImgItem.Items.AddRange(New Object() {resources.GetString("cboSaveImgItem.Items"), resources.GetString("cboSaveImgItem.Items1"), resources.GetString("cboSaveImgItem.Items2")})
        resources.ApplyResources(Me.cboSaveImgItem, "cboSaveImgItem")
        Me.cboSaveImgItem.Name = "cboSaveImgItem"
        '
        'chkCreateDateFolder
        '
        resources.ApplyResources(Me.chkCreateDateFolder, "chkCreateDateFolder")
        Me.chkCreateDateFolder.Name = "chkCreateDateFolder"
        Me.chkCreateDateFolder.UseVisualStyleBackColor = True
        '
        'Btn_ImgDirNg
        '
        resources.ApplyResources(Me.Btn_ImgDirNg, "Btn_ImgDirNg")
        Me.Btn_ImgDirNg.Name = "Btn_ImgDirNg"
        Me.Btn_ImgDirNg.UseVisualStyleBackColor = True
        '
        'cboKekkaGazouFmt_NG
        '
        Me.cboKekkaGazouFmt_NG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKekkaGazouFmt_NG.FormattingEnabled = True
        resources.ApplyResources(Me.cboKekkaGazouFmt_NG, "cboKekkaGazouFmt_NG")
        Me.cboKekkaGazouFmt_NG.Name = "cboKekkaGazouFmt_NG"
        '
        'txtKekkaGazouPathNg
        '
        resources.ApplyResources(Me.txtKekkaGazouPathNg, "txtKekkaGazouPathNg")
        Me.txtKekkaGazouPathNg.Name = "txtKekkaGazouPathNg"
        '
        'cboKekkaGazouFmt_OK
        '
        Me.cboKekkaGazouFmt_OK.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKekkaGazouFmt_OK.FormattingEnabled = True
        resources.ApplyResources(Me.cboKekkaGazouFmt_OK, "cboKekkaGazouFmt_OK")
        Me.cboKekkaGazouFmt_OK.Name = "cboKekkaGazouFmt_OK"
        '
        'txtKekkaGazouPathOk
        '
        resources.ApplyResources(Me.txtKekkaGazouPathOk, "txtKekkaGazouPathOk")
        Me.txtKekkaGazouPathOk.Name = "txtKekkaGazouPathOk"
        '
        'Chk_HozonNG
        '
        resources.ApplyResources(Me.Chk_HozonNG, "Chk_HozonNG")
        Me.Chk_HozonNG.Name = "Chk_HozonNG"
        Me.Chk_HozonNG.UseVisualStyleBackColor = True
        '
        'Btn_ImgDirOk
        '
        resources.ApplyResources(Me.Btn_ImgDirOk, "Btn_ImgDirOk")
        Me.Btn_ImgDirOk.Name = "Btn_ImgDirOk"
        Me.Btn_ImgDirOk.UseVisualStyleBackColor = True
        '
        'Chk_HozonOK
        '
        resources.ApplyResources(Me.Chk_HozonOK, "Chk_HozonOK")
        Me.Chk_HozonOK.Name = "Chk_HozonOK"
        Me.Chk_HozonOK.UseVisualStyleBackColor = True
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'Btn_NGColor
        '
        resources.ApplyResources(Me.Btn_NGColor, "Btn_NGColor")
        Me.Btn_NGColor.Name = "Btn_NGColor"
        Me.Btn_NGColor.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'grpKensaKekka
        '
        Me.grpKensaKekka.Controls.Add(Me.rdoCsvFormatV)
        Me.grpKensaKekka.Controls.Add(Me.rdoCsvFormatH)
        Me.grpKensaKekka.Controls.Add(Me.chkCSVDaily)
        Me.grpKensaKekka.Controls.Add(Me.chkLogSave)
        Me.grpKensaKekka.Controls.Add(Me.btnKekkaFileHozonsaki)
        Me.grpKensaKekka.Controls.Add(Me.txtKekkaFilePath)
        resources.ApplyResources(Me.grpKensaKekka, "grpKensaKekka")
        Me.grpKensaKekka.Name = "grpKensaKekka"
        Me.grpKensaKekka.TabStop = False
        '
        'rdoCsvFormatV
        '
        resources.ApplyResources(Me.rdoCsvFormatV, "rdoCsvFormatV")
        Me.rdoCsvFormatV.Name = "rdoCsvFormatV"
        Me.rdoCsvFormatV.UseVisualStyleBackColor = True
        '
        'rdoCsvFormatH
        '
        resources.ApplyResources(Me.rdoCsvFormatH, "rdoCsvFormatH")
        Me.rdoCsvFormatH.Checked = True
        Me.rdoCsvFormatH.Name = "rdoCsvFormatH"
        Me.rdoCsvFormatH.TabStop = True
        Me.rdoCsvFormatH.UseVisualStyleBackColor = True
        '
        'chkCSVDaily
        '
        resources.ApplyResources(Me.chkCSVDaily, "chkCSVDaily")
        Me.chkCSVDaily.Name = "chkCSVDaily"
        Me.chkCSVDaily.UseVisualStyleBackColor = True
        '
        'chkLogSave
        '
        resources.ApplyResources(Me.chkLogSave, "chkLogSave")
        Me.chkLogSave.Name = "chkLogSave"
        Me.chkLogSave.UseVisualStyleBackColor = True
        '
        'btnKekkaFileHozonsaki
        '
        resources.ApplyResources(Me.btnKekkaFileHozonsaki, "btnKekkaFileHozonsaki")
        Me.btnKekkaFileHozonsaki.Name = "btnKekkaFileHozonsaki"
        Me.btnKekkaFileHozonsaki.UseVisualStyleBackColor = True
        '
        'txtKekkaFilePath
        '
        resources.ApplyResources(Me.txtKekkaFilePath, "txtKekkaFilePath")
        Me.txtKekkaFilePath.Name = "txtKekkaFilePath"
        '
        'grpWakuColors
        '
        Me.grpWakuColors.Controls.Add(Me.nudResultDispSec)
        Me.grpWakuColors.Controls.Add(Me.Label46)
        Me.grpWakuColors.Controls.Add(Me.chkOKWaku)
        Me.grpWakuColors.Controls.Add(Me.nudOvlOpacity)
        Me.grpWakuColors.Controls.Add(Me.btnMasterOvlEdit)
        Me.grpWakuColors.Controls.Add(Me.chkOvlToResult)
        Me.grpWakuColors.Controls.Add(Me.chkOvlToLive)
        Me.grpWakuColors.Controls.Add(Me.Label36)
        Me.grpWakuColors.Controls.Add(Me.chkDispCrossLine)
        Me.grpWakuColors.Controls.Add(Me.nudCrossLineWidth)
        Me.grpWakuColors.Controls.Add(Me.Label31)
        Me.grpWakuColors.Controls.Add(Me.btnCrossLineColor)
        Me.grpWakuColors.Controls.Add(Me.pctCrossLineColor)
        Me.grpWakuColors.Controls.Add(Me.Label30)
        Me.grpWakuColors.Controls.Add(Me.Label29)
        Me.grpWakuColors.Controls.Add(Me.Pic_FoundColor)
        Me.grpWakuColors.Controls.Add(Me.Btn_FoundColor)
        Me.grpWakuColors.Controls.Add(Me.cboVisualDispSize)
        Me.grpWakuColors.Controls.Add(Me.Label24)
        Me.grpWakuColors.Controls.Add(Me.nudFontSize)
        Me.grpWakuColors.Controls.Add(Me.Label23)
        Me.grpWakuColors.Controls.Add(Me.chkVisualCheck)
        Me.grpWakuColors.Controls.Add(Me.chkVList)
        Me.grpWakuColors.Controls.Add(Me.nudTableMax)
        Me.grpWakuColors.Controls.Add(Me.chkDisableBGColor)
        Me.grpWakuColors.Controls.Add(Me.chkPassFailTable)
        Me.grpWakuColors.Controls.Add(Me.nudWakuWidth_Others)
        Me.grpWakuColors.Controls.Add(Me.nudWakuWidth_Now)
        Me.grpWakuColors.Controls.Add(Me.chkShowResult)
        Me.grpWakuColors.Controls.Add(Me.da_chkDispLine)
        Me.grpWakuColors.Controls.Add(Me.Chk_SoundNg)
        Me.grpWakuColors.Controls.Add(Me.chkPassFailCnt)
        Me.grpWakuColors.Controls.Add(Me.chkNoHint)
        Me.grpWakuColors.Controls.Add(Me.Label5)
        Me.grpWakuColors.Controls.Add(Me.chkCloseButtonHide)
        Me.grpWakuColors.Controls.Add(Me.Pic_NGColor)
        Me.grpWakuColors.Controls.Add(Me.chkNGWaku)
        Me.grpWakuColors.Controls.Add(Me.Btn_NGColor)
        Me.grpWakuColors.Controls.Add(Me.Label4)
        Me.grpWakuColors.Controls.Add(Me.Chk_SoundOk)
        Me.grpWakuColors.Controls.Add(Me.Label3)
        Me.grpWakuColors.Controls.Add(Me.btnWakuColor_Others)
        Me.grpWakuColors.Controls.Add(Me.btnWakuColor_Now)
        Me.grpWakuColors.Controls.Add(Me.pctWakuColor_Others)
        Me.grpWakuColors.Controls.Add(Me.pctWakuColor_Now)
        Me.grpWakuColors.Controls.Add(Me.Label14)
        Me.grpWakuColors.Controls.Add(Me.Label2)
        Me.grpWakuColors.Controls.Add(Me.Label1)
        Me.grpWakuColors.Controls.Add(Me.chkOvlFromFile)
        resources.ApplyResources(Me.grpWakuColors, "grpWakuColors")
        Me.grpWakuColors.Name = "grpWakuColors"
        Me.grpWakuColors.TabStop = False
        '
        'nudResultDispSec
        '
        resources.ApplyResources(Me.nudResultDispSec, "nudResultDispSec")
        Me.nudResultDispSec.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.nudResultDispSec.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudResultDispSec.Name = "nudResultDispSec"
        Me.nudResultDispSec.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label46
        '
        resources.ApplyResources(Me.Label46, "Label46")
        Me.Label46.Name = "Label46"
        '
        'chkOKWaku
        '
        resources.ApplyResources(Me.chkOKWaku, "chkOKWaku")
        Me.chkOKWaku.Name = "chkOKWaku"
        Me.chkOKWaku.UseVisualStyleBackColor = True
        '
        'nudOvlOpacity
        '
        resources.ApplyResources(Me.nudOvlOpacity, "nudOvlOpacity")
        Me.nudOvlOpacity.Name = "nudOvlOpacity"
        Me.nudOvlOpacity.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'btnMasterOvlEdit
        '
        resources.ApplyResources(Me.btnMasterOvlEdit, "btnMasterOvlEdit")
        Me.btnMasterOvlEdit.Name = "btnMasterOvlEdit"
        Me.btnMasterOvlEdit.UseVisualStyleBackColor = True
        '
        'chkOvlToResult
        '
        resources.ApplyResources(Me.chkOvlToResult, "chkOvlToResult")
        Me.chkOvlToResult.Name = "chkOvlToResult"
        Me.chkOvlToResult.UseVisualStyleBackColor = True
        '
        'chkOvlToLive
        '
        resources.ApplyResources(Me.chkOvlToLive, "chkOvlToLive")
        Me.chkOvlToLive.Name = "chkOvlToLive"
        Me.chkOvlToLive.UseVisualStyleBackColor = True
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.Name = "Label36"
        '
        'chkDispCrossLine
        '
        resources.ApplyResources(Me.chkDispCrossLine, "chkDispCrossLine")
        Me.chkDispCrossLine.Name = "chkDispCrossLine"
        Me.chkDispCrossLine.UseVisualStyleBackColor = True
        '
        'nudCrossLineWidth
        '
        resources.ApplyResources(Me.nudCrossLineWidth, "nudCrossLineWidth")
        Me.nudCrossLineWidth.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.nudCrossLineWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudCrossLineWidth.Name = "nudCrossLineWidth"
        Me.nudCrossLineWidth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'btnCrossLineColor
        '
        resources.ApplyResources(Me.btnCrossLineColor, "btnCrossLineColor")
        Me.btnCrossLineColor.Name = "btnCrossLineColor"
        Me.btnCrossLineColor.UseVisualStyleBackColor = True
        '
        'pctCrossLineColor
        '
        Me.pctCrossLineColor.BackColor = System.Drawing.Color.Black
        Me.pctCrossLineColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.pctCrossLineColor, "pctCrossLineColor")
        Me.pctCrossLineColor.Name = "pctCrossLineColor"
        Me.pctCrossLineColor.TabStop = False
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'Pic_FoundColor
        '
        Me.Pic_FoundColor.BackColor = System.Drawing.Color.Black
        Me.Pic_FoundColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Pic_FoundColor, "Pic_FoundColor")
        Me.Pic_FoundColor.Name = "Pic_FoundColor"
        Me.Pic_FoundColor.TabStop = False
        '
        'Btn_FoundColor
        '
        resources.ApplyResources(Me.Btn_FoundColor, "Btn_FoundColor")
        Me.Btn_FoundColor.Name = "Btn_FoundColor"
        Me.Btn_FoundColor.UseVisualStyleBackColor = True
        '
        'cboVisualDispSize
        '
        Me.cboVisualDispSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVisualDispSize.DropDownWidth = 100
        Me.cboVisualDispSize.FormattingEnabled = True
        Me.cboVisualDispSize.Items.AddRange(New Object() {resources.GetString("cboVisualDispSize.Items"), resources.GetString("cboVisualDispSize.Items1"), resources.GetString("cboVisualDispSize.Items2"), resources.GetString("cboVisualDispSize.Items3"), resources.GetString("cboVisualDispSize.Items4"), resources.GetString("cboVisualDispSize.Items5"), resources.GetString("cboVisualDispSize.Items6")})
        resources.ApplyResources(Me.cboVisualDispSize, "cboVisualDispSize")
        Me.cboVisualDispSize.Name = "cboVisualDispSize"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'nudFontSize
        '
        resources.ApplyResources(Me.nudFontSize, "nudFontSize")
        Me.nudFontSize.Maximum = New Decimal(New Integer() {72, 0, 0, 0})
        Me.nudFontSize.Minimum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.nudFontSize.Name = "nudFontSize"
        Me.nudFontSize.Value = New Decimal(New Integer() {9, 0, 0, 0})
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'chkVisualCheck
        '
        resources.ApplyResources(Me.chkVisualCheck, "chkVisualCheck")
        Me.chkVisualCheck.Name = "chkVisualCheck"
        Me.chkVisualCheck.UseVisualStyleBackColor = True
        '
        'chkVList
        '
        resources.ApplyResources(Me.chkVList, "chkVList")
        Me.chkVList.Name = "chkVList"
        Me.chkVList.UseVisualStyleBackColor = True
        '
        'nudTableMax
        '
        resources.ApplyResources(Me.nudTableMax, "nudTableMax")
        Me.nudTableMax.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.nudTableMax.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudTableMax.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.nudTableMax.Name = "nudTableMax"
        Me.nudTableMax.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'chkDisableBGColor
        '
        resources.ApplyResources(Me.chkDisableBGColor, "chkDisableBGColor")
        Me.chkDisableBGColor.Name = "chkDisableBGColor"
        Me.chkDisableBGColor.UseVisualStyleBackColor = True
        '
        'chkPassFailTable
        '
        resources.ApplyResources(Me.chkPassFailTable, "chkPassFailTable")
        Me.chkPassFailTable.Checked = True
        Me.chkPassFailTable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPassFailTable.Name = "chkPassFailTable"
        Me.chkPassFailTable.UseVisualStyleBackColor = True
        '
        'nudWakuWidth_Others
        '
        resources.ApplyResources(Me.nudWakuWidth_Others, "nudWakuWidth_Others")
        Me.nudWakuWidth_Others.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.nudWakuWidth_Others.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudWakuWidth_Others.Name = "nudWakuWidth_Others"
        Me.nudWakuWidth_Others.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'nudWakuWidth_Now
        '
        resources.ApplyResources(Me.nudWakuWidth_Now, "nudWakuWidth_Now")
        Me.nudWakuWidth_Now.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.nudWakuWidth_Now.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudWakuWidth_Now.Name = "nudWakuWidth_Now"
        Me.nudWakuWidth_Now.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkShowResult
        '
        resources.ApplyResources(Me.chkShowResult, "chkShowResult")
        Me.chkShowResult.Checked = True
        Me.chkShowResult.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowResult.Name = "chkShowResult"
        Me.chkShowResult.UseVisualStyleBackColor = True
        '
        'da_chkDispLine
        '
        resources.ApplyResources(Me.da_chkDispLine, "da_chkDispLine")
        Me.da_chkDispLine.Checked = True
        Me.da_chkDispLine.CheckState = System.Windows.Forms.CheckState.Checked
        Me.da_chkDispLine.Name = "da_chkDispLine"
        Me.da_chkDispLine.UseVisualStyleBackColor = True
        '
        'Chk_SoundNg
        '
        resources.ApplyResources(Me.Chk_SoundNg, "Chk_SoundNg")
        Me.Chk_SoundNg.Checked = True
        Me.Chk_SoundNg.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_SoundNg.Name = "Chk_SoundNg"
        Me.Chk_SoundNg.UseVisualStyleBackColor = True
        '
        'chkPassFailCnt
        '
        resources.ApplyResources(Me.chkPassFailCnt, "chkPassFailCnt")
        Me.chkPassFailCnt.Name = "chkPassFailCnt"
        Me.chkPassFailCnt.UseVisualStyleBackColor = True
        '
        'chkNoHint
        '
        resources.ApplyResources(Me.chkNoHint, "chkNoHint")
        Me.chkNoHint.Name = "chkNoHint"
        Me.chkNoHint.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'chkCloseButtonHide
        '
        resources.ApplyResources(Me.chkCloseButtonHide, "chkCloseButtonHide")
        Me.chkCloseButtonHide.Name = "chkCloseButtonHide"
        Me.chkCloseButtonHide.UseVisualStyleBackColor = True
        '
        'Pic_NGColor
        '
        Me.Pic_NGColor.BackColor = System.Drawing.Color.Black
        Me.Pic_NGColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Pic_NGColor, "Pic_NGColor")
        Me.Pic_NGColor.Name = "Pic_NGColor"
        Me.Pic_NGColor.TabStop = False
        '
        'chkNGWaku
        '
        resources.ApplyResources(Me.chkNGWaku, "chkNGWaku")
        Me.chkNGWaku.Checked = True
        Me.chkNGWaku.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNGWaku.Name = "chkNGWaku"
        Me.chkNGWaku.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Chk_SoundOk
        '
        resources.ApplyResources(Me.Chk_SoundOk, "Chk_SoundOk")
        Me.Chk_SoundOk.Checked = True
        Me.Chk_SoundOk.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_SoundOk.Name = "Chk_SoundOk"
        Me.Chk_SoundOk.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'btnWakuColor_Others
        '
        resources.ApplyResources(Me.btnWakuColor_Others, "btnWakuColor_Others")
        Me.btnWakuColor_Others.Name = "btnWakuColor_Others"
        Me.btnWakuColor_Others.UseVisualStyleBackColor = True
        '
        'btnWakuColor_Now
        '
        resources.ApplyResources(Me.btnWakuColor_Now, "btnWakuColor_Now")
        Me.btnWakuColor_Now.Name = "btnWakuColor_Now"
        Me.btnWakuColor_Now.UseVisualStyleBackColor = True
        '
        'pctWakuColor_Others
        '
        Me.pctWakuColor_Others.BackColor = System.Drawing.Color.Black
        Me.pctWakuColor_Others.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.pctWakuColor_Others, "pctWakuColor_Others")
        Me.pctWakuColor_Others.Name = "pctWakuColor_Others"
        Me.pctWakuColor_Others.TabStop = False
        '
        'pctWakuColor_Now
        '
        Me.pctWakuColor_Now.BackColor = System.Drawing.Color.Black
        Me.pctWakuColor_Now.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.pctWakuColor_Now, "pctWakuColor_Now")
        Me.pctWakuColor_Now.Name = "pctWakuColor_Now"
        Me.pctWakuColor_Now.TabStop = False
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'chkOvlFromFile
        '
        resources.ApplyResources(Me.chkOvlFromFile, "chkOvlFromFile")
        Me.chkOvlFromFile.Name = "chkOvlFromFile"
        Me.chkOvlFromFile.UseVisualStyleBackColor = True
        '
        'grpBase
        '
        Me.grpBase.Controls.Add(Me.grpComm)
        Me.grpBase.Controls.Add(Me.grpOthers)
        resources.ApplyResources(Me.grpBase, "grpBase")
        Me.grpBase.Name = "grpBase"
        Me.grpBase.TabStop = False
        '
        'grpComm
        '
        Me.grpComm.Controls.Add(Me.cboSocketDelimiter)
        Me.grpComm.Controls.Add(Me.cboComPort)
        Me.grpComm.Controls.Add(Me.btnCommTxtResp)
        Me.grpComm.Controls.Add(Me.btnCommTxtCmd)
        Me.grpComm.Controls.Add(Me.Label11)
        Me.grpComm.Controls.Add(Me.btnGetIP)
        Me.grpComm.Controls.Add(Me.rdoCommRemoting)
        Me.grpComm.Controls.Add(Me.Label10)
        Me.grpComm.Controls.Add(Me.Label8)
        Me.grpComm.Controls.Add(Me.txtTxtExchResp)
        Me.grpComm.Controls.Add(Me.txtTxtExchCommand)
        Me.grpComm.Controls.Add(Me.Label7)
        Me.grpComm.Controls.Add(Me.Label6)
        Me.grpComm.Controls.Add(Me.txtSocetPort)
        Me.grpComm.Controls.Add(Me.txtSocetIP)
        Me.grpComm.Controls.Add(Me.cboSocketPC)
        Me.grpComm.Controls.Add(Me.rdoComm232C)
        Me.grpComm.Controls.Add(Me.rdoCommTxtExch)
        Me.grpComm.Controls.Add(Me.rdoCommSocket)
        Me.grpComm.Controls.Add(Me.rdoCommNone)
        Me.grpComm.Controls.Add(Me.Label37)
        Me.grpComm.Controls.Add(Me.Label45)
        Me.grpComm.Controls.Add(Me.Label39)
        resources.ApplyResources(Me.grpComm, "grpComm")
        Me.grpComm.Name = "grpComm"
        Me.grpComm.TabStop = False
        '
        'cboSocketDelimiter
        '
        Me.cboSocketDelimiter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSocketDelimiter.FormattingEnabled = True
        resources.ApplyResources(Me.cboSocketDelimiter, "cboSocketDelimiter")
        Me.cboSocketDelimiter.Name = "cboSocketDelimiter"
        Me.ToolTips.SetToolTip(Me.cboSocketDelimiter, resources.GetString("cboSocketDelimiter.ToolTip"))
        '
        'cboComPort
        '
        Me.cboComPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboComPort.FormattingEnabled = True
        resources.ApplyResources(Me.cboComPort, "cboComPort")
        Me.cboComPort.Name = "cboComPort"
        Me.ToolTips.SetToolTip(Me.cboComPort, resources.GetString("cboComPort.ToolTip"))
        '
        'btnCommTxtResp
        '
        resources.ApplyResources(Me.btnCommTxtResp, "btnCommTxtResp")
        Me.btnCommTxtResp.Name = "btnCommTxtResp"
        Me.btnCommTxtResp.UseVisualStyleBackColor = True
        '
        'btnCommTxtCmd
        '
        resources.ApplyResources(Me.btnCommTxtCmd, "btnCommTxtCmd")
        Me.btnCommTxtCmd.Name = "btnCommTxtCmd"
        Me.btnCommTxtCmd.UseVisualStyleBackColor = True
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'btnGetIP
        '
        resources.ApplyResources(Me.btnGetIP, "btnGetIP")
        Me.btnGetIP.Name = "btnGetIP"
        Me.btnGetIP.UseVisualStyleBackColor = True
        '
        'rdoCommRemoting
        '
        resources.ApplyResources(Me.rdoCommRemoting, "rdoCommRemoting")
        Me.rdoCommRemoting.Name = "rdoCommRemoting"
        Me.rdoCommRemoting.TabStop = True
        Me.rdoCommRemoting.UseVisualStyleBackColor = True
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'txtTxtExchResp
        '
        resources.ApplyResources(Me.txtTxtExchResp, "txtTxtExchResp")
        Me.txtTxtExchResp.Name = "txtTxtExchResp"
        '
        'txtTxtExchCommand
        '
        resources.ApplyResources(Me.txtTxtExchCommand, "txtTxtExchCommand")
        Me.txtTxtExchCommand.Name = "txtTxtExchCommand"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'txtSocetPort
        '
        resources.ApplyResources(Me.txtSocetPort, "txtSocetPort")
        Me.txtSocetPort.Name = "txtSocetPort"
        '
        'txtSocetIP
        '
        resources.ApplyResources(Me.txtSocetIP, "txtSocetIP")
        Me.txtSocetIP.Name = "txtSocetIP"
        '
        'cboSocketPC
        '
        Me.cboSocketPC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSocketPC.DropDownWidth = 200
        Me.cboSocketPC.FormattingEnabled = True
        Me.cboSocketPC.Items.AddRange(New Object() {resources.GetString("cboSocketPC.Items"), resources.GetString("cboSocketPC.Items1")})
        resources.ApplyResources(Me.cboSocketPC, "cboSocketPC")
        Me.cboSocketPC.Name = "cboSocketPC"
        '
        'rdoComm232C
        '
        resources.ApplyResources(Me.rdoComm232C, "rdoComm232C")
        Me.rdoComm232C.Name = "rdoComm232C"
        Me.rdoComm232C.TabStop = True
        Me.rdoComm232C.UseVisualStyleBackColor = True
        '
        'rdoCommTxtExch
        '
        resources.ApplyResources(Me.rdoCommTxtExch, "rdoCommTxtExch")
        Me.rdoCommTxtExch.Name = "rdoCommTxtExch"
        Me.rdoCommTxtExch.TabStop = True
        Me.rdoCommTxtExch.UseVisualStyleBackColor = True
        '
        'rdoCommSocket
        '
        resources.ApplyResources(Me.rdoCommSocket, "rdoCommSocket")
        Me.rdoCommSocket.Name = "rdoCommSocket"
        Me.rdoCommSocket.TabStop = True
        Me.rdoCommSocket.UseVisualStyleBackColor = True
        '
        'rdoCommNone
        '
        resources.ApplyResources(Me.rdoCommNone, "rdoCommNone")
        Me.rdoCommNone.Name = "rdoCommNone"
        Me.rdoCommNone.TabStop = True
        Me.rdoCommNone.UseVisualStyleBackColor = True
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'Label45
        '
        resources.ApplyResources(Me.Label45, "Label45")
        Me.Label45.Name = "Label45"
        '
        'Label39
        '
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.Name = "Label39"
        '
        'grpOthers
        '
        Me.grpOthers.Controls.Add(Me.chkKeepNGState)
        Me.grpOthers.Controls.Add(Me.cboComPortType4)
        Me.grpOthers.Controls.Add(Me.chkUseIOtype4)
        Me.grpOthers.Controls.Add(Me.chkUseVCCommand)
        Me.grpOthers.Controls.Add(Me.cboCamRotFlip)
        Me.grpOthers.Controls.Add(Me.btnHotpixelCorr)
        Me.grpOthers.Controls.Add(Me.btnFolderInspBrowse)
        Me.grpOthers.Controls.Add(Me.txtFolderInspection)
        Me.grpOthers.Controls.Add(Me.chkFolderStopOnFail)
        Me.grpOthers.Controls.Add(Me.chkFolderInspection)
        Me.grpOthers.Controls.Add(Me.chkRefreshLiveLocation)
        Me.grpOthers.Controls.Add(Me.pnlFailLog)
        Me.grpOthers.Controls.Add(Me.chkFailLog)
        Me.grpOthers.Controls.Add(Me.lblResolArb)
        Me.grpOthers.Controls.Add(Me.lblResolX)
        Me.grpOthers.Controls.Add(Me.txtResolH)
        Me.grpOthers.Controls.Add(Me.txtResolW)
        Me.grpOthers.Controls.Add(Me.chkResolArb)
        Me.grpOthers.Controls.Add(Me.chkUSBCheck)
        Me.grpOthers.Controls.Add(Me.Label22)
        Me.grpOthers.Controls.Add(Me.Label27)
        Me.grpOthers.Controls.Add(Me.lblCamResol)
        Me.grpOthers.Controls.Add(Me.lblCamResolComment)
        Me.grpOthers.Controls.Add(Me.cboCamFormat)
        Me.grpOthers.Controls.Add(Me.cboCamResol)
        Me.grpOthers.Controls.Add(Me.Label13)
        Me.grpOthers.Controls.Add(Me.cboLang)
        Me.grpOthers.Controls.Add(Me.chkNoCamAlways)
        Me.grpOthers.Controls.Add(Me.chkNoCamCtrl)
        Me.grpOthers.Controls.Add(Me.chkNoCamWindowHideAlways)
        Me.grpOthers.Controls.Add(Me.chkDispLastMasterOnBoot)
        Me.grpOthers.Controls.Add(Me.lblLED_ComPort)
        Me.grpOthers.Controls.Add(Me.txtLED_ComPort)
        Me.grpOthers.Controls.Add(Me.Label26)
        resources.ApplyResources(Me.grpOthers, "grpOthers")
        Me.grpOthers.Name = "grpOthers"
        Me.grpOthers.TabStop = False
        '
        'chkKeepNGState
        '
        resources.ApplyResources(Me.chkKeepNGState, "chkKeepNGState")
        Me.chkKeepNGState.Name = "chkKeepNGState"
        Me.chkKeepNGState.UseVisualStyleBackColor = True
        '
        'cboComPortType4
        '
        Me.cboComPortType4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboComPortType4.FormattingEnabled = True
        resources.ApplyResources(Me.cboComPortType4, "cboComPortType4")
        Me.cboComPortType4.Name = "cboComPortType4"
        Me.ToolTips.SetToolTip(Me.cboComPortType4, resources.GetString("cboComPortType4.ToolTip"))
        '
        'chkUseIOtype4
        '
        resources.ApplyResources(Me.chkUseIOtype4, "chkUseIOtype4")
        Me.chkUseIOtype4.Name = "chkUseIOtype4"
        Me.chkUseIOtype4.UseVisualStyleBackColor = True
        '
        'chkUseVCCommand
        '
        resources.ApplyResources(Me.chkUseVCCommand, "chkUseVCCommand")
        Me.chkUseVCCommand.Name = "chkUseVCCommand"
        Me.chkUseVCCommand.UseVisualStyleBackColor = True
        '
        'cboCamRotFlip
        '
        Me.cboCamRotFlip.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCamRotFlip.DropDownWidth = 132
        resources.ApplyResources(Me.cboCamRotFlip, "cboCamRotFlip")
        Me.cboCamRotFlip.FormattingEnabled = True
        Me.cboCamRotFlip.Items.AddRange(New Object() {resources.GetString("cboCamRotFlip.Items"), resources.GetString("cboCamRotFlip.Items1"), resources.GetString("cboCamRotFlip.Items2"), resources.GetString("cboCamRotFlip.Items3"), resources.GetString("cboCamRotFlip.Items4"), resources.GetString("cboCamRotFlip.Items5")})
        Me.cboCamRotFlip.Name = "cboCamRotFlip"
        '
        'btnHotpixelCorr
        '
        resources.ApplyResources(Me.btnHotpixelCorr, "btnHotpixelCorr")
        Me.btnHotpixelCorr.Name = "btnHotpixelCorr"
        Me.btnHotpixelCorr.UseVisualStyleBackColor = True
        '
        'btnFolderInspBrowse
        '
        resources.ApplyResources(Me.btnFolderInspBrowse, "btnFolderInspBrowse")
        Me.btnFolderInspBrowse.Name = "btnFolderInspBrowse"
        Me.btnFolderInspBrowse.UseVisualStyleBackColor = True
        '
        'txtFolderInspection
        '
        resources.ApplyResources(Me.txtFolderInspection, "txtFolderInspection")
        Me.txtFolderInspection.Name = "txtFolderInspection"
        '
        'chkFolderStopOnFail
        '
        resources.ApplyResources(Me.chkFolderStopOnFail, "chkFolderStopOnFail")
        Me.chkFolderStopOnFail.Name = "chkFolderStopOnFail"
        Me.chkFolderStopOnFail.UseVisualStyleBackColor = True
        '
        'chkFolderInspection
        '
        resources.ApplyResources(Me.chkFolderInspection, "chkFolderInspection")
        Me.chkFolderInspection.Name = "chkFolderInspection"
        Me.chkFolderInspection.UseVisualStyleBackColor = True
        '
        'chkRefreshLiveLocation
        '
        resources.ApplyResources(Me.chkRefreshLiveLocation, "chkRefreshLiveLocation")
        Me.chkRefreshLiveLocation.Name = "chkRefreshLiveLocation"
        Me.chkRefreshLiveLocation.UseVisualStyleBackColor = True
        '
        'pnlFailLog
        '
        Me.pnlFailLog.Controls.Add(Me.Label21)
        Me.pnlFailLog.Controls.Add(Me.nudFailLogExpiration)
        Me.pnlFailLog.Controls.Add(Me.nudFailLogMaxItems)
        Me.pnlFailLog.Controls.Add(Me.Label20)
        Me.pnlFailLog.Controls.Add(Me.Label19)
        resources.ApplyResources(Me.pnlFailLog, "pnlFailLog")
        Me.pnlFailLog.Name = "pnlFailLog"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'nudFailLogExpiration
        '
        resources.ApplyResources(Me.nudFailLogExpiration, "nudFailLogExpiration")
        Me.nudFailLogExpiration.Increment = New Decimal(New Integer() {30, 0, 0, 0})
        Me.nudFailLogExpiration.Maximum = New Decimal(New Integer() {9990, 0, 0, 0})
        Me.nudFailLogExpiration.Minimum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.nudFailLogExpiration.Name = "nudFailLogExpiration"
        Me.nudFailLogExpiration.Value = New Decimal(New Integer() {180, 0, 0, 0})
        '
        'nudFailLogMaxItems
        '
        resources.ApplyResources(Me.nudFailLogMaxItems, "nudFailLogMaxItems")
        Me.nudFailLogMaxItems.Increment = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudFailLogMaxItems.Maximum = New Decimal(New Integer() {990000, 0, 0, 0})
        Me.nudFailLogMaxItems.Minimum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudFailLogMaxItems.Name = "nudFailLogMaxItems"
        Me.nudFailLogMaxItems.Value = New Decimal(New Integer() {10000, 0, 0, 0})
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'chkFailLog
        '
        resources.ApplyResources(Me.chkFailLog, "chkFailLog")
        Me.chkFailLog.Name = "chkFailLog"
        Me.chkFailLog.UseVisualStyleBackColor = True
        '
        'lblResolArb
        '
        resources.ApplyResources(Me.lblResolArb, "lblResolArb")
        Me.lblResolArb.Name = "lblResolArb"
        '
        'lblResolX
        '
        resources.ApplyResources(Me.lblResolX, "lblResolX")
        Me.lblResolX.Name = "lblResolX"
        '
        'txtResolH
        '
        resources.ApplyResources(Me.txtResolH, "txtResolH")
        Me.txtResolH.Name = "txtResolH"
        '
        'txtResolW
        '
        resources.ApplyResources(Me.txtResolW, "txtResolW")
        Me.txtResolW.Name = "txtResolW"
        '
        'chkResolArb
        '
        resources.ApplyResources(Me.chkResolArb, "chkResolArb")
        Me.chkResolArb.Name = "chkResolArb"
        Me.chkResolArb.UseVisualStyleBackColor = True
        '
        'chkUSBCheck
        '
        resources.ApplyResources(Me.chkUSBCheck, "chkUSBCheck")
        Me.chkUSBCheck.Name = "chkUSBCheck"
        Me.chkUSBCheck.UseVisualStyleBackColor = True
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'lblCamResol
        '
        resources.ApplyResources(Me.lblCamResol, "lblCamResol")
        Me.lblCamResol.Name = "lblCamResol"
        '
        'lblCamResolComment
        '
        resources.ApplyResources(Me.lblCamResolComment, "lblCamResolComment")
        Me.lblCamResolComment.Name = "lblCamResolComment"
        '
        'cboCamFormat
        '
        Me.cboCamFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCamFormat.DropDownWidth = 132
        resources.ApplyResources(Me.cboCamFormat, "cboCamFormat")
        Me.cboCamFormat.FormattingEnabled = True
        Me.cboCamFormat.Items.AddRange(New Object() {resources.GetString("cboCamFormat.Items"), resources.GetString("cboCamFormat.Items1"), resources.GetString("cboCamFormat.Items2"), resources.GetString("cboCamFormat.Items3"), resources.GetString("cboCamFormat.Items4"), resources.GetString("cboCamFormat.Items5"), resources.GetString("cboCamFormat.Items6"), resources.GetString("cboCamFormat.Items7"), resources.GetString("cboCamFormat.Items8")})
        Me.cboCamFormat.Name = "cboCamFormat"
        '
        'cboCamResol
        '
        Me.cboCamResol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCamResol.DropDownWidth = 132
        resources.ApplyResources(Me.cboCamResol, "cboCamResol")
        Me.cboCamResol.FormattingEnabled = True
        Me.cboCamResol.Name = "cboCamResol"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'cboLang
        '
        Me.cboLang.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLang.FormattingEnabled = True
        Me.cboLang.Items.AddRange(New Object() {resources.GetString("cboLang.Items"), resources.GetString("cboLang.Items1"), resources.GetString("cboLang.Items2"), resources.GetString("cboLang.Items3")})
        resources.ApplyResources(Me.cboLang, "cboLang")
        Me.cboLang.Name = "cboLang"
        '
        'chkNoCamAlways
        '
        resources.ApplyResources(Me.chkNoCamAlways, "chkNoCamAlways")
        Me.chkNoCamAlways.Name = "chkNoCamAlways"
        Me.chkNoCamAlways.UseVisualStyleBackColor = True
        '
        'chkNoCamCtrl
        '
        resources.ApplyResources(Me.chkNoCamCtrl, "chkNoCamCtrl")
        Me.chkNoCamCtrl.Name = "chkNoCamCtrl"
        Me.chkNoCamCtrl.UseVisualStyleBackColor = True
        '
        'chkNoCamWindowHideAlways
        '
        resources.ApplyResources(Me.chkNoCamWindowHideAlways, "chkNoCamWindowHideAlways")
        Me.chkNoCamWindowHideAlways.Name = "chkNoCamWindowHideAlways"
        Me.chkNoCamWindowHideAlways.UseVisualStyleBackColor = True
        '
        'chkDispLastMasterOnBoot
        '
        resources.ApplyResources(Me.chkDispLastMasterOnBoot, "chkDispLastMasterOnBoot")
        Me.chkDispLastMasterOnBoot.Checked = True
        Me.chkDispLastMasterOnBoot.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDispLastMasterOnBoot.Name = "chkDispLastMasterOnBoot"
        Me.chkDispLastMasterOnBoot.UseVisualStyleBackColor = True
        '
        'lblLED_ComPort
        '
        resources.ApplyResources(Me.lblLED_ComPort, "lblLED_ComPort")
        Me.lblLED_ComPort.Name = "lblLED_ComPort"
        '
        'txtLED_ComPort
        '
        resources.ApplyResources(Me.txtLED_ComPort, "txtLED_ComPort")
        Me.txtLED_ComPort.Name = "txtLED_ComPort"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'grpKenshuturitsuKeisan
        '
        Me.grpKenshuturitsuKeisan.Controls.Add(Me.rdoKenshuturituKeisan_WAKU)
        Me.grpKenshuturitsuKeisan.Controls.Add(Me.rdoKenshuturituKeisan_Pixels)
        resources.ApplyResources(Me.grpKenshuturitsuKeisan, "grpKenshuturitsuKeisan")
        Me.grpKenshuturitsuKeisan.Name = "grpKenshuturitsuKeisan"
        Me.grpKenshuturitsuKeisan.TabStop = False
        '
        'rdoKenshuturituKeisan_WAKU
        '
        resources.ApplyResources(Me.rdoKenshuturituKeisan_WAKU, "rdoKenshuturituKeisan_WAKU")
        Me.rdoKenshuturituKeisan_WAKU.Name = "rdoKenshuturituKeisan_WAKU"
        Me.rdoKenshuturituKeisan_WAKU.UseVisualStyleBackColor = True
        '
        'rdoKenshuturituKeisan_Pixels
        '
        resources.ApplyResources(Me.rdoKenshuturituKeisan_Pixels, "rdoKenshuturituKeisan_Pixels")
        Me.rdoKenshuturituKeisan_Pixels.Checked = True
        Me.rdoKenshuturituKeisan_Pixels.Name = "rdoKenshuturituKeisan_Pixels"
        Me.rdoKenshuturituKeisan_Pixels.TabStop = True
        Me.rdoKenshuturituKeisan_Pixels.UseVisualStyleBackColor = True
        '
        'btnCamSelect
        '
        resources.ApplyResources(Me.btnCamSelect, "btnCamSelect")
        Me.btnCamSelect.Name = "btnCamSelect"
        Me.btnCamSelect.UseVisualStyleBackColor = True
        '
        'tabSettings
        '
        Me.tabSettings.Controls.Add(Me.tpShousai)
        Me.tabSettings.Controls.Add(Me.tpAfterBoot)
        Me.tabSettings.Controls.Add(Me.tpOptions)
        Me.tabSettings.Controls.Add(Me.tpSNiPER)
        Me.tabSettings.Controls.Add(Me.tpEasyMonitoring)
        resources.ApplyResources(Me.tabSettings, "tabSettings")
        Me.tabSettings.Name = "tabSettings"
        Me.tabSettings.SelectedIndex = 0
        '
        'tpShousai
        '
        Me.tpShousai.Controls.Add(Me.TabControl1)
        Me.tpShousai.Controls.Add(Me.grpPassWord)
        Me.tpShousai.Controls.Add(Me.grpKensaKekka)
        Me.tpShousai.Controls.Add(Me.grpWakuColors)
        resources.ApplyResources(Me.tpShousai, "tpShousai")
        Me.tpShousai.Name = "tpShousai"
        Me.tpShousai.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.cboKekkagazouJpegQuality)
        Me.TabPage1.Controls.Add(Me.chkIncludeAxisAddressToFilename)
        Me.TabPage1.Controls.Add(Me.cboSaveImgItem)
        Me.TabPage1.Controls.Add(Me.Label28)
        Me.TabPage1.Controls.Add(Me.chkCreateDateFolder)
        Me.TabPage1.Controls.Add(Me.Chk_HozonOK)
        Me.TabPage1.Controls.Add(Me.Btn_ImgDirNg)
        Me.TabPage1.Controls.Add(Me.Btn_ImgDirOk)
        Me.TabPage1.Controls.Add(Me.cboKekkaGazouFmt_NG)
        Me.TabPage1.Controls.Add(Me.Chk_HozonNG)
        Me.TabPage1.Controls.Add(Me.txtKekkaGazouPathNg)
        Me.TabPage1.Controls.Add(Me.txtKekkaGazouPathOk)
        Me.TabPage1.Controls.Add(Me.cboKekkaGazouFmt_OK)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label38)
        Me.TabPage2.Controls.Add(Me.nudKurikaeshiPass)
        Me.TabPage2.Controls.Add(Me.chkKurikaeshi)
        Me.TabPage2.Controls.Add(Me.Label17)
        Me.TabPage2.Controls.Add(Me.nudKurikaeshiInterval)
        Me.TabPage2.Controls.Add(Me.Label16)
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Controls.Add(Me.Label25)
        Me.TabPage2.Controls.Add(Me.grpKenshuturitsuKeisan)
        Me.TabPage2.Controls.Add(Me.nudDelay)
        Me.TabPage2.Controls.Add(Me.nudImageAvgCount)
        Me.TabPage2.Controls.Add(Me.nudRetry)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Name = "Label38"
        '
        'nudKurikaeshiPass
        '
        Me.nudKurikaeshiPass.DecimalPlaces = 1
        resources.ApplyResources(Me.nudKurikaeshiPass, "nudKurikaeshiPass")
        Me.nudKurikaeshiPass.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudKurikaeshiPass.Maximum = New Decimal(New Integer() {999, 0, 0, 65536})
        Me.nudKurikaeshiPass.Name = "nudKurikaeshiPass"
        '
        'chkKurikaeshi
        '
        resources.ApplyResources(Me.chkKurikaeshi, "chkKurikaeshi")
        Me.chkKurikaeshi.Name = "chkKurikaeshi"
        Me.chkKurikaeshi.UseVisualStyleBackColor = True
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'nudKurikaeshiInterval
        '
        Me.nudKurikaeshiInterval.DecimalPlaces = 1
        resources.ApplyResources(Me.nudKurikaeshiInterval, "nudKurikaeshiInterval")
        Me.nudKurikaeshiInterval.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudKurikaeshiInterval.Maximum = New Decimal(New Integer() {86400, 0, 0, 0})
        Me.nudKurikaeshiInterval.Name = "nudKurikaeshiInterval"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'nudDelay
        '
        Me.nudDelay.DecimalPlaces = 1
        resources.ApplyResources(Me.nudDelay, "nudDelay")
        Me.nudDelay.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudDelay.Maximum = New Decimal(New Integer() {99, 0, 0, 65536})
        Me.nudDelay.Name = "nudDelay"
        '
        'nudImageAvgCount
        '
        resources.ApplyResources(Me.nudImageAvgCount, "nudImageAvgCount")
        Me.nudImageAvgCount.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudImageAvgCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudImageAvgCount.Name = "nudImageAvgCount"
        Me.nudImageAvgCount.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'nudRetry
        '
        resources.ApplyResources(Me.nudRetry, "nudRetry")
        Me.nudRetry.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudRetry.Name = "nudRetry"
        '
        'grpPassWord
        '
        Me.grpPassWord.Controls.Add(Me.txtPasswd)
        Me.grpPassWord.Controls.Add(Me.chkBtnMasterOpenAliasVisible)
        Me.grpPassWord.Controls.Add(Me.Label12)
        Me.grpPassWord.Controls.Add(Me.Label9)
        Me.grpPassWord.Controls.Add(Me.chkPasswd)
        resources.ApplyResources(Me.grpPassWord, "grpPassWord")
        Me.grpPassWord.Name = "grpPassWord"
        Me.grpPassWord.TabStop = False
        '
        'txtPasswd
        '
        resources.ApplyResources(Me.txtPasswd, "txtPasswd")
        Me.txtPasswd.Name = "txtPasswd"
        '
        'chkBtnMasterOpenAliasVisible
        '
        resources.ApplyResources(Me.chkBtnMasterOpenAliasVisible, "chkBtnMasterOpenAliasVisible")
        Me.chkBtnMasterOpenAliasVisible.Name = "chkBtnMasterOpenAliasVisible"
        Me.chkBtnMasterOpenAliasVisible.UseVisualStyleBackColor = True
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'chkPasswd
        '
        resources.ApplyResources(Me.chkPasswd, "chkPasswd")
        Me.chkPasswd.Name = "chkPasswd"
        Me.chkPasswd.UseVisualStyleBackColor = True
        '
        'tpAfterBoot
        '
        Me.tpAfterBoot.Controls.Add(Me.grpBase)
        resources.ApplyResources(Me.tpAfterBoot, "tpAfterBoot")
        Me.tpAfterBoot.Name = "tpAfterBoot"
        Me.tpAfterBoot.UseVisualStyleBackColor = True
        '
        'tpOptions
        '
        Me.tpOptions.Controls.Add(Me.GroupBox1)
        Me.tpOptions.Controls.Add(Me.btnOpt_ExtCmd_DeActivate)
        Me.tpOptions.Controls.Add(Me.btnOpt_SpecialCameras_DeActivate)
        Me.tpOptions.Controls.Add(Me.btnOpt_RingInspectionFrame_DeActivate)
        Me.tpOptions.Controls.Add(Me.btnOpt_MultiMask_DeActivate)
        Me.tpOptions.Controls.Add(Me.btnOpt_ExtendedAlignment_DeActivate)
        Me.tpOptions.Controls.Add(Me.Label44)
        Me.tpOptions.Controls.Add(Me.Label43)
        Me.tpOptions.Controls.Add(Me.lblOpt_ExtCmd)
        Me.tpOptions.Controls.Add(Me.lblOpt_SpecialCameras)
        Me.tpOptions.Controls.Add(Me.lblOpt_RingInspectionFrame)
        Me.tpOptions.Controls.Add(Me.lblOpt_MultiMask)
        Me.tpOptions.Controls.Add(Me.lblOpt_ExtendedAlignment)
        Me.tpOptions.Controls.Add(Me.btnOpt_ExtCmd)
        Me.tpOptions.Controls.Add(Me.btnOpt_SpecialCameras)
        Me.tpOptions.Controls.Add(Me.btnOpt_RingInspectionFrame)
        Me.tpOptions.Controls.Add(Me.btnOpt_MultiMask)
        Me.tpOptions.Controls.Add(Me.btnOpt_ExtendedAlignment)
        Me.tpOptions.Controls.Add(Me.btnExtendedCommands)
        Me.tpOptions.Controls.Add(Me.Label35)
        Me.tpOptions.Controls.Add(Me.Label34)
        Me.tpOptions.Controls.Add(Me.Label33)
        Me.tpOptions.Controls.Add(Me.Label32)
        resources.ApplyResources(Me.tpOptions, "tpOptions")
        Me.tpOptions.Name = "tpOptions"
        Me.tpOptions.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnCreateRecoveryData)
        Me.GroupBox1.Controls.Add(Me.btnSelectRecoveryDate)
        Me.GroupBox1.Controls.Add(Me.btnSaveSupportData)
        Me.GroupBox1.Controls.Add(Me.Label42)
        Me.GroupBox1.Controls.Add(Me.Label41)
        Me.GroupBox1.Controls.Add(Me.Label40)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'btnCreateRecoveryData
        '
        resources.ApplyResources(Me.btnCreateRecoveryData, "btnCreateRecoveryData")
        Me.btnCreateRecoveryData.Name = "btnCreateRecoveryData"
        Me.btnCreateRecoveryData.UseVisualStyleBackColor = True
        '
        'btnSelectRecoveryDate
        '
        resources.ApplyResources(Me.btnSelectRecoveryDate, "btnSelectRecoveryDate")
        Me.btnSelectRecoveryDate.Name = "btnSelectRecoveryDate"
        Me.btnSelectRecoveryDate.UseVisualStyleBackColor = True
        '
        'btnSaveSupportData
        '
        resources.ApplyResources(Me.btnSaveSupportData, "btnSaveSupportData")
        Me.btnSaveSupportData.Name = "btnSaveSupportData"
        Me.btnSaveSupportData.UseVisualStyleBackColor = True
        '
        'Label42
        '
        resources.ApplyResources(Me.Label42, "Label42")
        Me.Label42.Name = "Label42"
        '
        'Label41
        '
        resources.ApplyResources(Me.Label41, "Label41")
        Me.Label41.Name = "Label41"
        '
        'Label40
        '
        resources.ApplyResources(Me.Label40, "Label40")
        Me.Label40.Name = "Label40"
        '
        'btnOpt_ExtCmd_DeActivate
        '
        resources.ApplyResources(Me.btnOpt_ExtCmd_DeActivate, "btnOpt_ExtCmd_DeActivate")
        Me.btnOpt_ExtCmd_DeActivate.Name = "btnOpt_ExtCmd_DeActivate"
        Me.btnOpt_ExtCmd_DeActivate.UseVisualStyleBackColor = True
        '
        'btnOpt_SpecialCameras_DeActivate
        '
        resources.ApplyResources(Me.btnOpt_SpecialCameras_DeActivate, "btnOpt_SpecialCameras_DeActivate")
        Me.btnOpt_SpecialCameras_DeActivate.Name = "btnOpt_SpecialCameras_DeActivate"
        Me.btnOpt_SpecialCameras_DeActivate.UseVisualStyleBackColor = True
        '
        'btnOpt_RingInspectionFrame_DeActivate
        '
        resources.ApplyResources(Me.btnOpt_RingInspectionFrame_DeActivate, "btnOpt_RingInspectionFrame_DeActivate")
        Me.btnOpt_RingInspectionFrame_DeActivate.Name = "btnOpt_RingInspectionFrame_DeActivate"
        Me.btnOpt_RingInspectionFrame_DeActivate.UseVisualStyleBackColor = True
        '
        'btnOpt_MultiMask_DeActivate
        '
        resources.ApplyResources(Me.btnOpt_MultiMask_DeActivate, "btnOpt_MultiMask_DeActivate")
        Me.btnOpt_MultiMask_DeActivate.Name = "btnOpt_MultiMask_DeActivate"
        Me.btnOpt_MultiMask_DeActivate.UseVisualStyleBackColor = True
        '
        'btnOpt_ExtendedAlignment_DeActivate
        '
        resources.ApplyResources(Me.btnOpt_ExtendedAlignment_DeActivate, "btnOpt_ExtendedAlignment_DeActivate")
        Me.btnOpt_ExtendedAlignment_DeActivate.Name = "btnOpt_ExtendedAlignment_DeActivate"
        Me.btnOpt_ExtendedAlignment_DeActivate.UseVisualStyleBackColor = True
        '
        'Label44
        '
        resources.ApplyResources(Me.Label44, "Label44")
        Me.Label44.Name = "Label44"
        '
        'Label43
        '
        resources.ApplyResources(Me.Label43, "Label43")
        Me.Label43.Name = "Label43"
        '
        'lblOpt_ExtCmd
        '
        resources.ApplyResources(Me.lblOpt_ExtCmd, "lblOpt_ExtCmd")
        Me.lblOpt_ExtCmd.Name = "lblOpt_ExtCmd"
        '
        'lblOpt_SpecialCameras
        '
        resources.ApplyResources(Me.lblOpt_SpecialCameras, "lblOpt_SpecialCameras")
        Me.lblOpt_SpecialCameras.Name = "lblOpt_SpecialCameras"
        '
        'lblOpt_RingInspectionFrame
        '
        resources.ApplyResources(Me.lblOpt_RingInspectionFrame, "lblOpt_RingInspectionFrame")
        Me.lblOpt_RingInspectionFrame.Name = "lblOpt_RingInspectionFrame"
        '
        'lblOpt_MultiMask
        '
        resources.ApplyResources(Me.lblOpt_MultiMask, "lblOpt_MultiMask")
        Me.lblOpt_MultiMask.Name = "lblOpt_MultiMask"
        '
        'lblOpt_ExtendedAlignment
        '
        resources.ApplyResources(Me.lblOpt_ExtendedAlignment, "lblOpt_ExtendedAlignment")
        Me.lblOpt_ExtendedAlignment.Name = "lblOpt_ExtendedAlignment"
        '
        'btnOpt_ExtCmd
        '
        resources.ApplyResources(Me.btnOpt_ExtCmd, "btnOpt_ExtCmd")
        Me.btnOpt_ExtCmd.Name = "btnOpt_ExtCmd"
        Me.btnOpt_ExtCmd.UseVisualStyleBackColor = True
        '
        'btnOpt_SpecialCameras
        '
        resources.ApplyResources(Me.btnOpt_SpecialCameras, "btnOpt_SpecialCameras")
        Me.btnOpt_SpecialCameras.Name = "btnOpt_SpecialCameras"
        Me.btnOpt_SpecialCameras.UseVisualStyleBackColor = True
        '
        'btnOpt_RingInspectionFrame
        '
        resources.ApplyResources(Me.btnOpt_RingInspectionFrame, "btnOpt_RingInspectionFrame")
        Me.btnOpt_RingInspectionFrame.Name = "btnOpt_RingInspectionFrame"
        Me.btnOpt_RingInspectionFrame.UseVisualStyleBackColor = True
        '
        'btnOpt_MultiMask
        '
        resources.ApplyResources(Me.btnOpt_MultiMask, "btnOpt_MultiMask")
        Me.btnOpt_MultiMask.Name = "btnOpt_MultiMask"
        Me.btnOpt_MultiMask.UseVisualStyleBackColor = True
        '
        'btnOpt_ExtendedAlignment
        '
        resources.ApplyResources(Me.btnOpt_ExtendedAlignment, "btnOpt_ExtendedAlignment")
        Me.btnOpt_ExtendedAlignment.Name = "btnOpt_ExtendedAlignment"
        Me.btnOpt_ExtendedAlignment.UseVisualStyleBackColor = True
        '
        'btnExtendedCommands
        '
        resources.ApplyResources(Me.btnExtendedCommands, "btnExtendedCommands")
        Me.btnExtendedCommands.Name = "btnExtendedCommands"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'tpSNiPER
        '
        Me.tpSNiPER.Controls.Add(Me.chkS_DontSwOffUntilResetIsOn)
        Me.tpSNiPER.Controls.Add(Me.chkS_DontSwOffWhenBusyIsOn)
        Me.tpSNiPER.Controls.Add(Me.Label18)
        Me.tpSNiPER.Controls.Add(Me.nudS_EjectTime)
        resources.ApplyResources(Me.tpSNiPER, "tpSNiPER")
        Me.tpSNiPER.Name = "tpSNiPER"
        Me.tpSNiPER.UseVisualStyleBackColor = True
        '
        'chkS_DontSwOffUntilResetIsOn
        '
        resources.ApplyResources(Me.chkS_DontSwOffUntilResetIsOn, "chkS_DontSwOffUntilResetIsOn")
        Me.chkS_DontSwOffUntilResetIsOn.Name = "chkS_DontSwOffUntilResetIsOn"
        Me.chkS_DontSwOffUntilResetIsOn.UseVisualStyleBackColor = True
        '
        'chkS_DontSwOffWhenBusyIsOn
        '
        resources.ApplyResources(Me.chkS_DontSwOffWhenBusyIsOn, "chkS_DontSwOffWhenBusyIsOn")
        Me.chkS_DontSwOffWhenBusyIsOn.Name = "chkS_DontSwOffWhenBusyIsOn"
        Me.chkS_DontSwOffWhenBusyIsOn.UseVisualStyleBackColor = True
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'nudS_EjectTime
        '
        resources.ApplyResources(Me.nudS_EjectTime, "nudS_EjectTime")
        Me.nudS_EjectTime.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudS_EjectTime.Maximum = New Decimal(New Integer() {86400000, 0, 0, 0})
        Me.nudS_EjectTime.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudS_EjectTime.Name = "nudS_EjectTime"
        Me.nudS_EjectTime.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'tpEasyMonitoring
        '
        Me.tpEasyMonitoring.Controls.Add(Me.em_chkEnableMonitoring)
        Me.tpEasyMonitoring.Controls.Add(Me.em_nudFailRetries)
        Me.tpEasyMonitoring.Controls.Add(Me.em_nudFailInterval)
        Me.tpEasyMonitoring.Controls.Add(Me.em_nudInterval)
        Me.tpEasyMonitoring.Controls.Add(Me.Label57)
        Me.tpEasyMonitoring.Controls.Add(Me.Label55)
        Me.tpEasyMonitoring.Controls.Add(Me.Label54)
        Me.tpEasyMonitoring.Controls.Add(Me.Label58)
        Me.tpEasyMonitoring.Controls.Add(Me.Label53)
        Me.tpEasyMonitoring.Controls.Add(Me.em_chkKurikaeshiAutoStart)
        Me.tpEasyMonitoring.Controls.Add(Me.em_chkDisableMonitoringByBrowser)
        Me.tpEasyMonitoring.Controls.Add(Me.em_chkDisableAlertMail)
        Me.tpEasyMonitoring.Controls.Add(Me.grbEMail)
        Me.tpEasyMonitoring.Controls.Add(Me.Label48)
        Me.tpEasyMonitoring.Controls.Add(Me.em_lblExpirationDate)
        resources.ApplyResources(Me.tpEasyMonitoring, "tpEasyMonitoring")
        Me.tpEasyMonitoring.Name = "tpEasyMonitoring"
        Me.tpEasyMonitoring.UseVisualStyleBackColor = True
        '
        'em_chkEnableMonitoring
        '
        resources.ApplyResources(Me.em_chkEnableMonitoring, "em_chkEnableMonitoring")
        Me.em_chkEnableMonitoring.Name = "em_chkEnableMonitoring"
        Me.em_chkEnableMonitoring.UseVisualStyleBackColor = True
        '
        'em_nudFailRetries
        '
        resources.ApplyResources(Me.em_nudFailRetries, "em_nudFailRetries")
        Me.em_nudFailRetries.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.em_nudFailRetries.Name = "em_nudFailRetries"
        '
        'em_nudFailInterval
        '
        Me.em_nudFailInterval.DecimalPlaces = 1
        resources.ApplyResources(Me.em_nudFailInterval, "em_nudFailInterval")
        Me.em_nudFailInterval.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.em_nudFailInterval.Maximum = New Decimal(New Integer() {86400, 0, 0, 0})
        Me.em_nudFailInterval.Name = "em_nudFailInterval"
        '
        'em_nudInterval
        '
        Me.em_nudInterval.DecimalPlaces = 1
        resources.ApplyResources(Me.em_nudInterval, "em_nudInterval")
        Me.em_nudInterval.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.em_nudInterval.Maximum = New Decimal(New Integer() {86400, 0, 0, 0})
        Me.em_nudInterval.Name = "em_nudInterval"
        '
        'Label57
        '
        resources.ApplyResources(Me.Label57, "Label57")
        Me.Label57.Name = "Label57"
        '
        'Label55
        '
        resources.ApplyResources(Me.Label55, "Label55")
        Me.Label55.Name = "Label55"
        '
        'Label54
        '
        resources.ApplyResources(Me.Label54, "Label54")
        Me.Label54.Name = "Label54"
        '
        'Label58
        '
        resources.ApplyResources(Me.Label58, "Label58")
        Me.Label58.Name = "Label58"
        '
        'Label53
        '
        resources.ApplyResources(Me.Label53, "Label53")
        Me.Label53.Name = "Label53"
        '
        'em_chkKurikaeshiAutoStart
        '
        resources.ApplyResources(Me.em_chkKurikaeshiAutoStart, "em_chkKurikaeshiAutoStart")
        Me.em_chkKurikaeshiAutoStart.Name = "em_chkKurikaeshiAutoStart"
        Me.em_chkKurikaeshiAutoStart.UseVisualStyleBackColor = True
        '
        'em_chkDisableMonitoringByBrowser
        '
        resources.ApplyResources(Me.em_chkDisableMonitoringByBrowser, "em_chkDisableMonitoringByBrowser")
        Me.em_chkDisableMonitoringByBrowser.Name = "em_chkDisableMonitoringByBrowser"
        Me.em_chkDisableMonitoringByBrowser.UseVisualStyleBackColor = True
        '
        'em_chkDisableAlertMail
        '
        resources.ApplyResources(Me.em_chkDisableAlertMail, "em_chkDisableAlertMail")
        Me.em_chkDisableAlertMail.Name = "em_chkDisableAlertMail"
        Me.em_chkDisableAlertMail.UseVisualStyleBackColor = True
        '
        'grbEMail
        '
        Me.grbEMail.Controls.Add(Me.em_btn_Send_cc_Delete)
        Me.grbEMail.Controls.Add(Me.em_txtSend_cc)
        Me.grbEMail.Controls.Add(Me.lblSendMail_cc)
        Me.grbEMail.Controls.Add(Me.em_btn_Send_cc_Add)
        Me.grbEMail.Controls.Add(Me.em_dgvSend_cc)
        Me.grbEMail.Controls.Add(Me.em_txt_SMTP_Mail_To)
        Me.grbEMail.Controls.Add(Me.lblSendMail_To)
        Me.grbEMail.Controls.Add(Me.em_txt_SMTP_Mailfrom)
        Me.grbEMail.Controls.Add(Me.Label47)
        Me.grbEMail.Controls.Add(Me.em_txt_SMTP_Password)
        Me.grbEMail.Controls.Add(Me.Label49)
        Me.grbEMail.Controls.Add(Me.em_txt_SMTP_Account)
        Me.grbEMail.Controls.Add(Me.Label50)
        Me.grbEMail.Controls.Add(Me.em_txt_SMTP_Port)
        Me.grbEMail.Controls.Add(Me.Label51)
        Me.grbEMail.Controls.Add(Me.em_txt_SMTP_Host)
        Me.grbEMail.Controls.Add(Me.Label52)
        resources.ApplyResources(Me.grbEMail, "grbEMail")
        Me.grbEMail.Name = "grbEMail"
        Me.grbEMail.TabStop = False
        '
        'em_btn_Send_cc_Delete
        '
        resources.ApplyResources(Me.em_btn_Send_cc_Delete, "em_btn_Send_cc_Delete")
        Me.em_btn_Send_cc_Delete.Name = "em_btn_Send_cc_Delete"
        Me.em_btn_Send_cc_Delete.UseVisualStyleBackColor = True
        '
        'em_txtSend_cc
        '
        resources.ApplyResources(Me.em_txtSend_cc, "em_txtSend_cc")
        Me.em_txtSend_cc.Name = "em_txtSend_cc"
        '
        'lblSendMail_cc
        '
        resources.ApplyResources(Me.lblSendMail_cc, "lblSendMail_cc")
        Me.lblSendMail_cc.Name = "lblSendMail_cc"
        '
        'em_btn_Send_cc_Add
        '
        resources.ApplyResources(Me.em_btn_Send_cc_Add, "em_btn_Send_cc_Add")
        Me.em_btn_Send_cc_Add.Name = "em_btn_Send_cc_Add"
        Me.em_btn_Send_cc_Add.UseVisualStyleBackColor = True
        '
        'em_dgvSend_cc
        '
        Me.em_dgvSend_cc.AllowUserToAddRows = False
        Me.em_dgvSend_cc.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.em_dgvSend_cc.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1})
        resources.ApplyResources(Me.em_dgvSend_cc, "em_dgvSend_cc")
        Me.em_dgvSend_cc.MultiSelect = False
        Me.em_dgvSend_cc.Name = "em_dgvSend_cc"
        Me.em_dgvSend_cc.RowHeadersVisible = False
        Me.em_dgvSend_cc.RowTemplate.Height = 21
        '
        'Column1
        '
        resources.ApplyResources(Me.Column1, "Column1")
        Me.Column1.Name = "Column1"
        '
        'em_txt_SMTP_Mail_To
        '
        resources.ApplyResources(Me.em_txt_SMTP_Mail_To, "em_txt_SMTP_Mail_To")
        Me.em_txt_SMTP_Mail_To.Name = "em_txt_SMTP_Mail_To"
        '
        'lblSendMail_To
        '
        resources.ApplyResources(Me.lblSendMail_To, "lblSendMail_To")
        Me.lblSendMail_To.Name = "lblSendMail_To"
        '
        'em_txt_SMTP_Mailfrom
        '
        resources.ApplyResources(Me.em_txt_SMTP_Mailfrom, "em_txt_SMTP_Mailfrom")
        Me.em_txt_SMTP_Mailfrom.Name = "em_txt_SMTP_Mailfrom"
        '
        'Label47
        '
        resources.ApplyResources(Me.Label47, "Label47")
        Me.Label47.Name = "Label47"
        '
        'em_txt_SMTP_Password
        '
        resources.ApplyResources(Me.em_txt_SMTP_Password, "em_txt_SMTP_Password")
        Me.em_txt_SMTP_Password.Name = "em_txt_SMTP_Password"
        '
        'Label49
        '
        resources.ApplyResources(Me.Label49, "Label49")
        Me.Label49.Name = "Label49"
        '
        'em_txt_SMTP_Account
        '
        resources.ApplyResources(Me.em_txt_SMTP_Account, "em_txt_SMTP_Account")
        Me.em_txt_SMTP_Account.Name = "em_txt_SMTP_Account"
        '
        'Label50
        '
        resources.ApplyResources(Me.Label50, "Label50")
        Me.Label50.Name = "Label50"
        '
        'em_txt_SMTP_Port
        '
        resources.ApplyResources(Me.em_txt_SMTP_Port, "em_txt_SMTP_Port")
        Me.em_txt_SMTP_Port.Name = "em_txt_SMTP_Port"
        '
        'Label51
        '
        resources.ApplyResources(Me.Label51, "Label51")
        Me.Label51.Name = "Label51"
        '
        'em_txt_SMTP_Host
        '
        resources.ApplyResources(Me.em_txt_SMTP_Host, "em_txt_SMTP_Host")
        Me.em_txt_SMTP_Host.Name = "em_txt_SMTP_Host"
        '
        'Label52
        '
        resources.ApplyResources(Me.Label52, "Label52")
        Me.Label52.Name = "Label52"
        '
        'Label48
        '
        resources.ApplyResources(Me.Label48, "Label48")
        Me.Label48.Name = "Label48"
        '
        'em_lblExpirationDate
        '
        resources.ApplyResources(Me.em_lblExpirationDate, "em_lblExpirationDate")
        Me.em_lblExpirationDate.Name = "em_lblExpirationDate"
        '
        'FrmSettings
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCamSelect)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.tabSettings)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSettings"
        Me.grpKensaKekka.ResumeLayout(False)
        Me.grpKensaKekka.PerformLayout()
        Me.grpWakuColors.ResumeLayout(False)
        Me.grpWakuColors.PerformLayout()
        CType(Me.nudResultDispSec, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudOvlOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCrossLineWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctCrossLineColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_FoundColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudTableMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudWakuWidth_Others, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudWakuWidth_Now, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_NGColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctWakuColor_Others, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctWakuColor_Now, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBase.ResumeLayout(False)
        Me.grpComm.ResumeLayout(False)
        Me.grpComm.PerformLayout()
        Me.grpOthers.ResumeLayout(False)
        Me.grpOthers.PerformLayout()
        Me.pnlFailLog.ResumeLayout(False)
        Me.pnlFailLog.PerformLayout()
        CType(Me.nudFailLogExpiration, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudFailLogMaxItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpKenshuturitsuKeisan.ResumeLayout(False)
        Me.grpKenshuturitsuKeisan.PerformLayout()
        Me.tabSettings.ResumeLayout(False)
        Me.tpShousai.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.nudKurikaeshiPass, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKurikaeshiInterval, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudDelay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudImageAvgCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRetry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPassWord.ResumeLayout(False)
        Me.grpPassWord.PerformLayout()
        Me.tpAfterBoot.ResumeLayout(False)
        Me.tpOptions.ResumeLayout(False)
        Me.tpOptions.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tpSNiPER.ResumeLayout(False)
        Me.tpSNiPER.PerformLayout()
        CType(Me.nudS_EjectTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpEasyMonitoring.ResumeLayout(False)
        Me.tpEasyMonitoring.PerformLayout()
        CType(Me.em_nudFailRetries, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.em_nudFailInterval, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.em_nudInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbEMail.ResumeLayout(False)
        Me.grbEMail.PerformLayout()
        CType(Me.em_dgvSend_cc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
