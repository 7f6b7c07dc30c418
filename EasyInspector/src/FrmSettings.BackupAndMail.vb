' Handles settings-form events for camera rotation checks, result-image format, support packages,
' dated backups, restore, license slots, the alert-mail CC list and controls mirrored between
' tabs. The support path runs SaveSupportPackage, which gathers screenshots, settings files and an
' info.txt built from GetProcessorDetails, ProcessorNameString and GetAdminGroupStatus. Backups
' share one contract: CreateBackup writes bkinfo.txt as "MM/dd/yyyy HH:mm:ss,<comparison folder>",
' and both CleanOldBackups and RestoreFromBackup read that date and path back. The mirroring
' handlers depend on CheckedChanged and ValueChanged firing only when a value really changes,
' which is what stops their ping-pong updates.
Imports System.Management
Imports System.Globalization
Imports System.Net.Mail
Imports System.DirectoryServices.AccountManagement
Imports System.IO

Partial Public Class FrmSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any rotation or flip index above 0 needs a frame height divisible by 4. The height comes
    ''' from txtResolH when arbitrary resolution is checked, and otherwise from FrmMain.GetFrameSize
    ''' for the selected preset. For example, 480 passes, while 482 Mod 4 = 2 shows the warning and
    ''' resets the index to 0. That reset re-enters this handler with index 0, which does nothing.
    ''' </summary>
    Private Sub cboCamRotFlip_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCamRotFlip.SelectedIndexChanged
        If cboCamRotFlip.SelectedIndex > 0 Then
            If chkResolArb.Checked Then
                Dim resolH As Integer
                ' Non-numeric text fails TryParse and falls through to the warning as well.
                If Integer.TryParse(txtResolH.Text, resolH) AndAlso resolH Mod 4 = 0 Then
                    Exit Sub
                End If
            Else
                Dim height As Integer = My.Forms.FrmMain.GetFrameSize(cboCamResol.SelectedIndex).Height
                If height Mod 4 = 0 Then
                    Exit Sub
                End If
            End If
            MessageBox.Show("Resolution H must be a multiple of 4", "Error")
            cboCamRotFlip.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' JPG:Enabled
    ''' </summary>
    Private Sub cboKekkaGazouFmt_OK_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboKekkaGazouFmt_NG.SelectedIndexChanged, cboKekkaGazouFmt_OK.SelectedIndexChanged
        ' Both combos share this handler, so JPEG quality is editable whenever either the OK or
        ' the NG format is exactly ".JPG". The comparison is case-sensitive.
        Dim strExt As String = cboKekkaGazouFmt_OK.Text
        Dim strExtNG As String = cboKekkaGazouFmt_NG.Text
        If (strExt = ".JPG") Or (strExtNG = ".JPG") Then
            cboKekkagazouJpegQuality.Enabled = True
        Else
            cboKekkagazouJpegQuality.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' With withScreenshots True, this saves screenshots, the master image and info.txt, then runs
    ''' one test inspection into outputDir. With False, it copies the comparison folder instead and
    ''' skips both the screenshots and the inspection. Every step sits in one Try, so any failure
    ''' shows its message and re-enables the form.
    ''' </summary>
    Private Sub SaveSupportPackage(ByVal outputDir As String, ByVal withScreenshots As Boolean)
        Try
            If MessageBox.Show(Lang.LoadedSentences.SE064, "", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            ' The form stays disabled while data is gathered, and is re-enabled both at the end
            ' and in the Catch.
            Me.Enabled = False
            Dim index As Integer
            If Not Directory.Exists(outputDir) Then
                Directory.CreateDirectory(outputDir)
            End If
            If withScreenshots Then
                Dim bitmap As Bitmap
                ' Get mainform image (GDI+ opens the files itself, so the paths get this system's
                ' separator first)
                bitmap = New Bitmap(My.Forms.FrmMain.Width, My.Forms.FrmMain.Height)
                My.Forms.FrmMain.DrawToBitmap(bitmap, New Rectangle(0, 0, My.Forms.FrmMain.Width, My.Forms.FrmMain.Height))
                bitmap.Save((outputDir + "\mainform.png").Replace("\"c, Path.DirectorySeparatorChar), Imaging.ImageFormat.Png)
                bitmap.Dispose()
                ' Get settings form images
                bitmap = New Bitmap(Me.Width, Me.Height)
                ' The tab pages are captured with the form enabled, then it is disabled again. One
                ' bitmap is reused and redrawn per tab, giving settings0.png, settings1.png and so
                ' on.
                Me.Enabled = True
                For index = 0 To Me.tabSettings.TabCount - 1
                    Me.tabSettings.SelectedIndex = index
                    Me.DrawToBitmap(bitmap, New Rectangle(0, 0, Me.Width, Me.Height))
                    bitmap.Save((outputDir + "\settings" + index.ToString + ".png").Replace("\"c, Path.DirectorySeparatorChar), Imaging.ImageFormat.Png)
                Next index
                bitmap.Dispose()
                Me.Enabled = False
                ' The master image is saved under the file name shown in txtMasterGazou, and this
                ' path does not get the separator replacement used for the screenshots.
                My.Forms.FrmMain.SaveMasterImage2(outputDir + "\" + My.Forms.FrmMain.txtMasterGazou.Text)
            End If
            ' Copy Comparison image
            If withScreenshots = False Then
                InspectionEngine.CopyDirectoryRecursive(My.Forms.FrmMain.txtWakuFolder.Text, outputDir)
            End If
            ' Copy Cam settings file
            If File.Exists(InspectionEngine.AppRootDir & "\cam.ini") Then
                File.Copy(InspectionEngine.AppRootDir & "\cam.ini", outputDir & "\cam.ini", True)
            End If
            ' Copy Inspection settings file
            If InspectionEngine.InstanceNumber < 0 Then
                InspectionEngine.SaveCommonSettings(My.Forms.FrmMain, Me, outputDir & "\init_com.xml")
            Else
                InspectionEngine.SaveCommonSettings(My.Forms.FrmMain, Me, outputDir & "\init_com_" & Format(InspectionEngine.InstanceNumber, "00") & ".xml")
            End If
            Dim str As String = ""
            str &= "CPU = " & ProcessorNameString() & vbNewLine
            str &= Me.GetProcessorDetails() & vbNewLine
            ' Memory is shown in decimal gigabytes, for example 8589934592 bytes / 1e9 gives
            ' "8.59".
            str += "RAM [GB] = " + (CDbl(My.Computer.Info.TotalPhysicalMemory) / 1000000000).ToString("0.00") & vbNewLine
            str &= "OS" & vbNewLine
            str &= "    Name = " & My.Computer.Info.OSFullName & vbNewLine
            str &= "    Platform = " & My.Computer.Info.OSPlatform.ToString & vbNewLine
            str &= "    Service pack = " & Environment.OSVersion.ServicePack & vbNewLine
            str &= "    Version = " + My.Computer.Info.OSVersion.ToString & vbNewLine
            ' This is a fixed reference table so the reader can map the Version line above to a
            ' Windows release.
            str += "    OS Version list:" & vbNewLine
            str += "    Windows Vista   6.0" & vbNewLine
            str += "    Windows 7" & vbTab & "    6.1" & vbNewLine
            str += "    Windows 8" & vbTab & "    6.2" & vbNewLine
            str += "    Windows 8.1" & vbTab & "    6.3" & vbNewLine
            str += "    Windows 10" & vbTab & "    6.4, 10" & vbNewLine
            str &= vbNewLine
            If Environment.Is64BitOperatingSystem Then
                str &= "OS bit = 64"
            Else
                str &= "OS bit = 32"
            End If
            str &= vbNewLine
            If Environment.Is64BitProcess Then
                str &= "Process bit = 64"
            Else
                str &= "Process bit = 32"
            End If
            str &= vbNewLine
            str &= vbNewLine
            str &= "Is admin grp. = " & Me.GetAdminGroupStatus() & vbNewLine
            str &= "Camera sel. = " & InspectionEngine.CommonParams.lastcamera.ToString & vbNewLine
            Dim strArray As String() = My.Forms.FrmMain.ListCamra()
            Dim lastIndex As Integer = strArray.Length - 1
            ' Each camera name from ListCamra goes on its own line, indented four spaces under the
            ' selected-camera line.
            For index = 0 To lastIndex
                str = str + "    " & strArray(index) & vbNewLine
            Next index
            str &= vbNewLine
            str = str & "ID = " & InspectionEngine.InstanceNumber.ToString & vbNewLine
            str &= "Option = "
            ' Lists each two-digit number from 00 to 99 whose msdllctrl_eiNN.inf exists in
            ' AppRootDir. For example, files 03 and 12 give "03, 12, ", trailing separator
            ' included.
            For i As Integer = 0 To 99
                If File.Exists(InspectionEngine.AppRootDir + "\msdllctrl_ei" + i.ToString("00") + ".inf") Then
                    str = str & i.ToString("00") & ", "
                End If
            Next i
            str &= vbNewLine
            File.WriteAllText(outputDir + "\info.txt", str)
            If withScreenshots Then
                MessageBox.Show(Lang.LoadedSentences.SE063 + vbNewLine + outputDir)
            End If
            ' The user's result-saving settings are captured first, then forced to JPEG quality
            ' index 9, both paths set to outputDir, OK and NG saving on and save-item index 2.
            ' They are restored in Finally, so they survive even when RunInspection throws.
            ' Setting Chk_Hozon while the form is visible can also trigger the rapid-repeat
            ' warning in chkLogSave_CheckedChanged.
            If withScreenshots Then
                Dim kekkaGazouFmt As Integer = Me.cboKekkagazouJpegQuality.SelectedIndex
                Dim oldStrPathOK As String = Me.txtKekkaGazouPathOk.Text
                Dim oldStrPathNG As String = Me.txtKekkaGazouPathNg.Text
                Dim oldChkHozonOK As Boolean = Me.Chk_HozonOK.Checked
                Dim oldChkHozonNG As Boolean = Me.Chk_HozonNG.Checked
                Dim id_SaveImgItem As Integer = Me.cboSaveImgItem.SelectedIndex
                Try
                    Me.cboKekkagazouJpegQuality.SelectedIndex = 9
                    Me.txtKekkaGazouPathOk.Text = outputDir
                    Me.txtKekkaGazouPathNg.Text = outputDir
                    Me.Chk_HozonOK.Checked = True
                    Me.Chk_HozonNG.Checked = True
                    Me.cboSaveImgItem.SelectedIndex = 2
                    My.Forms.FrmMain.RunInspection(0)
                Catch exception As Exception
                    MessageBox.Show("Inspection failed while saving support data." + vbNewLine + exception.Message)
                Finally
                    cboKekkagazouJpegQuality.SelectedIndex = kekkaGazouFmt
                    txtKekkaGazouPathOk.Text = oldStrPathOK
                    txtKekkaGazouPathNg.Text = oldStrPathNG
                    Chk_HozonOK.Checked = oldChkHozonOK
                    Chk_HozonNG.Checked = oldChkHozonNG
                    Me.cboSaveImgItem.SelectedIndex = id_SaveImgItem
                End Try
            End If
            Me.Enabled = True
        Catch exception As Exception
            MessageBox.Show(exception.Message)
            Me.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' The folder is named Desktop\SupportInfo_yy-MM-dd, so a second run on the same day reuses it
    ''' and overwrites the files.
    ''' </summary>
    Private Sub btnSaveSupportData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveSupportData.Click
        Dim str As String = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        str += "\SupportInfo_" + DateTime.Now.ToString("yy-MM-dd")
        SaveSupportPackage(str, True)
    End Sub

    ''' <summary>
    ''' Runs a WMI query over Win32_Processor and appends four indented lines per processor object.
    ''' Any failure, including a missing property value, returns "Error" instead of partial text.
    ''' </summary>
    Private Function GetProcessorDetails() As String
        Try
            Dim str As String = ""
            Using searcher As New ManagementObjectSearcher("SELECT * FROM Win32_Processor")
                Using results As ManagementObjectCollection = searcher.Get
                    For Each obj As ManagementObject In results
                        str = str & "    CreationClassName:" & obj.Item("CreationClassName").ToString() & vbNewLine
                        str = str & "    MaxClockSpeed:" & obj.Item("MaxClockSpeed").ToString() & vbNewLine
                        str = str & "    ExtClock[MHz]:" & obj.Item("ExtClock").ToString() & vbNewLine
                        str = str & "    Caption:" & obj.Item("Caption").ToString() & vbNewLine
                    Next
                End Using
            End Using
            Return str
        Catch
            Return "Error"
        End Try
    End Function

    ''' <summary>
    ''' Reads the processor name for core 0 from the registry through a late-bound WScript.Shell COM
    ''' object. Assigning to the function name sets the return value, and any failure returns
    ''' "Error".
    ''' </summary>
    Function ProcessorNameString() As String
        Try
            Dim Reg As Object = CreateObject("WScript.Shell") ' Objeto para acceder al registro 
            ProcessorNameString = Reg.regread("HKEY_LOCAL_MACHINE\HARDWARE\DESCRIPTION\System\CentralProcessor\0\ProcessorNameString")
            Reg = Nothing
        Catch
            Return "Error"
        End Try
    End Function

    ''' <summary>
    ''' Returns "True" or "False" as text for membership in the group, or "Error" when the lookup
    ''' fails.
    ''' </summary>
    Private Function GetAdminGroupStatus() As String
        Try
            ' determine whether the user is a member of the Administrators group. The lookup is a
            ' lambda, compiled only when it is called here: a missing account-management assembly
            ' (Mono has none) then fails inside this Try rather than in the caller.
            Dim lookup As Func(Of String) =
                Function()
                    Using context As New PrincipalContext(ContextType.Machine)
                        Dim user As UserPrincipal = UserPrincipal.Current
                        Dim group As GroupPrincipal = GroupPrincipal.FindByIdentity(context, "S-1-5-32-544")
                        Dim isMember As Boolean = user.IsMemberOf(group)
                        Return isMember.ToString
                    End Using
                End Function
            Return lookup()
        Catch
            Return "Error"
        End Try
    End Function

    ''' <summary>
    ''' The confirmation is asked before backing up. CreateBackup already reports its own errors and
    ''' returns "", so an empty result shows no success message.
    ''' </summary>
    Private Sub btnCreateRecoveryData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCreateRecoveryData.Click
        Dim str
        If MessageBox.Show(Lang.LoadedSentences.SE064, "", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        str = Me.CreateBackup()
        If (str <> "") Then
            MessageBox.Show((Lang.LoadedSentences.SE063 + vbNewLine + str))
        End If
    End Sub

    ''' <summary>
    ''' Copies AppRootDir into BackupRoot\yyyy-MM-dd-HHmm, writes bkinfo.txt, then copies the
    ''' comparison folder into its MasterImgFiles subfolder. Two backups within the same minute
    ''' share one folder. Returns the folder, or "" on failure.
    ''' </summary>
    Private Function CreateBackup() As String
        Try
            Dim t = Date.Now
            Dim str As String = InspectionEngine.AppRootDir
            ' Folders are named to the minute, so names sort chronologically and later code can
            ' list them directly.
            Dim str2 As String = InspectionEngine.BackupRoot & "\" & t.ToString("yyyy-MM-dd-HHmm")
            InspectionEngine.CopyDirectoryRecursive(str, str2)
            ' The date uses the invariant culture, so CleanOldBackups can parse it exactly
            ' whatever the machine locale is.
            Dim s As String = t.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "," & My.Forms.FrmMain.txtWakuFolder.Text
            File.WriteAllText(str2 + "\bkinfo.txt", s)
            ' The comparison images are copied after AppRootDir, into a subfolder that
            ' RestoreFromBackup later copies back and then removes.
            InspectionEngine.CopyDirectoryRecursive(My.Forms.FrmMain.txtWakuFolder.Text, str2 & "\MasterImgFiles")
            Return str2
        Catch exception As Exception
            MessageBox.Show(exception.Message)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Makes sure BackupRoot exists, creates a first backup when it is empty (returning 2), removes
    ''' old backups, and adds a new one when the newest is 30 or more days old. Errors show a
    ''' message and return -1. Otherwise the end is reached without a Return, giving the Integer
    ''' default 0.
    ''' </summary>
    Friend Function CleanOldBackups() As Integer
        Try
            If Directory.Exists(InspectionEngine.BackupRoot) = False Then
                Directory.CreateDirectory(InspectionEngine.BackupRoot)
            End If
            Dim list = Directory.GetDirectories(InspectionEngine.BackupRoot)
            If list.Length = 0 Then
                CreateBackup()
                Return 2
            Else
                Dim bkInfostr As String
                Dim parts As String()
                Dim datestr As String
                ' A fixed early date serves as the starting "newest" value and as the fallback for
                ' dates that cannot be read.
                Dim dateRecent As DateTime = New DateTime(1971, 10, 2)
                Dim dtCreate As DateTime
                For i = 0 To list.Length - 1
                    ' Every subfolder must contain bkinfo.txt. A missing file throws, which ends
                    ' the whole scan with -1.
                    bkInfostr = File.ReadAllText(list(i) + "\bkinfo.txt")
                    parts = bkInfostr.Split(","c)
                    datestr = parts(0).Trim()
                    ' MM/dd/yyyy HH:mm:ss
                    If Not DateTime.TryParseExact(datestr, "MM/dd/yyyy HH:mm:ss", CultureInfo.InvariantCulture,
                                          DateTimeStyles.AllowWhiteSpaces, dtCreate) Then
                        ' This falls back to a culture-dependent parse and then to the early
                        ' sentinel. A folder whose date cannot be read therefore counts as very
                        ' old.
                        If Not DateTime.TryParse(datestr, dtCreate) Then
                            dtCreate = New DateTime(1971, 10, 2)
                        End If
                    End If
                    If DateTime.Compare(dateRecent, dtCreate) < 0 Then
                        dateRecent = dtCreate
                    End If
                    ' The count comes from the listing taken before any deletion, so every folder
                    ' older than 100 days can go in one pass. For example, 4 folders all 150 days
                    ' old are all deleted, and the 30-day check below then creates a fresh backup.
                    If list.Length > 3 Then
                        Dim span = Date.Now - dtCreate
                        If span.Days > 100 Then
                            Directory.Delete(list(i), True)
                        End If
                    End If
                Next i
                ' Whole days since the newest backup are counted, so 29.9 days gives 29 and no new
                ' backup is made yet.
                Dim span2 = Date.Now - dateRecent
                If span2.Days > 29 Then
                    Me.CreateBackup()
                End If
            End If
        Catch exception As Exception
            MessageBox.Show(exception.Message)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' The user picks a backup in frmRecovery and confirms. The current state is backed up first,
    ''' then the comparison images go back to the folder recorded in bkinfo.txt and the backup is
    ''' copied over AppRootDir. Cancel returns -1 and success returns 0. On an exception, the
    ''' message is shown and the Integer default 0 is returned.
    ''' </summary>
    Private Function RestoreFromBackup() As Integer
        Try
            Dim subdirectoryEntries = Directory.GetDirectories(InspectionEngine.BackupRoot)
            Dim recoveryDate As New frmRecovery
            recoveryDate.ListDirectories(subdirectoryEntries)
            recoveryDate.ShowDialog(Me)
            ' user cancel 
            If recoveryDate.DialogResult = DialogResult.Cancel Then
                Return -1
            Else
                ' Inform user before restoring
                Dim s As String = Lang.LoadedSentences.SE066
                If MessageBox.Show(s, "", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then
                    Return -1
                End If
            End If

            ' After an OK result a list item must be selected. A null selection throws and ends in
            ' the Catch.
            Dim folderName As String = recoveryDate.lstDates.SelectedItem.ToString()
            Dim recoveryDateFolder As String = InspectionEngine.BackupRoot & "\" & folderName
            ' backup current settings
            Me.CreateBackup()
            Dim bkInfostr = File.ReadAllText(recoveryDateFolder & "\bkinfo.txt")
            Dim parts = bkInfostr.Split(","c)
            ' Comparison image folder
            Dim comparisonImageFolder As String = parts(1)
            ' create comparison image folder if not exist
            If Not Directory.Exists(comparisonImageFolder) Then
                Directory.CreateDirectory(comparisonImageFolder)
            End If
            ' recover from backup
            InspectionEngine.CopyDirectoryRecursive((recoveryDateFolder & "\MasterImgFiles"), comparisonImageFolder)
            ' Copying the whole backup folder also brings bkinfo.txt and MasterImgFiles into
            ' AppRootDir, which is why both are deleted right after.
            InspectionEngine.CopyDirectoryRecursive(recoveryDateFolder, InspectionEngine.AppRootDir)
            System.IO.File.Delete(InspectionEngine.AppRootDir & "\bkinfo.txt")
            System.IO.Directory.Delete(InspectionEngine.AppRootDir & "\MasterImgFiles", True)
            MessageBox.Show(Lang.LoadedSentences.SE065)
            ' close form; the dialog result ends ShowDialog, so that tmrEnd can close the program (Mono)
            Me.DialogResult = DialogResult.OK
            Me.Hide()
            ' The flag is set before the timer is enabled, so it is already true when tmrEnd first
            ' runs.
            InspectionEngine.RestoredFromBackup = True
            My.Forms.FrmMain.tmrEnd.Enabled = True
            Return 0
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Function

    Private Sub btnSelectRecoveryDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectRecoveryDate.Click
        RestoreFromBackup()
    End Sub


    ''' <summary>
    ''' One handler selects all text on click for four text boxes. The cast means only TextBox
    ''' controls can be wired to it.
    ''' </summary>
    Private Sub txtSocetIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSocetPort.Click, txtSocetIP.Click, txtResolH.Click, txtResolW.Click
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    Private Sub chkUseIOtype4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseIOtype4.CheckedChanged
        cboComPortType4.Enabled = chkUseIOtype4.Checked
    End Sub

    Private Sub chkShowResult_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowResult.CheckedChanged
        ' The result display time can only be edited while chkShowResult is unchecked.
        nudResultDispSec.Enabled = Not chkShowResult.Checked
    End Sub

    Private Sub chkKeepNGState_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkKeepNGState.CheckedChanged
        If chkKeepNGState.Checked Then
            ' Keep NG state is only available when Kurikaeshi is off
            chkKurikaeshi.Checked = False
        End If
    End Sub

    Private Sub chkKurikaeshi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkKurikaeshi.CheckedChanged
        If chkKurikaeshi.Checked Then
            ' Kurikaeshi is only available when Keep NG state is off
            chkKeepNGState.Checked = False
            ' The shared parameter is cleared directly as well, not only through the checkbox.
            InspectionEngine.CommonParams.chkkeepngstat = False
        End If
        ' Change EMonitoring chk when change Kurikaeshi chk
        em_chkEnableMonitoring.Checked = chkKurikaeshi.Checked

        ' While the form is hidden, for example while settings load, the control sync above still
        ' runs but no warning is shown.
        If Not Me.Visible Then Exit Sub
        ' Notify the user that starting rapid operations (under 1 second) can put a strain on the hard drive and Windows resources
        If chkKurikaeshi.Checked = True AndAlso (chkLogSave.Checked = True Or Chk_HozonOK.Checked = True Or Chk_HozonNG.Checked = True) Then
            MessageBox.Show(Lang.LoadedSentences.SE068 + _
                            nudKurikaeshiInterval.Value.ToString("0.0") + vbNewLine + Lang.LoadedSentences.SE069, _
                            "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' The three saving checkboxes share this handler, and it warns only when the box that changed
    ''' has just become checked while repeat mode is on.
    ''' </summary>
    Private Sub chkLogSave_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_HozonNG.CheckedChanged, Chk_HozonOK.CheckedChanged, chkLogSave.CheckedChanged
        If Not Me.Visible Then Exit Sub
        ' Notify the user that starting rapid operations (under 1 second) can put a strain on the hard drive and Windows resources
        If DirectCast(sender, CheckBox).Checked = True And chkKurikaeshi.Checked = True Then
            MessageBox.Show(Lang.LoadedSentences.SE067 + _
                            nudKurikaeshiInterval.Value.ToString("0.0") + vbNewLine + Lang.LoadedSentences.SE069, _
                            "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub
    Private Sub FrmSettings_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 AndAlso ((e.Modifiers And Keys.Control) = Keys.Control) AndAlso Me.tabSettings.SelectedTab.Equals(Me.tpOptions) = True Then
            ' Only the trimmed inputs "61" and "62" are accepted. Cancel gives an empty string and
            ' shows "Error".
            Dim result As String = InputBox("入力してください。", "タイトル")
            result = result.Trim
            Dim key As Integer
            If result = "61" Then
                key = 61
            ElseIf result = "62" Then
                key = 62
            Else
                MessageBox.Show("Error")
                Exit Sub
            End If
            ' When otpk0 holds "---", a new random 16-character string is stored encoded before
            ' the slot check, which receives its decoded form. Success sets it back to "---", so
            ' the next unlock starts from a new string.
            If InspectionEngine.CommonParams.otpk0 = "---" Then
                InspectionEngine.CommonParams.otpk0 = My.Forms.LicenseForm.EnStr(My.Forms.LicenseForm.GenerateRandomString(16))
            End If
            Dim rt As Integer = My.Forms.LicenseForm.CheckLicenseSlot(key, Me, My.Forms.LicenseForm.DeStr(InspectionEngine.CommonParams.otpk0))
            ' Only rt = 2 goes on to write the timestamps and expiry, 0 and -1 have their own
            ' handling, and any other value is rejected.
            If rt = 2 Then
                MessageBox.Show(Lang.LoadedSentences.SE058, "Optional Features", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Dim unLockDate As DateTime
                ' Set timestamp
                InspectionEngine.CommonParams.skyk0 = My.Forms.LicenseForm.EnStr(Date.Now.ToString("MM/dd/yyyy HH:mm:ss", CultureInfo.InvariantCulture))
                InspectionEngine.CommonParams.zkkd = My.Forms.LicenseForm.EnStr(Date.Now.ToString("MM/dd/yyyy HH:mm:ss", CultureInfo.InvariantCulture))
                ' For key 61, the new expiry starts from the stored one when that is still in the
                ' future, and from now otherwise. It then adds one year and one day. For example,
                ' a stored expiry three months ahead becomes fifteen months and one day ahead.
                If key = 61 Then
                    Dim extStr As String = My.Forms.LicenseForm.DeStr(InspectionEngine.CommonParams.sykg0)
                    Dim isBrokenDate As Boolean = False
                    If extStr <> "" Then
                        If DateTime.TryParseExact(extStr, "MM/dd/yyyy HH:mm:ss", Nothing, DateTimeStyles.AllowWhiteSpaces, unLockDate) = False Then
                            isBrokenDate = True
                        End If
                        If Not isBrokenDate Then
                            If (DateTime.Compare(unLockDate, DateTime.Now) < 0) Then
                                unLockDate = Date.Now
                            End If
                        End If
                    Else
                        unLockDate = Date.Now
                    End If
                    unLockDate = unLockDate.AddYears(1)
                    unLockDate = unLockDate.AddDays(1)
                ElseIf key = 62 Then
                    ' About maxvalue of datetime, see URL below.
                    ' http://msdn.microsoft.com/ja-jp/library/3h4z997t.aspx
                    unLockDate = DateTime.MaxValue
                End If
                ' The expiry is stored encoded in invariant format, while the label shows only the
                ' date part.
                InspectionEngine.CommonParams.sykg0 = My.Forms.LicenseForm.EnStr(unLockDate.ToString("MM/dd/yyyy HH:mm:ss", CultureInfo.InvariantCulture))
                ' Display expiration date
                em_lblExpirationDate.Text = unLockDate.ToString("MM/dd/yyyy", CultureInfo.InvariantCulture)
                InspectionEngine.CommonParams.otpk0 = "---"
            ElseIf rt = 0 Then
                MessageBox.Show(Lang.LoadedSentences.SE059, "Optional Features", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf rt = -1 Then
                ' User cancel
            Else
                MessageBox.Show("This value is not allowed")
            End If
        End If
    End Sub
    Private Sub em_chkKurikaeshiAutoStart_CheckedChanged(sender As Object, e As EventArgs) Handles em_chkKurikaeshiAutoStart.CheckedChanged
        ' Checking auto-start turns repeat mode on, and through chkKurikaeshi also turns
        ' monitoring on. Unchecking it leaves repeat mode as it is.
        If em_chkKurikaeshiAutoStart.Checked = True Then
            If chkKurikaeshi.Checked = False Then
                chkKurikaeshi.Checked = True
            End If
        End If
    End Sub
    Private Sub em_chkDisableAlertMail_CheckedChanged(sender As Object, e As EventArgs) Handles em_chkDisableAlertMail.CheckedChanged
        grbEMail.Enabled = Not (em_chkDisableAlertMail.Checked)
    End Sub
    ''' <summary>
    ''' Rejects an empty box, an invalid format, the main To address, or an address already in the
    ''' grid. The comparisons are exact and case-sensitive.
    ''' </summary>
    Private Sub em_btn_Send_cc_Add_Click(sender As Object, e As EventArgs) Handles em_btn_Send_cc_Add.Click
        'Exec Add
        If String.IsNullOrEmpty(em_txtSend_cc.Text) Then
            MessageBox.Show("The box above is empty.")
            Return
        End If
        If IsValidMailAddress(em_txtSend_cc.Text) = False Then
            MessageBox.Show("Invalid email address format.")
            Return
        End If
        If em_txtSend_cc.Text = em_txt_SMTP_Mail_To.Text Then
            MessageBox.Show("Same email address exists.")
            Return
        End If
        With em_dgvSend_cc
            For i = 0 To .Rows.Count - 1
                ' Rows with an empty first cell, such as a new-row placeholder, are skipped.
                If IsNothing(.Item(0, i).Value) = False AndAlso .Item(0, i).Value.ToString = em_txtSend_cc.Text Then
                    MessageBox.Show("Same email address exists.")
                    Return
                End If
            Next
            .Rows.Add(New String() {em_txtSend_cc.Text})
        End With
    End Sub
    Private Sub em_btn_Send_cc_Delete_Click(sender As Object, e As EventArgs) Handles em_btn_Send_cc_Delete.Click
        With em_dgvSend_cc
            If .Rows.Count = 0 Then
                MessageBox.Show("No row do delete.")
            Else
                If IsNothing(em_dgvSend_cc.CurrentRow.Index) = True Then
                    MessageBox.Show("Row(s) not selected.")
                Else
                    Dim res As DialogResult
                    ' Cancel is the default button, so pressing Enter does not delete.
                    res = MessageBox.Show("Are you sure you want to delete this address?",
                                          "Delete",
                                          MessageBoxButtons.OKCancel,
                                          MessageBoxIcon.Exclamation,
                                          MessageBoxDefaultButton.Button2)
                    If res = DialogResult.OK Then
                        .Rows.RemoveAt(em_dgvSend_cc.CurrentRow.Index)
                    End If
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Being Shared, this can check addresses without a form instance. Only FormatException is
    ''' caught, and display-name forms that the MailAddress constructor accepts also pass.
    ''' </summary>
    Public Shared Function IsValidMailAddress(address As String) As Boolean
        'Check wheather parameter is nothing
        If String.IsNullOrEmpty(address) Then
            Return False
        End If
        'Validate email with MailAddress class
        'If format is invalid, if throws exception
        Try
            Dim mialAddress As New MailAddress(address)
        Catch exception As FormatException
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Five controls share this handler, which mirrors three pairs between the settings and
    ''' monitoring tabs: monitoring with repeat, the two intervals, and the two retry counts. Each
    ''' assignment re-fires this handler for the partner control. That writes back the same value,
    ''' raises no further change, and ends the loop. Both NumericUpDown controls of a pair must
    ''' accept the same range, or the Value setter throws.
    ''' </summary>
    Private Sub em_chkEnableMonitoring_CheckedChanged(sender As Object, e As EventArgs) Handles nudRetry.ValueChanged, nudKurikaeshiInterval.ValueChanged, em_nudFailRetries.ValueChanged, em_nudInterval.ValueChanged, em_chkEnableMonitoring.CheckedChanged
        If sender.Equals(Me.em_chkEnableMonitoring) = True Then
            chkKurikaeshi.Checked = em_chkEnableMonitoring.Checked
        ElseIf sender.Equals(Me.em_nudInterval) = True Then
            nudKurikaeshiInterval.Value = em_nudInterval.Value
        ElseIf sender.Equals(Me.nudRetry) = True Then
            em_nudFailRetries.Value = nudRetry.Value
        ElseIf sender.Equals(Me.nudKurikaeshiInterval) = True Then
            em_nudInterval.Value = nudKurikaeshiInterval.Value
        ElseIf sender.Equals(Me.em_nudFailRetries) = True Then
            nudRetry.Value = em_nudFailRetries.Value
        End If
    End Sub
End Class
