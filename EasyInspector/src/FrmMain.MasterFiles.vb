' Handles the master image and its inspection settings on the main form: opening, saving, Save as,
' creating, and copying parameters between entries of InspectionEngine.InspectionParamsList.
' Opening runs OpenMasterAndSettings, which loads the parameters, trims them to the licensed
' features, and calls LoadMasterImages to fill the shared InspectionEngine byte arrays and
' bitmaps. It then rescales and clamps each waku to the image, rebuilds OCR engines and masks, and
' pushes the exposure, gain and white balance of entry 0 to whichever camera is active. Saving
' goes through SaveMasterImage2, which pulls the form back into the current entry before writing
' the parameters, and then SaveMaskAndOverlay. The drawing helpers paint the waku rectangles
' through InspectionEngine.MouseRectangle.
Imports System.Runtime.InteropServices
Imports System.IO
Imports EasyInspector.MT
Imports System.Drawing.Drawing2D
Imports System.IO.Ports
Imports System.Net.Mail
Imports System.Net.Mime

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Settings can change waku colours, widths and font size, so after the modal dialog closes the
    ''' master view is redrawn with the new style.
    ''' </summary>
    Private Sub btnSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSettings.Click
        FrmSettings.ShowDialog()
        ' nudKensaWakuBangou is 1-based and the parameter list is 0-based, so a displayed value of
        ' 3 selects index 2. The other waku are repainted only when chkDispAllWaku is ticked,
        ' passing Nothing for the flags because drawAllOthers True never reads them.
        If Rdo_ViewChange_Mst.Checked Then
            SelectWaku(CInt(nudKensaWakuBangou.Value - 1), True)
            If chkDispAllWaku.Checked Then
                DrawWakuRectangles(True, Nothing, False, True)
            End If
        End If
        If FrmSettings.HotPixelCheckRequested Then
            ' The flag is cleared before the hot pixel wizard opens, so it opens only once per
            ' request. The wizard opens modeless.
            FrmSettings.HotPixelCheckRequested = False
            frmHotPixel.BeginHotPixelCheck()
            frmHotPixel.Show(Me)
        End If
    End Sub

    '-2-stByouga-----------------------------------------------------------------------
    Private Sub SaveMaskAndOverlay(ByVal filePath As String)
        ' Set only if at least one byte of the mask buffer is nonzero. It decides between writing
        ' a mask file and deleting an old one.
        Dim hasMask As Boolean
        ' The mask and overlay names are built from this base name, so "a.jpg" gives "a_mask.png"
        ' and "a_ovl.png" beside it.
        Dim baseName As String = StdUtilities.DelExt(filePath)
        ImageProcessor.SaveBytesAsImage(InspectionEngine.PatternImageBytes, filePath, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height, 100)
        ' The mask buffer holds three bytes per pixel, so for a 640x480 image the scan covers
        ' indices 0 to 921599 and stops at the first nonzero byte.
        For num As Integer = 0 To InspectionEngine.ImageSize.Width * InspectionEngine.ImageSize.Height * 3 - 1
            If InspectionEngine.MaskImageBytes(num) <> 0 Then
                hasMask = True
                Exit For
            End If
        Next
        ' The mask and overlay are named after the master file written, so Save as gives the new
        ' master its own.
        filePath = baseName & "_mask.png"
        ' An all-zero mask is not written. Any earlier mask file is deleted so that
        ' LoadMasterImages finds none on the next load and starts from a cleared buffer instead of
        ' a stale one.
        If hasMask Then
            ImageProcessor.SaveBytesAsImage(InspectionEngine.MaskImageBytes, filePath, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height, 100)
        Else
            ' Errors while deleting are swallowed, so a locked mask file is left as it is and the
            ' save still goes on to the overlay.
            Try
                If File.Exists(filePath) Then
                    Kill(filePath)
                End If
            Catch
            End Try
        End If
        'ovl
        Try
            ' ThumbnailBitmap is Nothing whenever LoadMasterImages found no overlay file, and in
            ' that case no overlay is written.
            filePath = baseName & "_ovl.png"
            If Not IsNothing(InspectionEngine.ThumbnailBitmap) Then
                ' On Windows the directory separator is already a backslash, so the Replace leaves
                ' the path unchanged there. Errors from the save are swallowed like the mask
                ' delete above.
                InspectionEngine.ThumbnailBitmap.Save(filePath.Replace("\"c, Path.DirectorySeparatorChar), System.Drawing.Imaging.ImageFormat.Png)
            End If
        Catch
        End Try
    End Sub

    '内部変数での処理---------------------------------
    Private Function LoadMasterImages(ByVal fileName As String, ByRef imgWidth As Integer, ByRef imgHeight As Integer) As Integer
        'マスターWK表示
        Dim s_maskfpath As String = txtWakuFolder.Text & "\" & fileName
        ' The pattern file is decoded into PatternImageBytes and shown in Pic_Master. imgWidth and
        ' imgHeight are returned through ByRef, and OpenMasterAndSettings compares them with
        ' InspectionEngine.ImageSize to rescale every waku.
        ImageProcessor.LoadBitmapIntoPictureBox(s_maskfpath, Pic_Master, InspectionEngine.PatternImageBytes, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height, imgWidth, imgHeight)
        'bmp[0]を作成
        If Not IsNothing(InspectionEngine.PatternBitmap) Then
            ' The old bitmap is disposed before it is replaced, so repeated opens do not keep
            ' earlier GDI bitmaps alive.
            InspectionEngine.PatternBitmap.Dispose()
        End If
        ' The new bitmap is also handed to MouseRectangle.SetImage, which the existing comment
        ' links to deskew. Anything that replaces PatternBitmap elsewhere has to pass it there as
        ' well.
        InspectionEngine.PatternBitmap = ImageProcessor.CreateBitmapFromBytes(InspectionEngine.PatternImageBytes, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        'deskew用にoriginal imageを記録する
        InspectionEngine.MouseRectangle.SetImage(InspectionEngine.PatternBitmap)

        'マスクWK表示
        Dim maskWidth As Integer
        Dim maskHeight As Integer
        ' The mask file is looked for beside the master under the same base name, matching what
        ' SaveMaskAndOverlay writes.
        s_maskfpath = txtWakuFolder.Text & "\" & StdUtilities.DelExt(fileName) & "_mask.png"
        ' With no mask file the buffer is either allocated at Width*Height*3 bytes or zeroed in
        ' place, so later code always finds a buffer of that size holding an empty mask. Pic_Mask
        ' is left untouched in this branch.
        If Not File.Exists(s_maskfpath) Then
            If IsNothing(InspectionEngine.MaskImageBytes) Then
                ReDim InspectionEngine.MaskImageBytes(InspectionEngine.ImageSize.Width * InspectionEngine.ImageSize.Height * 3 - 1)
            Else
                'ＤＤマスクを新規に追加
                Array.Clear(InspectionEngine.MaskImageBytes, 0, InspectionEngine.MaskImageBytes.Length)
            End If
        Else
            ' maskWidth and maskHeight receive the mask file's size, but only the master's size is
            ' compared for rescaling.
            ImageProcessor.LoadBitmapIntoPictureBox(s_maskfpath, Pic_Mask, InspectionEngine.MaskImageBytes, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height, maskWidth, maskHeight)
        End If
        ' A grayscale copy of the pattern goes into ThumbnailBytes, and MaskBitmap is then built
        ' from that copy, not from the mask bytes.
        ImageProcessor.ConvertToGrayscale(InspectionEngine.PatternImageBytes, InspectionEngine.ThumbnailBytes, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height)
        If Not IsNothing(InspectionEngine.MaskBitmap) Then
            InspectionEngine.MaskBitmap.Dispose()
        End If
        InspectionEngine.MaskBitmap = ImageProcessor.CreateBitmapFromBytes(InspectionEngine.ThumbnailBytes, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)

        ' Any previous overlay is disposed and cleared first, so a master without an "_ovl.png"
        ' leaves ThumbnailBitmap as Nothing instead of carrying over the last master's overlay.
        s_maskfpath = txtWakuFolder.Text & "\" & StdUtilities.DelExt(fileName) & "_ovl.png"
        If Not IsNothing(InspectionEngine.ThumbnailBitmap) Then
            InspectionEngine.ThumbnailBitmap.Dispose()
            InspectionEngine.ThumbnailBitmap = Nothing
        End If
        ' Only an existing overlay file is loaded. Its absence is not treated as an error.
        If File.Exists(s_maskfpath) Then
            InspectionEngine.ThumbnailBitmap = ImageProcessor.LoadBitmapFromFile(s_maskfpath)
        End If


        ' The mask form is reset and then shown with the mask layer setting of entry 0 and the
        ' freshly loaded mask bytes.
        frmMask.DispInit()
        frmMask.DispMaskLayer(InspectionEngine.InspectionParamsList(0).masklayer, InspectionEngine.MaskImageBytes)
    End Function

    Private Sub gau_btnKobetsu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    btnKobetsuInspect.Click, da_btnKobetsu.Click, pr_btnKobetsu.Click, kb_btnKobetsu.Click, _
    cr_btnKobetsu.Click, cust1_btnKobetsu.Click, ocr_btnKobetsu.Click, gau_btnKobetsu.Click
        ' The one handler serves the single-inspection button on every inspection-type tab. sender
        ' is cast to Button, so only Button controls can be wired to it.
        Dim btn As Windows.Forms.Button = CType(sender, Windows.Forms.Button)
        ' The button stays disabled while RunInspection(1) runs and is re-enabled only after that
        ' call returns.
        btn.Enabled = False
        RunInspection(1)
        btn.Enabled = True
    End Sub

    ''' <summary>
    ''' xp1, xp2, yp1 and yp2 hold the destination's waku bounds across the copy, so all parameters
    ''' are copied except the position and size of the waku.
    ''' </summary>
    Private Sub btnParCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnParCopy.Click
        Dim xp1 As Integer
        Dim xp2 As Integer
        Dim yp1 As Integer
        Dim yp2 As Integer
        ' The append and insert options are hidden and the dialog is shrunk to a height of 74, so
        ' it offers only the choice of a source number.
        With frmParCopy
            .rdoAppend.Visible = False
            .rdoInsert.Visible = False
            .nudInsertAfter.Visible = False
            .Height = 74
            .ShowDialog()
        End With
        If frmParCopy.DialogResult = Windows.Forms.DialogResult.Cancel Then Exit Sub
        ' Both numbers are 1-based in the UI. Copying from displayed 2 onto displayed 5 copies
        ' index 1 into index 4.
        Dim srcIndex As Integer = CInt(frmParCopy.nudKensaWakuBangou.Value) - 1
        Dim dstIndex As Integer = CInt(nudKensaWakuBangou.Value) - 1
        xp1 = InspectionEngine.InspectionParamsList(dstIndex).waku_left
        xp2 = InspectionEngine.InspectionParamsList(dstIndex).waku_right
        yp1 = InspectionEngine.InspectionParamsList(dstIndex).waku_top
        yp2 = InspectionEngine.InspectionParamsList(dstIndex).waku_bottom

        ' This overwrites every field of the destination, including its waku bounds, which the
        ' next four lines put back.
        CopyKensaParByIndex(srcIndex, dstIndex)

        InspectionEngine.InspectionParamsList(dstIndex).waku_left = xp1
        InspectionEngine.InspectionParamsList(dstIndex).waku_right = xp2
        InspectionEngine.InspectionParamsList(dstIndex).waku_top = yp1
        InspectionEngine.InspectionParamsList(dstIndex).waku_bottom = yp2

        ' When the destination is entry 0 and the copied settings have algn_maewakutekiyou set
        ' with algn_tab_idx 0, the option is switched off and algn_none is set instead. Other
        ' destination indices keep the copied alignment choice.
        If (dstIndex = 0) And (InspectionEngine.InspectionParamsList(dstIndex).algn_maewakutekiyou) And (InspectionEngine.InspectionParamsList(dstIndex).algn_tab_idx = 0) Then
            InspectionEngine.InspectionParamsList(dstIndex).algn_maewakutekiyou = False
            InspectionEngine.InspectionParamsList(dstIndex).algn_none = True
        End If

        ' The form controls are refreshed from the destination entry, so the user sees the copied
        ' values on the current waku.
        InspectionEngine.ApplyParamsToForm(Me, dstIndex)
    End Sub

    ''' <summary>
    ''' Deep-copies one parameter entry into another by writing the source to init_tmp.xml and
    ''' reading it back into the target. Only what SaveInit writes and OpenInit reads is carried
    ''' over. The file is reused on every call, so each copy overwrites the last.
    ''' </summary>
    Private Sub CopyKensaParByIndex(ByVal srcIndex As Integer, ByVal dstIndex As Integer)
        Dim s_init_tmp As String = InspectionEngine.AppRootDir & "\SetupFiles\init_tmp.xml"
        StdUtilities.SaveInit(s_init_tmp, InspectionEngine.InspectionParamsList(srcIndex))
        StdUtilities.OpenInit(s_init_tmp, InspectionEngine.InspectionParamsList(dstIndex))
    End Sub

    ''' <summary>
    ''' Same file round-trip as CopyKensaParByIndex, but for two KensaPar instances passed directly
    ''' instead of list indices. It uses the same init_tmp.xml path.
    ''' </summary>
    Private Sub CopyKensaParByRef(ByRef source As KensaPar, ByRef target As KensaPar)
        Dim s_init_tmp As String = InspectionEngine.AppRootDir & "\SetupFiles\init_tmp.xml"
        StdUtilities.SaveInit(s_init_tmp, source)
        StdUtilities.OpenInit(s_init_tmp, target)
    End Sub

    ''' <summary>
    ''' The main open button asks whether to save the current master first. The alias button opens
    ''' without asking.
    ''' </summary>
    Private Sub btnMasterOpen_Alias_Click(sender As Object, e As EventArgs) Handles btnMasterOpen.Click, btnMasterOpen_Alias.Click
        If sender.Equals(btnMasterOpen) Then
            MasterOpenButton(True)
        Else
            MasterOpenButton(False)
        End If
    End Sub

    ''' <summary>
    ''' When confirm_save is set, the user is offered a save of the current master before browsing.
    ''' An empty string from GetFName means the dialog was cancelled, and nothing is loaded then.
    ''' </summary>
    Public Function MasterOpenButton(ByVal confirm_save As Boolean) As Integer
        If confirm_save Then
            Dim rtn As DialogResult
            ' The same question is asked in both branches. When AlignmentState is 4 the default
            ' button is No, and otherwise it is Yes, so pressing Enter does not save in that
            ' state.
            If InspectionEngine.AlignmentState = 4 Then
                rtn = MessageBox.Show(Lang.LoadedSentences.VI145, SoftTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            Else
                rtn = MessageBox.Show(Lang.LoadedSentences.VI145, SoftTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            End If
            If rtn = Windows.Forms.DialogResult.Yes Then
                SaveMasterImage2("")
            End If
        End If

        ' MasterOpenFolder is set to the current waku folder first, so the file dialog starts
        ' where the current master lives.
        MasterOpenFolder = txtWakuFolder.Text
        Dim folder = StdUtilities.GetFName(Lang.LoadedSentences.VI146, MasterOpenFolder, "JPGBMP")
        If folder = "" Then Exit Function
        ' OpenMasterAndSettings returns -1 on failure and 0 otherwise. The function ends right
        ' after the call in either case.
        If OpenMasterAndSettings(folder) Then Exit Function
    End Function
    ''' <summary>
    ''' Opens the master image at fname together with its parameter set. Returns -1 when an
    ''' exception is caught or LoadMasterImages reports an error. Otherwise it falls through and
    ''' returns 0. The order matters: parameters are loaded and trimmed to the license first, then
    ''' the images fix the real size that the waku coordinates are scaled and clamped to, and only
    ''' then are OCR, masks and the camera set up from the final parameters.
    ''' </summary>
    Public Function OpenMasterAndSettings(ByVal fname As String) As Integer
        Try
            ' The path is split into folder and file name for the two text boxes. The caret is
            ' moved to the end so a long path shows its tail.
            txtWakuFolder.Text = StdUtilities.DeleteStrAfterCharX(fname, "\")
            txtWakuFolder.SelectionStart = Len(txtWakuFolder.Text)
            txtMasterGazou.Text = StdUtilities.DeleteStrBeforeCharX(fname, "\")
            txtMasterGazou.SelectionStart = Len(txtMasterGazou.Text)
            FrmNoCamMode.txtNCMaster.Text = fname

            ' A true result from LoadParams only raises a warning. Loading goes on with whatever
            ' parameters are now in the list.
            If InspectionEngine.LoadParams(Me, txtWakuFolder.Text, StdUtilities.DeletePathNameFromFileName(fname)) Then
                MsgBox(Lang.LoadedSentences.VI147, MsgBoxStyle.Exclamation)
            End If

            'select licence -------------------------
            Dim i As Integer
            Dim chk As Boolean
            chk = False
            ' Because the checks form an ElseIf chain, only the first cleared license flag in the
            ' order 1, 2, 16, 4 is enforced. The warning box appears at most once per load because
            ' chk latches after the first change.
            If (licensefunc And LicenseFlag1) = 0 Then
                ' With LicenseFlag1 missing, every entry whose inspmode is not 1 is forced to 1.
                ' For example, modes 0, 1 and 4 become 1, 1 and 1.
                For i = 0 To UBound(InspectionEngine.InspectionParamsList)
                    If InspectionEngine.InspectionParamsList(i).inspmode <> 1 Then
                        If Not chk Then
                            MessageBox.Show("This setting includes invalid feature(s) for this grade.")
                            chk = True
                        End If
                        InspectionEngine.InspectionParamsList(i).inspmode = 1
                    End If
                Next
            ElseIf (licensefunc And LicenseFlag2) = 0 Then
                ' With LicenseFlag2 missing, every inspmode other than 0 is forced to 0.
                For i = 0 To UBound(InspectionEngine.InspectionParamsList)
                    If InspectionEngine.InspectionParamsList(i).inspmode <> 0 Then
                        If Not chk Then
                            MessageBox.Show("This setting includes invalid feature(s) for this grade.")
                            chk = True
                        End If
                        InspectionEngine.InspectionParamsList(i).inspmode = 0
                    End If
                Next
            ElseIf (licensefunc And LicenseFlag16) = 0 Then
                ' With LicenseFlag16 missing, modes 0 and 1 are kept and anything above 1 drops to
                ' 0. For example, 3 becomes 0.
                For i = 0 To UBound(InspectionEngine.InspectionParamsList)
                    If InspectionEngine.InspectionParamsList(i).inspmode > 1 Then
                        If Not chk Then
                            MessageBox.Show("This setting includes invalid feature(s) for this grade.")
                            chk = True
                        End If
                        InspectionEngine.InspectionParamsList(i).inspmode = 0
                    End If
                Next
            ElseIf (licensefunc And LicenseFlag4) = 0 Then
                ' With LicenseFlag4 missing, the result depends on PrimaryText. An empty value
                ' turns modes above 3 into 0. "OCR/BCR" raises modes below 4 to 4. Any other text
                ' leaves the modes unchanged.
                If PrimaryText = "" Then
                    For i = 0 To UBound(InspectionEngine.InspectionParamsList)
                        If InspectionEngine.InspectionParamsList(i).inspmode > 3 Then
                            If Not chk Then
                                MessageBox.Show("This setting includes invalid feature(s) for this grade.")
                                chk = True
                            End If
                            InspectionEngine.InspectionParamsList(i).inspmode = 0
                        End If
                    Next
                ElseIf PrimaryText = "OCR/BCR" Then
                    For i = 0 To UBound(InspectionEngine.InspectionParamsList)
                        If InspectionEngine.InspectionParamsList(i).inspmode < 4 Then
                            If Not chk Then
                                MessageBox.Show("This setting includes invalid feature(s) for this grade.")
                                chk = True
                            End If
                            InspectionEngine.InspectionParamsList(i).inspmode = 4
                        End If
                    Next
                End If
            End If

            'Select a feature------------------------------------------------------------
            If (LicenseForm.GetFlags() And 1UL) = 0 Then
                ' Bit 1 of the feature flags affects only extal_chkenable on entry 0, while bits 2
                ' and 4 below are applied to every entry.
                InspectionEngine.InspectionParamsList(0).extal_chkenable = False
            End If
            ' Without bit 2, every entry's masklayer is reset to 0. Without bit 4, every elliptic
            ' waku option is cleared.
            If (LicenseForm.GetFlags() And 2UL) = 0 Then
                For i = 0 To UBound(InspectionEngine.InspectionParamsList)
                    If InspectionEngine.InspectionParamsList(i).masklayer <> 0 Then
                        InspectionEngine.InspectionParamsList(i).masklayer = 0
                    End If
                Next
            End If
            If (LicenseForm.GetFlags() And 4UL) = 0 Then
                For i = 0 To UBound(InspectionEngine.InspectionParamsList)
                    If InspectionEngine.InspectionParamsList(i).chk_elliptic_waku Then
                        InspectionEngine.InspectionParamsList(i).chk_elliptic_waku = False
                    End If
                Next
            End If
            ' Bits 8 and 16 are tested, but nothing changes when they are absent.
            If (LicenseForm.GetFlags() And 8UL) = 0 Then
                'none
            End If
            If (LicenseForm.GetFlags() And 16UL) = 0 Then
                'none
            End If
            ' chkjudgblob_enable is cleared on every entry when WarningCount is 0 or 1 (or
            ' negative but not -1). It is kept at -1 and at 2 or more.
            If WarningCount < 2 And WarningCount <> -1 Then
                For i = 0 To UBound(InspectionEngine.InspectionParamsList)
                    If InspectionEngine.InspectionParamsList(i).chkjudgblob_enable Then
                        InspectionEngine.InspectionParamsList(i).chkjudgblob_enable = False
                    End If
                Next
            End If
            '----------------------------------------------------------------------------

            Dim imgWidth As Integer
            Dim imgHeight As Integer
            ' The master file name without its folder is passed, because LoadMasterImages prefixes
            ' txtWakuFolder itself.
            If LoadMasterImages(StdUtilities.DeletePathNameFromFileName(fname), imgWidth, imgHeight) Then
                MsgBox(Lang.LoadedSentences.VI148, MsgBoxStyle.Exclamation)
                Return -1
            End If
            ' Coordinates are scaled by the ratio of InspectionEngine.ImageSize to the image size
            ' reported by LoadMasterImages. For example, with ImageSize.Width 1280 and a reported
            ' width of 640 the factor is 2, so waku_left 100 becomes 200. X fields use the width
            ' ratio and Y fields the height ratio, each only when that dimension differs.
            If InspectionEngine.ImageSize.Width <> imgWidth Then
                For i = 0 To UBound(InspectionEngine.InspectionParamsList)
                    ' The waku and the three sub-rectangles rect0, rect1 and rect2 are scaled
                    ' together, so they keep their positions relative to the image.
                    InspectionEngine.InspectionParamsList(i).waku_left = InspectionEngine.InspectionParamsList(i).waku_left * (InspectionEngine.ImageSize.Width / imgWidth)
                    InspectionEngine.InspectionParamsList(i).waku_right = InspectionEngine.InspectionParamsList(i).waku_right * (InspectionEngine.ImageSize.Width / imgWidth)
                    InspectionEngine.InspectionParamsList(i).rect0_l = InspectionEngine.InspectionParamsList(i).rect0_l * (InspectionEngine.ImageSize.Width / imgWidth)
                    InspectionEngine.InspectionParamsList(i).rect0_r = InspectionEngine.InspectionParamsList(i).rect0_r * (InspectionEngine.ImageSize.Width / imgWidth)
                    InspectionEngine.InspectionParamsList(i).rect1_l = InspectionEngine.InspectionParamsList(i).rect1_l * (InspectionEngine.ImageSize.Width / imgWidth)
                    InspectionEngine.InspectionParamsList(i).rect1_r = InspectionEngine.InspectionParamsList(i).rect1_r * (InspectionEngine.ImageSize.Width / imgWidth)
                    InspectionEngine.InspectionParamsList(i).rect2_l = InspectionEngine.InspectionParamsList(i).rect2_l * (InspectionEngine.ImageSize.Width / imgWidth)
                    InspectionEngine.InspectionParamsList(i).rect2_r = InspectionEngine.InspectionParamsList(i).rect2_r * (InspectionEngine.ImageSize.Width / imgWidth)
                Next
            End If
            If InspectionEngine.ImageSize.Height <> imgHeight Then
                For i = 0 To UBound(InspectionEngine.InspectionParamsList)
                    InspectionEngine.InspectionParamsList(i).waku_top = InspectionEngine.InspectionParamsList(i).waku_top * (InspectionEngine.ImageSize.Height / imgHeight)
                    InspectionEngine.InspectionParamsList(i).waku_bottom = InspectionEngine.InspectionParamsList(i).waku_bottom * (InspectionEngine.ImageSize.Height / imgHeight)
                    InspectionEngine.InspectionParamsList(i).rect0_t = InspectionEngine.InspectionParamsList(i).rect0_t * (InspectionEngine.ImageSize.Height / imgHeight)
                    InspectionEngine.InspectionParamsList(i).rect0_b = InspectionEngine.InspectionParamsList(i).rect0_b * (InspectionEngine.ImageSize.Height / imgHeight)
                    InspectionEngine.InspectionParamsList(i).rect1_t = InspectionEngine.InspectionParamsList(i).rect1_t * (InspectionEngine.ImageSize.Height / imgHeight)
                    InspectionEngine.InspectionParamsList(i).rect1_b = InspectionEngine.InspectionParamsList(i).rect1_b * (InspectionEngine.ImageSize.Height / imgHeight)
                    InspectionEngine.InspectionParamsList(i).rect2_t = InspectionEngine.InspectionParamsList(i).rect2_t * (InspectionEngine.ImageSize.Height / imgHeight)
                    InspectionEngine.InspectionParamsList(i).rect2_b = InspectionEngine.InspectionParamsList(i).rect2_b * (InspectionEngine.ImageSize.Height / imgHeight)
                Next
            End If

            ' This runs after scaling. Only coordinates past the far edge are pulled back: left
            ' and top to 10, right and bottom to the image size minus 10.
            For i = 0 To UBound(InspectionEngine.InspectionParamsList)
                ' Only the waku fields are clamped, not the rect fields. For example, with a width
                ' of 640, waku_right 700 becomes 630 and waku_left 650 becomes 10, while a value
                ' of exactly 640 is left as is.
                If InspectionEngine.InspectionParamsList(i).waku_left > InspectionEngine.ImageSize.Width Then InspectionEngine.InspectionParamsList(i).waku_left = 10
                If InspectionEngine.InspectionParamsList(i).waku_top > InspectionEngine.ImageSize.Height Then InspectionEngine.InspectionParamsList(i).waku_top = 10
                If InspectionEngine.InspectionParamsList(i).waku_right > InspectionEngine.ImageSize.Width Then InspectionEngine.InspectionParamsList(i).waku_right = InspectionEngine.ImageSize.Width - 10
                If InspectionEngine.InspectionParamsList(i).waku_bottom > InspectionEngine.ImageSize.Height Then InspectionEngine.InspectionParamsList(i).waku_bottom = InspectionEngine.ImageSize.Height - 10
            Next

            ' Every OCR engine slot up to the last parameter index is dropped, so engines from the
            ' previous master are not reused.
            For i = 0 To UBound(InspectionEngine.InspectionParamsList)
                If Not IsNothing(OcrEngines(i)) Then
                    OcrEngines(i) = Nothing
                End If
            Next
            'OCR2 init--------------------------------------------------------------------
            Dim ocrIndex As Integer = 0
            ' Engines are created only for entries with inspmode 5. The loop stops at the first
            ' failed InitOcrEngine, so later mode-5 entries are left without an engine.
            For ocrIndex = 0 To InspectionEngine.InspectionParamsList.Length - 1
                If InspectionEngine.InspectionParamsList(ocrIndex).inspmode = 5 AndAlso OcrEngines(ocrIndex) Is Nothing AndAlso Not InitOcrEngine(ocrIndex) Then 'Workaround for load from XML
                    Exit For
                End If
            Next
            '-----------------------------------------------------------------------------
            SelectedFrameIndex = 0
            ' The form shows entry 0 and the spin box is set to the matching 1-based value 1,
            ' keeping SelectedFrameIndex, the controls and the number in step.
            InspectionEngine.ApplyParamsToForm(Me, 0)
            nudKensaWakuBangou.Value = 1

            ' Each entry's inspection mask is rebuilt from the just-loaded mask bytes, and its
            ' AlignmentEnabled flag starts out False.
            For i = 0 To InspectionEngine.InspectionParamsList.Length - 1
                InspectionEngine.BuildInspectionMask(i, InspectionEngine.MaskImageBytes)
                InspectionEngine.InspectionParamsList(i).AlignmentEnabled = False
            Next

            ' The measurement runs at once only when entry 0 has extal_chkenable set and
            ' extal_rdo2d360_select is 0 or 1. AlignmentPending on entry 0 is then cleared.
            If InspectionEngine.InspectionParamsList(0).extal_chkenable And (InspectionEngine.InspectionParamsList(0).extal_rdo2d360_select <= 1) Then
                InspectionForm.RunMeasurement()
                InspectionEngine.InspectionParamsList(0).AlignmentPending = False
            End If
            '画面表示-----------------------------------------------------------------------------
            If Not InspectionEngine.CommonParams.chknocamctrl AndAlso DirectShowUtility.camctrl_avail <> DirectShowUtility.CameraControlAvail.NOT_INITIALIZED Then
                ' Camera types are tried in the order Teli, Basler, ICube, then DirectShow for
                ' non-network cameras. Only the first match gets exposure and gain.
                If (IsTeliHardTrigger Or IsTeli) Then
                    ' The Teli setters return True on success. Or does not short-circuit, so both
                    ' exposure and gain are sent even when the first fails. On any failure the
                    ' spin boxes get fresh ranges from the camera instead of the saved values.
                    If Not TeliCamForm.SetExposureTime(InspectionEngine.InspectionParamsList(0).camctrl_exposure) _
                        Or Not TeliCamForm.SetGain(InspectionEngine.InspectionParamsList(0).camctrl_gain) Then
                        LoadExposureGainRanges()
                    Else
                        nudExposure.Value = InspectionEngine.InspectionParamsList(0).camctrl_exposure
                        nudGain.Value = InspectionEngine.InspectionParamsList(0).camctrl_gain
                    End If
                ElseIf (IsBaslerHardTrigger Or BaslerActive) Then

                    ' An exposure of 0 is replaced by 35000 and stored back in entry 0 before it
                    ' is sent to the Basler camera.
                    If InspectionEngine.InspectionParamsList(0).camctrl_exposure = 0 Then
                        InspectionEngine.InspectionParamsList(0).camctrl_exposure = 35000
                    End If


                    ' The Basler and ICube setters report success with 0. Any nonzero result from
                    ' either call reloads the ranges instead of showing the saved values.
                    If (BaslerCamForm.SetExposure(InspectionEngine.InspectionParamsList(0).camctrl_exposure) <> 0) _
                        Or (BaslerCamForm.SetGain(InspectionEngine.InspectionParamsList(0).camctrl_gain) <> 0) Then
                        LoadExposureGainRanges()
                    Else
                        nudExposure.Value = InspectionEngine.InspectionParamsList(0).camctrl_exposure
                        nudGain.Value = InspectionEngine.InspectionParamsList(0).camctrl_gain
                    End If

                ElseIf (IsICubeHardTrigger Or CubeActive) Then

                    If (CubeCamera.SetExposure(InspectionEngine.InspectionParamsList(0).camctrl_exposure) <> 0) _
                        Or (CubeCamera.SetGain(InspectionEngine.InspectionParamsList(0).camctrl_gain) <> 0) Then
                        LoadExposureGainRanges()
                    Else
                        nudExposure.Value = InspectionEngine.InspectionParamsList(0).camctrl_exposure
                        nudGain.Value = InspectionEngine.InspectionParamsList(0).camctrl_gain
                    End If
                ElseIf Not IsNetworkCam AndAlso IsDirectShow Then 'DirectShow
                    ' ExposureAndGainSet returns True on failure, the opposite of the Teli calls,
                    ' so True leads to reloading the ranges.
                    If DirectShowUtility.ExposureAndGainSet(CaptureDeviceDialog.Filter, InspectionEngine.InspectionParamsList(0).camctrl_exposure, InspectionEngine.InspectionParamsList(0).camctrl_gain) Then
                        LoadExposureGainRanges()
                    Else
                        nudExposure.Value = InspectionEngine.InspectionParamsList(0).camctrl_exposure
                        nudGain.Value = InspectionEngine.InspectionParamsList(0).camctrl_gain
                    End If
                End If
            End If
            ' White balance is applied apart from the exposure block and does not check
            ' chknocamctrl. It is skipped only for the four listed camctrl_avail states. WB_Set
            ' returning True means failure, which reloads the white balance range.
            If DirectShowUtility.camctrl_avail <> DirectShowUtility.CameraControlAvail.NOT_INITIALIZED _
                And DirectShowUtility.camctrl_avail <> DirectShowUtility.CameraControlAvail.MULTITUDE_ERROR _
                And DirectShowUtility.camctrl_avail <> DirectShowUtility.CameraControlAvail.AUTO_COLORWB_VIOLATION _
                And DirectShowUtility.camctrl_avail <> DirectShowUtility.CameraControlAvail.RESERVED_3 Then
                If DirectShowUtility.WB_Set(CaptureDeviceDialog.Filter, InspectionEngine.InspectionParamsList(0).camctrl_wb) Then
                    LoadWhiteBalanceRange()
                Else
                    nudWhiteBalance.Value = InspectionEngine.InspectionParamsList(0).camctrl_wb
                End If
            End If
            '----------------------------------------------------------------------------------------------

        Catch ex As Exception
            ' Any exception during the load is shown in red on the status label and reported as
            ' -1. Parameters already changed before the exception stay changed.
            SetLblStatus(ex.Message, Color.Red)
            Return -1
        End Try
    End Function
    Private Sub btnMasterSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMasterSave.Click
        ' Bit 0 of CurrentState is set only for the duration of the save, and &HFFFE then clears
        ' just that bit, leaving the others as they were.
        CurrentState = CurrentState Or 1US
        SaveMasterImage2("")
        CurrentState = CurrentState And &HFFFEUS
    End Sub

    ''' <summary>
    ''' An empty filePath saves over the current master. A path means Save as: a subfolder named
    ''' after the current master inside the waku folder is copied to a folder named after the new
    ''' file. For example, with master "a.jpg" and subfolder "a", saving as "b.jpg" copies "a" to a
    ''' folder "b" beside "b.jpg". Returns 0 on success and -1 on refusal, on a failed capture of
    ''' the form, or on an exception.
    ''' </summary>
    Friend Function SaveMasterImage2(ByVal filePath As String) As Integer
        Try
            If filePath = "" Then
                filePath = txtWakuFolder.Text & "\" & txtMasterGazou.Text
            Else
                'サブフォルダに直接に保存禁止
                Dim tmp_workfolder As String = txtWakuFolder.Text & "\" & Path.GetFileNameWithoutExtension(txtMasterGazou.Text)
                ' Saving into the current master's own subfolder is refused, so the recursive copy
                ' never copies a folder into itself.
                If Directory.Exists(tmp_workfolder) Then
                    If Path.GetDirectoryName(filePath) = Path.GetFullPath(tmp_workfolder) Then
                        MessageBox.Show("You cannot save the master image into the folder of the same name.")
                        Return -1
                    End If
                    InspectionEngine.CopyDirectoryRecursive(tmp_workfolder, Path.GetDirectoryName(filePath) & "\" & Path.GetFileNameWithoutExtension(filePath))
                End If
                '-------------------------------------------------------------
            End If
            ' The form's values are first written back into the current entry. A true result stops
            ' the save before any file is written.
            If InspectionEngine.CaptureFormToParams(Me, CInt(nudKensaWakuBangou.Value) - 1) Then
                Return -1
            End If
            ' Parameters are written before the images, and the pattern, mask and overlay files
            ' all take their names from filePath.
            InspectionEngine.SaveBackupParams(filePath)
            SaveMaskAndOverlay(filePath)
        Catch ex As Exception
            MsgBox(ex.Message)
            Return -1
        End Try
        Return 0
    End Function

    Private Sub btnNewMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewMaster.Click
        CreateNewMaster()
    End Sub
    ''' <summary>
    ''' The save question comes before the name is chosen, so the current master is saved even if
    ''' the file dialog is then cancelled. After a name is picked, a new image is captured, saved
    ''' there, and opened through the normal open path, which loads its parameters and rebuilds the
    ''' view.
    ''' </summary>
    Private Sub CreateNewMaster()
        Dim rtn1 As DialogResult = MessageBox.Show(Lang.LoadedSentences.VI151, SoftTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If rtn1 = Windows.Forms.DialogResult.Yes Then
            SaveMasterImage2("")
        End If

        NewMasterFolder = txtWakuFolder.Text
        ' MakeFName returns an empty string on cancel, which ends the method before any capture.
        Dim folder = StdUtilities.MakeFName(Lang.LoadedSentences.VI152, NewMasterFolder, "JPGBMP")
        If folder = "" Then Exit Sub
        CaptureMasterImage()
        SaveMasterImage(folder)
        OpenMasterAndSettings(folder)
    End Sub

    ''' <summary>
    ''' The box is hidden while the pointer rests on it and shown again on MouseLeave.
    ''' </summary>
    Private Sub HideMasterGazouText(ByVal sender As Object, ByVal e As EventArgs) Handles txtMasterGazou.MouseHover
        txtMasterGazou.Visible = False
    End Sub

    Private Sub ShowMasterGazouText(ByVal sender As Object, ByVal e As EventArgs) Handles txtMasterGazou.MouseLeave
        txtMasterGazou.Visible = True
    End Sub '-2-stByouga-----------------------------------------------------------------------

    Private Sub btnWakuByouga_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWakuByouga.Click
        ' Cancel is the default button, so pressing Enter leaves the current waku untouched.
        If MessageBox.Show(Lang.LoadedSentences.VI153, SoftTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        If Rdo_ViewChange_Mst.Checked = False Then
            ShowMasterView()
        End If
        ' After switching to the master view, the mouse rectangle is reset so the user can draw a
        ' new waku. LastResultCode is set to 1 and the status line prompts for drawing.
        InspectionEngine.MouseRectangle.ResetRect()
        LastResultCode = 1
        SetLblStatus(Lang.LoadedSentences.VI154, Color.Blue)
    End Sub

    ''' <summary>
    ''' Paints waku rectangles with labels on the master view. The current entry is skipped unless
    ''' includeCurrent is set. With drawAllOthers True every waku uses the "others" colour.
    ''' Otherwise selectedFlags(i) picks the selected colour, so it then needs an entry for each
    ''' parameter index. The label of the current entry is drawn last.
    ''' </summary>
    Friend Sub DrawWakuRectangles(ByVal drawAllOthers As Boolean, ByVal selectedFlags() As Boolean, ByVal includeCurrent As Boolean, ByVal refreshView As Boolean)
        Dim sb_internal As New SolidBrush(FrmSettings.pctWakuColor_Others.BackColor)
        Dim sb_selectedWaku As New SolidBrush(GetOthersWakuColor())
        ' The current index comes from the 1-based spin box, and the master view is switched on
        ' first only when refreshView is set.
        Dim currentIndex = CInt(nudKensaWakuBangou.Value - 1)
        If refreshView AndAlso Rdo_ViewChange_Mst.Checked = False Then ShowMasterView()
        For i As Integer = 0 To InspectionEngine.InspectionParamsList.Length - 1
            If includeCurrent Or i <> currentIndex Then
                If drawAllOthers = True Then
                    InspectionEngine.MouseRectangle.SetRectPen(sb_internal.Color, CInt(FrmSettings.nudWakuWidth_Others.Value))
                    InspectionEngine.MouseRectangle.SetLabelStyle(sb_internal, CInt(FrmSettings.nudFontSize.Value))
                Else
                    ' Unselected waku use the colour from the settings swatch, and selected ones
                    ' use the channel-rotated colour from GetOthersWakuColor.
                    If selectedFlags(i) = False Then
                        InspectionEngine.MouseRectangle.SetRectPen(sb_internal.Color, CInt(FrmSettings.nudWakuWidth_Others.Value))
                        InspectionEngine.MouseRectangle.SetLabelStyle(sb_internal, CInt(FrmSettings.nudFontSize.Value))
                    Else
                        InspectionEngine.MouseRectangle.SetRectPen(sb_selectedWaku.Color, CInt(FrmSettings.nudWakuWidth_Others.Value))
                        InspectionEngine.MouseRectangle.SetLabelStyle(sb_selectedWaku, CInt(FrmSettings.nudFontSize.Value))
                    End If
                End If
                ' Labels have a 3-digit, 1-based number followed by the entry's kensamei, for
                ' example "[007] name" for index 6.
                InspectionEngine.MouseRectangle.SetLabelText("[" & Format((i + 1), "000") & "] " & InspectionEngine.InspectionParamsList(i).kensamei)
                With InspectionEngine.InspectionParamsList(i)
                    ' Width and height are right minus left and bottom minus top, so a waku with
                    ' left 100 and right 250 is drawn 150 pixels wide.
                    Dim rc As New Rectangle(.waku_left, .waku_top, .waku_right - .waku_left, .waku_bottom - .waku_top)
                    InspectionEngine.MouseRectangle.DrawMeterOverlay(rc, False, False, False, 0.0F, Nothing)
                End With
            End If
        Next i
        DrawItemLabel(currentIndex)
    End Sub
    ''' <summary>
    ''' Builds the highlight colour by rotating the channels of the "others" swatch: its blue
    ''' becomes red, its red becomes green and its green becomes blue. A pure red swatch (255,0,0)
    ''' gives pure green, and a grey keeps the same value.
    ''' </summary>
    Private Function GetOthersWakuColor() As Color
        Return Color.FromArgb(FrmSettings.pctWakuColor_Others.BackColor.B, _
            FrmSettings.pctWakuColor_Others.BackColor.R, _
            FrmSettings.pctWakuColor_Others.BackColor.G)
    End Function

    ''' <summary>
    ''' Labels the chosen entry, loads its waku bounds into MouseRectangle.mrect as position and
    ''' size, then refreshes the measurement overlay, which is updated only when updateOverlay is
    ''' set.
    ''' </summary>
    Friend Sub SelectWaku(ByVal wakuIndex As Integer, ByVal updateOverlay As Boolean)
        DrawItemLabel(wakuIndex)
        ' mrect stores width and height, so the right and bottom edges are converted. For example,
        ' top 40 and bottom 160 give a Height of 120.
        InspectionEngine.MouseRectangle.mrect.X = InspectionEngine.InspectionParamsList(wakuIndex).waku_left
        InspectionEngine.MouseRectangle.mrect.Width = InspectionEngine.InspectionParamsList(wakuIndex).waku_right - InspectionEngine.InspectionParamsList(wakuIndex).waku_left
        InspectionEngine.MouseRectangle.mrect.Y = InspectionEngine.InspectionParamsList(wakuIndex).waku_top
        InspectionEngine.MouseRectangle.mrect.Height = InspectionEngine.InspectionParamsList(wakuIndex).waku_bottom - InspectionEngine.InspectionParamsList(wakuIndex).waku_top
        UpdateMeasureOverlay(updateOverlay)
    End Sub


End Class
