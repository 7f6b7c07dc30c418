Imports System.IO
Imports System.Drawing
Imports System.Windows.Forms
Imports EasyInspector
Imports Xunit

''' <summary>
''' The settings window and what it opens, as a user reaches them from the frame settings panel:
''' settings kept over a restart, language, backup and restore, option keys, the hot-pixel map and
''' the concierge.
''' </summary>
Public Class SettingsTests

    ''' <summary>
    ''' Runs body once form() is shown: the program's dialogs are modal, so the step that opens one
    ''' returns only after body has closed it.
    ''' </summary>
    Friend Shared Sub WhenShown(ByVal form As Func(Of Form), ByVal body As Action)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim f As Form = form()
                               If f IsNot Nothing AndAlso f.Visible Then
                                   t.Stop()
                                   t.Dispose()
                                   body()
                               End If
                           End Sub
        t.Start()
    End Sub

    ''' <summary>
    ''' TestApp.StartProgram with new forms, as a new process has them: the forms that the program
    ''' only hides would otherwise keep what an earlier start did to them.
    ''' </summary>
    Friend Shared Function Start(ByVal root As String, ParamArray args() As String) As FrmMain
        ' A main window that an earlier test left open would be shown again instead of loaded.
        If Application.OpenForms.OfType(Of FrmMain).Any() Then TestApp.CloseProgram()
        With EasyInspector.My.MyProject.Forms
            .FrmSettings = Nothing
            .frmHotPixel = Nothing
            .frmConci = Nothing
            .LicenseForm = Nothing
            .frmCamChoice = Nothing
        End With
        Return TestApp.StartProgram(root, args)
    End Function

    ''' <summary>Opens the frame settings panel, where Settings..., Concierge and Save master are.</summary>
    Friend Shared Function StartWithPanel(ByVal root As String, ParamArray args() As String) As FrmMain
        Dim main As FrmMain = Start(root, args)
        main.Btn_SettingOpen.PerformClick()
        Return main
    End Function

    Private Shared Function Settings() As FrmSettings
        Return EasyInspector.My.MyProject.Forms.FrmSettings
    End Function

    <Fact>
    Public Sub SettingsOfEveryTabAreKeptOverARestartInTheChosenLanguage()
        TestApp.Ui(Sub()
                       Dim root As String = TestApp.NewAppRoot(TestApp.NoCameraSettings())
                       Dim main As FrmMain = StartWithPanel(root)
                       Dim cmdFile As String = Path.Combine(root, "cmd.txt")
                       Dim refused, serialRefused As Boolean
                       WhenShown(AddressOf Settings,
                                 Sub()
                                     With Settings()
                                         ' Serial: OK is refused while no COM port is chosen.
                                         .rdoComm232C.Checked = True
                                         .txtSocetPort.Text = "8870"
                                         .cboComPort.SelectedIndex = -1
                                         .btnOK.PerformClick()
                                         serialRefused = .Visible
                                         .chkDispCrossLine.Checked = True
                                         .nudTableMax.Value = 321
                                         .nudRetry.Value = 3
                                         .cboLang.SelectedIndex = 1
                                         .rdoCommTxtExch.Checked = True
                                         .txtTxtExchCommand.Text = cmdFile
                                         .txtTxtExchResp.Text = cmdFile
                                         ' The command file does not exist yet: OK is refused on the Startup tab.
                                         .tabSettings.SelectedTab = .tpShousai
                                         .btnOK.PerformClick()
                                         refused = .Visible AndAlso .tabSettings.SelectedTab Is .tpAfterBoot
                                         File.WriteAllText(cmdFile, "")
                                         .btnOK.PerformClick()
                                     End With
                                 End Sub)
                       main.btnSettings.PerformClick()
                       Assert.True(serialRefused)
                       Assert.True(refused)
                       Assert.False(Settings().Visible)
                       ' The main window takes input again once the dialog is gone.
                       Assert.True(main.Enabled)
                       TestApp.CloseProgram()

                       Dim saved As String = File.ReadAllText(Path.Combine(root, "SetupFiles", "init_com.xml"))
                       Assert.Contains("<nudTableMax>321</nudTableMax>", saved)
                       Assert.Contains("<comm_rdo_txt>true</comm_rdo_txt>", saved)

                       Dim japanese As New Sentences
                       Using fs As New FileStream(Path.Combine(root, "Japanese.xml"), FileMode.Open)
                           japanese = CType(New Xml.Serialization.XmlSerializer(GetType(Sentences)).Deserialize(fs), Sentences)
                       End Using
                       main = Start(root)
                       With Settings()
                           Assert.True(.chkDispCrossLine.Checked)
                           Assert.Equal(321D, .nudTableMax.Value)
                           Assert.Equal(3D, .nudRetry.Value)
                           Assert.True(.rdoCommTxtExch.Checked)
                           Assert.Equal(cmdFile, .txtTxtExchCommand.Text)
                           Assert.Equal(1, .cboLang.SelectedIndex)
                       End With
                       ' The start loaded Japanese.xml: messages and tooltips come from it.
                       Assert.Equal(japanese.VI000, Lang.LoadedSentences.VI000)
                       Assert.Equal(japanese.VI068, main.ToolTip1.GetToolTip(main.btnSettings))
                       Assert.Equal(0, Lang.ExportLanguageTemplate())
                       Assert.Contains(japanese.VI000, File.ReadAllText(Path.Combine(root, "dummylang.xml")))
                       TestApp.CloseProgram()
                   End Sub)
    End Sub

    <Fact>
    Public Sub BackupsAreListedNewestFirstAndOneIsRestored()
        TestApp.Ui(Sub()
                       Dim root As String = TestApp.NewAppRoot(TestApp.NoCameraSettings())
                       Dim main As FrmMain = StartWithPanel(root)
                       ' CleanOldBackups made the first backup at the start; it is made older here.
                       Dim backups As String = InspectionEngine.BackupRoot
                       Dim first As String = Assert.Single(Directory.GetDirectories(backups))
                       Dim old As String = Path.Combine(backups, "2020-06-01-1200")
                       Directory.Move(first, old)
                       File.WriteAllText(Path.Combine(old, "bkinfo.txt"), "06/01/2020 12:00:00," & File.ReadAllText(Path.Combine(old, "bkinfo.txt")).Split(","c)(1))
                       ' An older backup holds the program's own files, which the running program has open.
                       File.WriteAllText(Path.Combine(old, "libstub.so"), "")
                       Settings().nudTableMax.Value = 444
                       TestApp.CloseProgram()
                       Assert.Contains("<nudTableMax>444</nudTableMax>", File.ReadAllText(Path.Combine(root, "SetupFiles", "init_com.xml")))

                       ' The only backup is older than 29 days: the start makes a new one.
                       main = StartWithPanel(root)
                       Directory.CreateDirectory(Path.Combine(backups, "not-a-backup"))
                       Dim listed As New frmRecovery
                       listed.ListDirectories(Directory.GetDirectories(backups))
                       Assert.Equal(2, listed.lstDates.Items.Count)
                       Assert.Equal(Now.ToString("yyyy-MM-dd-"), listed.lstDates.Items(0).ToString().Substring(0, 11))
                       Assert.Equal("2020-06-01-1200", listed.lstDates.Items(1).ToString())
                       listed.Dispose()

                       Dim recovery As Func(Of Form) = Function() Application.OpenForms.OfType(Of frmRecovery).FirstOrDefault()
                       WhenShown(AddressOf Settings,
                                 Sub()
                                     WhenShown(recovery,
                                               Sub()
                                                   With CType(recovery(), frmRecovery)
                                                       .lstDates.SelectedItem = "2020-06-01-1200"
                                                       .OK_Button.PerformClick()
                                                   End With
                                               End Sub)
                                     Settings().tabSettings.SelectedTab = Settings().tpOptions
                                     Settings().btnSelectRecoveryDate.PerformClick()
                                 End Sub)
                       main.btnSettings.PerformClick()
                       ' The restore ends the program without saving over the restored settings.
                       TestApp.Pump(1000)
                       Assert.True(main.IsDisposed, "program ended")
                       Assert.False(File.Exists(Path.Combine(root, "libstub.so")))
                       TestApp.CloseProgram()
                       ' A new process starts without the restore's pending flag.
                       InspectionEngine.RestoredFromBackup = False
                       Assert.DoesNotContain("<nudTableMax>444</nudTableMax>", File.ReadAllText(Path.Combine(root, "SetupFiles", "init_com.xml")))
                       main = Start(root)
                       Assert.Equal(100D, Settings().nudTableMax.Value)
                       TestApp.CloseProgram()
                   End Sub)
    End Sub

    ''' <summary>Answers the licence dialog, once shown, with key.</summary>
    Private Shared Sub EnterLicenseKey(ByVal dialog As LicenseForm, ByVal key As String, ByVal shownPassKey As List(Of String))
        WhenShown(Function() dialog,
                  Sub()
                      shownPassKey.Add(dialog.txtPasskey.Text)
                      dialog.txtLicenseKey.Text = key
                      dialog.OK_Button.PerformClick()
                  End Sub)
    End Sub

    <Fact>
    Public Sub AWrongOptionKeyIsRefused()
        TestApp.Ui(Sub()
                       Dim root As String = TestApp.NewAppRoot(TestApp.NoCameraSettings())
                       Dim main As FrmMain = StartWithPanel(root)
                       Dim passKeys As New List(Of String)

                       ' The EasyMonitoring unlock (Ctrl+F1 on the Options tab, number 61): the
                       ' dialog shows the one-time pass key, the key entered for it is checked.
                       Dim unlock As LicenseForm = EasyInspector.My.MyProject.Forms.LicenseForm
                       Dim oneTime As String = unlock.GenerateRandomString(16)
                       EnterLicenseKey(unlock, "ABCDE-FGHIJ-KLMNO", passKeys)
                       Assert.Equal(0, unlock.CheckLicenseSlot(61, Settings(), oneTime))
                       Assert.Equal(oneTime, passKeys(0))

                       ' A feature key of a keyed edition (Activate): the dialog shows the machine
                       ' id; a wrong key writes no key file, and a wrong key file sets no flag.
                       Dim slots As New LicenseForm
                       EnterLicenseKey(slots, "ABCDE-FGHIJ-KLMNO", passKeys)
                       Assert.Equal(0, slots.CheckLicenseSlot(3, main, ""))
                       Assert.Equal(New lcadmin().GetMachineId(), passKeys(1))
                       Assert.Empty(Directory.GetFiles(root, "msdllctrl_ei*.inf"))
                       File.WriteAllText(Path.Combine(root, "msdllctrl_ei01.inf"), "ABCDE-FGHIJ-KLMNO")
                       Assert.Equal(0UL, slots.LoadLicenseFlags() And 2UL)
                       slots.Dispose()
                       TestApp.CloseProgram()
                   End Sub)
    End Sub

    <Fact>
    Public Sub HotPixelMapIsWrittenWhereTheStartLoadsIt()
        TestApp.Ui(Sub()
                       ' Instance 7: the per-instance map name is the one that tells the two sides apart.
                       Dim root As String = TestApp.NewAppRoot()
                       File.WriteAllText(Path.Combine(root, "SetupFiles", "init_com_07.xml"), TestApp.NoCameraSettings())
                       Dim dark As New Bitmap(640, 480, Imaging.PixelFormat.Format24bppRgb)
                       Using g As Graphics = Graphics.FromImage(dark)
                           g.Clear(Color.Black)
                       End Using
                       Dim hot() As Point = {New Point(100, 100), New Point(300, 200), New Point(500, 400)}
                       For Each p As Point In hot
                           dark.SetPixel(p.X, p.Y, Color.White)
                       Next
                       Dim darkFile As String = Path.Combine(root, "dark.bmp")
                       dark.Save(darkFile, Imaging.ImageFormat.Bmp)

                       Dim main As FrmMain = StartWithPanel(root, "7")
                       ' As the file dialog gives it, in the program's backslash form.
                       EasyInspector.My.MyProject.Forms.FrmNoCamMode.txtNCDUT.Text = root & "\dark.bmp"
                       WhenShown(AddressOf Settings,
                                 Sub()
                                     Settings().tabSettings.SelectedTab = Settings().tpAfterBoot
                                     Settings().btnHotpixelCorr.PerformClick()
                                 End Sub)
                       main.btnSettings.PerformClick()
                       Dim wizard As frmHotPixel = EasyInspector.My.MyProject.Forms.frmHotPixel
                       Assert.True(wizard.Visible)
                       For Each stepName As String In {"Step 0", "Step 1", "Step 2"}
                           Assert.Equal(stepName, wizard.lblStep.Text)
                           wizard.btnOK.PerformClick()
                       Next
                       ' Step 3: a dark frame is taken; its hot pixels come out red.
                       main.Btn_Snap.PerformClick()
                       wizard.btnOK.PerformClick()
                       Dim map As String = Path.Combine(root, "SetupFiles", "defect7.bmp")
                       Assert.True(File.Exists(map))
                       wizard.btnOK.PerformClick()
                       Assert.Equal("sample.JPG", main.txtMasterGazou.Text)
                       TestApp.CloseProgram()

                       main = Start(root, "7")
                       Dim grid(,) As Integer = InspectionEngine.DefectPixels
                       Assert.NotNull(grid)
                       Assert.Equal(hot.Length, grid.GetLength(1))
                       For i As Integer = 0 To hot.Length - 1
                           Assert.Contains(New Point(grid(0, i), grid(1, i)), hot)
                       Next
                       TestApp.CloseProgram()
                   End Sub)
    End Sub

    <Fact>
    Public Sub ConciergeWalksToItsLastStepAndSetsTheMainWindow()
        TestApp.Ui(Sub()
                       Dim main As FrmMain = StartWithPanel(TestApp.NewAppRoot(TestApp.NoCameraSettings()))
                       main.btnConcierge.PerformClick()
                       Dim conci As frmConci = EasyInspector.My.MyProject.Forms.frmConci
                       Dim s As Sentences = Lang.LoadedSentences
                       ' Each Next goes where the chosen answer leads: use the open master (10),
                       ' compare with the master (20), the work never moves (75).
                       Dim walk() As String = {s.CC000, s.CC001, s.CC007, s.CC030, s.CC031, s.CC032, s.CC059, s.CC060, s.CC061, s.CC062, s.CC063, s.CC064, s.CC065, s.CC066}
                       For i As Integer = 0 To walk.Length - 1
                           Assert.Equal(walk(i), conci.lblQ.Text)
                           If i = walk.Length - 1 Then Exit For
                           If walk(i) = s.CC001 Or walk(i) = s.CC007 Or walk(i) = s.CC032 Then conci.rdo2.Checked = True
                           conci.btnNext.PerformClick()
                       Next
                       Assert.False(conci.btnNext.Enabled)
                       Assert.Same(main.tabpageColorCompare, main.tabMeasMode.SelectedTab)
                       Assert.True(main.rdoKenshutuhoushiki_master.Checked)
                       Assert.Same(main.al_tabpageJidou, main.al_TabAlgnMode.SelectedTab)
                       Assert.True(main.al_rdoNoAlgn.Checked)
                       conci.btnBack.PerformClick()
                       Assert.Equal(s.CC065, conci.lblQ.Text)
                       Assert.True(conci.btnNext.Enabled)
                       TestApp.CloseProgram()
                   End Sub)
    End Sub

End Class
