''' <summary>
''' Holds the shared state of an image-inspection setup and moves it between disk, the forms and
''' per-frame pixel lists. Frame parameters live in InspectionParamsList, one KensaPar per
''' inspection frame. LoadParams fills that list from a combined _s.xml file or from a numbered
''' series of init files. CaptureFormToParams copies main-form controls into one entry,
''' ApplyParamsToForm does the reverse, and BuildInspectionMask turns an entry's rectangle, ellipse
''' and mask choice into byte offsets into a 24-bit image buffer. Entry 0 also carries settings
''' shared by every frame, such as external alignment, camera control and reticle positions. Common
''' settings follow a parallel path through CommonParams (InitCommonSettings,
''' ApplyCommonSettingsToForms, SaveCommonSettings), and ImageSize and MaskImageBytes must be set
''' before any pixel list is built.
''' </summary>
Public Class InspectionEngine
    ''' <summary>
    ''' Smallest window size EnforceMinFormSize lets through: a restored width below 240 or height
    ''' below 120 is raised to these values before it is applied to a form.
    ''' </summary>
    Friend Const MinFormWidth As Integer = 240
    Friend Const MinFormHeight As Integer = 120

    Friend Const LayoutRowHeight As Integer = 54
    Friend Const MaxSpinLimit As Integer = 999
    Friend Const DefaultDpiX As Integer = 96
    Friend Const PreviewWidthBase As Integer = 480
    Friend Const DefaultDpiY As Integer = 96
    Friend Const PreviewHeightBase As Integer = 642
    Friend Const PanelHeightBase As Integer = 328

    ''' <summary>
    ''' Writes every frame record to one combined file. The list is copied slot by slot into a
    ''' KensaParFile and saved by StdUtilities.SaveInit under the name StdUtilities.DelExt gives for
    ''' the path, with "_s.xml" appended. LoadParams calls this after reading a numbered init
    ''' series, so the next load finds the combined file first. InspectionParamsList must not be
    ''' Nothing when this runs.
    ''' </summary>
    Friend Shared Sub SaveBackupParams(ByVal ldir_fname As String)
        Dim kensaParFile As KensaParFile
        kensaParFile = New KensaParFile
        ' Sized to the list's length so the file holds exactly one record per frame; an empty list
        ' gives an empty array here.
        ReDim kensaParFile.arrKPar(InspectionParamsList.Length - 1)
        For Ik As Integer = 0 To InspectionParamsList.Length - 1
            kensaParFile.arrKPar(Ik) = InspectionParamsList(Ik)
        Next
        StdUtilities.SaveInit(StdUtilities.DelExt(ldir_fname) & "_s.xml", kensaParFile)
    End Sub

    Friend Const StatusIdle As Integer = 0
    Friend Const StatusOne As Integer = 1
    Friend Const StatusTwo As Integer = 2
    Friend Const StatusThree As Integer = 3
    Friend Const StatusFour As Integer = 4
    Friend Const StatusFive As Integer = 5
    Friend Const StatusSix As Integer = 6
    Friend Const StatusTen As Integer = 10

    Friend Const AlignTabNone As Integer = 0
    Friend Const AlignTabOne As Integer = 1
    Friend Const AlignTabTwo As Integer = 2
    Friend Const ModeTen As Integer = 10
    Friend Const ModeEleven As Integer = 11
    Friend Const NoSelectionValue As Integer = -999
    Friend Const OptionZero As Integer = 0
    Friend Const OptionOne As Integer = 1
    Friend Const OptionTwo As Integer = 2
    Friend Const FlagOff As Integer = 0
    Friend Const FlagOn As Integer = 1
    Friend Const ToggleOff As Integer = 0
    Friend Const ToggleOn As Integer = 1

    Friend Const ChoiceZero As Integer = 0
    Friend Const ChoiceOne As Integer = 1
    Friend Const ChoiceTwo As Integer = 2
    Friend Const ChoiceThree As Integer = 3
    Friend Const ChoiceFour As Integer = 4

    Friend Const PickZero As Integer = 0
    Friend Const PickOne As Integer = 1
    Friend Const PickTwo As Integer = 2
    Friend Const PickThree As Integer = 3
    Friend Const PickFour As Integer = 4

    Friend Const SlotZero As Integer = 0
    Friend Const SlotA As Integer = 0
    Friend Const SlotB As Integer = 1
    Friend Const SlotC As Integer = 2
    Friend Const SlotD As Integer = 3
    Friend Const SlotE As Integer = 4
    Friend Const SlotF As Integer = 5

    Friend Const SwitchZero As Integer = 0
    Friend Const SwitchOne As Integer = 1
    Friend Const LevelZero As Integer = 0
    Friend Const BandZero As Integer = 0

    Friend Const RangeZero As Integer = 0
    Friend Const RangeOne As Integer = 1

    Friend Const KindZero As Integer = 0
    Friend Const KindOne As Integer = 1
    Friend Const KindTwo As Integer = 2
    Friend Const KindThree As Integer = 3
    Friend Const KindFour As Integer = 4

    ''' <summary>
    ''' Read by CaptureFormToParams: when it holds 6, the frame is stored as having no alignment, on
    ''' alignment tab 0, instead of taking those choices from the alignment controls.
    ''' </summary>
    Friend Shared AlignmentState As Integer

    Friend Const CodeOne As Integer = 1
    Friend Const CodeTwo As Integer = 2
    Friend Const CodeThree As Integer = 3
    Friend Const CodeFour As Integer = 4
    Friend Const CodeFive As Integer = 5
    Friend Const CodeSix As Integer = 6
    Friend Const CodeSeven As Integer = 7
    Friend Const CodeEight As Integer = 8
    Friend Const CodeNine As Integer = 9
    Friend Const CodeTen As Integer = 10

    Friend Const MaxItemCount As Integer = 1000
    Friend Const MaxPixelRange As Integer = 1100

    Friend Const BlankIndex As Integer = 0
    Friend Const BlankIndexOne As Integer = 1

    Friend Const SideZero As Integer = 0
    Friend Const SideOne As Integer = 1
    Friend Const SideTwo As Integer = 2
    Friend Const SideThree As Integer = 3

    ''' <summary>
    ''' Stored names of the socket delimiter. ApplyCommonSettingsToForms maps each name to the
    ''' characters kept in SocketNewline, and InitCommonSettings writes DelimiterNone into a newly
    ''' created settings file.
    ''' </summary>
    Friend Const DelimiterNone As String = "None"
    Friend Const DelimiterCrLf As String = "CrLf"
    Friend Const DelimiterCr As String = "Cr"
    Friend Const DelimiterLf As String = "Lf"
    ''' <summary>
    ''' Per-instance number used by InitCommonSettings. A newly created settings file places the
    ''' window 32 pixels further right and down per instance and uses socket port 8800 plus this
    ''' number. Values 100 and 101 select their own first-run defaults, and a negative value stops a
    ''' missing settings file from being created.
    ''' </summary>
    Friend Shared InstanceNumber As Integer
    ''' <summary>
    ''' Width and height of the image that pixel lists are built for. BuildInspectionMask turns (x,
    ''' y) into the byte offset (y * Width + x) * 3, so every buffer it indexes must hold at least
    ''' Width * Height * 3 bytes.
    ''' </summary>
    Friend Shared ImageSize As Size
    Friend Shared PatternImageBytes() As Byte
    Friend Shared PatternBitmap As Bitmap
    ''' <summary>
    ''' Mask image that CaptureFormToParams hands to BuildInspectionMask, three bytes per pixel in
    ''' the layout ImageSize describes; a frame's masklayer picks which of the three bytes is
    ''' tested.
    ''' </summary>
    Friend Shared MaskImageBytes() As Byte
    Friend Shared MaskBitmap As Bitmap
    Friend Shared ThumbnailBytes() As Byte
    Friend Shared ThumbnailBitmap As Bitmap
    ''' <summary>
    ''' One parameter record per inspection frame, indexed from 0. Besides its own settings, entry 0
    ''' holds values shared by all frames, which CaptureFormToParams writes and ApplyParamsToForm
    ''' reads only through index 0. LoadParams always leaves at least one entry in place.
    ''' </summary>
    Friend Shared InspectionParamsList() As KensaPar
    ''' <summary>
    ''' Settings common to all frames. InitCommonSettings creates it when missing and loads it,
    ''' SaveCommonSettings fills it from the settings form before writing it, and
    ''' ApplyCommonSettingsToForms pushes it back to the forms.
    ''' </summary>
    Friend Shared CommonParams As KensaPar_Com
    ''' <summary>
    ''' Latest result per frame. ApplyParamsToForm shows an entry only when the array exists,
    ''' reaches the frame index and the entry is not Nothing, so this array may be shorter than
    ''' InspectionParamsList.
    ''' </summary>
    Friend Shared InspectionResults() As KensaResult
    ''' <summary>
    ''' Frame rectangle being edited, in image coordinates. CaptureFormToParams stores its four
    ''' edges in the frame's waku fields, and ApplyParamsToForm rebuilds it from them as X, Y, Width
    ''' and Height.
    ''' </summary>
    Friend Shared MouseRectangle As New MouseRect
    Friend Shared IsEditing As Boolean
    Friend Shared AppRootDir As String
    Friend Shared LastLoadedPath As String
    Friend Shared BackupRoot As String
    Friend Shared AlertScreenshotPath As String
    Friend Shared AlertImagePath As String
    Friend Shared StatusMessage As String
    Friend Shared RestoredFromBackup As Boolean
    Friend Shared CrLfSplitChars() As Char = {ControlChars.Cr, ControlChars.Lf}
    ''' <summary>
    ''' Characters appended to socket messages, derived from the stored delimiter name in
    ''' ApplyCommonSettingsToForms; an unrecognised name leaves the previous value in place.
    ''' </summary>
    Friend Shared SocketNewline As String
    Friend Shared InvalidIdChars() As Char = {"\"c, "/"c, ":"c, "*"c, "?"c, """"c, "<"c, ">"c, "|"c}
    Friend Shared DefectPixels(,) As Integer
    Friend Const SpareDimension As Integer = 2

    ''' <summary>
    ''' Loads all frame records for ldir_fname from the folder ldir_dir into InspectionParamsList
    ''' and limits the frame-number spinner to the frame count. Three sources are tried in order:
    ''' the combined _s.xml file, a numbered init series, and, with neither present, one default
    ''' record. Returns -1 after a message when any file reported a load problem, otherwise 0,
    ''' because lint_result is never assigned.
    ''' </summary>
    Friend Shared Function LoadParams(ByVal ldrMain As FrmMain, ByVal ldir_dir As String, ByVal ldir_fname As String) As Integer

        Dim lstr_fname As String
        Dim li As Integer
        Dim kensaParFile As KensaParFile
        Dim Bln_ErrLoad As Boolean
        Dim lint_result As Integer

        li = 0

        ' Start from a one-element list so every branch below, including the fall-through that
        ' writes entry 0, has an array to work with.
        ReDim InspectionParamsList(0)
        ' Keeps asking until the folder exists: each pass shows a message and a folder picker
        ' rooted at AppRootDir\SetupFiles, and the loop only ends once the chosen path exists, so
        ' this call can wait on the user indefinitely.
        Do While Not System.IO.Directory.Exists(ldir_dir)
            MsgBox(Lang.LoadedSentences.PU001, MsgBoxStyle.Information)
            Dim dir_dir As String = StdUtilities.GetDir(Lang.LoadedSentences.PU002, AppRootDir & "\SetupFiles", ldrMain)
            ldir_dir = dir_dir
        Loop

        ' First choice: the combined file SaveBackupParams writes, named after ldir_fname as
        ' StdUtilities.DelExt returns it, with "_s.xml" appended.
        If System.IO.File.Exists(ldir_dir & "\" & StdUtilities.DelExt(ldir_fname) & "_s.xml") Then

            kensaParFile = New KensaParFile
            ' A True result from OpenInit is treated as a load problem. Loading carries on with
            ' whatever was read; the flag only changes the final message and the return value.
            If StdUtilities.OpenInit(ldir_dir & "\" & StdUtilities.DelExt(ldir_fname) & "_s.xml", kensaParFile) Then
                Bln_ErrLoad = True   '2011.2.19 kensaparのバージョン間の差に対応できなくても処理続行
            End If
            ' Replaces the one-element placeholder with one slot per stored record.
            ReDim InspectionParamsList(kensaParFile.arrKPar.Length - 1)

            ' When this loop finishes, li equals arrKPar.Length, which later becomes the spinner
            ' maximum; for an empty array the loop body never runs and li stays 0.
            For li = 0 To kensaParFile.arrKPar.Length - 1
                InspectionParamsList(li) = kensaParFile.arrKPar(li)
            Next
            kensaParFile = Nothing

        ElseIf System.IO.File.Exists(ldir_dir & "\init" & StdUtilities.DelExt(ldir_fname) & "_001.xml") Then
            ' Second choice: a numbered series named init plus the base name plus _001.xml,
            ' _002.xml and so on. Format(li + 1, "000") pads to three digits, so li = 11 gives
            ' "_012".
            lstr_fname = ldir_dir & "\init" & StdUtilities.DelExt(ldir_fname) & "_" & Format(li + 1, "000") & ".xml"
            ' Reads until the first missing number, so a gap ends the series: with _001, _002 and
            ' _004 present, only two records load and li ends at 2.
            Do While System.IO.File.Exists(lstr_fname)
                ' The list grows by one slot per file found, keeping the records already read.
                ReDim Preserve InspectionParamsList(li)

                InspectionParamsList(li) = New KensaPar
                If StdUtilities.OpenInit(lstr_fname, InspectionParamsList(li)) Then
                    Bln_ErrLoad = True   '2011.2.19 kensaparのバージョン間の差に対応できなくても処理続行
                End If

                li += 1
                lstr_fname = ldir_dir & "\init" & StdUtilities.DelExt(ldir_fname) & "_" & Format(li + 1, "000") & ".xml"
            Loop

            ' Saves the records just read as the combined file, so the next call takes the first
            ' branch instead of reading the series again.
            SaveBackupParams(ldir_dir & "\" & ldir_fname)
            ' The numbered files are deleted only when every file read cleanly and the combined
            ' file now exists on disk.
            If Not Bln_ErrLoad AndAlso System.IO.File.Exists(ldir_dir & "\" & StdUtilities.DelExt(ldir_fname) & "_s.xml") Then
                ' li equals the number of files read at this point, so exactly the files numbered
                ' _001 up to that count are deleted.
                For lk As Integer = 1 To li
                    System.IO.File.Delete(ldir_dir & "\init" & StdUtilities.DelExt(ldir_fname) & "_" & Format(lk, "000") & ".xml")
                Next
            End If
        Else
            ' Third choice, no file at all: one default record, and li becomes 1 so the spinner
            ' allows a single frame.
            InspectionParamsList(0) = New KensaPar
            li += 1
        End If

        ' The spinner cannot go past the number of loaded frames; the label beside it shows the
        ' same limit as "/ n".
        ldrMain.nudKensaWakuBangou.Maximum = li
        ldrMain.lblWakuMax.Text = "/ " & ldrMain.nudKensaWakuBangou.Maximum.ToString

        ' Any load problem is reported once, after the list and the spinner are already set up,
        ' and turns the result into -1.
        If Bln_ErrLoad = True Then
            MsgBox(Lang.LoadedSentences.PU000, MsgBoxStyle.Information)
            Return -1
        End If

        Return lint_result
    End Function

    ''' <summary>
    ''' Copies the main form's controls into InspectionParamsList(il), rebuilds that frame's pixel
    ''' list when needed and may start a pending measurement. Numeric text boxes and combo
    ''' selections are checked as they are reached; a failed check shows a message and returns -1,
    ''' and fields written before that point keep their new values. Returns 0 on success, since
    ''' lint_result is never assigned. il must be a valid index into the list.
    ''' </summary>
    Friend Shared Function CaptureFormToParams(ByVal ldrMain As FrmMain, ByVal il As Integer) As Integer

        Dim lint_result As Integer

        With ldrMain

            '■検査名■
            InspectionParamsList(il).kensamei = .txtKensamei.Text

            '■■検測方式,位置合わせ方式■■
            InspectionParamsList(il).kenshutuhoushiki_master = .rdoKenshutuhoushiki_master.Checked
            InspectionParamsList(il).kenshutuhoushiki_shiteishoku = .rdoKenshutuhoushiki_shiteishoku.Checked
            InspectionParamsList(il).ichiawase_shift = .Chk_AlnTL.Checked
            InspectionParamsList(il).ichiawase_rot = .Chk_AlnRot.Checked

            InspectionParamsList(il).kensataishou_red = .Rdo_TgtR.Checked
            InspectionParamsList(il).kensataishou_green = .Rdo_TgtG.Checked
            InspectionParamsList(il).kensataishou_blue = .Rdo_TgtB.Checked
            InspectionParamsList(il).kensataishou_all = .Rdo_TgtAll.Checked
            ' Track bar values are stored unchanged and written straight back by
            ' ApplyParamsToForm, so a stored value must stay within each bar's range.
            InspectionParamsList(il).pixelkyoyou_red = .Trk_R.Value
            InspectionParamsList(il).pixelkyoyou_green = .Trk_G.Value
            InspectionParamsList(il).pixelkyoyou_blue = .Trk_B.Value
            ' Each tolerance must parse as a number. It is stored multiplied by 100000, so 0.05 is
            ' kept as 5000, and ApplyParamsToForm divides by 100000 again for display.
            If Not IsNumeric(.Txt_ToleL.Text) Then MsgBox(".Txt_ToleL.Text is not numeric.") : Return -1
            InspectionParamsList(il).txtToleL = CSng(.Txt_ToleL.Text) * 100000
            If Not IsNumeric(.Txt_ToleU.Text) Then MsgBox(".Txt_ToleU.Text is not numeric.") : Return -1
            InspectionParamsList(il).txtToleU = CSng(.Txt_ToleU.Text) * 100000
            InspectionParamsList(il).txtNGStrL = .txtNGStrL.Text
            InspectionParamsList(il).txtNGStrU = .txtNGStrU.Text

            ' SelectedIndex -1 means no item is chosen; BuildInspectionMask later looks the
            ' match-level item up by the stored index, so -1 is rejected here.
            If .Cbo_MatchLevel.SelectedIndex = -1 Then MsgBox("matchlevel = -1.") : Return -1
            InspectionParamsList(il).matchlevel = .Cbo_MatchLevel.SelectedIndex

            '■位置合わせ枠、検査枠■
            Dim lpt As Point
            ' Alignment rectangles are stored only when OUT0 has a positive width (Left < Right);
            ' otherwise rect0 to rect2 keep their earlier values. ToPictureLocation is called with
            ' True here, where control positions become stored values, and with False in
            ' ApplyParamsToForm, which turns stored values back into positions.
            If .Pct_Rect_OUT0.Left < .Pct_Rect_OUT0.Right Then
                lpt = .ToPictureLocation(ldrMain.Pic_Master.Width, ldrMain.Pic_Master.Height, .Pct_Rect_OUT0.Left, .Pct_Rect_OUT0.Top, True)
                InspectionParamsList(il).rect0_l = lpt.X
                InspectionParamsList(il).rect0_t = lpt.Y
                lpt = .ToPictureLocation(ldrMain.Pic_Master.Width, ldrMain.Pic_Master.Height, .Pct_Rect_OUT0.Right, .Pct_Rect_OUT0.Bottom, True)
                InspectionParamsList(il).rect0_r = lpt.X
                InspectionParamsList(il).rect0_b = lpt.Y
                lpt = .ToPictureLocation(ldrMain.Pic_Master.Width, ldrMain.Pic_Master.Height, .Pct_Rect_OUT1.Left, .Pct_Rect_OUT1.Top, True)
                InspectionParamsList(il).rect1_l = lpt.X
                InspectionParamsList(il).rect1_t = lpt.Y
                lpt = .ToPictureLocation(ldrMain.Pic_Master.Width, ldrMain.Pic_Master.Height, .Pct_Rect_OUT1.Right, .Pct_Rect_OUT1.Bottom, True)
                InspectionParamsList(il).rect1_r = lpt.X
                InspectionParamsList(il).rect1_b = lpt.Y
                ' With external alignment on, rectangle 2 belongs to frame 0 and is shared by
                ' every frame, whichever frame is being captured; ApplyParamsToForm reads it from
                ' frame 0 under the same condition.
                If .chkExtAlgnEnable.Checked Then
                    lpt = .ToPictureLocation(ldrMain.Pic_Master.Width, ldrMain.Pic_Master.Height, .Pct_Rect_OUT2.Left, .Pct_Rect_OUT2.Top, True)
                    InspectionParamsList(0).rect2_l = lpt.X
                    InspectionParamsList(0).rect2_t = lpt.Y
                    lpt = .ToPictureLocation(ldrMain.Pic_Master.Width, ldrMain.Pic_Master.Height, .Pct_Rect_OUT2.Right, .Pct_Rect_OUT2.Bottom, True)
                    InspectionParamsList(0).rect2_r = lpt.X
                    InspectionParamsList(0).rect2_b = lpt.Y
                Else
                    lpt = .ToPictureLocation(ldrMain.Pic_Master.Width, ldrMain.Pic_Master.Height, .Pct_Rect_OUT2.Left, .Pct_Rect_OUT2.Top, True)
                    InspectionParamsList(il).rect2_l = lpt.X
                    InspectionParamsList(il).rect2_t = lpt.Y
                    lpt = .ToPictureLocation(ldrMain.Pic_Master.Width, ldrMain.Pic_Master.Height, .Pct_Rect_OUT2.Right, .Pct_Rect_OUT2.Bottom, True)
                    InspectionParamsList(il).rect2_r = lpt.X
                    InspectionParamsList(il).rect2_b = lpt.Y
                End If
            End If
            ' The frame edges come from MouseRectangle rather than from a control, so it must
            ' already hold this frame's rectangle when capture runs.
            InspectionParamsList(il).waku_left = MouseRectangle.mrect.Left
            InspectionParamsList(il).waku_right = MouseRectangle.mrect.Right
            InspectionParamsList(il).waku_top = MouseRectangle.mrect.Top
            InspectionParamsList(il).waku_bottom = MouseRectangle.mrect.Bottom
            ' A change to the ellipse flag, ellipse percentage or mask layer sets
            ' AlignmentEnabled, which near the end of this method makes the frame's pixel list be
            ' rebuilt; a value equal to the stored one leaves the flag as it was.
            If InspectionParamsList(il).chk_elliptic_waku <> .chkEllipse.Checked Then
                InspectionParamsList(il).chk_elliptic_waku = .chkEllipse.Checked
                InspectionParamsList(il).AlignmentEnabled = True
            End If
            If InspectionParamsList(il).nud_ellip_perc <> .nudEllipsePerc.Value Then
                InspectionParamsList(il).nud_ellip_perc = .nudEllipsePerc.Value
                InspectionParamsList(il).AlignmentEnabled = True
            End If
            If InspectionParamsList(il).masklayer <> .cboMaskNo.SelectedIndex Then
                InspectionParamsList(il).masklayer = .cboMaskNo.SelectedIndex
                InspectionParamsList(il).AlignmentEnabled = True
            End If
            ' Only the red, green and blue parts of the picker colour are kept; ApplyParamsToForm
            ' rebuilds it with Color.FromArgb(r, g, b), which is fully opaque.
            InspectionParamsList(il).shiteishoku_r = .pctColorPicker.BackColor.R
            InspectionParamsList(il).shiteishoku_g = .pctColorPicker.BackColor.G
            InspectionParamsList(il).shiteishoku_b = .pctColorPicker.BackColor.B
            InspectionParamsList(il).shiteishoku_konoiro = .rdoSC_ThisClolor.Checked
            InspectionParamsList(il).shiteishoku_konoiroigai = .rdoSC_OtherColor.Checked


            InspectionParamsList(il).rdo_small_appear_checked = .Rdo_Small_Appear.Checked
            InspectionParamsList(il).rdo_small_disappear_checked = .Rdo_Small_Disappear.Checked
            InspectionParamsList(il).rdo_small_both_checked = .Rdo_Small_Both.Checked
            InspectionParamsList(il).nudjudgdetec_noiseelim = .nudJudgDetectNoiseElim.Value

            InspectionParamsList(il).chkjudgblob_enable = .chkJudgBlobEnable.Checked
            InspectionParamsList(il).nudjudgblob_szmin = .nudJudgBlobSzMin.Value
            InspectionParamsList(il).nudjudgblob_szmax = .nudJudgBlobSzMax.Value
            InspectionParamsList(il).nudjudgblob_cntmin = .nudOkCountMin.Value
            InspectionParamsList(il).nudjudgblob_cntmax = .nudOkCountMax.Value
            InspectionParamsList(il).chkcountmode = .chkCountMode.Checked
            InspectionParamsList(il).chkcountszmin = .chkCountSzMin.Checked
            InspectionParamsList(il).nudcountszmin_perc = .nudCountSzMin_Perc.Value
            InspectionParamsList(il).chkcountszmax = .chkCountSzMax.Checked
            InspectionParamsList(il).nudcountszmax_perc = .nudCountSzMax_Perc.Value

            ' Maps the selected measurement tab to the stored mode number: 0 to 6 in the order
            ' listed, and 10 for the custom tab. If none of the listed tabs matches, inspmode
            ' keeps its previous value.
            If .tabMeasMode.SelectedTab.Name Is .tabpageColorCompare.Name Then
                InspectionParamsList(il).inspmode = 0
            ElseIf .tabMeasMode.SelectedTab.Name Is .tabpageDimAngle.Name Then
                InspectionParamsList(il).inspmode = 1
            ElseIf .tabMeasMode.SelectedTab.Name = .tabpageProfile.Name Then
                InspectionParamsList(il).inspmode = 2
            ElseIf .tabMeasMode.SelectedTab.Name = .tabpageKizuButsu.Name Then
                InspectionParamsList(il).inspmode = 3
            ElseIf .tabMeasMode.SelectedTab.Name = .tabpageBCR.Name Then
                InspectionParamsList(il).inspmode = 4
            ElseIf .tabMeasMode.SelectedTab.Name = .tabpageOCRPro.Name Then
                InspectionParamsList(il).inspmode = 5
            ElseIf .tabMeasMode.SelectedTab.Name = .tabpageGauges.Name Then
                InspectionParamsList(il).inspmode = 6
            ElseIf .tabMeasMode.SelectedTab.Name = .tabpageCustom.Name Then
                InspectionParamsList(il).inspmode = 10
            End If

            '■検測リスト■
            InspectionParamsList(il).da_itemname = My.Forms.frmMethod.ItemName
            InspectionParamsList(il).da_chk_seifuhanten = .da_chk_SeifuHanten.Checked
            If .da_cboEdgeKando.SelectedIndex = -1 Then MsgBox("cbo_edgekando = -1.") : Return -1
            InspectionParamsList(il).da_cbo_edgekando = .da_cboEdgeKando.SelectedIndex
            If .da_cboEdgeSurudosa.SelectedIndex = -1 Then MsgBox("cbo_edgesurudosa = -1.") : Return -1
            InspectionParamsList(il).da_cbo_edgesurudosa = .da_cboEdgeSurudosa.SelectedIndex
            InspectionParamsList(il).da_rdo_calcwidth = .da_rdoCalcWidth.Checked
            InspectionParamsList(il).da_rdo_calccenter = .da_rdoCalcCenterPos.Checked
            InspectionParamsList(il).da_chk_calcdiff = .da_chkCalcDiff.Checked
            InspectionParamsList(il).da_chk_calccross = .da_chkCalcCross.Checked
            InspectionParamsList(il).da_nud_minus = Convert.ToInt32(.da_NudMinus.Value)
            InspectionParamsList(il).da_nud_crossline = Convert.ToInt32(.da_NudCrossLine.Value)
            InspectionParamsList(il).da_chk_jud_a = .da_chkJudgA.Checked
            InspectionParamsList(il).da_chk_jud_x = .da_chkJudgX.Checked
            InspectionParamsList(il).da_chk_jud_y = .da_chkJudgY.Checked
            InspectionParamsList(il).da_chk_outrange_x = .da_chkOutRangeX.Checked
            InspectionParamsList(il).da_chk_outrange_y = .da_chkOutRangeY.Checked
            InspectionParamsList(il).da_chk_outrange_a = .da_chkOutRangeA.Checked
            InspectionParamsList(il).da_txt_range_xl = .da_txtRangeXL.Text
            InspectionParamsList(il).da_txt_range_xh = .da_txtRangeXH.Text
            InspectionParamsList(il).da_txt_range_yl = .da_txtRangeYL.Text
            InspectionParamsList(il).da_txt_range_yh = .da_txtRangeYH.Text
            InspectionParamsList(il).da_txt_range_al = .da_txtRangeAL.Text
            InspectionParamsList(il).da_txt_range_ah = .da_txtRangeAH.Text
            If Not IsNumeric(.da_txtRangeXL.Text) Then MsgBox(".da_txtRangeXL.Text is not numeric.") : Return -1
            InspectionParamsList(il).da_txt_range_xl = .da_txtRangeXL.Text
            If Not IsNumeric(.da_txtRangeXH.Text) Then MsgBox(".da_txtRangeXH.Text is not numeric.") : Return -1
            InspectionParamsList(il).da_txt_range_xh = .da_txtRangeXH.Text
            If Not IsNumeric(.da_txtRangeYL.Text) Then MsgBox(".da_txtRangeYL.Text is not numeric.") : Return -1
            InspectionParamsList(il).da_txt_range_yl = .da_txtRangeYL.Text
            If Not IsNumeric(.da_txtRangeYH.Text) Then MsgBox(".da_txtRangeYH.Text is not numeric.") : Return -1
            InspectionParamsList(il).da_txt_range_yh = .da_txtRangeYH.Text
            If Not IsNumeric(.da_txtRangeAL.Text) Then MsgBox(".da_txtRangeAL.Text is not numeric.") : Return -1
            InspectionParamsList(il).da_txt_range_al = .da_txtRangeAL.Text
            If Not IsNumeric(.da_txtRangeAH.Text) Then MsgBox(".da_txtRangeAH.Text is not numeric.") : Return -1
            InspectionParamsList(il).da_txt_range_ah = .da_txtRangeAH.Text
            ' The length calibration is parsed from the label's text with CSng, so the label must
            ' hold a number; ApplyParamsToForm writes that label from da_lencalib.
            InspectionParamsList(il).da_lencalib = CSng(.da_lblSunpouHenkan.Text)
            InspectionParamsList(il).compmode_rgb = .rdoRGB.Checked
            InspectionParamsList(il).compmode_hsv = .rdoHSV.Checked

            '■位置合わせカスタマイズ■
            If AlignmentState = 6 Then
                ' AlignmentState 6 overrides the controls: the frame is stored with no alignment
                ' on tab 0. Pattern, edge and search-range values keep what they had, and the
                ' search-range selection check in the other branch is not made.
                InspectionParamsList(il).algn_omakase = False
                InspectionParamsList(il).algn_none = True
                InspectionParamsList(il).algn_maewakutekiyou = False
                InspectionParamsList(il).algn_tab_idx = 0
            Else
                InspectionParamsList(il).algn_omakase = .al_rdoOmakase.Checked
                InspectionParamsList(il).algn_none = .al_rdoNoAlgn.Checked
                InspectionParamsList(il).algn_maewakutekiyou = .al_rdoMaewakuTekiyou.Checked
                InspectionParamsList(il).algn_tab_idx = .al_TabAlgnMode.SelectedIndex
                InspectionParamsList(il).algn_waku_pattern = .al_rdoPattern.Checked
                InspectionParamsList(il).algn_waku_edge = .al_rdoEdge.Checked
                If .al_cboSchRange.SelectedIndex = -1 Then MsgBox("algn_schrange = -1.") : Return -1
                InspectionParamsList(il).algn_schrange = .al_cboSchRange.SelectedIndex
            End If


            'プロファイル用データ更新
            InspectionParamsList(il).pr_chkProfDisp = .pr_chkProfDisp.Checked
            ' Plot width is stored as a whole number and the plot colour as a packed ARGB integer,
            ' which ApplyParamsToForm unpacks with Color.FromArgb.
            InspectionParamsList(il).pr_nudplotwidth = Convert.ToInt32(.pr_nudPlotWidth.Value)
            InspectionParamsList(il).pr_pctplotcolor = .pr_pctPlotColor.BackColor.ToArgb
            InspectionParamsList(il).pr_rdoT_FWHM = .pr_rdoT_FWHM.Checked
            InspectionParamsList(il).pr_rdoT_e = .pr_rdoT_e.Checked
            InspectionParamsList(il).pr_rdoT_e2 = .pr_rdoT_e2.Checked
            InspectionParamsList(il).pr_rdoT_perc = .pr_rdoT_perc.Checked
            InspectionParamsList(il).pr_rdoT_fixedcount = .pr_rdoT_FixedCount.Checked
            If Not IsNumeric(.pr_txtT_perc.Text) Then MsgBox("pr_txtT_perc is not numeric.") : Return -1
            InspectionParamsList(il).pr_txtT_perc = .pr_txtT_perc.Text
            If Not IsNumeric(.pr_txtT_FixedCount.Text) Then MsgBox("pr_txtT_FixedCount is not numeric.") : Return -1
            InspectionParamsList(il).pr_txtT_fixedcount = .pr_txtT_FixedCount.Text
            InspectionParamsList(il).pr_rdoP_peak = .pr_rdoP_peak.Checked
            InspectionParamsList(il).pr_rdoP_frame = .pr_rdoP_frame.Checked
            InspectionParamsList(il).pr_rdoP_gravity = .pr_rdoP_gravity.Checked
            InspectionParamsList(il).pr_rdoP_xysum = .pr_rdoP_xysum.Checked
            InspectionParamsList(il).pr_txtL_widthxL = .pr_txtL_widthxL.Text
            If Not IsNumeric(.pr_txtL_widthxU.Text) Then MsgBox(".pr_txtL_widthxU.Text is not numeric.") : Return -1
            InspectionParamsList(il).pr_txtL_widthxU = .pr_txtL_widthxU.Text
            If Not IsNumeric(.pr_txtL_widthyL.Text) Then MsgBox(".pr_txtL_widthyL.Text is not numeric.") : Return -1
            InspectionParamsList(il).pr_txtL_widthyL = .pr_txtL_widthyL.Text
            If Not IsNumeric(.pr_txtL_widthyU.Text) Then MsgBox(".pr_txtL_widthyU.Text is not numeric.") : Return -1
            InspectionParamsList(il).pr_txtL_widthyU = .pr_txtL_widthyU.Text
            If Not IsNumeric(.pr_txtL_peakcntL.Text) Then MsgBox(".pr_txtL_peakcntL.Text is not numeric.") : Return -1
            InspectionParamsList(il).pr_txtL_peakcntL = .pr_txtL_peakcntL.Text
            If Not IsNumeric(.pr_txtL_peakcntU.Text) Then MsgBox(".pr_txtL_peakcntU.Text is not numeric.") : Return -1
            InspectionParamsList(il).pr_txtL_peakcntU = .pr_txtL_peakcntU.Text
            If Not IsNumeric(.pr_txtL_areaL.Text) Then MsgBox(".pr_txtL_areaL.Text is not numeric.") : Return -1
            InspectionParamsList(il).pr_txtL_areaL = .pr_txtL_areaL.Text
            If Not IsNumeric(.pr_txtL_areaU.Text) Then MsgBox(".pr_txtL_areaU.Text is not numeric.") : Return -1
            InspectionParamsList(il).pr_txtL_areaU = .pr_txtL_areaU.Text
            If Not IsNumeric(.pr_txtL_countsumL.Text) Then MsgBox(".pr_txtL_countsumL.Text is not numeric.") : Return -1
            InspectionParamsList(il).pr_txtL_cntsumL = .pr_txtL_countsumL.Text
            If Not IsNumeric(.pr_txtL_countsumU.Text) Then MsgBox(".pr_txtL_countsumU.Text is not numeric.") : Return -1
            InspectionParamsList(il).pr_txtL_cntsumU = .pr_txtL_countsumU.Text
            ' Stores which profile item tab is shown, 0, 1 or 2; if none of the three is selected
            ' the stored index stays. ApplyParamsToForm falls back to the first tab when the
            ' stored index is not below the tab count.
            If .pr_tabProfItemSelect.SelectedTab.Name Is .pr_tabpage_Keisuu.Name Then
                InspectionParamsList(il).pr_tab_idx = 0
            ElseIf .pr_tabProfItemSelect.SelectedTab.Name Is .pr_tabpage_beamProf.Name Then
                InspectionParamsList(il).pr_tab_idx = 1
            ElseIf .pr_tabProfItemSelect.SelectedTab.Name Is .pr_tabpage_focus.Name Then
                InspectionParamsList(il).pr_tab_idx = 2
            End If

            ' The profile method comes from the method picker form; ApplyParamsToForm uses it as
            ' the key into that form's image list, so it must be a key the list holds.
            InspectionParamsList(il).pr_method = My.Forms.frmMethod_pr.selected_method 'プロファイル検測方法,pr_pctMethodへ移動 20151020

            If .pr_cboKando.SelectedIndex = -1 Then MsgBox("pr_cboKando = -1.") : Return -1
            InspectionParamsList(il).pr_cboKando = .pr_cboKando.SelectedIndex
            InspectionParamsList(il).pr_chkCounts = .pr_chkCounts.Checked  'ピッチ測定時のパラメータ
            InspectionParamsList(il).pr_chkPitch = .pr_chkPitch.Checked    'ピッチ測定時のパラメータ
            InspectionParamsList(il).pr_chkBaratsuki = .pr_chkBaratsuki.Checked
            If Not IsNumeric(.pr_txtCountsL.Text) Then MsgBox(".pr_txtCountsL.Text is not numeric.") : Return -1
            InspectionParamsList(il).pr_txtCountL = .pr_txtCountsL.Text    'ピッチ測定時のパラメータ
            If Not IsNumeric(.pr_txtCountsH.Text) Then MsgBox(".pr_txtCountsH.Text is not numeric.") : Return -1
            InspectionParamsList(il).pr_txtCountH = .pr_txtCountsH.Text    'ピッチ測定時のパラメータ
            If Not IsNumeric(.pr_txtPitchL.Text) Then MsgBox(".pr_txtPitchL.Text is not numeric.") : Return -1
            InspectionParamsList(il).pr_txtPitchL = .pr_txtPitchL.Text
            If Not IsNumeric(.pr_txtPitchH.Text) Then MsgBox(".pr_txtPitchH.Text is not numeric.") : Return -1
            InspectionParamsList(il).pr_txtPitchH = .pr_txtPitchH.Text
            If .pr_cboBaratsuki.SelectedIndex = -1 Then MsgBox("pr_cboBaratsuki = -1.") : Return -1
            InspectionParamsList(il).pr_cboBaratsuki = .pr_cboBaratsuki.SelectedIndex
            InspectionParamsList(il).pr_chkKandoAuto = .pr_chkKandoAuto.Checked

            InspectionParamsList(il).pr_rdoprof_avg = .pr_rdoProfAvg.Checked
            InspectionParamsList(il).pr_rdoprof_max = .pr_rdoProfMax.Checked
            InspectionParamsList(il).pr_rdoprof_min = .pr_rdoProfMin.Checked

            InspectionParamsList(il).pr_cboedgesurudosa = .pr_cboEdgeSurudosa.SelectedIndex
            InspectionParamsList(il).pr_nudnoiseelim = .pr_nudNoiseElim.Value
            InspectionParamsList(il).pr_chkfocusidx = .pr_chkFocusIdx.Checked
            InspectionParamsList(il).pr_txtfocusmin = .pr_txtFocusMin.Text
            InspectionParamsList(il).pr_txtfocusmax = .pr_txtFocusMax.Text
            InspectionParamsList(il).pr_rdofocusmax = .pr_rdoFocusMax.Checked
            InspectionParamsList(il).pr_rdofocustop1sum = .pr_rdoFocusTop1PerSum.Checked
            InspectionParamsList(il).pr_rdofocusum = .pr_rdoFocusSum.Checked

            '■キズブツパラメータ■
            If .kb_cboBW.SelectedIndex = -1 Then MsgBox("kb_color = -1") : Return -1
            InspectionParamsList(il).kb_cbobw = .kb_cboBW.SelectedIndex
            InspectionParamsList(il).kb_cbobasecolor = .kb_cboEvalColor.SelectedIndex
            InspectionParamsList(il).kb_nuddetectszmin = .kb_nudDetectSizeMin.Value
            InspectionParamsList(il).kb_nuddetectszmax = .kb_nudDetectSizeMax.Value
            InspectionParamsList(il).kb_nudokcntmax = .kb_nudOKCountMax.Value
            InspectionParamsList(il).kb_nudokcntmin = .kb_nudOKCountMin.Value
            InspectionParamsList(il).kb_kidosa = .kb_nudKidosa.Value
            ' kb_haba doubles as the border margin BuildInspectionMask keeps in mode 3: the frame
            ' is pulled inward until this many pixels remain between it and each image edge.
            InspectionParamsList(il).kb_haba = .kb_nudHaba.Value
            InspectionParamsList(il).kb_noisejokyo = .kb_nudNoiseJokyo.Value
            If .kb_cboBGStripe.SelectedIndex = -1 Then MsgBox(".kb_bgstripe = -1.") : Return -1
            InspectionParamsList(il).kb_bgstripe = .kb_cboBGStripe.SelectedIndex
            InspectionParamsList(il).kb_chklimitwidth = .kb_chkLimitWidth.Checked
            InspectionParamsList(il).kb_chkinvokng = .kb_chkInvertOKNG.Checked
            InspectionParamsList(il).kb_chkmeidosa = .kb_chkMeidosa.Checked
            InspectionParamsList(il).kb_chkmisshu = .kb_chkMisshu.Checked
            InspectionParamsList(il).kb_chkautogain = .kb_chkAutoGain.Checked
            InspectionParamsList(il).kb_nudgainadj_min = Convert.ToInt32(.kb_nudGainAdjMin.Value)
            InspectionParamsList(il).kb_nudgainadj_range = Convert.ToInt32(.kb_nudGainAdjRange.Value)
            InspectionParamsList(il).kb_nudgainadj_max = Convert.ToInt32(.kb_nudGainAdjMax.Value)
            InspectionParamsList(il).kb_rdocalcperipheral = .kb_rdoCalcPeripheral.Checked
            InspectionParamsList(il).kb_rdocalcmaxwidth = .kb_rdoCalcMaxWidth.Checked
            InspectionParamsList(il).kb_chkcountmode = .kb_chkCountMode.Checked
            InspectionParamsList(il).kb_chksizemin = .kb_chkCountSzMin.Checked
            InspectionParamsList(il).kb_chksizemax = .kb_chkCountSzMax.Checked
            InspectionParamsList(il).kb_nudsizemin_perc = .kb_nudCountSzMin_Perc.Value
            InspectionParamsList(il).kb_nudsizemax_perc = .kb_nudCountSzMax_Perc.Value

            InspectionParamsList(il).cr_rdocoderead = .cr_rdoCodeRead.Checked
            InspectionParamsList(il).cr_rdoocr = .cr_rdoOCR.Checked
            InspectionParamsList(il).cr_rdorot_0 = .cr_rdoRot0.Checked
            InspectionParamsList(il).cr_rdorot_180 = .cr_rdoRot180.Checked
            InspectionParamsList(il).cr_rdorot_l90 = .cr_rdoRotL90.Checked
            InspectionParamsList(il).cr_rdorot_r90 = .cr_rdoRotR90.Checked
            InspectionParamsList(il).cr_rdorot_arb = .cr_rdoRotArb.Checked
            InspectionParamsList(il).cr_txtrot_arb = .cr_txtRotArb.Text
            InspectionParamsList(il).cr_chkincludestring = .cr_chkIncludeString.Checked
            InspectionParamsList(il).cr_txtincludestring = .cr_txtIncludeString.Text
            InspectionParamsList(il).cr_chkcompwithotherframe = .cr_chkCompWithOtherFrame.Checked
            InspectionParamsList(il).cr_nudcompframe = .cr_NudCompFrame.Value
            InspectionParamsList(il).cr_chksubstring = .cr_chkSubstring.Checked
            InspectionParamsList(il).cr_nudsubstring_start = .cr_nudSubStringStart.Value
            InspectionParamsList(il).cr_nudsubstring_end = .cr_nudSubStringEnd.Value
            InspectionParamsList(il).chk_showinvlist = .chkShowInVList.Checked
            InspectionParamsList(il).cr_chkfmt012 = .cr_chkFmt012.Checked
            InspectionParamsList(il).cr_chkfmtABC = .CheckFmtUppercaseAbc.Checked
            InspectionParamsList(il).cr_chkfmt_abc = .CheckFmtLowercaseAbc.Checked
            InspectionParamsList(il).cr_chkfmtsymbol = .cr_chkFmtSymbol.Checked
            InspectionParamsList(il).cr_chkfmtspace = .cr_chkFmt_Space.Checked
            InspectionParamsList(il).cr_chkmultiline = .cr_chkFmtMultiline.Checked
            InspectionParamsList(il).cr_chkinvert_bw = .cr_chkInvertBW.Checked
            InspectionParamsList(il).cr_chk180rotate = .cr_chk180Rotate.Checked
            InspectionParamsList(il).cr_txtformatstr = .cr_txtFmtString.Text
            InspectionParamsList(il).cr_txtfmtsymbol = .cr_txtFmtSymbol.Text
            InspectionParamsList(il).cr_chknumjudg = .cr_chkNumJudge.Checked
            InspectionParamsList(il).cr_nudnumjudg_h = .cr_nudNumJudgeH.Value
            InspectionParamsList(il).cr_nudnumjudg_l = .cr_nudNumJudgeL.Value

            'OCR
            InspectionParamsList(il).ocr_rdorot_0 = .ocr_rdoRot0.Checked
            InspectionParamsList(il).ocr_rdorot_180 = .ocr_rdoRot180.Checked
            InspectionParamsList(il).ocr_rdorot_l90 = .ocr_rdoRotL90.Checked
            InspectionParamsList(il).ocr_rdorot_r90 = .ocr_rdoRotR90.Checked
            InspectionParamsList(il).ocr_rdorot_arb = .ocr_rdoRotArb.Checked
            InspectionParamsList(il).ocr_txtrot_arb = .ocr_TxtRotArb.Text
            InspectionParamsList(il).ocr_chkretryrot180 = .ocr_chkRetryRot180.Checked
            InspectionParamsList(il).ocr_chkfmtstring = .ocr_chkFmtString.Checked

            InspectionParamsList(il).ocr_chkincludestring = .ocr_chkIncludeString.Checked
            ' The include string is stored through NormalizeNewlines, which drops leading and
            ' trailing line breaks and turns each run of CR or LF characters into one CrLf, so
            ' CrLf "AB" CrLf CrLf "C" is stored as "AB" CrLf "C".
            InspectionParamsList(il).ocr_txtincludestring = NormalizeNewlines(.ocr_txtIncludeString.Text)

            InspectionParamsList(il).ocr_nudgoukakuten = Convert.ToInt32(.ocr_nudGoukakuTen.Value)
            InspectionParamsList(il).ocr_chkinvert_bw = .ocr_chkInvertBW.Checked
            InspectionParamsList(il).ocr_chkredchar = .ocr_chkRedChar.Checked

            InspectionParamsList(il).ocr_rdobinfixed = .ocr_rdoBin_Fixed.Checked
            InspectionParamsList(il).ocr_txtthbinary = .ocr_txtThBinary.Text
            InspectionParamsList(il).ocr_rdobinlocal = .ocr_rdoBin_Local.Checked
            InspectionParamsList(il).ocr_txtbinflexsense = .ocr_txtBinFlexSense.Text
            InspectionParamsList(il).ocr_txtbinflexwidth = .ocr_txtBinFlexWidth.Text

            ' The ten preprocessing combos fill slots 0 to 9 and the six retry thresholds below
            ' fill slots 0 to 5, so both arrays in the record must already be at least that large;
            ' CopyParamSlot copies the same ranges.
            InspectionParamsList(il).ocr_cbopreproc(0) = .ocr_cboPreProc0.SelectedIndex
            InspectionParamsList(il).ocr_cbopreproc(1) = .ocr_cboPreProc1.SelectedIndex
            InspectionParamsList(il).ocr_cbopreproc(2) = .ocr_cboPreProc2.SelectedIndex
            InspectionParamsList(il).ocr_cbopreproc(3) = .ocr_cboPreProc3.SelectedIndex
            InspectionParamsList(il).ocr_cbopreproc(4) = .ocr_cboPreProc4.SelectedIndex
            InspectionParamsList(il).ocr_cbopreproc(5) = .ocr_cboPreProc5.SelectedIndex
            InspectionParamsList(il).ocr_cbopreproc(6) = .ocr_cboPreProc6.SelectedIndex
            InspectionParamsList(il).ocr_cbopreproc(7) = .ocr_cboPreProc7.SelectedIndex
            InspectionParamsList(il).ocr_cbopreproc(8) = .ocr_cboPreProc8.SelectedIndex
            InspectionParamsList(il).ocr_cbopreproc(9) = .ocr_cboPreProc9.SelectedIndex
            InspectionParamsList(il).ocr_chkmultippp = .ocr_chkMultiPPP.Checked
            InspectionParamsList(il).ocr_txtthretry(0) = .ocr_txtThRetry0.Text
            InspectionParamsList(il).ocr_txtthretry(1) = .ocr_txtThRetry1.Text
            InspectionParamsList(il).ocr_txtthretry(2) = .ocr_txtThRetry2.Text
            InspectionParamsList(il).ocr_txtthretry(3) = .ocr_txtThRetry3.Text
            InspectionParamsList(il).ocr_txtthretry(4) = .ocr_txtThRetry4.Text
            InspectionParamsList(il).ocr_txtthretry(5) = .ocr_txtThRetry5.Text


            InspectionParamsList(il).ocr_txtminwidth = .ocr_txtMinWidth.Text
            InspectionParamsList(il).ocr_txtmaxwidth = .ocr_txtMaxWidth.Text
            InspectionParamsList(il).ocr_txtminheight = .ocr_txtMinHeight.Text
            InspectionParamsList(il).ocr_txtmaxheight = .ocr_txtMaxHeight.Text
            InspectionParamsList(il).ocr_txtperiodminW = .ocr_txtPeriodMinW.Text
            InspectionParamsList(il).ocr_txtperiodmaxW = .ocr_txtPeriodMaxW.Text
            InspectionParamsList(il).ocr_txtperiodminH = .ocr_txtPeriodMinH.Text
            InspectionParamsList(il).ocr_txtperiodmaxH = .ocr_txtPeriodMaxH.Text
            InspectionParamsList(il).ocr_txtarinashiminW = .ocr_txtAriNashiMinW.Text
            InspectionParamsList(il).ocr_txtarinashimaxW = .ocr_txtAriNashiMaxW.Text
            InspectionParamsList(il).ocr_txtarinashiminH = .ocr_txtAriNashiMinH.Text
            InspectionParamsList(il).ocr_txtarinashimaxH = .ocr_txtAriNashiMaxH.Text
            InspectionParamsList(il).ocr_chksearchchar = .ocr_chkSearchChar.Checked
            InspectionParamsList(il).ocr_chkperiodhyphen = .ocr_chkPeriodHyphen.Checked


            InspectionParamsList(il).ocr_chkcompwithotherframe = .ocr_chkCompWithOtherFrame.Checked
            InspectionParamsList(il).ocr_nudcompframe = .ocr_NudCompFrame.Value
            InspectionParamsList(il).ocr_chksubstring = .ocr_chkSubstring.Checked
            InspectionParamsList(il).ocr_nudsubstring_start = .ocr_nudSubStringStart.Value
            InspectionParamsList(il).ocr_nudsubstring_end = .ocr_nudSubStringEnd.Value

            InspectionParamsList(il).ocr_chknumjudg = .ocr_chkNumJudge.Checked
            InspectionParamsList(il).ocr_nudnumjudg_h = .ocr_nudNumJudgeH.Value
            InspectionParamsList(il).ocr_nudnumjudg_l = .ocr_nudNumJudgeL.Value
            InspectionParamsList(il).ocr_chk_hdoublesize = .ocr_chkHDoublesizeFont.Checked


            ' Gauge tab index; ApplyParamsToForm shows values(0) as the read value for tab 0 and
            ' as a percentage for tab 1.
            InspectionParamsList(il).gau_tabidx = .gau_tabGauges.SelectedIndex
            InspectionParamsList(il).gau_pctptrcolor = .gau_pctPointerColor.BackColor.ToArgb
            InspectionParamsList(il).gau_nudcoltole_anamtr = .gau_nudColorTolerance_Pointer.Value
            InspectionParamsList(il).gau_nudscalemin = .gau_nudScaleMin.Value
            InspectionParamsList(il).gau_nudscalemax = .gau_nudScaleMax.Value
            InspectionParamsList(il).gau_nudscalemid1 = .gau_nudScaleMiddle1.Value
            InspectionParamsList(il).gau_nudscalemid2 = .gau_nudScaleMiddle2.Value
            InspectionParamsList(il).gau_chkbrightnesscorr = .gau_chkBrightnessCorrection.Checked
            InspectionParamsList(il).gau_chkscalemid1 = .gau_chkMiddlePoint1.Checked
            InspectionParamsList(il).gau_chkscalemid2 = .gau_chkMiddlePoint2.Checked
            InspectionParamsList(il).gau_chkjudge = .gau_chkJudge.Checked
            InspectionParamsList(il).gau_nudjudgmin = .gau_nudJudgMin.Value
            InspectionParamsList(il).gau_nudjudgmax = .gau_nudJudgMax.Value
            InspectionParamsList(il).gau_pctlampcolor = .gau_pctLampColor.BackColor.ToArgb
            InspectionParamsList(il).gau_nudcoltole_lamp = .gau_nudColorTolerance_Lamp.Value
            InspectionParamsList(il).gau_nudtole_lamp = .gau_nudTolerance_Lamp.Value
            InspectionParamsList(il).gau_rdo_detect_is_fail = .gau_rdoDetectionMeansFail.Checked
            InspectionParamsList(il).gau_rdo_detect_is_pass = .gau_rdoDetectionMeansPass.Checked

            InspectionParamsList(il).chk_showinvlist = .chkShowInVList.Checked
            ' CByte requires the spinner value to lie between 0 and 255; outside that range it
            ' raises an OverflowException.
            InspectionParamsList(il).cust1_nudbinarize = CByte(.cust1_nudBinarize.Value)
            InspectionParamsList(il).cust1_txtpts_l = .cust1_txtPtsL.Text
            InspectionParamsList(il).cust1_txtpts_h = .cust1_txtPtsH.Text
            InspectionParamsList(il).cust1_txtfurihaba_l = .cust1_txtFurihabaL.Text
            InspectionParamsList(il).cust1_txtfurihaba_h = .cust1_txtFurihabaH.Text


            '外部位置合わせ
            InspectionParamsList(0).extal_chkenable = .chkExtAlgnEnable.Checked
            ' This line, the one above it and everything down to the reticles go into frame 0
            ' whatever il is: external alignment, its 2D and 360 settings, and camera exposure,
            ' gain and white balance. These values are shared by all frames, and ApplyParamsToForm
            ' loads them back only when frame 0 is applied.
            InspectionParamsList(0).extal_rdo2d360_select = My.Forms.frmExtAlignment.method
            InspectionParamsList(0).extal_chkextalnumber = .chkExtAlNumber.Checked
            InspectionParamsList(0).extal_nudextalnumber_min = Convert.ToInt32(.nudExtAlNumberMin.Value)
            InspectionParamsList(0).extal_nudextalnumber_max = Convert.ToInt32(.nudExtAlNumberMax.Value)

            InspectionParamsList(0).al2d_cboaccu = My.Forms.frmExtAlignment.al2D_cboAccuracy.SelectedIndex
            InspectionParamsList(0).al2d_cbocoincidence = My.Forms.frmExtAlignment.al2D_cboConincidence.SelectedIndex
            InspectionParamsList(0).al2d_cbofineness = My.Forms.frmExtAlignment.al2D_cboFineness.SelectedIndex
            InspectionParamsList(0).al2d_chkkosuu = My.Forms.frmExtAlignment.al2D_chkKosuu.Checked
            InspectionParamsList(0).al2d_nudkosuu = Convert.ToInt32(My.Forms.frmExtAlignment.al2D_nudKosuu.Value)
            InspectionParamsList(0).al2d_chkmanual = My.Forms.frmExtAlignment.al2D_chkManual.Checked
            InspectionParamsList(0).al2d_chkshadingcorr = My.Forms.frmExtAlignment.al2D_chkShadingCorr.Checked

            InspectionParamsList(0).al360_chkmanual = My.Forms.frmExtAlignment.al360_chkManual.Checked
            ' Four of the 360 settings are read from InspectionForm rather than frmExtAlignment;
            ' ApplyParamsToForm writes them back to the same two forms.
            InspectionParamsList(0).al360_binthresh = My.Forms.InspectionForm.al360_trkBinThresh.Value
            InspectionParamsList(0).al360_chk_bwreverse = My.Forms.InspectionForm.al360_chkBWReverse.Checked
            InspectionParamsList(0).al360_chk_rotalgn = My.Forms.InspectionForm.al360_chkRotAlgn.Checked
            InspectionParamsList(0).al360_chk_finematch = My.Forms.InspectionForm.al360_chkFineMatch.Checked
            InspectionParamsList(0).al360_cbocoincidence = My.Forms.frmExtAlignment.al360_cboConincidence.SelectedIndex
            InspectionParamsList(0).al360_chkkosuu = My.Forms.frmExtAlignment.al360_chkKosuu.Checked
            InspectionParamsList(0).al360_nudkosuu = Convert.ToInt32(My.Forms.frmExtAlignment.al360_nudKosuu.Value)

            ' Convert.ToInt32 rounds a decimal spinner value to a whole number, taking halves to
            ' the nearest even number.
            InspectionParamsList(0).camctrl_exposure = Convert.ToInt32(.nudExposure.Value)
            InspectionParamsList(0).camctrl_gain = Convert.ToInt32(.nudGain.Value)
            InspectionParamsList(0).camctrl_wb = Convert.ToInt32(.nudWhiteBalance.Value)

            ' Reticle positions are stored as the controls' Top or Left in pixels and restored to
            ' the same properties when frame 0 is applied.
            InspectionParamsList(0).reticle_h0 = .pctReticleH0.Top
            InspectionParamsList(0).reticle_h1 = .pctReticleH1.Top
            InspectionParamsList(0).reticle_v0 = .pctReticleV0.Left
            InspectionParamsList(0).reticle_v1 = .pctReticleV1.Left

            ' The pixel list is rebuilt when it has never been built or when one of the three
            ' settings checked above changed; the mask used is MaskImageBytes, which must match
            ' ImageSize. Clearing AlignmentEnabled afterwards stops further rebuilds on later
            ' captures until a setting changes again.
            If IsNothing(InspectionParamsList(il).AlignmentIndices) Or InspectionParamsList(il).AlignmentEnabled = True Then
                BuildInspectionMask(il, MaskImageBytes)
                InspectionParamsList(il).AlignmentEnabled = False
            End If

            ' A measurement flagged as pending on frame 0 runs now if InspectionForm is hidden.
            ' The flag is cleared only after RunMeasurement returns, so a run that throws leaves
            ' it set.
            If InspectionParamsList(0).AlignmentPending = True AndAlso My.Forms.InspectionForm.Visible = False Then
                My.Forms.InspectionForm.RunMeasurement()
                InspectionParamsList(0).AlignmentPending = False
            End If
        End With

        Return lint_result
    End Function

    ''' <summary>
    ''' Builds the frame's pixel list, AlignmentIndices: byte offsets of the pixels inside the frame
    ''' rectangle, optionally limited to an elliptical ring and to pixels whose chosen mask byte is
    ''' 0. Each offset is (y * ImageSize.Width + x) * 3, the position of the pixel's first byte in a
    ''' 24-bit buffer. For radial background stripes in mode 3 it also fills BoundaryPoints with one
    ''' ellipse outline per radius, and for mode-6 gauges it fills BoundaryPoints with arcs and
    ''' SelectedIndices with point counts.
    ''' </summary>
    Friend Shared Sub BuildInspectionMask(ByVal li As Integer, ByVal maskBuf() As Byte)

        Dim bMasterWidth, bMasterHeight As Integer
        Dim x1, x2, y1, y2 As Integer
        Dim x, y As Integer
        Dim offsetx As Integer
        Dim linewidth As Integer
        Dim buf_offset As Integer
        Dim i As Integer
        Dim Point_ascendRange As Integer
        Dim Point_ascendPoints As Point()
        Dim rad As Integer

        ' maskBuf and the scratch buffer below both use these dimensions, so maskBuf must hold at
        ' least Width * Height * 3 bytes.
        bMasterWidth = ImageSize.Width
        bMasterHeight = ImageSize.Height

        ' Working copies of the edges. The clipping below moves only these; the stored waku values
        ' stay as they are and are still used for drawing the ellipse.
        x1 = InspectionParamsList(li).waku_left
        x2 = InspectionParamsList(li).waku_right
        y1 = InspectionParamsList(li).waku_top
        y2 = InspectionParamsList(li).waku_bottom

        If InspectionParamsList(li).inspmode = 0 Then

            ' Mode 0 keeps a margin of half the neighbourhood size, read from the first two
            ' characters of the selected match-level item. An item starting with "05" gives (5 -
            ' 1) / 2 = 2; "04" gives 1.5, which VB rounds to the even 2. Each edge closer than
            ' that to the image border is pulled in, so with width 640 and margin 2, x2 = 639
            ' becomes 637.
            offsetx = (CInt(Left(My.Forms.FrmMain.Cbo_MatchLevel.Items(InspectionParamsList(li).matchlevel).ToString, 2)) - 1) / 2
            If x1 - offsetx < 0 Then
                x1 = offsetx
            End If
            If x2 + offsetx > bMasterWidth - 1 Then
                x2 = bMasterWidth - 1 - offsetx
            End If
            If y1 - offsetx < 0 Then
                y1 = offsetx
            End If
            If y2 + offsetx > bMasterHeight - 1 Then
                y2 = bMasterHeight - 1 - offsetx
            End If


        ElseIf InspectionParamsList(li).inspmode = 3 Then

            ' Mode 3 uses kb_haba as the same kind of margin; mode 2 applies no margin at all.
            offsetx = InspectionParamsList(li).kb_haba
            If x1 - offsetx < 0 Then
                x1 = offsetx
            End If
            If x2 + offsetx > bMasterWidth - 1 Then
                x2 = bMasterWidth - 1 - offsetx
            End If
            If y1 - offsetx < 0 Then
                y1 = offsetx
            End If
            If y2 + offsetx > bMasterHeight - 1 Then
                y2 = bMasterHeight - 1 - offsetx
            End If


        ElseIf InspectionParamsList(li).inspmode = 2 Then

            'offsetx プロファイルAvgの上下アップを調べる方法を現在検討中
        End If

        i = 0 'バッファ位置

        ' Sized for every pixel of the clipped rectangle, the most that can qualify: a rectangle
        ' from x 0 to 9 and y 0 to 4 gives 50 slots. The array is trimmed to the real count
        ' afterwards.
        ReDim InspectionParamsList(li).AlignmentIndices((x2 - x1 + 1) * (y2 - y1 + 1) - 1)


        ' Elliptical frames draw the ellipse into a scratch bitmap and keep only pixels it covers;
        ' the stored, unclipped rectangle defines the ellipse, while the clipped one limits the
        ' scan.
        If InspectionParamsList(li).chk_elliptic_waku Then

            Dim rect100 As Rectangle
            rect100 = New Rectangle

            ' The inner ellipse is nud_ellip_perc percent of the frame's width and height, centred
            ' inside it. A 100 x 60 frame at (0, 0) with 50 percent gives a 50 x 30 rectangle at
            ' (25, 15). At 0 percent the rectangle stays empty and no hole is cut.
            If InspectionParamsList(li).nud_ellip_perc > 0 Then
                rect100.Width = (InspectionParamsList(li).waku_right - InspectionParamsList(li).waku_left) * CSng(InspectionParamsList(li).nud_ellip_perc) / 100
                rect100.Height = (InspectionParamsList(li).waku_bottom - InspectionParamsList(li).waku_top) * CSng(InspectionParamsList(li).nud_ellip_perc) / 100
                rect100.X = InspectionParamsList(li).waku_left + CInt((InspectionParamsList(li).waku_right - InspectionParamsList(li).waku_left - rect100.Width) / 2)
                rect100.Y = InspectionParamsList(li).waku_top + CInt((InspectionParamsList(li).waku_bottom - InspectionParamsList(li).waku_top - rect100.Height) / 2)
            End If

            ' Radial stripes in mode 3 need one ellipse outline per radius. The rings start at
            ' half the inner ellipse's width, or at 1 when there is no inner ellipse, and run up
            ' to half the frame width.
            If InspectionParamsList(li).inspmode = 3 And InspectionParamsList(li).kb_bgstripe = 3 Then 'Edited 2017.4.11 per→radial
                If InspectionParamsList(li).nud_ellip_perc > 0 Then
                    linewidth = rect100.Width / 2
                Else
                    linewidth = 1
                End If

                Point_ascendRange = (InspectionParamsList(li).waku_right - InspectionParamsList(li).waku_left) / 2
                ' Vertical radius per unit of horizontal radius, so every ring has the frame's
                ' aspect ratio: for a 100 x 60 frame it is 0.6, and radius 40 gets a vertical
                ' radius of 24.
                Dim gradient As Double = (InspectionParamsList(li).waku_bottom - InspectionParamsList(li).waku_top) / (InspectionParamsList(li).waku_right - InspectionParamsList(li).waku_left)
                buf_offset = 0
                ' One entry per radius from linewidth to Point_ascendRange. In the 100 x 60, 50
                ' percent example linewidth is 25 and the range 50, giving 26 rings in slots 0 to
                ' 25.
                ReDim InspectionParamsList(li).BoundaryPoints(Point_ascendRange - linewidth)
                For rad = linewidth To Point_ascendRange
                    ' The centre coordinates and the vertical radius are Doubles passed to Integer
                    ' parameters, so VB rounds them, taking halves to the nearest even number.
                    Point_ascendPoints = EllipseMidpoint(rad, rad * gradient, (InspectionParamsList(li).waku_left + InspectionParamsList(li).waku_right) / 2, (InspectionParamsList(li).waku_top + InspectionParamsList(li).waku_bottom) / 2)
                    ' Each ring gets an array exactly as long as its outline, so rings of
                    ' different radii hold different numbers of points.
                    ReDim InspectionParamsList(li).BoundaryPoints(buf_offset)(UBound(Point_ascendPoints))
                    Array.Copy(Point_ascendPoints, InspectionParamsList(li).BoundaryPoints(buf_offset), Point_ascendPoints.Length)
                    buf_offset += 1
                Next
            End If

            Dim tmpBmp As Bitmap  'Add 2016.8.31
            ' Full-image scratch bitmap: the frame ellipse is painted white into it and, below,
            ' the inner ellipse black, leaving a white ring.
            tmpBmp = New Bitmap(bMasterWidth, bMasterHeight, System.Drawing.Imaging.PixelFormat.Format24bppRgb)

            Dim gh As Graphics
            gh = Graphics.FromImage(tmpBmp)
            ' The ellipse fills the stored frame rectangle, not the clipped one.
            gh.FillEllipse(Brushes.White, New Rectangle(InspectionParamsList(li).waku_left, InspectionParamsList(li).waku_top, InspectionParamsList(li).waku_right - InspectionParamsList(li).waku_left, InspectionParamsList(li).waku_bottom - InspectionParamsList(li).waku_top))

            If InspectionParamsList(li).nud_ellip_perc > 0 Then
                ' Painting the inner ellipse black takes its pixels out of the selection, because
                ' only first bytes equal to 255 are kept.
                gh.FillEllipse(Brushes.Black, rect100)
            End If


            Dim tmpBuf As Byte()

            ' Three bytes per pixel to match the 24-bit format, so offsets into this buffer line
            ' up with those into maskBuf.
            ReDim tmpBuf(bMasterWidth * bMasterHeight * 3 - 1)

            ImageProcessor.CopyBitmap24ToByteArray(tmpBmp, tmpBuf)

            ' masklayer 0, 1 or 2 picks which byte of each mask pixel is tested, and only pixels
            ' where that byte is 0 are kept; 3 or above uses no mask. With width 640 and layer 1,
            ' pixel (10, 2) has offset (2 * 640 + 10) * 3 = 3870 and tests maskBuf(3871).
            If InspectionParamsList(li).masklayer < 3 Then
                For y = y1 To y2
                    For x = x1 To x2
                        buf_offset = (y * bMasterWidth + x) * 3
                        ' Only the first byte of the drawn pixel is tested; the white fill sets
                        ' all three to 255.
                        If tmpBuf(buf_offset) = 255 AndAlso maskBuf(buf_offset + InspectionParamsList(li).masklayer) = 0 Then
                            InspectionParamsList(li).AlignmentIndices(i) = buf_offset
                            i += 1
                        End If
                    Next
                Next
            Else
                For y = y1 To y2
                    For x = x1 To x2
                        buf_offset = (y * bMasterWidth + x) * 3
                        If tmpBuf(buf_offset) = 255 Then
                            InspectionParamsList(li).AlignmentIndices(i) = buf_offset
                            i += 1
                        End If
                    Next
                Next
            End If


            ' Both GDI+ objects are released once the scan is done; nothing after this uses them.
            gh.Dispose()
            tmpBmp.Dispose()

            ' Trims the list to the i offsets found. If none qualified, i is 0 and the upper bound
            ' -1 leaves an empty array.
            ReDim Preserve InspectionParamsList(li).AlignmentIndices(i - 1)

        Else

            ' Rectangular frames use the same mask rule without the ellipse test; with no mask
            ' every pixel of the clipped rectangle is kept and the list stays full length.
            If InspectionParamsList(li).masklayer < 3 Then
                For y = y1 To y2
                    For x = x1 To x2
                        buf_offset = (y * bMasterWidth + x) * 3
                        If maskBuf(buf_offset + InspectionParamsList(li).masklayer) = 0 Then
                            InspectionParamsList(li).AlignmentIndices(i) = buf_offset
                            i += 1
                        End If
                    Next
                Next
            Else
                For y = y1 To y2
                    For x = x1 To x2
                        buf_offset = (y * bMasterWidth + x) * 3
                        InspectionParamsList(li).AlignmentIndices(i) = buf_offset
                        i += 1
                    Next
                Next
            End If

            ReDim Preserve InspectionParamsList(li).AlignmentIndices(i - 1)

            'メーター処理
            If InspectionParamsList(li).inspmode = 6 And InspectionParamsList(li).gau_tgtmeteridx = 0 Then 'Edited 2018.5.11
                ' Gauge mode with meter target 0: for every radius from 20 percent to 100 percent
                ' of the pointer length, BoundaryPoints gets the arc of a circle around the
                ' rotation centre, traced clockwise from the shifted start angle to the shifted
                ' end angle, and SelectedIndices gets an 18-degree point count.
                Dim i0 As Integer = 0
                Dim r, rt, rb As Integer
                Dim rs As Integer
                ' Pointer length is the distance from the rotation centre to the pointer tip,
                ' rounded to a whole pixel: tip (130, 100) with centre (100, 100) gives 30.
                rt = Math.Sqrt((InspectionParamsList(li).gau_pos_ptrtip.X - InspectionParamsList(li).gau_pos_ptrrotcenter.X) ^ 2 + (InspectionParamsList(li).gau_pos_ptrtip.Y - InspectionParamsList(li).gau_pos_ptrrotcenter.Y) ^ 2)
                rb = rt * 0.2   'ポインタ先端までの半径の20%より内側は抜く
                ' One slot per radius from rb to rt: with rt 30 and rb 6 that is 25 slots, 0 to
                ' 24. SelectedIndices below gets the same size.
                ReDim InspectionParamsList(li).BoundaryPoints(rt - rb)
                Dim angle_s, angle_e, angle_next, angle_prev As Double
                ' Scale end angles, measured with Atan0to2PI around the pointer's rotation centre,
                ' in radians from 0 up to but not including 2π.
                angle_s = Atan0to2PI(InspectionParamsList(li).gau_pos_scalemin, InspectionParamsList(li).gau_pos_ptrrotcenter)
                angle_e = Atan0to2PI(InspectionParamsList(li).gau_pos_scalemax, InspectionParamsList(li).gau_pos_ptrrotcenter)
                ' The start angle moves 10° counter-clockwise and the end angle 10° clockwise, in
                ' the sense of Atan0to2PI. Both are wrapped back into 0..2π so the outline points
                ' in the loop below can cross them.
                angle_s += System.Math.PI / 180 * 10
                angle_e -= System.Math.PI / 180 * 10
                If angle_s >= 2 * System.Math.PI Then angle_s -= 2 * System.Math.PI
                If angle_e < 0 Then angle_e += 2 * System.Math.PI

                ReDim InspectionParamsList(li).SelectedIndices(rt - rb)
                For r = rb To rt
                    Dim setpts1 As Point()
                    ' Circle outline of radius r, listed counter-clockwise on screen from the
                    ' rightmost point, so the angles Atan0to2PI gives rise from 0 towards 2π along
                    ' the array.
                    setpts1 = InspectionEngine.EllipseMidpoint(r, r, InspectionParamsList(li).gau_pos_ptrrotcenter.X, InspectionParamsList(li).gau_pos_ptrrotcenter.Y)
                    ' Number of outline points covering 18 degrees, one twentieth of the outline:
                    ' 120 points give 6. A small circle can round this down to 0, so it is held at
                    ' no less than 1.
                    rs = setpts1.Length * 18.0 / 360 '区間18°を抽出
                    If rs = 0 Then rs = 1 'Add 2018.3.13
                    InspectionParamsList(li).SelectedIndices(i0) = rs
                    ' angle_prev starts at the first outline point, the rightmost one, whose angle
                    ' is 0.
                    angle_prev = Atan0to2PI(setpts1(0), InspectionParamsList(li).gau_pos_ptrrotcenter)

                    Dim j, j2, j3 As Integer
                    ' Walks neighbouring outline points. When a scale angle lies between their two
                    ' angles, the product of the differences is 0 or negative and the index is
                    ' recorded: j3 for the start angle, j2 for the end angle. A later crossing
                    ' overwrites an earlier one.
                    For j = 1 To setpts1.Length - 1
                        angle_next = Atan0to2PI(setpts1(j), InspectionParamsList(li).gau_pos_ptrrotcenter)
                        If (angle_prev - angle_s) * (angle_next - angle_s) <= 0 Then
                            j3 = j 'angle_s近辺
                        End If
                        If (angle_prev - angle_e) * (angle_next - angle_e) <= 0 Then
                            j2 = j 'angle_e近辺
                        End If
                        angle_prev = angle_next
                    Next
                    ' Start index above end index: the arc is copied backwards from j3 to j2,
                    ' which on this outline runs clockwise from the start angle to the end angle.
                    ' j3 = 40 and j2 = 10 give 31 points, with setpts1(40) first.
                    If j3 > j2 Then
                        ReDim InspectionParamsList(li).BoundaryPoints(i0)(j3 - j2)
                        For j = j3 To j2 Step -1
                            InspectionParamsList(li).BoundaryPoints(i0)(j3 - j) = setpts1(j)
                        Next
                        i0 += 1
                    Else
                        ReDim InspectionParamsList(li).BoundaryPoints(i0)(j3 + setpts1.Length - j2)
                        For j = j3 To 0 Step -1
                            InspectionParamsList(li).BoundaryPoints(i0)(j3 - j) = setpts1(j)
                        Next
                        For j = setpts1.Length - 1 To j2 Step -1
                            InspectionParamsList(li).BoundaryPoints(i0)(j3 + setpts1.Length - j) = setpts1(j)
                        Next
                        i0 += 1
                    End If
                Next
            End If

        End If


    End Sub

    ''' <summary>
    ''' Angle of ptperif around ptcenter in radians, from 0 up to but not including 2π, counted
    ''' counter-clockwise as seen on screen. The Y difference is negated because screen Y grows
    ''' downward, so a point straight above the centre gives π/2, one to its left π and one straight
    ''' below 3π/2.
    ''' </summary>
    Public Shared Function Atan0to2PI(ByVal ptperif As Point, ByVal ptcenter As Point) As Double
        Dim x As Double
        x = Math.Atan2(-(ptperif.Y - ptcenter.Y), (ptperif.X - ptcenter.X))
        ' Atan2 returns values from -π to π; adding 2π to negative results moves them into the
        ' upper half of the range, so -π/2 becomes 3π/2.
        If x < 0 Then x += Math.PI * 2
        Return x
    End Function

    ''' <summary>
    ''' Linearly interpolates a y value for xValue between the nearest sample at or below it and the
    ''' nearest sample at or above it. Either axis can be circular: the angle flags rotate the
    ''' values so the last sample sits at 0, wrap them into 0 to 2π, and undo the y rotation on the
    ''' result. The rotation changes the caller's xValues and yValues, because an array parameter
    ''' still refers to the caller's array when passed ByVal.
    ''' </summary>
    Public Shared Function MeterInterpolation(xValues() As Double, yValues() As Double, ByVal xValue As Double, ByVal x_isangle As Boolean, ByVal y_isangle As Boolean) As Double
        '円周状の２点間のラインに対し点を入れた時の角度の出力

        Dim upperDiff As Double = Double.MaxValue
        ' Double.MaxValue marks that no sample on that side of xValue has been found yet.
        Dim lowerDiff As Double = Double.MaxValue
        Dim val As Double
        Dim i, j, k As Integer
        ' For a circular x axis every sample and xValue are rotated so the last sample becomes 0,
        ' and negatives are wrapped by adding 2π: samples 5.0, 0.5 and 1.5 become 3.5, about
        ' 5.283, and 0.
        If x_isangle = True Then
            val = xValues(xValues.Length - 1)
            For i = 0 To xValues.Length - 1
                xValues(i) -= val
                If xValues(i) < 0 Then xValues(i) += 2 * Math.PI
            Next
            xValue -= val
            If xValue < 0 Then xValue += 2 * Math.PI
        End If
        ' A circular y axis is rotated the same way, and val keeps the last original y so the
        ' result can be shifted back. If both flags are set, val is overwritten here, so only the
        ' y shift is undone at the end.
        If y_isangle = True Then
            val = yValues(yValues.Length - 1)
            For i = 0 To yValues.Length - 1
                yValues(i) -= val
                If yValues(i) < 0 Then yValues(i) += 2 * Math.PI
            Next
        End If

        ' j ends as the index of the smallest sample at or above xValue and k as that of the
        ' largest sample at or below it; on equal distances the first index found is kept.
        For i = 0 To xValues.Length - 1
            If xValues(i) >= xValue AndAlso System.Math.Abs(xValues(i) - xValue) < upperDiff Then
                j = i
                upperDiff = System.Math.Abs(xValues(i) - xValue)
            End If
            If xValues(i) <= xValue AndAlso System.Math.Abs(xValues(i) - xValue) < lowerDiff Then
                k = i
                lowerDiff = System.Math.Abs(xValues(i) - xValue)
            End If
        Next
        Dim result As Double
        ' Both neighbours found, so interpolate: samples x 0 and 10 with y 0 and 100 give 0 + 2.5
        ' / 10 * 100 = 25 for xValue 2.5. Equal x values return y at k instead of dividing by
        ' zero.
        If upperDiff <> Double.MaxValue And lowerDiff <> Double.MaxValue Then
            If xValues(j) - xValues(k) = 0 Then
                result = yValues(k)
            Else
                result = yValues(k) + (xValue - xValues(k)) / (xValues(j) - xValues(k)) * (yValues(j) - yValues(k))
            End If
        Else
            ' On a linear axis, an xValue above every sample returns the last y and one below
            ' every sample returns the first y; these match the largest and smallest x only when
            ' xValues is in ascending order.
            If x_isangle = False Then
                'Add 2018.1.16
                'xValuesの範囲外ではmin,maxで処理
                If upperDiff = Double.MaxValue Then
                    result = yValues(yValues.Length - 1)
                Else
                    result = yValues(0)
                End If
            Else
                ' On a circular axis with one neighbour missing, the first or last y is returned,
                ' depending on whether xValue is closer to the first sample or to 2π.
                If System.Math.Abs(xValues(0) - xValue) < System.Math.Abs((2 * Math.PI) - xValue) Then
                    result = yValues(0)
                Else
                    result = yValues(yValues.Length - 1)
                End If
            End If
        End If
        ' Undoes the y rotation and wraps results above 2π back into range.
        If y_isangle = True Then
            result += val
            If result > 2 * Math.PI Then result -= 2 * Math.PI
        End If
        Return result
    End Function

    ''' <summary>
    ''' Midpoint ellipse algorithm: computes one quadrant of an ellipse with integer radii radx and
    ''' rady, from the top point (0, rady) to the rightmost point (radx, 0), then mirrors it around
    ''' the centre. For n quadrant points the result holds 4 * (n - 1) points, counter-clockwise on
    ''' screen from the rightmost point, with no point repeated where quarters meet; radii 1 and 1
    ''' give right, top, left and bottom. It clears the main form's status label on success and, on
    ''' any exception, shows a red status text and returns Nothing.
    ''' </summary>
    Public Shared Function EllipseMidpoint(ByVal radx As Integer, ByVal rady As Integer, ByVal centerx As Integer, ByVal centery As Integer) As Point()
        Dim RP2, AP2 As Single
        Dim px, py As Integer
        Dim p As Single
        Dim ChgX, ChgY As Single
        Dim maxR As Integer
        Dim setsize As Integer
        Dim setpts As Point()
        Dim outpts As Point()
        Dim i As Integer

        Try

            ' RP2 and AP2 hold radx squared and rady squared, as Single so the decision values
            ' below can carry fractions.
            RP2 = radx * radx
            AP2 = rady * rady
            px = 0
            py = rady
            ChgX = 0
            ' ChgX and ChgY track the two slope terms; the first loop runs while ChgX < ChgY, the
            ' region where x changes faster than y.
            ChgY = 2 * RP2 * py

            ' A quadrant has at most radx + rady + 1 points, so a buffer of 2 * maxR + 1 slots is
            ' always large enough.
            If radx > rady Then maxR = radx Else maxR = rady

            '1/4円周上の点数
            setsize = maxR * 2
            '座標バッファをクリア
            ReDim setpts(setsize)
            setsize = 0
            '円周上の点
            setpts(0).X = px
            ' The top point (0, rady) is always the first quadrant point.
            setpts(0).Y = py
            setsize = 1
            '1/4円周を取得
            p = AP2 - CInt(RP2 * rady + 0.25 * RP2)
            Do While (ChgX < ChgY)
                px += 1
                ChgX += 2 * AP2
                If p < 0 Then
                    p = p + AP2 + ChgX
                Else
                    py -= 1
                    ChgY -= 2 * RP2
                    p = p + AP2 + ChgX - ChgY
                End If
                '円周上の点を記録
                setpts(setsize).X = px
                setpts(setsize).Y = py
                setsize += 1

            Loop

            '後半
            p = CInt(AP2 * (px + 0.5) * (px + 0.5) + RP2 * (py - 1) * (py - 1) - AP2 * RP2)
            ' Second region: y moves down one per step and x moves right only when the decision
            ' value is not positive, until y reaches 0 at the rightmost point.
            Do While (py > 0)
                py -= 1
                ChgY = ChgY - 2 * RP2
                If p > 0 Then
                    p = p + RP2 - ChgY
                Else
                    px += 1
                    ChgX = ChgX + 2 * AP2
                    p = p + RP2 - ChgY + ChgX
                End If

                '円周上の点を記録
                setpts(setsize).X = px
                setpts(setsize).Y = py
                setsize += 1

            Loop
            ' The last quadrant point, on the x axis, starts the first quarter and the first
            ' point, on the y axis, starts the second, so each quarter holds n - 1 points. With
            ' both radii 0, n is 1 and the result is an empty array.
            ReDim outpts(((setsize - 1) * 4) - 1)
            ' Quarter 1: quadrant points read backwards from (radx, 0) towards the top, with Y
            ' subtracted for screen coordinates.
            For i = 0 To setsize - 1 - 1
                outpts(i).X = centerx + setpts(setsize - 1 - i).X
                outpts(i).Y = centery - setpts(setsize - 1 - i).Y
            Next
            ' Quarter 2: from the top point leftwards, mirrored in X.
            For i = 0 To setsize - 1 - 1
                outpts((setsize - 1) + i).X = centerx - setpts(i).X
                outpts((setsize - 1) + i).Y = centery - setpts(i).Y
            Next
            ' Quarter 3: from the leftmost point downwards, mirrored in both X and Y.
            For i = 0 To setsize - 1 - 1
                outpts((setsize - 1) * 2 + i).X = centerx - setpts(setsize - 1 - i).X
                outpts((setsize - 1) * 2 + i).Y = centery + setpts(setsize - 1 - i).Y
            Next
            ' Quarter 4: from the bottom point up to just before the rightmost point, mirrored in
            ' Y only.
            For i = 0 To setsize - 1 - 1
                outpts((setsize - 1) * 3 + i).X = centerx + setpts(i).X
                outpts((setsize - 1) * 3 + i).Y = centery + setpts(i).Y
            Next

            ' Every successful call clears the status label, which also removes a failure message
            ' left by an earlier call.
            My.Forms.FrmMain.SetLblStatus("", Color.Black)
            Return outpts

        Catch ex As Exception

            ' Any exception in the computation ends here, and callers receive Nothing instead of
            ' an array.
            My.Forms.FrmMain.SetLblStatus("Failed to calculate alignment points.", Color.Red)

            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Writes frame li's record into the main form and related forms, the reverse of
    ''' CaptureFormToParams, and sets which controls are enabled or visible from the frame index and
    ''' the item name. Shared values in frame 0 are loaded only when li is 0, the frame's latest
    ''' result is shown if one exists, and SelectWaku(li, True) runs last. It can also change the
    ''' record: the OCR include string is normalised, and a record with no alignment choice receives
    ''' defaults.
    ''' </summary>
    Friend Shared Sub ApplyParamsToForm(ByVal ldrMain As FrmMain, ByVal li As Integer)

        With ldrMain

            ' Runs first, against the alignment controls as they stand before this frame's values
            ' are written into them.
            UpdateAlignmentVisibility(ldrMain, My.Forms.frmExtAlignment)   '共通化に向けて暫定的に追加 2016.3.30

            .txtKensamei.Text = InspectionParamsList(li).kensamei
            .rdoKenshutuhoushiki_master.Checked = InspectionParamsList(li).kenshutuhoushiki_master
            .rdoKenshutuhoushiki_shiteishoku.Checked = InspectionParamsList(li).kenshutuhoushiki_shiteishoku
            .Chk_AlnTL.Checked = InspectionParamsList(li).ichiawase_shift
            .Chk_AlnRot.Checked = InspectionParamsList(li).ichiawase_rot

            .Rdo_TgtR.Checked = InspectionParamsList(li).kensataishou_red
            .Rdo_TgtG.Checked = InspectionParamsList(li).kensataishou_green
            .Rdo_TgtB.Checked = InspectionParamsList(li).kensataishou_blue
            .Rdo_TgtAll.Checked = InspectionParamsList(li).kensataishou_all
            .Trk_R.Value = InspectionParamsList(li).pixelkyoyou_red
            .Trk_G.Value = InspectionParamsList(li).pixelkyoyou_green
            .Trk_B.Value = InspectionParamsList(li).pixelkyoyou_blue
            ' In pixel-count mode the tolerances show as whole numbers, otherwise with five
            ' decimals: a stored 1200000 shows as "12" or "12.00000", a stored 5000 as "0" or
            ' "0.05000".
            If My.Forms.FrmSettings.rdoKenshuturituKeisan_Pixels.Checked Then
                .Txt_ToleL.Text = Format(InspectionParamsList(li).txtToleL / 100000, "0")
                .Txt_ToleU.Text = Format(InspectionParamsList(li).txtToleU / 100000, "0")
            Else
                .Txt_ToleL.Text = Format(InspectionParamsList(li).txtToleL / 100000, "0.00000")
                .Txt_ToleU.Text = Format(InspectionParamsList(li).txtToleU / 100000, "0.00000")
            End If
            .txtNGStrL.Text = InspectionParamsList(li).txtNGStrL
            .txtNGStrU.Text = InspectionParamsList(li).txtNGStrU
            .Cbo_MatchLevel.SelectedIndex = InspectionParamsList(li).matchlevel
            Dim lpt As Point
            ' Stored corners become control positions, and each box's width and height are the
            ' differences between its two converted corners.
            lpt = .ToPictureLocation(ldrMain.Pic_Master.Width, ldrMain.Pic_Master.Height, InspectionParamsList(li).rect0_l, InspectionParamsList(li).rect0_t, False)
            Dim lpt2 As Point
            lpt2 = .ToPictureLocation(ldrMain.Pic_Master.Width, ldrMain.Pic_Master.Height, InspectionParamsList(li).rect0_r, InspectionParamsList(li).rect0_b, False)

            .Pct_Rect_OUT0.Left = lpt.X
            .Pct_Rect_OUT0.Top = lpt.Y
            .Pct_Rect_OUT0.Width = lpt2.X - lpt.X
            .Pct_Rect_OUT0.Height = lpt2.Y - lpt.Y

            lpt = .ToPictureLocation(ldrMain.Pic_Master.Width, ldrMain.Pic_Master.Height, InspectionParamsList(li).rect1_l, InspectionParamsList(li).rect1_t, False)
            lpt2 = .ToPictureLocation(ldrMain.Pic_Master.Width, ldrMain.Pic_Master.Height, InspectionParamsList(li).rect1_r, InspectionParamsList(li).rect1_b, False)
            .Pct_Rect_OUT1.Left = lpt.X
            .Pct_Rect_OUT1.Top = lpt.Y
            .Pct_Rect_OUT1.Width = lpt2.X - lpt.X
            .Pct_Rect_OUT1.Height = lpt2.Y - lpt.Y

            ' Reads chkExtAlgnEnable as it stands; for frame 0 the stored flag is loaded only
            ' further down, so this check sees the checkbox state from before this call.
            If .chkExtAlgnEnable.Checked Then
                lpt = .ToPictureLocation(ldrMain.Pic_Master.Width, ldrMain.Pic_Master.Height, InspectionParamsList(0).rect2_l, InspectionParamsList(0).rect2_t, False)
                lpt2 = .ToPictureLocation(ldrMain.Pic_Master.Width, ldrMain.Pic_Master.Height, InspectionParamsList(0).rect2_r, InspectionParamsList(0).rect2_b, False)
            Else
                lpt = .ToPictureLocation(ldrMain.Pic_Master.Width, ldrMain.Pic_Master.Height, InspectionParamsList(li).rect2_l, InspectionParamsList(li).rect2_t, False)
                lpt2 = .ToPictureLocation(ldrMain.Pic_Master.Width, ldrMain.Pic_Master.Height, InspectionParamsList(li).rect2_r, InspectionParamsList(li).rect2_b, False)
            End If
            .Pct_Rect_OUT2.Left = lpt.X
            .Pct_Rect_OUT2.Top = lpt.Y
            .Pct_Rect_OUT2.Width = lpt2.X - lpt.X
            .Pct_Rect_OUT2.Height = lpt2.Y - lpt.Y

            ' MouseRectangle is rebuilt from the stored edges, its size being right minus left and
            ' bottom minus top.
            MouseRectangle.mrect.X = InspectionParamsList(li).waku_left
            MouseRectangle.mrect.Width = InspectionParamsList(li).waku_right - InspectionParamsList(li).waku_left
            MouseRectangle.mrect.Y = InspectionParamsList(li).waku_top
            MouseRectangle.mrect.Height = InspectionParamsList(li).waku_bottom - InspectionParamsList(li).waku_top

            .chkEllipse.Checked = InspectionParamsList(li).chk_elliptic_waku
            .nudEllipsePerc.Value = InspectionParamsList(li).nud_ellip_perc
            .cboMaskNo.SelectedIndex = InspectionParamsList(li).masklayer
            .pctColorPicker.BackColor = Color.FromArgb(InspectionParamsList(li).shiteishoku_r, InspectionParamsList(li).shiteishoku_g, InspectionParamsList(li).shiteishoku_b)
            .rdoSC_ThisClolor.Checked = InspectionParamsList(li).shiteishoku_konoiro
            .rdoSC_OtherColor.Checked = InspectionParamsList(li).shiteishoku_konoiroigai

            .Rdo_Small_Appear.Checked = InspectionParamsList(li).rdo_small_appear_checked
            .Rdo_Small_Disappear.Checked = InspectionParamsList(li).rdo_small_disappear_checked
            .Rdo_Small_Both.Checked = InspectionParamsList(li).rdo_small_both_checked
            .nudJudgDetectNoiseElim.Value = InspectionParamsList(li).nudjudgdetec_noiseelim

            .chkJudgBlobEnable.Checked = InspectionParamsList(li).chkjudgblob_enable
            .nudJudgBlobSzMin.Value = InspectionParamsList(li).nudjudgblob_szmin
            .nudJudgBlobSzMax.Value = InspectionParamsList(li).nudjudgblob_szmax
            .nudOkCountMin.Value = InspectionParamsList(li).nudjudgblob_cntmin
            .nudOkCountMax.Value = InspectionParamsList(li).nudjudgblob_cntmax
            .chkCountMode.Checked = InspectionParamsList(li).chkcountmode
            .chkCountSzMin.Checked = InspectionParamsList(li).chkcountszmin
            .nudCountSzMin_Perc.Value = InspectionParamsList(li).nudcountszmin_perc
            .chkCountSzMax.Checked = InspectionParamsList(li).chkcountszmax
            .nudCountSzMax_Perc.Value = InspectionParamsList(li).nudcountszmax_perc

            '検査方式が一つしかない場合は先頭タブを表示
            If ldrMain.tabMeasMode.TabCount = 1 Then
                ' With only one measurement tab, that tab is shown whatever mode the record holds.
                ldrMain.tabMeasMode.SelectedIndex = 0
            Else
                Select Case InspectionParamsList(li).inspmode
                    Case 0
                        .tabMeasMode.SelectedTab = .tabpageColorCompare
                    Case 1
                        .tabMeasMode.SelectedTab = .tabpageDimAngle
                    Case 2
                        .tabMeasMode.SelectedTab = .tabpageProfile

                    Case 3
                        .tabMeasMode.SelectedTab = .tabpageKizuButsu

                    Case 4
                        .tabMeasMode.SelectedTab = .tabpageBCR

                    Case 5
                        .tabMeasMode.SelectedTab = .tabpageOCRPro
                        ' OCR mode also opens the OCR function tab on its judgement page.
                        .ocr_TabFunc.SelectedTab = .ocr_tabpageHantei

                    Case 6
                        .tabMeasMode.SelectedTab = .tabpageGauges

                    Case 10
                        .tabMeasMode.SelectedTab = .tabpageCustom
                End Select
            End If


            ' The item name is the key into frmMethod's image list and is read below at character
            ' positions 0, 1 and 3, so it must hold at least four characters.
            .da_pctMethod.Image = My.Forms.frmMethod.IL.Images(InspectionParamsList(li).da_itemname)
            My.Forms.frmMethod.ItemName = InspectionParamsList(li).da_itemname
            .da_chk_SeifuHanten.Checked = InspectionParamsList(li).da_chk_seifuhanten
            .da_cboEdgeKando.SelectedIndex = InspectionParamsList(li).da_cbo_edgekando
            .da_cboEdgeSurudosa.SelectedIndex = InspectionParamsList(li).da_cbo_edgesurudosa
            .da_rdoCalcWidth.Checked = InspectionParamsList(li).da_rdo_calcwidth
            .da_rdoCalcCenterPos.Checked = InspectionParamsList(li).da_rdo_calccenter
            .da_chkCalcDiff.Checked = InspectionParamsList(li).da_chk_calcdiff
            .da_chkCalcCross.Checked = InspectionParamsList(li).da_chk_calccross
            .da_chkJudgA.Checked = InspectionParamsList(li).da_chk_jud_a
            .da_chkJudgX.Checked = InspectionParamsList(li).da_chk_jud_x
            .da_chkJudgY.Checked = InspectionParamsList(li).da_chk_jud_y
            .da_chkOutRangeX.Checked = InspectionParamsList(li).da_chk_outrange_x
            .da_chkOutRangeY.Checked = InspectionParamsList(li).da_chk_outrange_y
            .da_chkOutRangeA.Checked = InspectionParamsList(li).da_chk_outrange_a
            .da_txtRangeXL.Text = InspectionParamsList(li).da_txt_range_xl
            .da_txtRangeXH.Text = InspectionParamsList(li).da_txt_range_xh
            .da_txtRangeYL.Text = InspectionParamsList(li).da_txt_range_yl
            .da_txtRangeYH.Text = InspectionParamsList(li).da_txt_range_yh
            .da_txtRangeAL.Text = InspectionParamsList(li).da_txt_range_al
            .da_txtRangeAH.Text = InspectionParamsList(li).da_txt_range_ah

            ' Frame 0, or an item whose name starts with "r", cannot use difference or cross
            ' calculations: both are cleared and their reference spinners fixed at 1. For other
            ' frames the spinners allow 1 to li, so a frame refers only to frame numbers up to its
            ' own index.
            If li < 1 Or InspectionParamsList(li).da_itemname.Substring(0, 1) = "r" Then
                .da_chkCalcDiff.Checked = False
                .da_chkCalcDiff.Enabled = False
                .da_chkCalcCross.Checked = False
                .da_chkCalcCross.Enabled = False
                .da_NudMinus.Maximum = 1
                .da_NudCrossLine.Maximum = 1
                .da_NudMinus.Value = 1
                .da_NudCrossLine.Value = 1
                .da_NudMinus.Enabled = False
                .da_NudCrossLine.Enabled = False
            Else
                .da_chkCalcDiff.Enabled = True
                .da_chkCalcCross.Enabled = True
                .da_NudMinus.Maximum = li
                .da_NudCrossLine.Maximum = li
                ' A stored reference outside the spinner's range makes the Value setter throw; the
                ' exception is ignored and the spinner keeps its previous value.
                Try
                    .da_NudMinus.Value = InspectionParamsList(li).da_nud_minus
                    .da_NudCrossLine.Value = InspectionParamsList(li).da_nud_crossline
                Catch
                End Try
            End If

            'dimensionで[a]選択ならば単位変換は無効 - 2011.10.6
            Select Case InspectionParamsList(li).da_itemname.Substring(0, 1)
                ' Items whose name starts with "a" use judgement A and no unit conversion; all
                ' other items show unit conversion and have judgement A cleared and disabled.
                Case "a"
                    .da_lblSunpouHenkan.Visible = False
                    .da_btnSunpouHenkan.Visible = False
                    .da_chkJudgA.Enabled = True

                Case Else
                    .da_lblSunpouHenkan.Visible = True
                    .da_btnSunpouHenkan.Visible = True

                    .da_chkJudgA.Enabled = False
                    .da_chkJudgA.Checked = False

            End Select

            ' The fourth character of the item name decides whether width and centre-position
            ' calculation can be chosen: only h, v and a enable them.
            Select Case InspectionParamsList(li).da_itemname.Substring(3, 1)
                Case "h", "v", "a"
                    .da_rdoCalcWidth.Enabled = True
                    .da_rdoCalcCenterPos.Enabled = True
                Case Else
                    .da_rdoCalcWidth.Enabled = False
                    .da_rdoCalcCenterPos.Enabled = False
            End Select

            ' With cross calculation both X and Y judgement are allowed. Otherwise the second
            ' character of the item name decides: x allows X only, y allows Y only, p allows both,
            ' and "-" neither. Any other character leaves both checkboxes as they were.
            If InspectionParamsList(li).da_chk_calccross Then
                .da_chkJudgX.Enabled = True
                .da_chkJudgY.Enabled = True
            Else
                Select Case InspectionParamsList(li).da_itemname.Substring(1, 1)
                    Case "x"
                        .da_chkJudgX.Enabled = True
                        .da_chkJudgY.Checked = False
                        .da_chkJudgY.Enabled = False
                    Case "y"
                        .da_chkJudgY.Enabled = True
                        .da_chkJudgX.Checked = False
                        .da_chkJudgX.Enabled = False
                    Case "p"
                        .da_chkJudgX.Enabled = True
                        .da_chkJudgY.Enabled = True
                    Case "-"
                        .da_chkJudgX.Checked = False
                        .da_chkJudgX.Enabled = False
                        .da_chkJudgY.Checked = False
                        .da_chkJudgY.Enabled = False
                End Select
            End If

            'dimensionの単位変換値をpr/kbへ反映 - 2011.10.6
            .da_lblSunpouHenkan.Text = InspectionParamsList(li).da_lencalib.ToString
            .pr_lblSunpouHenkan.Text = InspectionParamsList(li).da_lencalib.ToString
            .kb_lblSunpouHenkan.Text = InspectionParamsList(li).da_lencalib.ToString

            .rdoRGB.Checked = InspectionParamsList(li).compmode_rgb
            .rdoHSV.Checked = InspectionParamsList(li).compmode_hsv

            .al_rdoOmakase.Checked = InspectionParamsList(li).algn_omakase
            .al_rdoNoAlgn.Checked = InspectionParamsList(li).algn_none
            .al_rdoMaewakuTekiyou.Checked = InspectionParamsList(li).algn_maewakutekiyou
            .al_TabAlgnMode.SelectedIndex = InspectionParamsList(li).algn_tab_idx
            .al_rdoPattern.Checked = InspectionParamsList(li).algn_waku_pattern
            .al_rdoEdge.Checked = InspectionParamsList(li).algn_waku_edge
            .al_cboSchRange.SelectedIndex = InspectionParamsList(li).algn_schrange

            ' al_rdoMaewakuTekiyou is disabled only for frame 0.
            If li = 0 Then
                .al_rdoMaewakuTekiyou.Enabled = False
            Else
                .al_rdoMaewakuTekiyou.Enabled = True
            End If


            'プロファイル
            .pr_chkProfDisp.Checked = InspectionParamsList(li).pr_chkProfDisp
            ' The plot colour is stored as a packed ARGB integer and unpacked here with
            ' Color.FromArgb.
            .pr_nudPlotWidth.Value = InspectionParamsList(li).pr_nudplotwidth
            .pr_pctPlotColor.BackColor = Color.FromArgb(InspectionParamsList(li).pr_pctplotcolor)

            '■プロファイルのピーク判定タブ■
            '判別閾値
            .pr_rdoT_FWHM.Checked = InspectionParamsList(li).pr_rdoT_FWHM
            .pr_rdoT_e.Checked = InspectionParamsList(li).pr_rdoT_e
            .pr_rdoT_e2.Checked = InspectionParamsList(li).pr_rdoT_e2
            .pr_rdoT_perc.Checked = InspectionParamsList(li).pr_rdoT_perc
            .pr_rdoT_FixedCount.Checked = InspectionParamsList(li).pr_rdoT_fixedcount
            .pr_txtT_perc.Text = InspectionParamsList(li).pr_txtT_perc.ToString
            .pr_txtT_FixedCount.Text = InspectionParamsList(li).pr_txtT_fixedcount.ToString
            '算出位置
            .pr_rdoP_peak.Checked = InspectionParamsList(li).pr_rdoP_peak
            .pr_rdoP_frame.Checked = InspectionParamsList(li).pr_rdoP_frame
            .pr_rdoP_gravity.Checked = InspectionParamsList(li).pr_rdoP_gravity
            .pr_rdoP_xysum.Checked = InspectionParamsList(li).pr_rdoP_xysum

            '■■プロファイル良否範囲■■
            .pr_txtL_widthxL.Text = InspectionParamsList(li).pr_txtL_widthxL.ToString
            .pr_txtL_widthxU.Text = InspectionParamsList(li).pr_txtL_widthxU.ToString
            .pr_txtL_widthyL.Text = InspectionParamsList(li).pr_txtL_widthyL.ToString
            .pr_txtL_widthyU.Text = InspectionParamsList(li).pr_txtL_widthyU.ToString
            .pr_txtL_peakcntL.Text = InspectionParamsList(li).pr_txtL_peakcntL.ToString
            .pr_txtL_peakcntU.Text = InspectionParamsList(li).pr_txtL_peakcntU.ToString
            .pr_txtL_areaL.Text = InspectionParamsList(li).pr_txtL_areaL.ToString
            .pr_txtL_areaU.Text = InspectionParamsList(li).pr_txtL_areaU.ToString
            .pr_txtL_countsumL.Text = InspectionParamsList(li).pr_txtL_cntsumL.ToString
            .pr_txtL_countsumU.Text = InspectionParamsList(li).pr_txtL_cntsumU.ToString

            ' A stored tab index at or beyond the number of profile tabs falls back to the first
            ' tab; the background stripe combo further down follows the same rule.
            If .pr_tabProfItemSelect.TabCount > InspectionParamsList(li).pr_tab_idx Then
                .pr_tabProfItemSelect.SelectedIndex = InspectionParamsList(li).pr_tab_idx
            Else
                .pr_tabProfItemSelect.SelectedIndex = 0
            End If


            .pr_pctMethod.Image = My.Forms.frmMethod_pr.IL.Images(InspectionParamsList(li).pr_method)
            My.Forms.frmMethod_pr.selected_method = InspectionParamsList(li).pr_method

            .pr_cboKando.SelectedIndex = InspectionParamsList(li).pr_cboKando
            .pr_chkCounts.Checked = InspectionParamsList(li).pr_chkCounts                  'ピッチ測定時のパラメータ
            .pr_chkPitch.Checked = InspectionParamsList(li).pr_chkPitch                    'ピッチ測定時のパラメータ
            .pr_chkBaratsuki.Checked = InspectionParamsList(li).pr_chkBaratsuki            'ピッチ測定時のパラメータ
            .pr_txtCountsL.Text = InspectionParamsList(li).pr_txtCountL.ToString    'ピッチ測定時のパラメータ
            .pr_txtCountsH.Text = InspectionParamsList(li).pr_txtCountH.ToString    'ピッチ測定時のパラメータ
            .pr_txtPitchL.Text = InspectionParamsList(li).pr_txtPitchL.ToString     'ピッチ測定時のパラメータ
            .pr_txtPitchH.Text = InspectionParamsList(li).pr_txtPitchH.ToString     'ピッチ測定時のパラメータ
            .pr_cboBaratsuki.SelectedIndex = InspectionParamsList(li).pr_cboBaratsuki
            .pr_chkKandoAuto.Checked = InspectionParamsList(li).pr_chkKandoAuto

            .pr_rdoProfAvg.Checked = InspectionParamsList(li).pr_rdoprof_avg
            .pr_rdoProfMax.Checked = InspectionParamsList(li).pr_rdoprof_max
            .pr_rdoProfMin.Checked = InspectionParamsList(li).pr_rdoprof_min

            .pr_cboEdgeSurudosa.SelectedIndex = InspectionParamsList(li).pr_cboedgesurudosa
            .pr_nudNoiseElim.Value = InspectionParamsList(li).pr_nudnoiseelim
            .pr_chkFocusIdx.Checked = InspectionParamsList(li).pr_chkfocusidx
            .pr_txtFocusMin.Text = InspectionParamsList(li).pr_txtfocusmin.ToString
            .pr_txtFocusMax.Text = InspectionParamsList(li).pr_txtfocusmax.ToString
            .pr_rdoFocusMax.Checked = InspectionParamsList(li).pr_rdofocusmax
            .pr_rdoFocusTop1PerSum.Checked = InspectionParamsList(li).pr_rdofocustop1sum
            .pr_rdoFocusSum.Checked = InspectionParamsList(li).pr_rdofocusum

            '■キズブツパラメータ■
            .kb_cboBW.SelectedIndex = InspectionParamsList(li).kb_cbobw
            .kb_cboEvalColor.SelectedIndex = InspectionParamsList(li).kb_cbobasecolor
            .kb_nudDetectSizeMin.Value = InspectionParamsList(li).kb_nuddetectszmin
            .kb_nudDetectSizeMax.Value = InspectionParamsList(li).kb_nuddetectszmax
            .kb_nudOKCountMax.Value = InspectionParamsList(li).kb_nudokcntmax
            .kb_nudOKCountMin.Value = InspectionParamsList(li).kb_nudokcntmin
            .kb_nudKidosa.Value = InspectionParamsList(li).kb_kidosa
            .kb_nudHaba.Value = InspectionParamsList(li).kb_haba
            .kb_nudNoiseJokyo.Value = InspectionParamsList(li).kb_noisejokyo

            'Upd 2017.8.22
            If .kb_cboBGStripe.Items.Count > InspectionParamsList(li).kb_bgstripe Then
                .kb_cboBGStripe.SelectedIndex = InspectionParamsList(li).kb_bgstripe
            Else
                .kb_cboBGStripe.SelectedIndex = 0
            End If

            .kb_chkLimitWidth.Checked = InspectionParamsList(li).kb_chklimitwidth
            .kb_chkInvertOKNG.Checked = InspectionParamsList(li).kb_chkinvokng
            .kb_chkMeidosa.Checked = InspectionParamsList(li).kb_chkmeidosa
            .kb_chkMisshu.Checked = InspectionParamsList(li).kb_chkmisshu
            .kb_chkAutoGain.Checked = InspectionParamsList(li).kb_chkautogain
            .kb_nudGainAdjMin.Value = InspectionParamsList(li).kb_nudgainadj_min
            .kb_nudGainAdjRange.Value = InspectionParamsList(li).kb_nudgainadj_range
            .kb_nudGainAdjMax.Value = InspectionParamsList(li).kb_nudgainadj_max
            .kb_rdoCalcPeripheral.Checked = InspectionParamsList(li).kb_rdocalcperipheral
            .kb_rdoCalcMaxWidth.Checked = InspectionParamsList(li).kb_rdocalcmaxwidth
            .kb_chkCountMode.Checked = InspectionParamsList(li).kb_chkcountmode
            .kb_chkCountSzMin.Checked = InspectionParamsList(li).kb_chksizemin
            .kb_chkCountSzMax.Checked = InspectionParamsList(li).kb_chksizemax
            .kb_nudCountSzMin_Perc.Value = InspectionParamsList(li).kb_nudsizemin_perc
            .kb_nudCountSzMax_Perc.Value = InspectionParamsList(li).kb_nudsizemax_perc

            .cr_rdoCodeRead.Checked = InspectionParamsList(li).cr_rdocoderead
            .cr_rdoOCR.Checked = InspectionParamsList(li).cr_rdoocr
            .cr_rdoRot0.Checked = InspectionParamsList(li).cr_rdorot_0
            .cr_rdoRot180.Checked = InspectionParamsList(li).cr_rdorot_180
            .cr_rdoRotL90.Checked = InspectionParamsList(li).cr_rdorot_l90
            .cr_rdoRotR90.Checked = InspectionParamsList(li).cr_rdorot_r90
            .cr_rdoRotArb.Checked = InspectionParamsList(li).cr_rdorot_arb
            .cr_txtRotArb.Text = InspectionParamsList(li).cr_txtrot_arb.ToString
            .cr_chkIncludeString.Checked = InspectionParamsList(li).cr_chkincludestring
            .cr_txtIncludeString.Text = InspectionParamsList(li).cr_txtincludestring
            .cr_chkCompWithOtherFrame.Checked = InspectionParamsList(li).cr_chkcompwithotherframe
            .cr_chkSubstring.Checked = InspectionParamsList(li).cr_chksubstring
            ' The maximum is raised to 999 before the stored value is set so that value fits, then
            ' lowered to li, or to 1 for frame 0. Lowering Maximum below Value makes the spinner
            ' clamp its value, so a stored 5 on frame 3 shows as 3.
            .cr_NudCompFrame.Maximum = 999
            .cr_NudCompFrame.Value = InspectionParamsList(li).cr_nudcompframe
            If li > 0 Then
                .cr_NudCompFrame.Maximum = li
            Else
                .cr_NudCompFrame.Maximum = 1
            End If
            ' Substring limits are widened first so both stored values can be set, then tied to
            ' each other so start cannot pass end: start 2 and end 5 give the start spinner a
            ' maximum of 5 and the end spinner a minimum of 2.
            .cr_nudSubStringStart.Maximum = 999
            .cr_nudSubStringEnd.Minimum = 1
            .cr_nudSubStringStart.Value = InspectionParamsList(li).cr_nudsubstring_start
            .cr_nudSubStringEnd.Value = InspectionParamsList(li).cr_nudsubstring_end

            .cr_nudSubStringStart.Maximum = InspectionParamsList(li).cr_nudsubstring_end
            .cr_nudSubStringEnd.Minimum = InspectionParamsList(li).cr_nudsubstring_start

            ' Frame 0 gets no comparison controls: they are hidden and both options cleared on the
            ' form, while the record keeps its values until the next capture.
            If li < 1 Then

                .cr_chkCompWithOtherFrame.Visible = False
                .cr_chkSubstring.Visible = False
                .cr_chkCompWithOtherFrame.Checked = False
                .cr_chkSubstring.Checked = False
                .cr_lblStrComp0.Visible = False
                .cr_lblStrComp1.Visible = False
                .cr_lblStrComp2.Visible = False
                .cr_NudCompFrame.Visible = False
                .cr_nudSubStringStart.Visible = False
                .cr_nudSubStringEnd.Visible = False

            Else

                .cr_chkCompWithOtherFrame.Visible = True
                .cr_chkSubstring.Visible = True
                .cr_NudCompFrame.Maximum = li
                .cr_lblStrComp0.Visible = True
                .cr_lblStrComp1.Visible = True
                .cr_lblStrComp2.Visible = True
                .cr_NudCompFrame.Visible = True
                .cr_nudSubStringStart.Visible = True
                .cr_nudSubStringEnd.Visible = True

            End If


            .chkShowInVList.Checked = InspectionParamsList(li).chk_showinvlist
            .cr_chkFmt012.Checked = InspectionParamsList(li).cr_chkfmt012
            .CheckFmtUppercaseAbc.Checked = InspectionParamsList(li).cr_chkfmtABC
            .CheckFmtLowercaseAbc.Checked = InspectionParamsList(li).cr_chkfmt_abc
            .cr_chkFmtSymbol.Checked = InspectionParamsList(li).cr_chkfmtsymbol
            .cr_chkFmt_Space.Checked = InspectionParamsList(li).cr_chkfmtspace
            .cr_chkFmtMultiline.Checked = InspectionParamsList(li).cr_chkmultiline
            .cr_chkInvertBW.Checked = InspectionParamsList(li).cr_chkinvert_bw
            .cr_chk180Rotate.Checked = InspectionParamsList(li).cr_chk180rotate
            .cr_txtFmtString.Text = InspectionParamsList(li).cr_txtformatstr
            .cr_txtFmtSymbol.Text = InspectionParamsList(li).cr_txtfmtsymbol
            .cr_chkNumJudge.Checked = InspectionParamsList(li).cr_chknumjudg
            .cr_nudNumJudgeH.Value = InspectionParamsList(li).cr_nudnumjudg_h
            .cr_nudNumJudgeL.Value = InspectionParamsList(li).cr_nudnumjudg_l

            .ocr_rdoRot0.Checked = InspectionParamsList(li).ocr_rdorot_0
            .ocr_rdoRot180.Checked = InspectionParamsList(li).ocr_rdorot_180
            .ocr_rdoRotL90.Checked = InspectionParamsList(li).ocr_rdorot_l90
            .ocr_rdoRotR90.Checked = InspectionParamsList(li).ocr_rdorot_r90
            .ocr_rdoRotArb.Checked = InspectionParamsList(li).ocr_rdorot_arb
            .ocr_TxtRotArb.Text = InspectionParamsList(li).ocr_txtrot_arb.ToString
            .ocr_chkRetryRot180.Checked = InspectionParamsList(li).ocr_chkretryrot180
            .ocr_chkFmtString.Checked = InspectionParamsList(li).ocr_chkfmtstring

            .ocr_chkIncludeString.Checked = InspectionParamsList(li).ocr_chkincludestring

            ' The stored include string is normalised in the record itself before it is shown, so
            ' the record and the text box hold the same text.
            InspectionParamsList(li).ocr_txtincludestring = NormalizeNewlines(InspectionParamsList(li).ocr_txtincludestring)

            .ocr_txtIncludeString.Text = InspectionParamsList(li).ocr_txtincludestring


            .ocr_nudGoukakuTen.Value = InspectionParamsList(li).ocr_nudgoukakuten
            .ocr_chkInvertBW.Checked = InspectionParamsList(li).ocr_chkinvert_bw
            .ocr_chkRedChar.Checked = InspectionParamsList(li).ocr_chkredchar


            .ocr_rdoBin_Fixed.Checked = InspectionParamsList(li).ocr_rdobinfixed
            .ocr_txtThBinary.Text = InspectionParamsList(li).ocr_txtthbinary
            .ocr_rdoBin_Local.Checked = InspectionParamsList(li).ocr_rdobinlocal
            .ocr_txtBinFlexSense.Text = InspectionParamsList(li).ocr_txtbinflexsense
            .ocr_txtBinFlexWidth.Text = InspectionParamsList(li).ocr_txtbinflexwidth


            ' Ten preprocessing slots, 0 to 9; each stored index must be valid for its combo.
            .ocr_cboPreProc0.SelectedIndex = InspectionParamsList(li).ocr_cbopreproc(0)
            .ocr_cboPreProc1.SelectedIndex = InspectionParamsList(li).ocr_cbopreproc(1)
            .ocr_cboPreProc2.SelectedIndex = InspectionParamsList(li).ocr_cbopreproc(2)
            .ocr_cboPreProc3.SelectedIndex = InspectionParamsList(li).ocr_cbopreproc(3)
            .ocr_cboPreProc4.SelectedIndex = InspectionParamsList(li).ocr_cbopreproc(4)
            .ocr_cboPreProc5.SelectedIndex = InspectionParamsList(li).ocr_cbopreproc(5)
            .ocr_cboPreProc6.SelectedIndex = InspectionParamsList(li).ocr_cbopreproc(6)
            .ocr_cboPreProc7.SelectedIndex = InspectionParamsList(li).ocr_cbopreproc(7)
            .ocr_cboPreProc8.SelectedIndex = InspectionParamsList(li).ocr_cbopreproc(8)
            .ocr_cboPreProc9.SelectedIndex = InspectionParamsList(li).ocr_cbopreproc(9)


            .ocr_chkMultiPPP.Checked = InspectionParamsList(li).ocr_chkmultippp
            .ocr_txtThRetry0.Text = InspectionParamsList(li).ocr_txtthretry(0)
            .ocr_txtThRetry1.Text = InspectionParamsList(li).ocr_txtthretry(1)
            .ocr_txtThRetry2.Text = InspectionParamsList(li).ocr_txtthretry(2)
            .ocr_txtThRetry3.Text = InspectionParamsList(li).ocr_txtthretry(3)
            .ocr_txtThRetry4.Text = InspectionParamsList(li).ocr_txtthretry(4)
            .ocr_txtThRetry5.Text = InspectionParamsList(li).ocr_txtthretry(5)


            .ocr_txtMinWidth.Text = InspectionParamsList(li).ocr_txtminwidth
            .ocr_txtMaxWidth.Text = InspectionParamsList(li).ocr_txtmaxwidth
            .ocr_txtMinHeight.Text = InspectionParamsList(li).ocr_txtminheight
            .ocr_txtMaxHeight.Text = InspectionParamsList(li).ocr_txtmaxheight
            .ocr_txtPeriodMinW.Text = InspectionParamsList(li).ocr_txtperiodminW
            .ocr_txtPeriodMaxW.Text = InspectionParamsList(li).ocr_txtperiodmaxW
            .ocr_txtPeriodMinH.Text = InspectionParamsList(li).ocr_txtperiodminH
            .ocr_txtPeriodMaxH.Text = InspectionParamsList(li).ocr_txtperiodmaxH
            .ocr_txtAriNashiMinW.Text = InspectionParamsList(li).ocr_txtarinashiminW
            .ocr_txtAriNashiMaxW.Text = InspectionParamsList(li).ocr_txtarinashimaxW
            .ocr_txtAriNashiMinH.Text = InspectionParamsList(li).ocr_txtarinashiminH
            .ocr_txtAriNashiMaxH.Text = InspectionParamsList(li).ocr_txtarinashimaxH
            .ocr_chkSearchChar.Checked = InspectionParamsList(li).ocr_chksearchchar
            .ocr_chkPeriodHyphen.Checked = InspectionParamsList(li).ocr_chkperiodhyphen

            '比較項目
            .ocr_chkCompWithOtherFrame.Checked = InspectionParamsList(li).ocr_chkcompwithotherframe
            .ocr_chkSubstring.Checked = InspectionParamsList(li).ocr_chksubstring
            ' Same sequence as for the code-reader spinners: widen, set the stored value, then
            ' limit to li, or 1 for frame 0, which clamps a larger value.
            .ocr_NudCompFrame.Maximum = 999
            .ocr_NudCompFrame.Value = InspectionParamsList(li).ocr_nudcompframe
            If li > 0 Then
                .ocr_NudCompFrame.Maximum = li
            Else
                .ocr_NudCompFrame.Maximum = 1
            End If
            .ocr_nudSubStringStart.Maximum = 999
            .ocr_nudSubStringEnd.Minimum = 1
            .ocr_nudSubStringStart.Value = InspectionParamsList(li).ocr_nudsubstring_start
            .ocr_nudSubStringEnd.Value = InspectionParamsList(li).ocr_nudsubstring_end

            .ocr_nudSubStringStart.Maximum = InspectionParamsList(li).ocr_nudsubstring_end
            .ocr_nudSubStringEnd.Minimum = InspectionParamsList(li).ocr_nudsubstring_start
            ' As for the code reader, frame 0 hides the comparison controls and clears both
            ' options on the form.
            If li < 1 Then
                .ocr_chkCompWithOtherFrame.Visible = False
                .ocr_chkSubstring.Visible = False
                .ocr_chkCompWithOtherFrame.Checked = False
                .ocr_chkSubstring.Checked = False
                .ocr_lblStrComp0.Visible = False
                .ocr_lblStrComp1.Visible = False
                .ocr_lblStrComp2.Visible = False
                .ocr_NudCompFrame.Visible = False
                .ocr_nudSubStringStart.Visible = False
                .ocr_nudSubStringEnd.Visible = False

            Else
                .ocr_chkCompWithOtherFrame.Visible = True
                .ocr_chkSubstring.Visible = True
                .ocr_NudCompFrame.Maximum = li
                .ocr_lblStrComp0.Visible = True
                .ocr_lblStrComp1.Visible = True
                .ocr_lblStrComp2.Visible = True
                .ocr_NudCompFrame.Visible = True
                .ocr_nudSubStringStart.Visible = True
                .ocr_nudSubStringEnd.Visible = True
            End If


            .ocr_chkNumJudge.Checked = InspectionParamsList(li).ocr_chknumjudg
            .ocr_nudNumJudgeH.Value = InspectionParamsList(li).ocr_nudnumjudg_h
            .ocr_nudNumJudgeL.Value = InspectionParamsList(li).ocr_nudnumjudg_l
            .ocr_chkHDoublesizeFont.Checked = InspectionParamsList(li).ocr_chk_hdoublesize

            .gau_tabGauges.SelectedIndex = InspectionParamsList(li).gau_tabidx
            .gau_pctPointerColor.BackColor = Color.FromArgb(InspectionParamsList(li).gau_pctptrcolor)
            .gau_nudColorTolerance_Pointer.Value = InspectionParamsList(li).gau_nudcoltole_anamtr
            .gau_nudScaleMin.Value = InspectionParamsList(li).gau_nudscalemin
            .gau_nudScaleMiddle1.Value = InspectionParamsList(li).gau_nudscalemid1
            .gau_nudScaleMiddle2.Value = InspectionParamsList(li).gau_nudscalemid2
            .gau_nudScaleMax.Value = InspectionParamsList(li).gau_nudscalemax
            .gau_chkBrightnessCorrection.Checked = InspectionParamsList(li).gau_chkbrightnesscorr
            .gau_chkMiddlePoint1.Checked = InspectionParamsList(li).gau_chkscalemid1
            .gau_chkMiddlePoint2.Checked = InspectionParamsList(li).gau_chkscalemid2
            .gau_chkJudge.Checked = InspectionParamsList(li).gau_chkjudge
            .gau_nudJudgMin.Value = InspectionParamsList(li).gau_nudjudgmin
            .gau_nudJudgMax.Value = InspectionParamsList(li).gau_nudjudgmax
            .gau_pctLampColor.BackColor = Color.FromArgb(InspectionParamsList(li).gau_pctlampcolor)
            .gau_nudColorTolerance_Lamp.Value = InspectionParamsList(li).gau_nudcoltole_lamp
            .gau_nudTolerance_Lamp.Value = InspectionParamsList(li).gau_nudtole_lamp
            .gau_rdoDetectionMeansFail.Checked = InspectionParamsList(li).gau_rdo_detect_is_fail
            .gau_rdoDetectionMeansPass.Checked = InspectionParamsList(li).gau_rdo_detect_is_pass

            .chkShowInVList.Checked = InspectionParamsList(li).chk_showinvlist

            .cust1_nudBinarize.Value = InspectionParamsList(li).cust1_nudbinarize
            .cust1_txtPtsL.Text = InspectionParamsList(li).cust1_txtpts_l
            .cust1_txtPtsH.Text = InspectionParamsList(li).cust1_txtpts_h
            .cust1_txtFurihabaL.Text = InspectionParamsList(li).cust1_txtfurihaba_l
            .cust1_txtFurihabaH.Text = InspectionParamsList(li).cust1_txtfurihaba_h


            ' A record with none of the three alignment choices set gets al_rdoOmakase, alignment
            ' tab 1 and edge alignment, written into both the record and the form.
            If InspectionParamsList(li).algn_omakase = False And InspectionParamsList(li).algn_none = False And _
                InspectionParamsList(li).algn_maewakutekiyou = False Then
                InspectionParamsList(li).algn_omakase = True
                InspectionParamsList(li).algn_none = False
                InspectionParamsList(li).algn_maewakutekiyou = False
                .al_rdoOmakase.Checked = True
                .al_rdoNoAlgn.Checked = False
                .al_rdoMaewakuTekiyou.Checked = False
                InspectionParamsList(li).algn_tab_idx = 1
                InspectionParamsList(li).algn_waku_pattern = False
                InspectionParamsList(li).algn_waku_edge = True
                InspectionParamsList(li).algn_schrange = 5
                .al_TabAlgnMode.SelectedIndex = 1
                .al_rdoPattern.Checked = False
                .al_rdoEdge.Checked = True
                .al_cboSchRange.SelectedIndex = 3

            End If

            '外部位置合わせ
            If li = 0 Then
                ' Only frame 0 loads the shared values: LEDs, the ID text, external alignment with
                ' its 2D and 360 settings, and reticle positions. For other frames these controls
                ' keep what they show.
                .chkLED1.Checked = InspectionParamsList(0).chkled1
                .chkLED2.Checked = InspectionParamsList(0).chkled2
                .nudLED1.Value = InspectionParamsList(0).nudled1
                .nudLED2.Value = InspectionParamsList(0).nudled2
                ldrMain.txtID.Text = InspectionParamsList(0).txtid
                .chkExtAlgnEnable.Checked = InspectionParamsList(0).extal_chkenable
                My.Forms.frmExtAlignment.method = InspectionParamsList(0).extal_rdo2d360_select
                .chkExtAlNumber.Checked = InspectionParamsList(0).extal_chkextalnumber
                .nudExtAlNumberMin.Value = InspectionParamsList(0).extal_nudextalnumber_min
                .nudExtAlNumberMax.Value = InspectionParamsList(0).extal_nudextalnumber_max

                My.Forms.frmExtAlignment.al2D_cboAccuracy.SelectedIndex = InspectionParamsList(0).al2d_cboaccu
                My.Forms.frmExtAlignment.al2D_cboConincidence.SelectedIndex = InspectionParamsList(0).al2d_cbocoincidence
                My.Forms.frmExtAlignment.al2D_cboFineness.SelectedIndex = InspectionParamsList(0).al2d_cbofineness
                My.Forms.frmExtAlignment.al2D_chkKosuu.Checked = InspectionParamsList(0).al2d_chkkosuu
                My.Forms.frmExtAlignment.al2D_nudKosuu.Value = InspectionParamsList(0).al2d_nudkosuu
                My.Forms.frmExtAlignment.al2D_chkManual.Checked = InspectionParamsList(0).al2d_chkmanual
                My.Forms.frmExtAlignment.al2D_chkShadingCorr.Checked = InspectionParamsList(0).al2d_chkshadingcorr

                My.Forms.frmExtAlignment.al360_chkManual.Checked = InspectionParamsList(0).al360_chkmanual
                My.Forms.InspectionForm.al360_trkBinThresh.Value = InspectionParamsList(0).al360_binthresh
                My.Forms.InspectionForm.al360_chkBWReverse.Checked = InspectionParamsList(0).al360_chk_bwreverse
                My.Forms.InspectionForm.al360_chkRotAlgn.Checked = InspectionParamsList(0).al360_chk_rotalgn
                My.Forms.InspectionForm.al360_chkFineMatch.Checked = InspectionParamsList(0).al360_chk_finematch
                My.Forms.frmExtAlignment.al360_cboConincidence.SelectedIndex = InspectionParamsList(0).al360_cbocoincidence
                My.Forms.frmExtAlignment.al360_chkKosuu.Checked = InspectionParamsList(0).al360_chkkosuu
                My.Forms.frmExtAlignment.al360_nudKosuu.Value = InspectionParamsList(0).al360_nudkosuu

                ' Refreshes the external-alignment form's summary text once all of its controls
                ' have been set.
                My.Forms.frmExtAlignment.UpdateDetailsText()

                .pctReticleH0.Top = InspectionParamsList(0).reticle_h0
                .pctReticleH1.Top = InspectionParamsList(0).reticle_h1
                .pctReticleV0.Left = InspectionParamsList(0).reticle_v0
                .pctReticleV1.Left = InspectionParamsList(0).reticle_v1
            End If


            '■応答■
            If Not IsNothing(InspectionResults) AndAlso _
                UBound(InspectionResults) >= li AndAlso _
                Not IsNothing(InspectionResults(li)) Then
                ' Results are shown only when InspectionResults exists, reaches index li and holds
                ' an entry there. What values(0) to values(4) mean depends on the mode and, for
                ' profiles and gauges, on the stored tab index.
                If InspectionParamsList(li).inspmode = 0 Then
                    ' The same pixel-or-ratio setting that formats the tolerances formats
                    ' values(0), as "0" or "0.00000".
                    If My.Forms.FrmSettings.rdoKenshuturituKeisan_Pixels.Checked Then
                        .txtOKNG.Text = Format(InspectionResults(li).values(0), "0")
                    Else
                        .txtOKNG.Text = Format(InspectionResults(li).values(0), "0.00000")
                    End If

                    ' values(1) is shown as a whole number, and UpdateJudgBlobColor then recolours
                    ' the field.
                    .txtJudgBlobCnt.Text = InspectionResults(li).values(1).ToString("0")
                    My.Forms.FrmMain.UpdateJudgBlobColor()
                ElseIf InspectionParamsList(li).inspmode = 1 Then
                    Dim lstr_result As String

                    ' Only items whose name starts with "a" show values(2), with two decimals;
                    ' others show "-".
                    Select Case InspectionParamsList(li).da_itemname.Substring(0, 1)

                        Case "a"
                            .da_lblResult.Text = Format(InspectionResults(li).values(2), "0.00")
                        Case Else
                            .da_lblResult.Text = "-"
                    End Select

                    lstr_result = "("
                    ' -99999 marks a missing coordinate and shows as "-": values 12.5 and -99999
                    ' give "(12.50, -)".
                    If InspectionResults(li).values(0) <> -99999 Then
                        lstr_result &= Format(InspectionResults(li).values(0), "0.00")
                    Else
                        lstr_result &= "-"
                    End If
                    lstr_result &= ", "
                    If InspectionResults(li).values(1) <> -99999 Then
                        lstr_result &= Format(InspectionResults(li).values(1), "0.00")
                    Else
                        lstr_result &= "-"
                    End If
                    lstr_result &= ")"

                    .da_lblResult2.Text = lstr_result
                    My.Forms.FrmMain.UpdateRangeColors()

                ElseIf InspectionParamsList(li).inspmode = 2 Then
                    ' Profile results fill the label set of the stored tab; tabs 0 and 1 are then
                    ' recoloured against their limits, and tab 2 shows values(0) alone.
                    If InspectionParamsList(li).pr_tab_idx = 0 Then
                        .pr_lblM_Counts.Text = Format(InspectionResults(li).values(0), "0")
                        .pr_lblM_Pitch.Text = Format(InspectionResults(li).values(1), "0.00")
                        .pr_lblM_Baratsuki.Text = Format(InspectionResults(li).values(2), "0.00")
                        .pr_lblKidoMin.Text = InspectionResults(li).values(3).ToString
                        .pr_lblKidoMax.Text = InspectionResults(li).values(4).ToString
                        My.Forms.FrmMain.ApplyLimitColors(0)
                    ElseIf InspectionParamsList(li).pr_tab_idx = 1 Then
                        .pr_lblM_widthX.Text = Format(InspectionResults(li).values(0), "0.00")
                        .pr_lblM_widthY.Text = Format(InspectionResults(li).values(1), "0.00")
                        .pr_lblM_peakcnt.Text = Format(InspectionResults(li).values(2), "0")
                        .pr_lblM_area.Text = Format(InspectionResults(li).values(3), "0.00")
                        .pr_lblM_countsum.Text = Format(InspectionResults(li).values(4), "0")

                        My.Forms.FrmMain.ApplyLimitColors(1)
                    ElseIf InspectionParamsList(li).pr_tab_idx = 2 Then
                        .pr_lblFocusIdx.Text = Format(InspectionResults(li).values(0), "0.00")
                    End If

                ElseIf InspectionParamsList(li).inspmode = 3 Then

                    .kb_lblNGKosuu.Text = InspectionResults(li).values(0).ToString
                    ' values(1) is shown, with one decimal, only when kb_chkmeidosa is set;
                    ' otherwise the label is emptied.
                    If InspectionParamsList(li).kb_chkmeidosa Then
                        .kb_lblMeidosa.Text = Format(InspectionResults(li).values(1), "0.0")
                    Else
                        .kb_lblMeidosa.Text = ""
                    End If

                ElseIf InspectionParamsList(li).inspmode = 4 Then

                    .cr_txtResult.Text = InspectionResults(li).strvalue
                ElseIf InspectionParamsList(li).inspmode = 5 Then

                    .ocr_txtResult.Text = InspectionResults(li).strvalue
                ElseIf InspectionParamsList(li).inspmode = 6 Then
                    ' Tab 0 shows values(0) as the read value and tab 1 as a percentage, both with
                    ' two decimals.
                    If InspectionParamsList(li).gau_tabidx = 0 Then
                        .gau_txtReadValue.Text = Format(InspectionResults(li).values(0), "0.00")
                    ElseIf InspectionParamsList(li).gau_tabidx = 1 Then
                        .gau_txtPercenage.Text = Format(InspectionResults(li).values(0), "0.00")
                    End If


                ElseIf InspectionParamsList(li).inspmode = 10 Then
                    .cust1_txtPtsResult.Text = InspectionResults(li).values(0).ToString
                    .cust1_txtFurihabaResult.Text = Format(InspectionResults(li).values(1), "0.0")
                End If
            Else    'Add 2015.9.29
                ' With no result for this frame, the main result fields show placeholders; the
                ' other result labels keep their previous text.
                .txtOKNG.Text = "---"
                .da_lblResult.Text = "-"
                .cr_txtResult.Text = ""
            End If

        End With

        ' Called after the With block so frame li is selected and redrawn even when its result
        ' display was cleared.
        ldrMain.SelectWaku(li, True)  'Upd 2015.9.29  結果表示を手動クリアしても再描画する設定

    End Sub

    ''' <summary>
    ''' Sets which alignment controls and rectangle boxes are active, from the alignment tab, its
    ''' radio buttons, the shift and rotation checkboxes and the external-alignment form. The
    ''' search-range combo is always updated; the rectangle boxes only while the master view is
    ''' selected.
    ''' </summary>
    Friend Shared Sub UpdateAlignmentVisibility(ByVal ldrMain As FrmMain, ByRef extAlignmentForm As frmExtAlignment)

        Dim i As Integer
        With ldrMain

            ' On tab 0 the search range is enabled only with al_rdoOmakase; on tab 1 only with
            ' pattern alignment, not edge. If none of the listed radios is checked the combo is
            ' left as it is.
            If .al_TabAlgnMode.SelectedIndex = 0 Then
                If .al_rdoOmakase.Checked Then
                    .al_cboSchRange.Enabled = True
                ElseIf .al_rdoNoAlgn.Checked Then
                    .al_cboSchRange.Enabled = False
                ElseIf .al_rdoMaewakuTekiyou.Checked Then
                    .al_cboSchRange.Enabled = False
                End If
            ElseIf .al_TabAlgnMode.SelectedIndex = 1 Then
                If .al_rdoPattern.Checked Then
                    .al_cboSchRange.Enabled = True
                ElseIf .al_rdoEdge.Checked Then
                    .al_cboSchRange.Enabled = False
                End If
            End If


            ' The boxes belong to the master-image view, so nothing below runs in other views.
            If ldrMain.Rdo_ViewChange_Mst.Checked = False Then Exit Sub

            Dim lpct_rects() As PictureBox
            lpct_rects = New PictureBox() {ldrMain.Pct_Rect_OUT0, ldrMain.Pct_Rect_OUT1, ldrMain.Pct_Rect_OUT2}

            ' Only the three OUT boxes are reset; the IN boxes keep their visibility unless a case
            ' below sets them visible.
            For i = 0 To UBound(lpct_rects)
                lpct_rects(i).Visible = False
            Next

            If .al_TabAlgnMode.SelectedIndex = 0 Then
                'Do nothing
            ElseIf .al_TabAlgnMode.SelectedIndex = 1 Then
                ' Pattern alignment shows box 0 for shift and boxes 0 and 1 for rotation; edge
                ' alignment shows boxes 0 and 1 for shift and boxes 1 and 2 for rotation. Each box
                ' is shown as its IN and OUT pair.
                If .al_rdoPattern.Checked Then
                    If .Chk_AlnTL.Checked Then
                        .Pct_Rect_IN0.Visible = True
                        .Pct_Rect_OUT0.Visible = True
                    End If

                    If .Chk_AlnRot.Checked Then
                        .Pct_Rect_IN0.Visible = True
                        .Pct_Rect_OUT0.Visible = True
                        .Pct_Rect_IN1.Visible = True
                        .Pct_Rect_OUT1.Visible = True
                    End If

                ElseIf .al_rdoEdge.Checked Then

                    If .Chk_AlnTL.Checked Then
                        .Pct_Rect_IN0.Visible = True
                        .Pct_Rect_IN1.Visible = True
                        .Pct_Rect_OUT0.Visible = True
                        .Pct_Rect_OUT1.Visible = True
                    End If

                    If .Chk_AlnRot.Checked Then
                        .Pct_Rect_IN1.Visible = True
                        .Pct_Rect_IN2.Visible = True
                        .Pct_Rect_OUT1.Visible = True
                        .Pct_Rect_OUT2.Visible = True
                    End If

                End If

            End If

            ' External alignment shows box 2 in manual mode: method 0 or 1 looks at the 360 manual
            ' checkbox, method 2 or above at the 2D one. The 2D case also hides box 2 when manual
            ' is off, while the 360 case leaves it as set above.
            If .chkExtAlgnEnable.Checked Then
                If extAlignmentForm.method <= 1 Then
                    If extAlignmentForm.al360_chkManual.Checked Then
                        .Pct_Rect_IN2.Visible = True
                        .Pct_Rect_OUT2.Visible = True
                        'Add 2018.2.17 マルチアライメント処理において1つめのツールは360マッチングとする場合の処理
                        If My.Forms.InspectionForm.al360_chkFineMatch.Checked AndAlso _
                            Convert.ToInt32(ldrMain.nudKensaWakuBangou.Value - 1) = 0 Then
                            ' With fine matching on and the first frame selected (spinner value 1,
                            ' index 0), boxes 0 and 1 are shown as well.
                            .Pct_Rect_IN0.Visible = True
                            .Pct_Rect_IN1.Visible = True
                            .Pct_Rect_OUT0.Visible = True
                            .Pct_Rect_OUT1.Visible = True
                        End If
                    End If
                ElseIf extAlignmentForm.method >= 2 Then
                    If extAlignmentForm.al2D_chkManual.Checked Then
                        .Pct_Rect_IN2.Visible = True
                        .Pct_Rect_OUT2.Visible = True
                    Else
                        .Pct_Rect_IN2.Visible = False
                        .Pct_Rect_OUT2.Visible = False
                    End If
                End If
            End If

        End With

    End Sub


    ''' <summary>
    ''' Copies the folder tree TargetDir into DestDir, creating folders as needed and overwriting
    ''' files that already exist. Folder attributes are copied only onto folders this method
    ''' creates.
    ''' </summary>
    Friend Shared Sub CopyDirectoryRecursive(ByVal TargetDir As String, ByVal DestDir As String)

        Dim f As String
        Dim d As String

        ''if there is no destination dir, then create it
        If System.IO.Directory.Exists(DestDir) = False Then
            ' A folder created here takes the source folder's attributes; a folder that already
            ' existed keeps its own.
            System.IO.Directory.CreateDirectory(DestDir)
            System.IO.File.SetAttributes(DestDir, System.IO.File.GetAttributes(TargetDir))
        End If

        ' A trailing separator is ensured so that file and folder names can be appended directly.
        If DestDir(DestDir.Length - 1) <> System.IO.Path.DirectorySeparatorChar Then
            DestDir = DestDir & System.IO.Path.DirectorySeparatorChar
        End If

        ''get all the files from the current dir
        Dim fileList As String() = System.IO.Directory.GetFiles(TargetDir)

        ''copy the files into the destination dir and overwrite the old files
        For Each f In fileList
            ' A file named trialauth.ini, and the program's own files (.exe, .dll, .so), which a
            ' backup of the program folder holds and the running program has open, are skipped at
            ' every level of the tree.
            If System.IO.Path.GetFileName(f) <> "trialauth.ini" AndAlso Not {".exe", ".dll", ".so"}.Contains(System.IO.Path.GetExtension(f).ToLower()) Then
                System.IO.File.Copy(f, DestDir & System.IO.Path.GetFileName(f), True)
            End If
        Next

        ''get a list of subdirectories in current dir
        Dim dirs As String() = System.IO.Directory.GetDirectories(TargetDir)

        ''iterate through each sub-dir and call this method to dig into subsequent
        ''sub directories
        For Each d In dirs
            ' Each subfolder is copied by a recursive call with the same skip rules and recreated
            ' under DestDir with its own name.
            CopyDirectoryRecursive(d, DestDir + System.IO.Path.GetFileName(d))
        Next d

    End Sub

    ''' <summary>
    ''' Copies frame srcIdx's settings into frame dstIdx field by field. Only the fields listed are
    ''' copied: gauge settings, the frame-comparison and substring options of the code and OCR
    ''' readers, and the built AlignmentIndices keep dst's values. AlignmentEnabled is not set, so
    ''' dst's pixel list still reflects its old rectangle until BuildInspectionMask runs for it.
    ''' </summary>
    Friend Shared Sub CopyParamSlot(ByVal srcIdx As Integer, ByVal dstIdx As Integer)

        InspectionParamsList(dstIdx).kensamei = InspectionParamsList(srcIdx).kensamei
        InspectionParamsList(dstIdx).kenshutuhoushiki_master = InspectionParamsList(srcIdx).kenshutuhoushiki_master
        InspectionParamsList(dstIdx).kenshutuhoushiki_shiteishoku = InspectionParamsList(srcIdx).kenshutuhoushiki_shiteishoku
        InspectionParamsList(dstIdx).ichiawase_shift = InspectionParamsList(srcIdx).ichiawase_shift
        InspectionParamsList(dstIdx).ichiawase_rot = InspectionParamsList(srcIdx).ichiawase_rot

        InspectionParamsList(dstIdx).kensataishou_red = InspectionParamsList(srcIdx).kensataishou_red
        InspectionParamsList(dstIdx).kensataishou_green = InspectionParamsList(srcIdx).kensataishou_green
        InspectionParamsList(dstIdx).kensataishou_blue = InspectionParamsList(srcIdx).kensataishou_blue

        InspectionParamsList(dstIdx).kensataishou_all = InspectionParamsList(srcIdx).kensataishou_all

        InspectionParamsList(dstIdx).pixelkyoyou_red = InspectionParamsList(srcIdx).pixelkyoyou_red
        InspectionParamsList(dstIdx).pixelkyoyou_green = InspectionParamsList(srcIdx).pixelkyoyou_green
        InspectionParamsList(dstIdx).pixelkyoyou_blue = InspectionParamsList(srcIdx).pixelkyoyou_blue
        InspectionParamsList(dstIdx).txtToleL = InspectionParamsList(srcIdx).txtToleL
        InspectionParamsList(dstIdx).txtToleU = InspectionParamsList(srcIdx).txtToleU
        InspectionParamsList(dstIdx).txtNGStrL = InspectionParamsList(srcIdx).txtNGStrL
        InspectionParamsList(dstIdx).txtNGStrU = InspectionParamsList(srcIdx).txtNGStrU
        InspectionParamsList(dstIdx).matchlevel = InspectionParamsList(srcIdx).matchlevel
        InspectionParamsList(dstIdx).rect0_l = InspectionParamsList(srcIdx).rect0_l
        InspectionParamsList(dstIdx).rect0_t = InspectionParamsList(srcIdx).rect0_t
        InspectionParamsList(dstIdx).rect0_r = InspectionParamsList(srcIdx).rect0_r
        InspectionParamsList(dstIdx).rect0_b = InspectionParamsList(srcIdx).rect0_b
        InspectionParamsList(dstIdx).rect1_l = InspectionParamsList(srcIdx).rect1_l
        InspectionParamsList(dstIdx).rect1_t = InspectionParamsList(srcIdx).rect1_t
        InspectionParamsList(dstIdx).rect1_r = InspectionParamsList(srcIdx).rect1_r
        InspectionParamsList(dstIdx).rect1_b = InspectionParamsList(srcIdx).rect1_b
        InspectionParamsList(dstIdx).rect2_l = InspectionParamsList(srcIdx).rect2_l
        InspectionParamsList(dstIdx).rect2_t = InspectionParamsList(srcIdx).rect2_t
        InspectionParamsList(dstIdx).rect2_r = InspectionParamsList(srcIdx).rect2_r
        InspectionParamsList(dstIdx).rect2_b = InspectionParamsList(srcIdx).rect2_b
        InspectionParamsList(dstIdx).waku_left = InspectionParamsList(srcIdx).waku_left
        InspectionParamsList(dstIdx).waku_right = InspectionParamsList(srcIdx).waku_right
        InspectionParamsList(dstIdx).waku_top = InspectionParamsList(srcIdx).waku_top
        InspectionParamsList(dstIdx).waku_bottom = InspectionParamsList(srcIdx).waku_bottom
        InspectionParamsList(dstIdx).chk_elliptic_waku = InspectionParamsList(srcIdx).chk_elliptic_waku
        InspectionParamsList(dstIdx).nud_ellip_perc = InspectionParamsList(srcIdx).nud_ellip_perc
        InspectionParamsList(dstIdx).masklayer = InspectionParamsList(srcIdx).masklayer
        InspectionParamsList(dstIdx).shiteishoku_r = InspectionParamsList(srcIdx).shiteishoku_r
        InspectionParamsList(dstIdx).shiteishoku_g = InspectionParamsList(srcIdx).shiteishoku_g
        InspectionParamsList(dstIdx).shiteishoku_b = InspectionParamsList(srcIdx).shiteishoku_b
        InspectionParamsList(dstIdx).shiteishoku_konoiro = InspectionParamsList(srcIdx).shiteishoku_konoiro
        InspectionParamsList(dstIdx).shiteishoku_konoiroigai = InspectionParamsList(srcIdx).shiteishoku_konoiroigai


        InspectionParamsList(dstIdx).rdo_small_appear_checked = InspectionParamsList(srcIdx).rdo_small_appear_checked
        InspectionParamsList(dstIdx).rdo_small_disappear_checked = InspectionParamsList(srcIdx).rdo_small_disappear_checked
        InspectionParamsList(dstIdx).rdo_small_both_checked = InspectionParamsList(srcIdx).rdo_small_both_checked
        InspectionParamsList(dstIdx).nudjudgdetec_noiseelim = InspectionParamsList(srcIdx).nudjudgdetec_noiseelim

        InspectionParamsList(dstIdx).chkjudgblob_enable = InspectionParamsList(srcIdx).chkjudgblob_enable
        InspectionParamsList(dstIdx).nudjudgblob_szmin = InspectionParamsList(srcIdx).nudjudgblob_szmin
        InspectionParamsList(dstIdx).nudjudgblob_szmax = InspectionParamsList(srcIdx).nudjudgblob_szmax
        InspectionParamsList(dstIdx).nudjudgblob_cntmin = InspectionParamsList(srcIdx).nudjudgblob_cntmin
        InspectionParamsList(dstIdx).nudjudgblob_cntmax = InspectionParamsList(srcIdx).nudjudgblob_cntmax
        InspectionParamsList(dstIdx).chkcountmode = InspectionParamsList(srcIdx).chkcountmode
        InspectionParamsList(dstIdx).kb_chksizemin = InspectionParamsList(srcIdx).kb_chksizemin
        InspectionParamsList(dstIdx).kb_chksizemax = InspectionParamsList(srcIdx).kb_chksizemax
        InspectionParamsList(dstIdx).kb_nudsizemin_perc = InspectionParamsList(srcIdx).kb_nudsizemin_perc
        InspectionParamsList(dstIdx).kb_nudsizemax_perc = InspectionParamsList(srcIdx).kb_nudsizemax_perc

        InspectionParamsList(dstIdx).inspmode = InspectionParamsList(srcIdx).inspmode

        InspectionParamsList(dstIdx).da_chk_seifuhanten = InspectionParamsList(srcIdx).da_chk_seifuhanten
        InspectionParamsList(dstIdx).da_itemname = InspectionParamsList(srcIdx).da_itemname
        InspectionParamsList(dstIdx).da_cbo_edgekando = InspectionParamsList(srcIdx).da_cbo_edgekando
        InspectionParamsList(dstIdx).da_cbo_edgesurudosa = InspectionParamsList(srcIdx).da_cbo_edgesurudosa
        InspectionParamsList(dstIdx).da_rdo_calcwidth = InspectionParamsList(srcIdx).da_rdo_calcwidth
        InspectionParamsList(dstIdx).da_rdo_calccenter = InspectionParamsList(srcIdx).da_rdo_calccenter
        InspectionParamsList(dstIdx).da_chk_calcdiff = InspectionParamsList(srcIdx).da_chk_calcdiff
        InspectionParamsList(dstIdx).da_chk_calccross = InspectionParamsList(srcIdx).da_chk_calccross
        InspectionParamsList(dstIdx).da_nud_minus = InspectionParamsList(srcIdx).da_nud_minus
        InspectionParamsList(dstIdx).da_nud_crossline = InspectionParamsList(srcIdx).da_nud_crossline
        InspectionParamsList(dstIdx).da_chk_jud_a = InspectionParamsList(srcIdx).da_chk_jud_a
        InspectionParamsList(dstIdx).da_chk_jud_x = InspectionParamsList(srcIdx).da_chk_jud_x
        InspectionParamsList(dstIdx).da_chk_jud_y = InspectionParamsList(srcIdx).da_chk_jud_y
        InspectionParamsList(dstIdx).da_chk_outrange_x = InspectionParamsList(srcIdx).da_chk_outrange_x
        InspectionParamsList(dstIdx).da_chk_outrange_y = InspectionParamsList(srcIdx).da_chk_outrange_y
        InspectionParamsList(dstIdx).da_chk_outrange_a = InspectionParamsList(srcIdx).da_chk_outrange_a
        InspectionParamsList(dstIdx).da_txt_range_xl = InspectionParamsList(srcIdx).da_txt_range_xl
        InspectionParamsList(dstIdx).da_txt_range_xh = InspectionParamsList(srcIdx).da_txt_range_xh
        InspectionParamsList(dstIdx).da_txt_range_yl = InspectionParamsList(srcIdx).da_txt_range_yl
        InspectionParamsList(dstIdx).da_txt_range_yh = InspectionParamsList(srcIdx).da_txt_range_yh
        InspectionParamsList(dstIdx).da_txt_range_al = InspectionParamsList(srcIdx).da_txt_range_al
        InspectionParamsList(dstIdx).da_txt_range_ah = InspectionParamsList(srcIdx).da_txt_range_ah
        InspectionParamsList(dstIdx).da_lencalib = InspectionParamsList(srcIdx).da_lencalib
        InspectionParamsList(dstIdx).compmode_rgb = InspectionParamsList(srcIdx).compmode_rgb
        InspectionParamsList(dstIdx).compmode_hsv = InspectionParamsList(srcIdx).compmode_hsv


        InspectionParamsList(dstIdx).algn_omakase = InspectionParamsList(srcIdx).algn_omakase 'Add 2011.9.29
        InspectionParamsList(dstIdx).algn_none = InspectionParamsList(srcIdx).algn_none 'Add 2011.9.29
        InspectionParamsList(dstIdx).algn_maewakutekiyou = InspectionParamsList(srcIdx).algn_maewakutekiyou 'Add 2011.9.29
        InspectionParamsList(dstIdx).algn_tab_idx = InspectionParamsList(srcIdx).algn_tab_idx 'Add 2011.9.29
        InspectionParamsList(dstIdx).algn_waku_pattern = InspectionParamsList(srcIdx).algn_waku_pattern 'Add 2011.9.29
        InspectionParamsList(dstIdx).algn_waku_edge = InspectionParamsList(srcIdx).algn_waku_edge 'Add 2011.9.29
        InspectionParamsList(dstIdx).algn_schrange = InspectionParamsList(srcIdx).algn_schrange 'Add 2011.9.29

        'prof
        InspectionParamsList(dstIdx).pr_tab_idx = InspectionParamsList(srcIdx).pr_tab_idx
        InspectionParamsList(dstIdx).pr_nudplotwidth = InspectionParamsList(srcIdx).pr_nudplotwidth
        InspectionParamsList(dstIdx).pr_pctplotcolor = InspectionParamsList(srcIdx).pr_pctplotcolor
        InspectionParamsList(dstIdx).pr_rdoT_FWHM = InspectionParamsList(srcIdx).pr_rdoT_FWHM
        InspectionParamsList(dstIdx).pr_rdoT_e = InspectionParamsList(srcIdx).pr_rdoT_e
        InspectionParamsList(dstIdx).pr_rdoT_e2 = InspectionParamsList(srcIdx).pr_rdoT_e2
        InspectionParamsList(dstIdx).pr_rdoT_perc = InspectionParamsList(srcIdx).pr_rdoT_perc
        InspectionParamsList(dstIdx).pr_rdoT_fixedcount = InspectionParamsList(srcIdx).pr_rdoT_fixedcount
        InspectionParamsList(dstIdx).pr_txtT_perc = InspectionParamsList(srcIdx).pr_txtT_perc
        InspectionParamsList(dstIdx).pr_txtT_fixedcount = InspectionParamsList(srcIdx).pr_txtT_fixedcount
        InspectionParamsList(dstIdx).pr_rdoP_peak = InspectionParamsList(srcIdx).pr_rdoP_peak
        InspectionParamsList(dstIdx).pr_rdoP_frame = InspectionParamsList(srcIdx).pr_rdoP_frame
        InspectionParamsList(dstIdx).pr_rdoP_gravity = InspectionParamsList(srcIdx).pr_rdoP_gravity
        InspectionParamsList(dstIdx).pr_rdoP_xysum = InspectionParamsList(srcIdx).pr_rdoP_xysum
        InspectionParamsList(dstIdx).pr_txtL_widthxL = InspectionParamsList(srcIdx).pr_txtL_widthxL
        InspectionParamsList(dstIdx).pr_txtL_widthxU = InspectionParamsList(srcIdx).pr_txtL_widthxU
        InspectionParamsList(dstIdx).pr_txtL_widthyL = InspectionParamsList(srcIdx).pr_txtL_widthyL
        InspectionParamsList(dstIdx).pr_txtL_widthyU = InspectionParamsList(srcIdx).pr_txtL_widthyU
        InspectionParamsList(dstIdx).pr_txtL_peakcntL = InspectionParamsList(srcIdx).pr_txtL_peakcntL
        InspectionParamsList(dstIdx).pr_txtL_peakcntU = InspectionParamsList(srcIdx).pr_txtL_peakcntU
        InspectionParamsList(dstIdx).pr_txtL_areaL = InspectionParamsList(srcIdx).pr_txtL_areaL
        InspectionParamsList(dstIdx).pr_txtL_areaU = InspectionParamsList(srcIdx).pr_txtL_areaU
        InspectionParamsList(dstIdx).pr_txtL_cntsumL = InspectionParamsList(srcIdx).pr_txtL_cntsumL
        InspectionParamsList(dstIdx).pr_txtL_cntsumU = InspectionParamsList(srcIdx).pr_txtL_cntsumU
        InspectionParamsList(dstIdx).pr_method = InspectionParamsList(srcIdx).pr_method
        InspectionParamsList(dstIdx).pr_chkCounts = InspectionParamsList(srcIdx).pr_chkCounts
        InspectionParamsList(dstIdx).pr_chkPitch = InspectionParamsList(srcIdx).pr_chkPitch
        InspectionParamsList(dstIdx).pr_chkBaratsuki = InspectionParamsList(srcIdx).pr_chkBaratsuki
        InspectionParamsList(dstIdx).pr_txtCountL = InspectionParamsList(srcIdx).pr_txtCountL
        InspectionParamsList(dstIdx).pr_txtCountH = InspectionParamsList(srcIdx).pr_txtCountH
        InspectionParamsList(dstIdx).pr_txtPitchL = InspectionParamsList(srcIdx).pr_txtPitchL
        InspectionParamsList(dstIdx).pr_txtPitchH = InspectionParamsList(srcIdx).pr_txtPitchH
        InspectionParamsList(dstIdx).pr_cboBaratsuki = InspectionParamsList(srcIdx).pr_cboBaratsuki
        InspectionParamsList(dstIdx).pr_cboKando = InspectionParamsList(srcIdx).pr_cboKando
        InspectionParamsList(dstIdx).pr_chkProfDisp = InspectionParamsList(srcIdx).pr_chkProfDisp
        InspectionParamsList(dstIdx).pr_chkKandoAuto = InspectionParamsList(srcIdx).pr_chkKandoAuto
        InspectionParamsList(dstIdx).pr_rdoprof_avg = InspectionParamsList(srcIdx).pr_rdoprof_avg
        InspectionParamsList(dstIdx).pr_rdoprof_max = InspectionParamsList(srcIdx).pr_rdoprof_max
        InspectionParamsList(dstIdx).pr_rdoprof_min = InspectionParamsList(srcIdx).pr_rdoprof_min
        'kizubutsu
        InspectionParamsList(dstIdx).kb_cbobw = InspectionParamsList(srcIdx).kb_cbobw
        InspectionParamsList(dstIdx).kb_cbobasecolor = InspectionParamsList(srcIdx).kb_cbobasecolor
        InspectionParamsList(dstIdx).kb_nuddetectszmin = InspectionParamsList(srcIdx).kb_nuddetectszmin
        InspectionParamsList(dstIdx).kb_nuddetectszmax = InspectionParamsList(srcIdx).kb_nuddetectszmax
        InspectionParamsList(dstIdx).kb_nudokcntmax = InspectionParamsList(srcIdx).kb_nudokcntmax
        InspectionParamsList(dstIdx).kb_nudokcntmin = InspectionParamsList(srcIdx).kb_nudokcntmin
        InspectionParamsList(dstIdx).kb_kidosa = InspectionParamsList(srcIdx).kb_kidosa
        InspectionParamsList(dstIdx).kb_haba = InspectionParamsList(srcIdx).kb_haba
        InspectionParamsList(dstIdx).kb_noisejokyo = InspectionParamsList(srcIdx).kb_noisejokyo
        InspectionParamsList(dstIdx).kb_bgstripe = InspectionParamsList(srcIdx).kb_bgstripe
        InspectionParamsList(dstIdx).kb_chklimitwidth = InspectionParamsList(srcIdx).kb_chklimitwidth
        InspectionParamsList(dstIdx).kb_chkinvokng = InspectionParamsList(srcIdx).kb_chkinvokng
        InspectionParamsList(dstIdx).kb_chkmeidosa = InspectionParamsList(srcIdx).kb_chkmeidosa
        InspectionParamsList(dstIdx).kb_chkmisshu = InspectionParamsList(srcIdx).kb_chkmisshu
        'BarCodeReader
        InspectionParamsList(dstIdx).cr_rdocoderead = InspectionParamsList(srcIdx).cr_rdocoderead
        InspectionParamsList(dstIdx).cr_rdoocr = InspectionParamsList(srcIdx).cr_rdoocr
        InspectionParamsList(dstIdx).cr_rdorot_0 = InspectionParamsList(srcIdx).cr_rdorot_0
        InspectionParamsList(dstIdx).cr_rdorot_180 = InspectionParamsList(srcIdx).cr_rdorot_180
        InspectionParamsList(dstIdx).cr_rdorot_l90 = InspectionParamsList(srcIdx).cr_rdorot_l90
        InspectionParamsList(dstIdx).cr_rdorot_r90 = InspectionParamsList(srcIdx).cr_rdorot_r90
        InspectionParamsList(dstIdx).cr_rdorot_arb = InspectionParamsList(srcIdx).cr_rdorot_arb
        InspectionParamsList(dstIdx).cr_txtrot_arb = InspectionParamsList(srcIdx).cr_txtrot_arb
        InspectionParamsList(dstIdx).cr_chkincludestring = InspectionParamsList(srcIdx).cr_chkincludestring
        InspectionParamsList(dstIdx).cr_txtincludestring = InspectionParamsList(srcIdx).cr_txtincludestring
        'SmallCam
        InspectionParamsList(dstIdx).camctrl_exposure = InspectionParamsList(srcIdx).camctrl_exposure
        InspectionParamsList(dstIdx).camctrl_gain = InspectionParamsList(srcIdx).camctrl_gain
        InspectionParamsList(dstIdx).camctrl_wb = InspectionParamsList(srcIdx).camctrl_wb
        InspectionParamsList(dstIdx).chk_showinvlist = InspectionParamsList(srcIdx).chk_showinvlist
        InspectionParamsList(dstIdx).cr_chkfmt012 = InspectionParamsList(srcIdx).cr_chkfmt012
        InspectionParamsList(dstIdx).cr_chkfmtABC = InspectionParamsList(srcIdx).cr_chkfmtABC
        InspectionParamsList(dstIdx).cr_chkfmt_abc = InspectionParamsList(srcIdx).cr_chkfmt_abc
        InspectionParamsList(dstIdx).cr_chkfmtsymbol = InspectionParamsList(srcIdx).cr_chkfmtsymbol
        InspectionParamsList(dstIdx).cr_chkfmtspace = InspectionParamsList(srcIdx).cr_chkfmtspace
        InspectionParamsList(dstIdx).cr_chkmultiline = InspectionParamsList(srcIdx).cr_chkmultiline
        InspectionParamsList(dstIdx).cr_chkinvert_bw = InspectionParamsList(srcIdx).cr_chkinvert_bw
        InspectionParamsList(dstIdx).cr_chk180rotate = InspectionParamsList(srcIdx).cr_chk180rotate
        InspectionParamsList(dstIdx).cr_txtformatstr = InspectionParamsList(srcIdx).cr_txtformatstr
        InspectionParamsList(dstIdx).cr_txtfmtsymbol = InspectionParamsList(srcIdx).cr_txtfmtsymbol

        InspectionParamsList(dstIdx).ocr_cbofonts = InspectionParamsList(srcIdx).ocr_cbofonts
        InspectionParamsList(dstIdx).ocr_rdorot_0 = InspectionParamsList(srcIdx).ocr_rdorot_0
        InspectionParamsList(dstIdx).ocr_rdorot_180 = InspectionParamsList(srcIdx).ocr_rdorot_180
        InspectionParamsList(dstIdx).ocr_rdorot_l90 = InspectionParamsList(srcIdx).ocr_rdorot_l90
        InspectionParamsList(dstIdx).ocr_rdorot_r90 = InspectionParamsList(srcIdx).ocr_rdorot_r90
        InspectionParamsList(dstIdx).ocr_rdorot_arb = InspectionParamsList(srcIdx).ocr_rdorot_arb
        InspectionParamsList(dstIdx).ocr_txtrot_arb = InspectionParamsList(srcIdx).ocr_txtrot_arb
        InspectionParamsList(dstIdx).ocr_chkretryrot180 = InspectionParamsList(srcIdx).ocr_chkretryrot180
        InspectionParamsList(dstIdx).ocr_chkincludestring = InspectionParamsList(srcIdx).ocr_chkincludestring
        InspectionParamsList(dstIdx).ocr_txtincludestring = InspectionParamsList(srcIdx).ocr_txtincludestring

        InspectionParamsList(dstIdx).ocr_nudgoukakuten = InspectionParamsList(srcIdx).ocr_nudgoukakuten
        InspectionParamsList(dstIdx).ocr_chkinvert_bw = InspectionParamsList(srcIdx).ocr_chkinvert_bw
        InspectionParamsList(dstIdx).ocr_chkredchar = InspectionParamsList(srcIdx).ocr_chkredchar
        InspectionParamsList(dstIdx).ocr_rdobinfixed = InspectionParamsList(srcIdx).ocr_rdobinfixed
        InspectionParamsList(dstIdx).ocr_txtthbinary = InspectionParamsList(srcIdx).ocr_txtthbinary
        InspectionParamsList(dstIdx).ocr_rdobinlocal = InspectionParamsList(srcIdx).ocr_rdobinlocal
        InspectionParamsList(dstIdx).ocr_txtbinflexsense = InspectionParamsList(srcIdx).ocr_txtbinflexsense
        InspectionParamsList(dstIdx).ocr_txtbinflexwidth = InspectionParamsList(srcIdx).ocr_txtbinflexwidth
        ' Copied element by element into dst's own arrays, so both records must already have ten
        ' preprocessing and six retry slots, and the two records do not end up sharing one array.
        For li As Integer = 0 To 9
            InspectionParamsList(dstIdx).ocr_cbopreproc(li) = InspectionParamsList(srcIdx).ocr_cbopreproc(li)
        Next

        InspectionParamsList(dstIdx).ocr_chkmultippp = InspectionParamsList(srcIdx).ocr_chkmultippp

        For li As Integer = 0 To 5
            InspectionParamsList(dstIdx).ocr_txtthretry(li) = InspectionParamsList(srcIdx).ocr_txtthretry(li)
        Next
        InspectionParamsList(dstIdx).ocr_txtminwidth = InspectionParamsList(srcIdx).ocr_txtminwidth
        InspectionParamsList(dstIdx).ocr_txtmaxwidth = InspectionParamsList(srcIdx).ocr_txtmaxwidth
        InspectionParamsList(dstIdx).ocr_txtminheight = InspectionParamsList(srcIdx).ocr_txtminheight
        InspectionParamsList(dstIdx).ocr_txtmaxheight = InspectionParamsList(srcIdx).ocr_txtmaxheight
        InspectionParamsList(dstIdx).ocr_txtperiodminW = InspectionParamsList(srcIdx).ocr_txtperiodminW
        InspectionParamsList(dstIdx).ocr_txtperiodmaxW = InspectionParamsList(srcIdx).ocr_txtperiodmaxW
        InspectionParamsList(dstIdx).ocr_txtperiodminH = InspectionParamsList(srcIdx).ocr_txtperiodminH
        InspectionParamsList(dstIdx).ocr_txtperiodmaxH = InspectionParamsList(srcIdx).ocr_txtperiodmaxH
        InspectionParamsList(dstIdx).ocr_txtarinashiminW = InspectionParamsList(srcIdx).ocr_txtarinashiminW
        InspectionParamsList(dstIdx).ocr_txtarinashimaxW = InspectionParamsList(srcIdx).ocr_txtarinashimaxW
        InspectionParamsList(dstIdx).ocr_txtarinashiminH = InspectionParamsList(srcIdx).ocr_txtarinashiminH
        InspectionParamsList(dstIdx).ocr_txtarinashimaxH = InspectionParamsList(srcIdx).ocr_txtarinashimaxH
        InspectionParamsList(dstIdx).ocr_chksearchchar = InspectionParamsList(srcIdx).ocr_chksearchchar
        InspectionParamsList(dstIdx).ocr_chkperiodhyphen = InspectionParamsList(srcIdx).ocr_chkperiodhyphen

        InspectionParamsList(dstIdx).kb_chkautogain = InspectionParamsList(srcIdx).kb_chkautogain
        InspectionParamsList(dstIdx).kb_nudgainadj_min = InspectionParamsList(srcIdx).kb_nudgainadj_min
        InspectionParamsList(dstIdx).kb_nudgainadj_range = InspectionParamsList(srcIdx).kb_nudgainadj_range
        InspectionParamsList(dstIdx).kb_nudgainadj_max = InspectionParamsList(srcIdx).kb_nudgainadj_max
        InspectionParamsList(dstIdx).kb_rdocalcperipheral = InspectionParamsList(srcIdx).kb_rdocalcperipheral
        InspectionParamsList(dstIdx).kb_rdocalcmaxwidth = InspectionParamsList(srcIdx).kb_rdocalcmaxwidth
        InspectionParamsList(dstIdx).kb_chkcountmode = InspectionParamsList(srcIdx).kb_chkcountmode
        InspectionParamsList(dstIdx).kb_chksizemin = InspectionParamsList(srcIdx).kb_chksizemin
        InspectionParamsList(dstIdx).kb_chksizemax = InspectionParamsList(srcIdx).kb_chksizemax
        InspectionParamsList(dstIdx).kb_nudsizemin_perc = InspectionParamsList(srcIdx).kb_nudsizemin_perc
        InspectionParamsList(dstIdx).kb_nudsizemax_perc = InspectionParamsList(srcIdx).kb_nudsizemax_perc

        InspectionParamsList(dstIdx).cust1_nudbinarize = InspectionParamsList(srcIdx).cust1_nudbinarize
        InspectionParamsList(dstIdx).cust1_txtpts_l = InspectionParamsList(srcIdx).cust1_txtpts_l
        InspectionParamsList(dstIdx).cust1_txtpts_h = InspectionParamsList(srcIdx).cust1_txtpts_h
        InspectionParamsList(dstIdx).cust1_txtfurihaba_l = InspectionParamsList(srcIdx).cust1_txtfurihaba_l
        InspectionParamsList(dstIdx).cust1_txtfurihaba_h = InspectionParamsList(srcIdx).cust1_txtfurihaba_h

    End Sub

#Region "SubGroup Com"
    ''' <summary>
    ''' Copies the settings form, parts of the main form and several helper forms into CommonParams,
    ''' checks five combo selections and the summary template, and writes the file ldir_fname_com. A
    ''' failed check shows a message and returns before saving, but CommonParams already holds the
    ''' new values by then.
    ''' </summary>
    Friend Shared Sub SaveCommonSettings(ByVal ldrMain As FrmMain, ByVal ldrSettings As FrmSettings, ByVal ldir_fname_com As String)

        CommonParams.sound_on_ok = ldrSettings.Chk_SoundOk.Checked
        CommonParams.sound_on_ng = ldrSettings.Chk_SoundNg.Checked
        CommonParams.gazouhozon_ok = ldrSettings.Chk_HozonOK.Checked
        CommonParams.gazouhozon_ng = ldrSettings.Chk_HozonNG.Checked
        CommonParams.gazouhozonok_dir = ldrSettings.txtKekkaGazouPathOk.Text
        CommonParams.gazouhozonng_dir = ldrSettings.txtKekkaGazouPathNg.Text
        CommonParams.kekkagazouformat_ok_lidx = ldrSettings.cboKekkaGazouFmt_OK.SelectedIndex
        CommonParams.kekkagazouformat_ng_lidx = ldrSettings.cboKekkaGazouFmt_NG.SelectedIndex

        CommonParams.kekkagazou_jpgqual_lidx = ldrSettings.cboKekkagazouJpegQuality.SelectedIndex
        CommonParams.kekkahozon_path = ldrSettings.txtKekkaFilePath.Text
        CommonParams.kekkahozon_chk = ldrSettings.chkLogSave.Checked
        CommonParams.chkcsvdaily = ldrSettings.chkCSVDaily.Checked
        CommonParams.rdocsvfmt_h = ldrSettings.rdoCsvFormatH.Checked
        CommonParams.rdocsvfmt_v = ldrSettings.rdoCsvFormatV.Checked
        CommonParams.wakufolder = ldrMain.txtWakuFolder.Text

        CommonParams.masterfname = ldrMain.txtMasterGazou.Text

        CommonParams.wakuwidth_now = Convert.ToInt32(ldrSettings.nudWakuWidth_Now.Value)
        CommonParams.wakuwidth_others = Convert.ToInt32(ldrSettings.nudWakuWidth_Others.Value)

        CommonParams.kenshutupixels_wakubase = ldrSettings.rdoKenshuturituKeisan_WAKU.Checked
        CommonParams.kenshutupixels_pixels = ldrSettings.rdoKenshuturituKeisan_Pixels.Checked

        CommonParams.ngwaku_disp = ldrSettings.chkNGWaku.Checked
        CommonParams.okwaku_disp = ldrSettings.chkOKWaku.Checked
        CommonParams.always_nocam = ldrSettings.chkNoCamAlways.Checked
        CommonParams.hide_camerahisetsuzoku_window = ldrSettings.chkNoCamWindowHideAlways.Checked
        CommonParams.hide_closebutton = ldrSettings.chkCloseButtonHide.Checked
        CommonParams.disp_lastmaster_onboot = ldrSettings.chkDispLastMasterOnBoot.Checked

        CommonParams.comm_rdo_none = ldrSettings.rdoCommNone.Checked
        CommonParams.comm_rdo_socket = ldrSettings.rdoCommSocket.Checked
        CommonParams.comm_rdo_txt = ldrSettings.rdoCommTxtExch.Checked
        CommonParams.comm_rdo_232c = ldrSettings.rdoComm232C.Checked
        CommonParams.comm_rdo_remoting = ldrSettings.rdoCommRemoting.Checked 'Add 2014.3.8

        CommonParams.comm_socket_cbo_pc = ldrSettings.cboSocketPC.SelectedIndex
        CommonParams.comm_socket_txt_ip = ldrSettings.txtSocetIP.Text
        CommonParams.comm_socket_txt_port = ldrSettings.txtSocetPort.Text
        CommonParams.comm_socket_delimiter = ldrSettings.cboSocketDelimiter.Text

        CommonParams.comm_txtexch_txt_commandpath = ldrSettings.txtTxtExchCommand.Text
        CommonParams.comm_txtexch_txt_resppath = ldrSettings.txtTxtExchResp.Text

        CommonParams.comm_232c_commport = ldrSettings.cboComPort.Text

        CommonParams.chknohint_nohint = ldrSettings.chkNoHint.Checked

        CommonParams.chkdrawdimline = ldrSettings.da_chkDispLine.Checked

        CommonParams.chkPasswd = ldrSettings.chkPasswd.Checked
        CommonParams.txtPasswd = ldrSettings.txtPasswd.Text
        CommonParams.cboLang = ldrSettings.cboLang.SelectedIndex
        CommonParams.camresolution_idx = ldrSettings.cboCamResol.SelectedIndex
        CommonParams.chkShowResult = ldrSettings.chkShowResult.Checked
        CommonParams.chkPassFailCnt = ldrSettings.chkPassFailCnt.Checked


        CommonParams.chkPassFailTable = ldrSettings.chkPassFailTable.Checked 'Add 2012.04.12
        CommonParams.nudTableMax = ldrSettings.nudTableMax.Value
        CommonParams.chkDisableBGColor = ldrSettings.chkDisableBGColor.Checked 'Add 2012.04.24
        CommonParams.color_ng = ldrSettings.Pic_NGColor.BackColor.ToArgb
        CommonParams.color_found = ldrSettings.Pic_FoundColor.BackColor.ToArgb
        CommonParams.color_waku = ldrSettings.pctWakuColor_Now.BackColor.ToArgb
        CommonParams.color_waku_other = ldrSettings.pctWakuColor_Others.BackColor.ToArgb
        CommonParams.nudDelay = ldrSettings.nudDelay.Value
        CommonParams.nudRetry = ldrSettings.nudRetry.Value 'Add 2011.6.12
        ' The summary row template is the result grid's rows as text; it must be at least three
        ' characters long or nothing is saved.
        CommonParams.SummaryTemplate = My.Forms.frmStgPtsCmd.GetRowsAsText(ldrMain.Dgv_Result, 0, ldrMain.Dgv_Result.Rows.Count - 1)   'Add 2011.11.1
        CommonParams.txtled_com = ldrSettings.txtLED_ComPort.Text 'Add 2012.7.2
        CommonParams.chkVList = ldrSettings.chkVList.Checked 'Add 2013.1.18
        CommonParams.chkKurikaeshi = ldrSettings.chkKurikaeshi.Checked 'Add 2013.1.18
        CommonParams.nudKurikaeshi = ldrSettings.nudKurikaeshiInterval.Value 'Add 2013.1.18
        CommonParams.nudKurikaeshiPass = ldrSettings.nudKurikaeshiPass.Value 'Add 2016.12.28

        CommonParams.nudResultDispSec = ldrSettings.nudResultDispSec.Value

        'Add 2012.10.24
        CommonParams.chkUSBCheck = ldrSettings.chkUSBCheck.Checked

        'Add 2012.11.2
        CommonParams.chkCreateDateFolder = ldrSettings.chkCreateDateFolder.Checked

        'Add 2012.11.8
        CommonParams.chkOvlToResult = ldrSettings.chkOvlToResult.Checked
        CommonParams.chkOvlToLive = ldrSettings.chkOvlToLive.Checked
        CommonParams.chkOvlFromFile = ldrSettings.chkOvlFromFile.Checked
        CommonParams.nudOvlOpacity = ldrSettings.nudOvlOpacity.Value

        'Add 2012.12.13
        CommonParams.cboSaveImgItem = ldrSettings.cboSaveImgItem.SelectedIndex

        'Add 2014.3.14
        CommonParams.nuds_ejecttime = ldrSettings.nudS_EjectTime.Value
        CommonParams.chks_donot_off_when_busy = ldrSettings.chkS_DontSwOffWhenBusyIsOn.Checked
        CommonParams.chks_donot_off_until_reset = ldrSettings.chkS_DontSwOffUntilResetIsOn.Checked

        'Add 2014.9.6
        CommonParams.chkresolarb = ldrSettings.chkResolArb.Checked
        ' Resolution texts are taken only when numeric; otherwise the stored values stay.
        If IsNumeric(ldrSettings.txtResolW.Text) Then CommonParams.txtresolw = ldrSettings.txtResolW.Text
        If IsNumeric(ldrSettings.txtResolH.Text) Then CommonParams.txtresolh = ldrSettings.txtResolH.Text

        'Add 2015.10.15
        CommonParams.chknocamctrl = ldrSettings.chkNoCamCtrl.Checked

        'Add 2015.12.28
        CommonParams.cbocamfmt = ldrSettings.cboCamFormat.SelectedIndex


        CommonParams.chkkeepngstat = ldrSettings.chkKeepNGState.Checked


        CommonParams.chkfaillog = ldrSettings.chkFailLog.Checked
        CommonParams.nudfaillog_maxitems = Convert.ToInt32(ldrSettings.nudFailLogMaxItems.Value)
        CommonParams.nudfaillog_expiration = Convert.ToInt32(ldrSettings.nudFailLogExpiration.Value)
        CommonParams.chkrefreshliveloc = ldrSettings.chkRefreshLiveLocation.Checked 'Add 2017.1.17
        CommonParams.chkvisualcheck = ldrSettings.chkVisualCheck.Checked 'Add 2017.1.24
        CommonParams.wakufontsz = Convert.ToInt32(ldrSettings.nudFontSize.Value) 'Add 2017.1.24
        CommonParams.cbovisualdispsize = ldrSettings.cboVisualDispSize.SelectedIndex 'Add 2017.1.24
        CommonParams.nudimgavgcount = ldrSettings.nudImageAvgCount.Value 'Add 2017.8.25
        CommonParams.chkfolderinsp = ldrSettings.chkFolderInspection.Checked 'Add 2018.2.5
        CommonParams.chkfolderstoponfail = ldrSettings.chkFolderStopOnFail.Checked 'Add 2018.2.5
        CommonParams.txtfolderinstp = ldrSettings.txtFolderInspection.Text 'Add 2018.2.7
        CommonParams.chkincludeaxisaddress = ldrSettings.chkIncludeAxisAddressToFilename.Checked 'Add 2018.3.28
        CommonParams.cbocamrotflip = ldrSettings.cboCamRotFlip.SelectedIndex 'Add 2018.4.11

        CommonParams.stoponfail = My.Forms.frmCompare.chkStopOnFail.Checked

        CommonParams.rdosw_master = My.Forms.frmCompare.rdoSW_Master.Checked
        CommonParams.rdosw_result = My.Forms.frmCompare.rdoSW_Result.Checked


        'Add 2011.12.28
        CommonParams.chkDispCrossLine = ldrSettings.chkDispCrossLine.Checked
        CommonParams.color_crossline = ldrSettings.pctCrossLineColor.BackColor.ToArgb
        CommonParams.nudcrosslinewidth = Convert.ToInt32(ldrSettings.nudCrossLineWidth.Value)

        CommonParams.chk_btnmasteropenalias = ldrSettings.chkBtnMasterOpenAliasVisible.Checked

        CommonParams.chk_DispAllWaku = ldrMain.chkDispAllWaku.Checked

        CommonParams.chk_use_vccommand = ldrSettings.chkUseVCCommand.Checked

        CommonParams.chk_use_iotype4 = ldrSettings.chkUseIOtype4.Checked
        CommonParams.cbo_commport_type4 = ldrSettings.cboComPortType4.Text


        ' No-camera paths are captured only while that form is visible; otherwise the stored ones
        ' stay.
        If My.Forms.frmNoCamMode.Visible Then
            CommonParams.txtncmaster = My.Forms.frmNoCamMode.txtNCMaster.Text
            CommonParams.txtncdut = My.Forms.frmNoCamMode.txtNCDUT.Text
            CommonParams.chknc_fnametoid = My.Forms.frmNoCamMode.chkFileNameToID.Checked
        End If

        CommonParams.txtNWCamURL = My.Forms.frmCamChoice.txtURL.Text
        CommonParams.txtNWCamID = My.Forms.frmCamChoice.txtID.Text
        CommonParams.txtNWCamPasswd = My.Forms.frmCamChoice.txtPasswd.Text

        'Edited 2017.10.4 Refactoring
        CommonParams.em_nudinterval = ldrSettings.em_nudInterval.Value
        CommonParams.em_nudfailretries = ldrSettings.em_nudFailRetries.Value
        CommonParams.em_nudfailinterval = ldrSettings.em_nudFailInterval.Value
        CommonParams.em_chkkurikaeshi_autostart = ldrSettings.em_chkKurikaeshiAutoStart.Checked
        CommonParams.em_chkdisable_browser = ldrSettings.em_chkDisableMonitoringByBrowser.Checked
        CommonParams.em_chkdisable_alertmail = ldrSettings.em_chkDisableAlertMail.Checked
        CommonParams.em_txtsmtphost = ldrSettings.em_txt_SMTP_Host.Text
        CommonParams.em_txtsmtpport = ldrSettings.em_txt_SMTP_Port.Text
        CommonParams.em_txtsmtpaccount = ldrSettings.em_txt_SMTP_Account.Text
        ' The SMTP password is stored as LicenseForm.EnStr returns it, and
        ' ApplyCommonSettingsToForms restores the text with DeStr.
        CommonParams.em_txtsmtppasswd = My.Forms.LicenseForm.EnStr(ldrSettings.em_txt_SMTP_Password.Text)
        CommonParams.em_txtmailfrom = ldrSettings.em_txt_SMTP_Mailfrom.Text
        CommonParams.em_txtmailto = ldrSettings.em_txt_SMTP_Mail_To.Text
        CommonParams.em_dgvsendcc = My.Forms.frmStgPtsCmd.GetRowsAsText(ldrSettings.em_dgvSend_cc, 0, ldrSettings.em_dgvSend_cc.Rows.Count - 1)


        ' These checks run after every value has been copied, so an early exit leaves CommonParams
        ' changed while the file stays as it was.
        If CommonParams.kekkagazouformat_ok_lidx = -1 Then MsgBox("kekkagazouformat_ok_lidx = -1.") : Exit Sub
        If CommonParams.kekkagazouformat_ng_lidx = -1 Then MsgBox("kekkagazouformat_ng_lidx = -1.") : Exit Sub
        If CommonParams.comm_socket_cbo_pc = -1 Then MsgBox("comm_socket_cbo_pc = -1.") : Exit Sub
        If CommonParams.cboLang = -1 Then MsgBox("cboLang = -1.") : Exit Sub
        If CommonParams.cboSaveImgItem = -1 Then MsgBox("cboSaveImgItem = -1.") : Exit Sub

        If CommonParams.SummaryTemplate.Length < 3 Then MsgBox("dgv.Length < 3.") : Exit Sub

        ' Reached only when every check passed.
        StdUtilities.SaveInit_Com(ldir_fname_com, CommonParams)

    End Sub

    ''' <summary>
    ''' Makes sure CommonParams exists and loads it from ldir_fname_com. When the file is missing
    ''' and InstanceNumber is 0 or more, the current CommonParams is saved first to create the file,
    ''' then read back, and then given first-run defaults in memory. Those defaults reach the file
    ''' only when the settings are saved later.
    ''' </summary>
    Friend Shared Sub InitCommonSettings(ByVal ldir_fname_com As String)

        Dim lnewfile As Boolean = False 'Add 2009.9.8

        If IsNothing(CommonParams) Then
            CommonParams = New KensaPar_Com
        End If

        If InstanceNumber >= 0 And Not System.IO.File.Exists(ldir_fname_com) Then    'Add 2009.9.8
            StdUtilities.SaveInit_Com(ldir_fname_com, CommonParams)
            lnewfile = True
        End If

        ' Always read, even right after the file was created, so CommonParams holds what the file
        ' holds before any defaults are applied.
        StdUtilities.OpenInit_Com(ldir_fname_com, CommonParams)


        If lnewfile Then   'Add 2009.9.8

            'window location
            CommonParams.frmposx = 32 * InstanceNumber
            ' Each instance opens 32 pixels further right and down than the one before: instance 2
            ' starts at (64, 64).
            CommonParams.frmposy = 32 * InstanceNumber

            'sound
            CommonParams.sound_on_ok = False
            CommonParams.sound_on_ng = False

            'Connection
            CommonParams.comm_rdo_none = False
            ' New files default to socket communication with no delimiter on localhost, on port
            ' 8800 plus the instance number, so instance 2 gets "8802".
            CommonParams.comm_rdo_socket = True
            CommonParams.comm_socket_cbo_pc = 0
            CommonParams.comm_socket_delimiter = DelimiterNone
            CommonParams.comm_socket_txt_ip = "localhost"
            CommonParams.comm_socket_txt_port = (8800 + InstanceNumber).ToString

            'カメラ設定
            CommonParams.camresolution_idx = 1

            ' Instances 100 and 101 get their own no-camera defaults on top of the ones above.
            If InstanceNumber = 100 Then

                CommonParams.always_nocam = True
                CommonParams.hide_camerahisetsuzoku_window = True
                CommonParams.chkPassFailCnt = False
                CommonParams.chkPassFailTable = False

            ElseIf InstanceNumber = 101 Then

                CommonParams.chkresolarb = True
                CommonParams.always_nocam = True
                CommonParams.hide_camerahisetsuzoku_window = True

            End If

            Dim ldir_dir As String
            ' Frame files default to SetupFiles\Defaults under AppRootDir.
            ldir_dir = AppRootDir & "\SetupFiles\Defaults"
            CommonParams.wakufolder = ldir_dir

        End If


    End Sub

    ''' <summary>
    ''' Pushes CommonParams into the main, settings, compare and camera-choice forms, restoring
    ''' window size and position, rebuilding the COM port lists and setting SocketNewline from the
    ''' stored delimiter. It also corrects two stored values: an empty or malformed summary template
    ''' is replaced by a default row, and a result display time below 2 seconds is raised to 2.
    ''' </summary>
    Friend Shared Sub ApplyCommonSettingsToForms(ByVal ldrMain As FrmMain, ByVal ldrSettings As FrmSettings)

        ' The size is raised to at least 240 x 120 first, and the location check below uses the
        ' corrected size.
        ldrMain.Size = EnforceMinFormSize(New Size(CommonParams.frmwidth, CommonParams.frmheight))

        ' A position outside the known screen area is reset to 0, separately for each axis.
        ldrMain.Location = ClampPointToScreens(New Point(CommonParams.frmposx, CommonParams.frmposy), ldrMain.Size)

        ldrSettings.Chk_SoundOk.Checked = CommonParams.sound_on_ok
        ldrSettings.Chk_SoundNg.Checked = CommonParams.sound_on_ng

        ldrSettings.Chk_HozonOK.Checked = CommonParams.gazouhozon_ok
        ldrSettings.Chk_HozonNG.Checked = CommonParams.gazouhozon_ng
        ldrSettings.txtKekkaGazouPathOk.Text = CommonParams.gazouhozonok_dir
        ldrSettings.txtKekkaGazouPathNg.Text = CommonParams.gazouhozonng_dir


        ldrSettings.cboKekkaGazouFmt_OK.SelectedIndex = CommonParams.kekkagazouformat_ok_lidx
        ldrSettings.cboKekkaGazouFmt_NG.SelectedIndex = CommonParams.kekkagazouformat_ng_lidx
        ldrSettings.cboKekkagazouJpegQuality.SelectedIndex = CommonParams.kekkagazou_jpgqual_lidx


        ldrMain.txtWakuFolder.Text = CommonParams.wakufolder

        ldrMain.txtMasterGazou.Text = CommonParams.masterfname


        'result log
        ldrSettings.txtKekkaFilePath.Text = CommonParams.kekkahozon_path 'Add 2014.9.4 kekkahozon_path
        ldrSettings.chkLogSave.Checked = CommonParams.kekkahozon_chk
        ldrSettings.chkCSVDaily.Checked = CommonParams.chkcsvdaily
        ldrSettings.rdoCsvFormatH.Checked = CommonParams.rdocsvfmt_h
        ldrSettings.rdoCsvFormatV.Checked = CommonParams.rdocsvfmt_v

        ldrMain.txtWakuFolder.SelectionStart = Len(ldrMain.txtWakuFolder.Text)

        '枠処理パラメータ
        ldrSettings.nudWakuWidth_Now.Value = CommonParams.wakuwidth_now
        ldrSettings.nudWakuWidth_Others.Value = CommonParams.wakuwidth_others

        'Add 2011.12.8
        ldrSettings.rdoKenshuturituKeisan_WAKU.Checked = CommonParams.kenshutupixels_wakubase
        ldrSettings.rdoKenshuturituKeisan_Pixels.Checked = CommonParams.kenshutupixels_pixels

        ldrSettings.chkNGWaku.Checked = CommonParams.ngwaku_disp
        ldrSettings.chkOKWaku.Checked = CommonParams.okwaku_disp
        ldrSettings.chkNoCamAlways.Checked = CommonParams.always_nocam
        ldrSettings.chkNoCamWindowHideAlways.Checked = CommonParams.hide_camerahisetsuzoku_window
        ldrSettings.chkCloseButtonHide.Checked = CommonParams.hide_closebutton
        ldrSettings.chkDispLastMasterOnBoot.Checked = CommonParams.disp_lastmaster_onboot 'Add 2013.11.14
        ldrSettings.rdoCommNone.Checked = CommonParams.comm_rdo_none
        ldrSettings.rdoCommSocket.Checked = CommonParams.comm_rdo_socket
        ldrSettings.rdoCommTxtExch.Checked = CommonParams.comm_rdo_txt
        ldrSettings.rdoComm232C.Checked = CommonParams.comm_rdo_232c
        ldrSettings.rdoCommRemoting.Checked = CommonParams.comm_rdo_remoting
        ldrSettings.cboSocketPC.SelectedIndex = CommonParams.comm_socket_cbo_pc
        ldrSettings.txtSocetIP.Text = CommonParams.comm_socket_txt_ip
        ldrSettings.txtSocetPort.Text = CommonParams.comm_socket_txt_port
        ldrSettings.cboSocketDelimiter.Text = CommonParams.comm_socket_delimiter
        ldrSettings.txtTxtExchCommand.Text = CommonParams.comm_txtexch_txt_commandpath
        ldrSettings.txtTxtExchResp.Text = CommonParams.comm_txtexch_txt_resppath

        ' Both COM port lists are rebuilt from the ports present now, so a saved port that is
        ' absent cannot be selected.
        ldrSettings.cboComPort.Items.Clear()

        ldrSettings.cboComPortType4.Items.Clear()

        Dim lstr_coms() As String
        lstr_coms = System.IO.Ports.SerialPort.GetPortNames()
        For Each lstr_com As String In lstr_coms
            ldrSettings.cboComPort.Items.Add(lstr_com)

            'Add 2016.3.15
            ldrSettings.cboComPortType4.Items.Add(lstr_com)
        Next

        Dim lint As Integer
        ' If the loop ends without Exit For, lint equals Items.Count, which marks "not found";
        ' with no ports at all the body never runs and lint is 0, again equal to Items.Count. With
        ' ports COM1 to COM3 and a saved COM5, lint ends at 3 and nothing is selected.
        For lint = 0 To ldrSettings.cboComPort.Items.Count - 1
            If ldrSettings.cboComPort.Items(lint).ToString = CommonParams.comm_232c_commport Then
                Exit For
            End If
        Next
        If lint <> ldrSettings.cboComPort.Items.Count Then
            ldrSettings.cboComPort.SelectedIndex = lint
        End If
        If CommonParams.comm_rdo_232c Then
            ' A missing port is reported only when serial communication is the chosen mode.
            If lint = ldrSettings.cboComPort.Items.Count Then
                System.Windows.Forms.MessageBox.Show("Com port: " & CommonParams.comm_232c_commport & " not found.")
            End If
        End If

        ' Same search for the second port list; a missing port is reported only when that I/O type
        ' is enabled.
        For lint = 0 To ldrSettings.cboComPortType4.Items.Count - 1
            If ldrSettings.cboComPortType4.Items(lint).ToString = CommonParams.cbo_commport_type4 Then
                Exit For
            End If
        Next
        If lint <> ldrSettings.cboComPortType4.Items.Count Then
            ldrSettings.cboComPortType4.SelectedIndex = lint
        End If
        If CommonParams.chk_use_iotype4 Then
            If lint = ldrSettings.cboComPortType4.Items.Count Then
                System.Windows.Forms.MessageBox.Show("Com port: " & CommonParams.cbo_commport_type4 & " not found.")
            End If
        End If

        ' Maps the stored delimiter name to the characters sent after socket messages; any other
        ' name leaves SocketNewline unchanged.
        If CommonParams.comm_socket_delimiter = DelimiterNone Then
            SocketNewline = ""
        ElseIf CommonParams.comm_socket_delimiter = DelimiterCrLf Then
            SocketNewline = ControlChars.CrLf
        ElseIf CommonParams.comm_socket_delimiter = DelimiterCr Then
            SocketNewline = ControlChars.Cr
        ElseIf CommonParams.comm_socket_delimiter = DelimiterLf Then
            SocketNewline = ControlChars.Lf
        End If

        ldrSettings.chkNoHint.Checked = CommonParams.chknohint_nohint

        '2011.9.30
        ldrSettings.da_chkDispLine.Checked = CommonParams.chkdrawdimline

        ldrSettings.chkPasswd.Checked = CommonParams.chkPasswd
        ldrSettings.txtPasswd.Text = CommonParams.txtPasswd
        ldrSettings.cboLang.SelectedIndex = CommonParams.cboLang
        ldrSettings.cboCamResol.SelectedIndex = CommonParams.camresolution_idx
        ldrSettings.chkShowResult.Checked = CommonParams.chkShowResult

        ldrSettings.chkPassFailCnt.Checked = CommonParams.chkPassFailCnt

        ldrSettings.chkPassFailTable.Checked = CommonParams.chkPassFailTable 'Add 2012.04.12

        ldrSettings.nudTableMax.Value = CommonParams.nudTableMax

        ldrSettings.chkDisableBGColor.Checked = CommonParams.chkDisableBGColor 'Add 2012.04.24
        ldrSettings.Pic_NGColor.BackColor = Color.FromArgb(CommonParams.color_ng)
        ldrSettings.Pic_FoundColor.BackColor = Color.FromArgb(CommonParams.color_found)
        ldrSettings.pctWakuColor_Now.BackColor = Color.FromArgb(CommonParams.color_waku)
        ldrSettings.pctWakuColor_Others.BackColor = Color.FromArgb(CommonParams.color_waku_other)
        ldrSettings.nudDelay.Value = CommonParams.nudDelay
        ldrSettings.nudRetry.Value = CommonParams.nudRetry 'Add 2011.6.12

        ' An empty template is replaced by one default row: two empty cells followed by two
        ' summary cells ending in " = 0" and " = 0.00%".
        If String.IsNullOrEmpty(CommonParams.SummaryTemplate) Then
            ldrMain.Dgv_Result.Rows.Clear()
            CommonParams.SummaryTemplate = vbTab & vbTab & Lang.LoadedSentences.VI186 & " = 0" & vbTab & Lang.LoadedSentences.VI187 & " = 0.00%"
        End If

        My.Forms.frmStgPtsCmd.PasteRows(ldrMain.Dgv_Result, CommonParams.SummaryTemplate, ldrMain.Dgv_Result.RowCount - 1, False)
        ' The third cell of the last pasted row must contain " = "; otherwise the grid is cleared
        ' and the default row pasted instead.
        If ldrMain.Dgv_Result.Item(2, ldrMain.Dgv_Result.Rows.Count - 1).Value.ToString.IndexOf(" = ") < 0 Then
            ldrMain.Dgv_Result.Rows.Clear()
            CommonParams.SummaryTemplate = vbTab & vbTab & Lang.LoadedSentences.VI186 & " = 0" & vbTab & Lang.LoadedSentences.VI187 & " = 0.00%"
            My.Forms.frmStgPtsCmd.PasteRows(ldrMain.Dgv_Result, CommonParams.SummaryTemplate, ldrMain.Dgv_Result.RowCount - 1, False)
        End If

        'Add 2012.7.2
        ldrSettings.txtLED_ComPort.Text = CommonParams.txtled_com
        ldrSettings.chkVList.Checked = CommonParams.chkVList

        'Add 2013.1.18
        ldrSettings.chkKurikaeshi.Checked = CommonParams.chkKurikaeshi
        ldrSettings.nudKurikaeshiInterval.Value = CommonParams.nudKurikaeshi
        'Add 2016.12.28
        ldrSettings.nudKurikaeshiPass.Value = CommonParams.nudKurikaeshiPass

        ' Stored display times below 2 seconds are raised to 2 before the spinner is set.
        If CommonParams.nudResultDispSec < 2 Then CommonParams.nudResultDispSec = 2
        ldrSettings.nudResultDispSec.Value = CommonParams.nudResultDispSec

        'Add 2012.10.24
        ldrSettings.chkUSBCheck.Checked = CommonParams.chkUSBCheck

        'Add 2012.11.2
        ldrSettings.chkCreateDateFolder.Checked = CommonParams.chkCreateDateFolder

        'Add 2012.11.8
        ldrSettings.chkOvlToResult.Checked = CommonParams.chkOvlToResult
        ldrSettings.chkOvlToLive.Checked = CommonParams.chkOvlToLive
        ldrSettings.chkOvlFromFile.Checked = CommonParams.chkOvlFromFile
        ldrSettings.nudOvlOpacity.Value = CommonParams.nudOvlOpacity

        'Add 2012.12.13
        ldrSettings.cboSaveImgItem.SelectedIndex = CommonParams.cboSaveImgItem

        'Add 2014.3.14
        ldrSettings.nudS_EjectTime.Value = CommonParams.nuds_ejecttime
        ldrSettings.chkS_DontSwOffWhenBusyIsOn.Checked = CommonParams.chks_donot_off_when_busy
        ldrSettings.chkS_DontSwOffUntilResetIsOn.Checked = CommonParams.chks_donot_off_until_reset

        'Add 2014.9.6
        ldrSettings.chkResolArb.Checked = CommonParams.chkresolarb
        ldrSettings.txtResolW.Text = CommonParams.txtresolw
        ldrSettings.txtResolH.Text = CommonParams.txtresolh

        'Add 2015.10.15
        ldrSettings.chkNoCamCtrl.Checked = CommonParams.chknocamctrl

        'Add 2015.12.28
        ldrSettings.cboCamFormat.SelectedIndex = CommonParams.cbocamfmt

        ldrSettings.chkKeepNGState.Checked = CommonParams.chkkeepngstat  'Add 2015.1.31

        'Failログ
        ldrSettings.chkFailLog.Checked = CommonParams.chkfaillog
        ldrSettings.nudFailLogMaxItems.Value = CommonParams.nudfaillog_maxitems
        ldrSettings.nudFailLogExpiration.Value = CommonParams.nudfaillog_expiration

        ldrSettings.chkRefreshLiveLocation.Checked = CommonParams.chkrefreshliveloc 'Add 2017.1.17
        ldrSettings.nudImageAvgCount.Value = CommonParams.nudimgavgcount 'Add 2017.8.25
        ldrSettings.chkFolderInspection.Checked = CommonParams.chkfolderinsp 'Add 2018.2.5
        ldrSettings.chkFolderStopOnFail.Checked = CommonParams.chkfolderstoponfail 'Add 2018.2.5
        ldrSettings.txtFolderInspection.Text = CommonParams.txtfolderinstp 'Add 2018.2.7
        ldrSettings.chkIncludeAxisAddressToFilename.Checked = CommonParams.chkincludeaxisaddress  'Add 2018.3.28
        ldrSettings.cboCamRotFlip.SelectedIndex = CommonParams.cbocamrotflip 'Add 2018.4.11

        ldrSettings.chkVisualCheck.Checked = CommonParams.chkvisualcheck
        ldrSettings.nudFontSize.Value = CommonParams.wakufontsz
        ldrSettings.cboVisualDispSize.SelectedIndex = CommonParams.cbovisualdispsize

        'Add 2011.12.28
        ldrSettings.chkDispCrossLine.Checked = CommonParams.chkDispCrossLine
        ldrSettings.pctCrossLineColor.BackColor = Color.FromArgb(CommonParams.color_crossline)
        ldrSettings.nudCrossLineWidth.Value = CommonParams.nudcrosslinewidth

        ldrSettings.chkBtnMasterOpenAliasVisible.Checked = CommonParams.chk_btnmasteropenalias

        ldrMain.chkDispAllWaku.Checked = CommonParams.chk_DispAllWaku

        ldrSettings.chkUseVCCommand.Checked = CommonParams.chk_use_vccommand

        ldrSettings.chkUseIOtype4.Checked = CommonParams.chk_use_iotype4

        My.Forms.frmCompare.chkStopOnFail.Checked = CommonParams.stoponfail


        ' The compare form gets the same minimum size and off-screen check as the main form.
        My.Forms.frmCompare.Size = EnforceMinFormSize(New Size(CommonParams.frmcompwidth, CommonParams.frmcompheight))

        My.Forms.frmCompare.Location = ClampPointToScreens(New Point(CommonParams.frmcompposx, CommonParams.frmcompposy), My.Forms.frmCompare.Size)

        My.Forms.frmCompare.rdoSW_Master.Checked = CommonParams.rdosw_master
        My.Forms.frmCompare.rdoSW_Result.Checked = CommonParams.rdosw_result


        My.Forms.frmCamChoice.txtURL.Text = CommonParams.txtNWCamURL
        My.Forms.frmCamChoice.txtID.Text = CommonParams.txtNWCamID
        My.Forms.frmCamChoice.txtPasswd.Text = CommonParams.txtNWCamPasswd


        ldrSettings.em_nudInterval.Value = CommonParams.em_nudinterval
        ldrSettings.em_nudFailRetries.Value = CommonParams.em_nudfailretries
        ldrSettings.em_nudFailInterval.Value = CommonParams.em_nudfailinterval
        ldrSettings.em_chkKurikaeshiAutoStart.Checked = CommonParams.em_chkkurikaeshi_autostart
        ldrSettings.em_chkDisableMonitoringByBrowser.Checked = CommonParams.em_chkdisable_browser
        ldrSettings.em_chkDisableAlertMail.Checked = CommonParams.em_chkdisable_alertmail
        ldrSettings.em_txt_SMTP_Host.Text = CommonParams.em_txtsmtphost
        ldrSettings.em_txt_SMTP_Port.Text = CommonParams.em_txtsmtpport
        ldrSettings.em_txt_SMTP_Account.Text = CommonParams.em_txtsmtpaccount
        ' DeStr reverses the EnStr applied when the password was saved.
        ldrSettings.em_txt_SMTP_Password.Text = My.Forms.LicenseForm.DeStr(CommonParams.em_txtsmtppasswd)
        ldrSettings.em_txt_SMTP_Mailfrom.Text = CommonParams.em_txtmailfrom
        ldrSettings.em_txt_SMTP_Mail_To.Text = CommonParams.em_txtmailto

        ' The cc grid is filled only when rows were saved; otherwise it keeps the rows it has.
        If Not String.IsNullOrEmpty(CommonParams.em_dgvsendcc) Then   'Edited 2019.11.8
            My.Forms.frmStgPtsCmd.PasteRows(ldrSettings.em_dgvSend_cc, CommonParams.em_dgvsendcc, ldrSettings.em_dgvSend_cc.RowCount - 1, False)
        End If

    End Sub

#End Region


    ''' <summary>
    ''' Rounds value down to a multiple of 4 by integer division and a left shift by two: 13 gives
    ''' 3, then 12. For negatives the \ operator truncates towards zero, so -5 gives -1, then -4.
    ''' </summary>
    Friend Shared Function AlignDownTo4(ByVal value As Integer) As Integer

        Dim mlastAddx As Integer

        mlastAddx = value \ 4
        mlastAddx <<= 2   '4 * lastAdd

        Return mlastAddx

    End Function

    ''' <summary>
    ''' Returns source with leading and trailing CR or LF characters removed and every run of them
    ''' inside the text turned into a single CrLf: CrLf "AB" Lf Lf Cr "C" Cr becomes "AB" CrLf "C".
    ''' An empty string, or one made only of line breaks, returns "". source must not be Nothing.
    ''' </summary>
    Friend Shared Function NormalizeNewlines(ByVal source As String) As String

        Dim lStr As String = ""
        Dim i As Integer
        Dim llast As Boolean

        Dim char_11 As String

        If source.Length = 0 Then Return lStr
        i = 0
        '先頭の改行を読み飛ばす
        Do
            ' The first loop skips leading CR and LF characters; reaching the last character while
            ' still skipping means the text has nothing else to keep.
            char_11 = source.Substring(i, 1)
            If char_11 <> vbCr And char_11 <> vbLf Then
                Exit Do
            Else
                If i = source.Length - 1 Then
                    Return lStr
                End If
                i += 1
            End If
        Loop

        llast = False
        ' llast records that line breaks were seen; they are written as one CrLf only when another
        ' character follows, so trailing breaks disappear.
        Do
            char_11 = source.Substring(i, 1)
            If char_11 = vbCr Or char_11 = vbLf Then
                llast = True
            Else
                If llast Then
                    lStr += vbCrLf
                End If
                lStr += char_11
                llast = False
            End If
            If i = source.Length - 1 Then
                Return lStr
            End If
            i += 1
        Loop

    End Function

    ''' <summary>
    ''' Returns lPoint with each axis reset to 0 when it lies outside the desktop. The width limit
    ''' is the sum of all screen widths and the height limit is the primary screen's height; a form
    ''' may reach half its own width past the left edge and 16 pixels above the top.
    ''' </summary>
    Friend Shared Function ClampPointToScreens(ByVal lPoint As Point, ByVal lsize As Size) As Point

        Dim lPoint2 As Point
        lPoint2 = lPoint
        Dim screenW As Integer = 0
        Dim i As Integer
        For i = 0 To System.Windows.Forms.Screen.AllScreens.Length - 1
            screenW += Screen.AllScreens(i).Bounds.Width
        Next
        Dim screenH As Integer = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height

        ' A 400-pixel-wide form at X -250 lies further left than -200 and moves to X 0, while at X
        ' -150 it stays; Y is checked on its own.
        If lPoint.X < CInt(-lsize.Width / 2) Or lPoint.X > screenW Then
            lPoint2.X = 0
        End If
        If lPoint.Y < (-16) Or lPoint.Y > screenH Then
            lPoint2.Y = 0
        End If

        Return lPoint2

    End Function

    Friend Shared Function EnforceMinFormSize(ByVal lsize As Size) As Size

        Dim lsize2 As Size
        lsize2 = lsize

        ' Each dimension is raised independently: (100, 500) becomes (240, 500), and larger sizes
        ' pass through unchanged.
        If lsize2.Width < MinFormWidth Then
            lsize2.Width = MinFormWidth
        End If
        If lsize2.Height < MinFormHeight Then
            lsize2.Height = MinFormHeight
        End If

        Return lsize2

    End Function

End Class
