''' <summary>
''' The start that runs before FrmMain_Load: the program folder, the instance number (the first
''' command-line argument; none gives the single instance, -1), the edition, the common settings
''' (SetupFiles\init_com.xml, or init_com_NN.xml for instance NN, the files FrmMain saves on
''' closing) and the language they hold, and the backup folder beside the program folder.
''' FrmMain is the default instance, as My.Forms.FrmMain.
''' </summary>
Module Program

    Sub Main(ByVal args As String())
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Start(Application.StartupPath, args)
        Application.Run(My.Forms.FrmMain)
    End Sub

    Friend Sub Start(ByVal rootDir As String, ByVal args As String())
        InspectionEngine.AppRootDir = rootDir
        InspectionEngine.InstanceNumber = If(args.Length > 0, CInt(args(0)), -1)
        InspectionEngine.AlignmentState = 0
        InspectionEngine.BackupRoot = InspectionEngine.AppRootDir & "_Backup"

        If InspectionEngine.InstanceNumber < 0 Then
            InspectionEngine.InitCommonSettings(InspectionEngine.AppRootDir & "\SetupFiles\init_com.xml")
        Else
            InspectionEngine.InitCommonSettings(InspectionEngine.AppRootDir & "\SetupFiles\init_com_" & Format(InspectionEngine.InstanceNumber, "00") & ".xml")
        End If
        Lang.LoadLanguage(My.Forms.FrmSettings.cboLang.Items(InspectionEngine.CommonParams.cboLang).ToString)
    End Sub

End Module
