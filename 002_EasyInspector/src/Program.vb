''' <summary>
''' The start that runs before FrmMain_Load: the program folder, the instance number (the first
''' command-line argument; none gives the single instance, -1), the edition, the common settings
''' (SetupFiles\init_com.xml, or init_com_NN.xml for instance NN, the files FrmMain saves on
''' closing) and the language they hold. FrmMain is the default instance, as My.Forms.FrmMain.
''' </summary>
Module Program

    Sub Main(ByVal args As String())
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        InspectionEngine.AppRootDir = Application.StartupPath
        InspectionEngine.InstanceNumber = If(args.Length > 0, CInt(args(0)), -1)
        InspectionEngine.AlignmentState = 0

        If InspectionEngine.InstanceNumber < 0 Then
            InspectionEngine.InitCommonSettings(InspectionEngine.AppRootDir & "\SetupFiles\init_com.xml")
        Else
            InspectionEngine.InitCommonSettings(InspectionEngine.AppRootDir & "\SetupFiles\init_com_" & Format(InspectionEngine.InstanceNumber, "00") & ".xml")
        End If
        Lang.LoadLanguage(My.Forms.FrmSettings.cboLang.Items(InspectionEngine.CommonParams.cboLang).ToString)

        Application.Run(My.Forms.FrmMain)
    End Sub

End Module
