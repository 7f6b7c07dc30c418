' Handles the OCR and frame-selection side of the main form. A mouse release on the master or DUT
' picture picks the smallest frame under the cursor. On an OCR frame with the OCR tab open, it
' also picks the smallest character under the cursor, cuts it out, recognises it and readies the
' category box so Enter registers it as a font image. Registered images live in a per-font folder
' derived from the frame's font name. Learning runs round after round through
' OnFontLearningCompleted until MaxLearningIterations, and ForceFontLearning both starts and
' aborts it. The rest keeps option controls consistent, and CaptureLiveFrame turns the grabber's
' current DirectShow buffer into a 24-bit bitmap with orientation and an optional overlay applied.
Imports EasyInspector.DirectShowUtility
Imports EasyInspector.DirectShowDefine
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Threading

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Event procedures"
    'マスターイメージ上でマウスがクリックされた時(Entry File模擬)
    Private Sub SelectWakuAtMouse(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pic_Master.MouseUp, Pic_DUT.MouseUp
        ' Acts only when a press on the picture was recorded first; clearing the flag makes each
        ' press handled by one release only.
        If IsPictureMouseDown = False Then Exit Sub
        IsPictureMouseDown = False

        '変換（画像は描画上10%等になってたら座標はそう対応させる必要あり）
        Dim pos As Point = ToPictureLocation(CInt(sender.Width), CInt(sender.Height), e.X, e.Y, True)

        'マウス位置を含む幅・高さが最小の矩形Waku情報を探す（Wakuが含まれる場合小さい矩形優先）
        Dim min_idx As Integer = -1

        'pic_master上クリックなら、Pic上からはみ出さないように制約
        Dim min_rect As Rectangle
        ' reg_rect is reused for every frame in the loop; min_rect keeps the best match, and its
        ' position later turns the click into frame-relative coordinates for the character search.
        Dim reg_rect As Rectangle
        Dim l As Integer, r As Integer, t As Integer, b As Integer

        ' Starting from the whole image makes any frame whose width+height is below the image's
        ' win. For a 640x480 image (sum 1120), a 100x50 frame (sum 150) replaces it, but a frame
        ' exactly image-sized is never selected.
        min_rect = New Rectangle(0, 0, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height)
        reg_rect = New Rectangle

        For i As Integer = 0 To InspectionEngine.InspectionParamsList.Length - 1
            l = InspectionEngine.InspectionParamsList(i).waku_left
            r = InspectionEngine.InspectionParamsList(i).waku_right
            t = InspectionEngine.InspectionParamsList(i).waku_top
            b = InspectionEngine.InspectionParamsList(i).waku_bottom

            reg_rect.X = l
            reg_rect.Y = t
            reg_rect.Width = r - l + 1
            ' Width is used as stored while height goes through InspectionEngine.AlignDownTo4, so
            ' the hit area matches that height rather than the raw bottom edge.
            reg_rect.Height = InspectionEngine.AlignDownTo4(b - t + 1)

            ' On the DUT picture an OCR frame (inspmode 5) is hit-tested with its rotated size. A
            ' 90-degree rotation swaps width and height, e.g. 200x40 becomes 40x200. An arbitrary
            ' rotation takes the engine's areasize, but only when that frame's engine exists.
            If InspectionEngine.InspectionParamsList(i).inspmode = 5 And sender.Equals(Pic_DUT) Then
                If InspectionEngine.InspectionParamsList(i).ocr_rdorot_l90 Or InspectionEngine.InspectionParamsList(i).ocr_rdorot_r90 Then
                    Dim tmp As Integer = reg_rect.Width
                    reg_rect.Width = reg_rect.Height
                    reg_rect.Height = tmp
                ElseIf InspectionEngine.InspectionParamsList(i).ocr_rdorot_arb Then
                    If Not IsNothing(OcrEngines(i)) Then reg_rect.Size = OcrEngines(i).areasize
                End If
            End If

            ' Strict comparisons: a click exactly on the left or top edge, or at Right/Bottom (one
            ' past the last pixel), does not count as inside.
            If pos.X > reg_rect.Left AndAlso pos.X < reg_rect.Right AndAlso pos.Y > reg_rect.Top AndAlso pos.Y < reg_rect.Bottom Then
                ' Size is compared as width+height. With equal sums the earlier frame stays,
                ' because the test is strictly less. Nested frames therefore resolve to the inner
                ' one, e.g. 30x30 (60) beats 100x80 (180).
                If reg_rect.Width + reg_rect.Height < min_rect.Width + min_rect.Height Then
                    min_rect = reg_rect
                    min_idx = i
                End If
            End If
        Next

        'Wakuが見つからなかったら抜ける
        If min_idx < 0 Then Exit Sub

        'Wakuドラッグだった場合は抜ける
        If wakudrag Then wakudrag = False : Exit Sub '再描画で戻ってくる為ここでは不要

        'OCR機能であればタブ選択状態を取得
        Dim nowocrtab As TabPage = Nothing
        ' nowocrtab stays Nothing unless the chosen frame is OCR and the OCR tab is showing, so
        ' the character recognition below runs only in that case.
        If InspectionEngine.InspectionParamsList(min_idx).inspmode = 5 Then
            ' The sub-tab is read before SetCurrentWaku runs and is assigned back afterwards.
            ' Whatever the frame switch does to the tabs, the OCR page the user was on is
            ' restored.
            If tabMeasMode.SelectedTab.Equals(tabpageOCRPro) Then
                nowocrtab = ocr_TabFunc.SelectedTab
            Else
                nowocrtab = Nothing
            End If
        End If

        'Wakuの位置をコントロールにも反映
        If My.Forms.frmParCopyAll.Visible AndAlso My.Forms.frmParCopyAll.chkWakuSelect.Checked Then
            ' While the copy-all form is choosing target frames, a click toggles this frame there
            ' and leaves the current frame unchanged.
            My.Forms.frmParCopyAll.ToggleTarget(min_idx)
        Else
            ' The frame number box is 1-based while min_idx is a 0-based list index.
            nudKensaWakuBangou.Value = min_idx + 1
            SetCurrentWaku(min_idx)
            If sender.Equals(Pic_Master) AndAlso chkDispAllWaku.Checked Then DrawWakuRectangles(True, Nothing, False, True)
        End If

        ' Here min_rect is the frame that was hit, with its size swapped or replaced on the DUT
        ' picture as above. The character search and the boundary image both use it.
        If Not IsNothing(nowocrtab) Then

            'ocrタブであればクリック座標内のチャラ取得
            ocr_TabFunc.SelectedTab = nowocrtab
            ' Character rectangles are relative to the frame, which is why the click is shifted by
            ' min_rect.X/Y below. A frame with no characters yet returns Nothing and ends the
            ' handler.
            Dim rects As Rectangle() = OcrEngines(min_idx).GetCharRectangles()
            If rects Is Nothing Then Exit Sub

            '位置を含む幅・高さが最小のチャラを探す
            Dim min_char_rect As Rectangle
            ' Sentinel as in the frame search. A character counts as found only if the final width
            ' differs from the image width, so a character as wide as the image is treated as
            ' none.
            min_char_rect = New Rectangle(0, 0, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height)

            For i As Integer = 0 To rects.Length - 1
                ' Example: frame at (100,50) and click at (130,70) gives a frame-relative point of
                ' (30,20), inside a character at (25,10) of size 12x18. Edges are excluded as
                ' before, and among matches the smallest width+height wins.
                If pos.X - min_rect.X > rects(i).X AndAlso pos.X - min_rect.X < rects(i).X + rects(i).Width AndAlso _
                                                pos.Y - min_rect.Y > rects(i).Y AndAlso pos.Y - min_rect.Y < rects(i).Y + rects(i).Height AndAlso _
                             rects(i).Width + rects(i).Height < min_char_rect.Width + min_char_rect.Height Then
                    min_char_rect = rects(i)
                End If
            Next

            'チャラが見つからなかったら抜ける
            If min_char_rect.Width = InspectionEngine.ImageSize.Width Then Exit Sub

            'チャラに切り出し
            OcrEngines(min_idx).MakeBoundaryImage(min_char_rect, min_rect.Size, True, Me.picBinary, Me.picBoundary, Me.picRestoration, Me.lblBnd)

            '認識実行
            Dim names(2) As String, pts(2) As Double
            ' MakeBoundaryImage above must run first, since Recognize works on the character it
            ' cut out. The two arrays hold three candidates and their scores, indices 0 to 2.
            OcrEngines(min_idx).Recognize(names, pts)

            '認識結果Picture更新
            If picRestoration.Image IsNot Nothing Then picRestoration.Image.Dispose()

            ' The previous restoration bitmap was disposed just above, so replacing it does not
            ' leak the GDI handle.
            picRestoration.Image = OcrEngines(min_idx).GetRestorationBitmap(min_char_rect)

            '認識結果表示
            txtRecognitionName0.Text = names(0)
            txtRecognitionName1.Text = names(1)
            txtRecognitionName2.Text = names(2)
            ' "n1" gives one decimal with group separators, e.g. 1234.56 shows as 1,234.6 in an
            ' English culture.
            lblRecogPts0.Text = pts(0).ToString("n1")
            lblRecogPts1.Text = pts(1).ToString("n1")
            lblRecogPts2.Text = pts(2).ToString("n1")

            'チャラサイズ表示
            ocr_lblCharRectSize.Text = "Size: " & min_char_rect.Width.ToString & " x " & min_char_rect.Height.ToString & " [pixels]"
            ' These two labels hold bare numbers for ocr_btnAutoReadChar_Click to parse, while the
            ' label above is for display and drives the buttons' enabled state.
            ocr_lblCharRectSize_W.Text = min_char_rect.Width.ToString
            ocr_lblCharRectSize_H.Text = min_char_rect.Height.ToString

            'すばやく登録
            txtCategory.Focus()
            ' With the old text selected, typing replaces it, and Enter in the box runs the entry
            ' button (txtCategory_KeyDown).
            txtCategory.SelectAll()

        End If

        End Sub

    ''' <summary>
    ''' The size of the character last clicked on the master (ocr_lblCharRectSize_W/H) becomes a
    ''' size range from half to twice that size: for the characters to read, for periods and
    ''' hyphens, or for the marks judged present, by button. Without a clicked character nothing
    ''' changes.
    ''' </summary>
    Private Sub ocr_btnAutoReadChar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        ocr_btnAutoReadChar.Click, ocr_btnAutoPeriod.Click, ocr_btnAutoArinashi.Click

        ' Non-numeric labels, such as empty before any character was clicked, leave everything
        ' unchanged. Example: a 21x30 character gives widths 10 to 42 (integer division rounds
        ' 10.5 down) and heights 15 to 60.
        If Not IsNumeric(ocr_lblCharRectSize_W.Text) Or Not IsNumeric(ocr_lblCharRectSize_H.Text) Then Exit Sub
        Dim w As Integer = CInt(ocr_lblCharRectSize_W.Text)
        Dim h As Integer = CInt(ocr_lblCharRectSize_H.Text)

        If sender Is ocr_btnAutoReadChar Then
            ocr_txtMinWidth.Text = (w \ 2).ToString
            ocr_txtMaxWidth.Text = (w * 2).ToString
            ocr_txtMinHeight.Text = (h \ 2).ToString
            ocr_txtMaxHeight.Text = (h * 2).ToString
        ElseIf sender Is ocr_btnAutoPeriod Then
            ocr_txtPeriodMinW.Text = (w \ 2).ToString
            ocr_txtPeriodMaxW.Text = (w * 2).ToString
            ocr_txtPeriodMinH.Text = (h \ 2).ToString
            ocr_txtPeriodMaxH.Text = (h * 2).ToString
        Else
            ocr_txtAriNashiMinW.Text = (w \ 2).ToString
            ocr_txtAriNashiMaxW.Text = (w * 2).ToString
            ocr_txtAriNashiMinH.Text = (h \ 2).ToString
            ocr_txtAriNashiMaxH.Text = (h * 2).ToString
        End If

    End Sub

    Private Sub ocr_lblCharRectSize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ocr_lblCharRectSize.TextChanged
        ' The auto buttons work from the size of a clicked character, shown here once there is one.
        ocr_btnAutoReadChar.Enabled = ocr_lblCharRectSize.Text <> ""
        ocr_btnAutoPeriod.Enabled = ocr_lblCharRectSize.Text <> ""
        ocr_btnAutoArinashi.Enabled = ocr_lblCharRectSize.Text <> ""
    End Sub

    'OCR機能 フォント名コンボボックスの値が変更された時
    Private Sub HandleEmptyEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ocr_cboFonts.SelectedIndexChanged
    End Sub

    'OCR機能 フォント名コンボボックス確定
    Private Sub ApplyFontSelection(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ocr_cboFonts.SelectionChangeCommitted
        '選択されたフォント名を記録
        Dim idx As Integer = nudKensaWakuBangou.Value - 1
        ' Every font path (images folder, weight file) derives from this stored name, so it must
        ' be set before FontReloadAndDisplay. SelectionChangeCommitted fires for user choices, not
        ' for code that sets the index.
        InspectionEngine.InspectionParamsList(idx).ocr_cbofonts = ocr_cboFonts.Text

        '登録基文字再読み込み
        FontReloadAndDisplay(idx)

        '選択中の基文字クリア
        pctRegisteredChar.Image = Nothing

    End Sub

    'OCR機能 chara.bmp登録ボタン
    Private Sub ocr_btnEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ocr_btnEntry.Click

        ' Ctrl+click does not register anything; it only shows or hides the restoration, error and
        ' boundary panes together.
        If (Control.ModifierKeys And Keys.Control) = Keys.Control Then

            If Not picRestoration.Visible Then
                picRestoration.Visible = True
                pctErr.Visible = True
                lblBnd.Visible = True
            Else
                picRestoration.Visible = False
                pctErr.Visible = False
                lblBnd.Visible = False
            End If

        Else

            'カテゴリ名が空の場合警告
            If txtCategory.Text = "" Then
                MessageBox.Show(Lang.LoadedSentences.VI206, "")
                Exit Sub
            End If

            'フォントフォルダが無い場合警告
            Dim idx As Integer = nudKensaWakuBangou.Value - 1
            ' The font images folder must already exist; entry never creates it.
            Dim di As New System.IO.DirectoryInfo(GetFontImagesFolder(idx))
            If Not System.IO.Directory.Exists(GetFontImagesFolder(idx)) Then
                MessageBox.Show(Lang.LoadedSentences.VI207)
                Exit Sub
            End If
            ' fname below is a bare file name, so making the images folder current is what places
            ' the saved bitmap there.
            Directory.SetCurrentDirectory(GetFontImagesFolder(idx))

            '現在時刻
            Dim n As DateTime = DateTime.Now
            Dim s As String = txtCategory.Text
            ' A name containing any character invalid in file names becomes "_ASC" plus the hex
            ' code of its first character only. For example, "A/B" becomes "_ASC41", since only
            ' 'A' is encoded.
            If s.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then
                '禁則文字が含まれる場合まるっと16進ASCII文字列化
                Dim ac() As Char = s.ToCharArray
                s = "_ASC" & String.Format("{0:X2}", Convert.ToInt32(ac(0)))
            End If
            ' The name is category, underscore, then a two-digit-year timestamp to the second,
            ' e.g. "A_" followed by twelve digits and ".bmp".
            Dim fname As String = s & "_" & n.ToString("yyMMddHHmmss") & ".bmp"

            '学習中なら中断
            If OcrEngines(idx).LearningBusy() Then AbortFontLearning(idx)

            ' Up to 101 save attempts, pumping messages and waiting 1 ms after each failure. The
            ' loop stops at the first save that succeeds.
            For i As Integer = 0 To 100
                Try
                    ' picBinary holds the character cut out by the last click, so that image is
                    ' what gets registered. Backslashes in the name are mapped to the platform
                    ' separator.
                    picBinary.Image.Save(fname.Replace("\"c, IO.Path.DirectorySeparatorChar), System.Drawing.Imaging.ImageFormat.Bmp)
                Catch ex As Exception
                    Application.DoEvents()
                    Threading.Thread.Sleep(1)
                    Continue For
                End Try
                Exit For
            Next

            '成功したのでカテゴリー名クリア
            txtCategory.Text = ""

            'Window更新
            FontReloadAndDisplay(idx)

            'Button色変更
            ocr_btnForceLearning.BackColor = Color.Lime

        End If

    End Sub

    'OCR機能 chara.bmp削除ボタン
    Private Sub ocr_btnRegisterdCharDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ocr_btnRegisterdCharDel.Click
        ' The confirmation text is prefixed with the number of selected entries; Cancel deletes
        ' nothing.
        Dim cnt As Integer = lvFontImages.SelectedIndices.Count
        If MessageBox.Show(cnt.ToString & Lang.LoadedSentences.VI208, "", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Cancel Then Exit Sub

        ' Files are deleted by position while the list still shows the old contents, and the
        ' reload after the loop rebuilds FontImageFiles and the list.
        For i As Integer = 0 To cnt - 1
            ' FontImageFiles is indexed by list position, so it must be in step with lvFontImages.
            System.IO.File.Delete(FontImageFiles(lvFontImages.SelectedIndices(i)))
        Next

        FontReloadAndDisplay(nudKensaWakuBangou.Value - 1) 'Window更新

        ' The preview is cleared because the shown image may belong to a deleted file.
        pctRegisteredChar.Image = Nothing

    End Sub

    'カテゴリー名入力中にエンターが押下された時、Entry実行
    Private Sub txtCategory_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCategory.KeyDown
        ' Enter registers only while the entry button is enabled; ForceFontLearning disables it
        ' during learning.
        If e.KeyCode = Keys.Enter Then
            If ocr_btnEntry.Enabled Then
                ocr_btnEntry.PerformClick()
            End If
        End If
    End Sub

    'OCR機能 登録された基文字がクリックされた時
    Private Sub ShowSelectedRegisteredChar(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvFontImages.Click
        ' The image shown is the FontImages entry at the same position as the first selected list
        ' item.
        Dim i As Integer = lvFontImages.SelectedIndices(0)
        pctRegisteredChar.Image = FontImages(i)
    End Sub

    'OCR機能 フォントフォルダ
    Private Function GetFontsFolder() As String
        ' Folder layout: the frame folder, then the master image's name without extension, then
        ' Fonts. For example, master "board.bmp" gives <frame folder>\board\Fonts.
        Return txtWakuFolder.Text & "\" & Path.GetFileNameWithoutExtension(txtMasterGazou.Text) & "\Fonts"
    End Function

    'OCR機能 Wakuのフォント名フォルダ
    Private Function GetFontFolderForWaku(ByVal wakuIndex As Integer) As String
        Return GetFontsFolder() & "\" & InspectionEngine.InspectionParamsList(wakuIndex).ocr_cbofonts
    End Function

    'OCR機能 登録基文字画像フォルダ
    Private Function GetFontImagesFolder(ByVal wakuIndex As Integer) As String
        ' Images sit in <Fonts>\<font>\<font>_images, e.g. font F1 gives ...\Fonts\F1\F1_images.
        Return GetFontFolderForWaku(wakuIndex) & "\" & InspectionEngine.InspectionParamsList(wakuIndex).ocr_cbofonts & "_images"
    End Function

    'OCR機能 学習済み重みファイル
    Private Function GetFontWeightFilePath(ByVal wakuIndex As Integer) As String
        ' Learned weights go to <Fonts>\<font>\<font>.fpf, beside the images folder.
        Return GetFontFolderForWaku(wakuIndex) & "\" & InspectionEngine.InspectionParamsList(wakuIndex).ocr_cbofonts & ".fpf"
    End Function

    'OCR機能 学習開始
    Private Sub StartFontLearning(ByVal wakuIndex As Integer, ByVal resetWeight As Boolean)
        ' Fonts are opened and descriptors built before learning starts, so a learning run covers
        ' every image in the folder at that moment.
        OcrEngines(wakuIndex).OpenFonts(GetFontImagesFolder(wakuIndex))
        OcrEngines(wakuIndex).MakeDescriptor()

        ' reset simply mirrors resetWeight; only this first round can reset the weights, while
        ' later rounds in OnFontLearningCompleted always pass False.
        Dim reset As Boolean
        If Not resetWeight Then
            reset = False
        Else
            reset = True
        End If

        '学習中なら中断
        If OcrEngines(wakuIndex).LearningBusy() Then AbortFontLearning(wakuIndex)

        ' pctErr gets a blank bitmap of its own size when it has none, before it is handed to
        ' LearningStart.
        If IsNothing(pctErr.Image) Then pctErr.Image = New Bitmap(pctErr.Width, pctErr.Height)

        ' The callback is registered before starting, so the end of each round reaches
        ' OnFontLearningCompleted with this frame's index.
        OcrEngines(wakuIndex).SetLearningCompletedCallbackDelegate(New OcrEngine.LearningCompletedCallback_Delegate(AddressOf OnFontLearningCompleted))
        OcrEngines(wakuIndex).LearningStart(LearningRepeatCount, reset, True, lblLearningInfo, pctErr)
    End Sub

    'OCR機能 学習中断
    Private Sub AbortFontLearning(ByVal wakuIndex As Integer)
        ' The red label marks the wait; it returns to transparent only once the engine reports it
        ' is no longer busy.
        lblLearningInfo.BackColor = Color.Red
        OcrEngines(wakuIndex).LearningAbort()

        '中断完了まで待機
        Application.DoEvents()
        ' Waits on the UI thread, pumping messages between 1 ms sleeps, until LearningBusy turns
        ' False. It does not return before learning has actually stopped.
        Do While OcrEngines(wakuIndex).LearningBusy()
            Threading.Thread.Sleep(1)
            Application.DoEvents()
        Loop

        lblLearningInfo.BackColor = Color.Transparent
    End Sub

    'OCR機能 学習完了時
    Private Sub OnFontLearningCompleted(ByVal wakuIndex As Integer)
        ' Weights are saved after every round, so the .fpf file always holds the latest round's
        ' result.
        OcrEngines(wakuIndex).SaveWeightData(GetFontWeightFilePath(wakuIndex))

        '同じフォントを使うWakuに重みを再読み込み
        For i As Integer = 0 To InspectionEngine.InspectionParamsList.Length - 1
            ' Every OCR frame gets an engine, created if missing. Those using the same font name,
            ' including the learning frame itself, reload the weights just saved.
            If InspectionEngine.InspectionParamsList(i).inspmode = 5 Then
                If OcrEngines(i) Is Nothing Then InitOcrEngine(i)
                If InspectionEngine.InspectionParamsList(i).ocr_cbofonts = InspectionEngine.InspectionParamsList(wakuIndex).ocr_cbofonts Then
                    OcrEngines(i).OpenWeightData(GetFontWeightFilePath(wakuIndex))
                End If
            End If
        Next

        ' Training restarts round by round until total_iteration reaches MaxLearningIterations. The
        ' controls disabled in ForceFontLearning come back only at that point.
        If OcrEngines(wakuIndex).total_iteration < MaxLearningIterations Then
            '学習継続
            lblLearningProgressRepo.Text = Lang.LoadedSentences.VI209 & OcrEngines(wakuIndex).current_eps.ToString & " / " & OcrEngines(wakuIndex).total_iteration.ToString
            ' The next round keeps the current weights (reset False) and passes False where the
            ' first start passed True.
            OcrEngines(wakuIndex).LearningStart(LearningRepeatCount, False, False, lblLearningInfo, pctErr)
        Else
            '学習終了
            lblLearningProgressRepo.Text = ""
            ' The last round restores the same controls and caption as an abort in
            ' ForceFontLearning.
            ocr_btnForceLearning.Text = Lang.LoadedSentences.VI210
            ocr_btnEntry.Enabled = True
            ocr_cboFonts.Enabled = True
            ocr_btnNewFont.Enabled = True
            ocr_btnRegisterdCharDel.Enabled = True
        End If
    End Sub

    'OCR機能 Entryによる再学習や登録基文字削除を強制学習・強制終了
    Private Sub ocr_btnForceLearning_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ocr_btnForceLearning.Click
        ' One button both starts and aborts learning, decided by whether any engine is busy.
        ForceFontLearning()
    End Sub

    'OCR機能 学習中なら強制終了、学習中でなければ学習開始
    Private Sub ForceFontLearning()
        Dim busyIndex As Integer
        ' Clears the lime colour that a new entry puts on this button to signal that learning is
        ' due.
        ocr_btnForceLearning.BackColor = SystemColors.Control

        Dim i As Integer
        ' When no engine is busy the loop runs to completion and leaves i equal to the frame
        ' count. An early Exit For leaves i below it, which the test after the loop relies on.
        For i = 0 To InspectionEngine.InspectionParamsList.Length - 1
            If Not IsNothing(OcrEngines(i)) AndAlso OcrEngines(i).LearningBusy() Then
                busyIndex = i
                Exit For
            End If
        Next

        ' Only the first busy engine found is aborted, and the controls disabled when learning
        ' started are enabled again.
        If i < InspectionEngine.InspectionParamsList.Length Then
            AbortFontLearning(busyIndex)
            ocr_btnForceLearning.Text = Lang.LoadedSentences.VI210
            ocr_btnEntry.Enabled = True
            ocr_cboFonts.Enabled = True
            ocr_btnNewFont.Enabled = True
            ocr_btnRegisterdCharDel.Enabled = True
            lblLearningProgressRepo.Text = ""
            lblLearningInfo.Text = ""
        Else
            ' FontReloadAndDisplay returns the number of registered images for the current frame;
            ' with none there is nothing to learn.
            If FontReloadAndDisplay(nudKensaWakuBangou.Value - 1) = 0 Then
                MessageBox.Show("No character registered.", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' The reset-weight checkbox applies to this first round only.
            StartFontLearning(nudKensaWakuBangou.Value - 1, ocr_chkResetWeight.Checked)
            ocr_btnForceLearning.Text = Lang.LoadedSentences.VI211
            ocr_btnEntry.Enabled = False
            ocr_cboFonts.Enabled = False
            ocr_btnNewFont.Enabled = False
            ocr_btnRegisterdCharDel.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The Delete key goes through the delete button, so its confirmation and reload still apply.
    ''' </summary>
    Private Sub OnRegisteredCharKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvFontImages.KeyDown
        If e.KeyCode = Keys.Delete Then
            ocr_btnRegisterdCharDel.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' One-shot: the timer stops itself before switching the Basler output on.
    ''' </summary>
    Private Sub tmrEject_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrEject.Tick
        tmrEject.Enabled = False
        BaslerCamForm.SetOutput(True)
    End Sub

    ''' <summary>
    ''' The measurement overlay and, when shown, all frame rectangles are redrawn to reflect the
    ''' ellipse setting.
    ''' </summary>
    Private Sub chkEllipse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEllipse.CheckedChanged
        UpdateMeasureOverlay(True)
        If chkDispAllWaku.Checked Then DrawWakuRectangles(True, Nothing, False, False)
    End Sub

    Private Sub RefreshEllipseOnMouse(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles nudEllipsePerc.MouseUp
        UpdateMeasureOverlay(True)
        If chkDispAllWaku.Checked Then DrawWakuRectangles(True, Nothing, False, False)
    End Sub

    ''' <summary>
    ''' The ellipse percentage takes effect on Enter or mouse release rather than on every value
    ''' change.
    ''' </summary>
    Private Sub RefreshEllipseOnReturn(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles nudEllipsePerc.KeyDown
        If e.KeyCode = Keys.Enter Then
            UpdateMeasureOverlay(True)
            If chkDispAllWaku.Checked Then DrawWakuRectangles(True, Nothing, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the three mask selectors on the same index. Each assignment raises TextChanged on
    ''' another box, whose equality checks then find nothing to change, so the chain ends after one
    ''' pass.
    ''' </summary>
    Private Sub pr_cboMaskNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMaskNo.TextChanged, kb_cboMaskNo.TextChanged, pr_cboMaskNo.TextChanged

        If sender.Equals(cboMaskNo) Then
            If kb_cboMaskNo.SelectedIndex <> cboMaskNo.SelectedIndex Then kb_cboMaskNo.SelectedIndex = cboMaskNo.SelectedIndex
            If pr_cboMaskNo.SelectedIndex <> cboMaskNo.SelectedIndex Then pr_cboMaskNo.SelectedIndex = cboMaskNo.SelectedIndex
        ElseIf sender.Equals(kb_cboMaskNo) Then
            If cboMaskNo.SelectedIndex <> kb_cboMaskNo.SelectedIndex Then cboMaskNo.SelectedIndex = kb_cboMaskNo.SelectedIndex
            If pr_cboMaskNo.SelectedIndex <> kb_cboMaskNo.SelectedIndex Then pr_cboMaskNo.SelectedIndex = kb_cboMaskNo.SelectedIndex
        ElseIf sender.Equals(pr_cboMaskNo) Then
            If cboMaskNo.SelectedIndex <> pr_cboMaskNo.SelectedIndex Then cboMaskNo.SelectedIndex = pr_cboMaskNo.SelectedIndex
            If kb_cboMaskNo.SelectedIndex <> pr_cboMaskNo.SelectedIndex Then kb_cboMaskNo.SelectedIndex = pr_cboMaskNo.SelectedIndex
        End If

        ' Mask index 3 disables painting on every tab and disables adding detected pixels.
        If cboMaskNo.SelectedIndex = 3 Then
            Btn_MaskPaint.Enabled = False
            Btn_AddDetectedPixels.Enabled = False
            kb_Btn_MaskPaint.Enabled = False
            pr_Btn_MaskPaint.Enabled = False
        Else
            Btn_MaskPaint.Enabled = True
            Btn_AddDetectedPixels.Enabled = True
            kb_Btn_MaskPaint.Enabled = True
            pr_Btn_MaskPaint.Enabled = True
        End If

        My.Forms.frmMask.DispMaskLayer(cboMaskNo.SelectedIndex, InspectionEngine.MaskImageBytes)
        ' Any mask change sets AlignmentEnabled on the current frame, as the other parameter
        ' handlers below do.
        InspectionEngine.InspectionParamsList(CInt(nudKensaWakuBangou.Value) - 1).AlignmentEnabled = True

    End Sub

    Private Sub kb_cboBGStripe_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles kb_cboBGStripe.TextChanged
        ' Background stripe index 3 forces the ellipse on and clears and locks kb_chkMisshu; any
        ' other index unlocks it without checking it again.
        If kb_cboBGStripe.SelectedIndex = 3 Then
            chkEllipse.Checked = True
            kb_chkMisshu.Checked = False
            kb_chkMisshu.Enabled = False
        Else
            kb_chkMisshu.Enabled = True
        End If
        InspectionEngine.InspectionParamsList(CInt(nudKensaWakuBangou.Value) - 1).AlignmentEnabled = True
    End Sub

    Private Sub MarkParamChangedOnHabaClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles kb_nudHaba.Click
        InspectionEngine.InspectionParamsList(CInt(nudKensaWakuBangou.Value) - 1).AlignmentEnabled = True
    End Sub

    Private Sub MarkParamChangedOnHabaKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles kb_nudHaba.KeyPress
        InspectionEngine.InspectionParamsList(CInt(nudKensaWakuBangou.Value) - 1).AlignmentEnabled = True
    End Sub

    Private Sub tmrAfterBoot_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrAfterBoot.Tick
        ' One-shot after startup. Live capture starts only when IsNoCameraMode is False.
        tmrAfterBoot.Enabled = False

        ' Snap is enabled together with live capture.
        If Not IsNoCameraMode Then
            tmrLive.Enabled = True
            Btn_Snap.Enabled = True
        End If

        ' Sends output 23 with value 1 only when I/O type 4 is in use and the Arduino form exists
        ' with its port open.
        If InspectionEngine.CommonParams.chk_use_iotype4 AndAlso Not IsNothing(ArduinoForm) AndAlso ArduinoForm.opened Then ArduinoForm.Output(23, 1)

        ' Repeat-inspection auto start runs RunInspection(0) right after boot.
        If My.Forms.FrmSettings.em_chkKurikaeshiAutoStart.Checked Then RunInspection(0)

    End Sub

    '外形定位補正ボタン
    Private Sub btnExtAlgn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExtAlgn.Click

        ' External alignment works on frame 1, so it is selected first, in both the number box and
        ' the current frame.
        nudKensaWakuBangou.Value = 1
        SetCurrentWaku(0)

        '外形検出は必ずマスター画面で実行
        If Not Rdo_ViewChange_Mst.Checked Then ShowMasterView()

        Dim posStandard As Point
        ' Puts the dialog's bottom-right corner on the main form's bottom-right corner, then moves
        ' it as needed so it stays on a screen.
        posStandard.X = Me.Right - My.Forms.frmExtAlignment.Width
        posStandard.Y = Me.Bottom - My.Forms.frmExtAlignment.Height
        My.Forms.frmExtAlignment.Location = InspectionEngine.ClampPointToScreens(posStandard, My.Forms.frmExtAlignment.Size)

        ' Modeless and owned by this form; a second click while it is open does not show it again.
        If Not My.Forms.frmExtAlignment.Visible Then My.Forms.frmExtAlignment.Show(Me)

    End Sub

    ''' <summary>
    ''' Opens the setup guide. It stays modeless, because its steps press buttons and set options
    ''' on this form while the user works on it.
    ''' </summary>
    Private Sub btnConcierge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConcierge.Click
        ' Shown only when not already visible, so repeated clicks do not reopen it.
        If Not My.Forms.frmConci.Visible Then My.Forms.frmConci.Show(Me)
    End Sub

    Private Sub chkExtAlgnEnable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExtAlgnEnable.CheckedChanged

        ' The alignment button and the number-count panel follow the checkbox.
        btnExtAlgn.Enabled = chkExtAlgnEnable.Checked
        pnlExtAlNumber.Enabled = chkExtAlgnEnable.Checked

        ' Edge alignment cannot be combined with external alignment; if it was selected, pattern
        ' alignment takes its place.
        If chkExtAlgnEnable.Checked Then
            al_rdoEdge.Enabled = False
            If al_rdoEdge.Checked Then al_rdoPattern.Checked = True
        Else
            al_rdoEdge.Enabled = True
        End If

        ' While the form is not yet visible, such as during loading, only the enabled states above
        ' are set.
        If Not Me.Visible Then Exit Sub

        ShowMasterView()

        ' AlignmentPending is set on frame 0 only when extal_rdo2d360_select is 1 or less.
        If chkExtAlgnEnable.Checked And InspectionEngine.InspectionParamsList(0).extal_rdo2d360_select <= 1 Then InspectionEngine.InspectionParamsList(0).AlignmentPending = True

        ' Runs on every change after the form is shown, whether the box was checked or cleared.
        InspectionEngine.UpdateAlignmentVisibility(Me, My.Forms.frmExtAlignment)

    End Sub

    ''' <summary>
    ''' The count limits apply only while the count check is on.
    ''' </summary>
    Private Sub chkExtAlNumber_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExtAlNumber.CheckedChanged
        nudExtAlNumberMin.Enabled = chkExtAlNumber.Checked
        nudExtAlNumberMax.Enabled = chkExtAlNumber.Checked
    End Sub

    ''' <summary>
    ''' The LED switches and brightness belong to frame 1's settings: ApplyParamsToForm reads them
    ''' from there and CaptureFormToParams leaves them out, so each box stores its own value here.
    ''' In the LED edition (AlignmentState 3) the box also moves its control on the LED controller
    ''' window, whose handler sends the command while the port is open.
    ''' </summary>
    Private Sub chkLED1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLED1.CheckedChanged, chkLED2.CheckedChanged
        ' Each LED's own box and value are written, chkLED1 into chkled1 and chkLED2 into chkled2.
        If sender Is chkLED1 Then
            InspectionEngine.InspectionParamsList(0).chkled1 = chkLED1.Checked
            If InspectionEngine.AlignmentState = 3 Then My.Forms.LedControlForm.chkLED1.Checked = chkLED1.Checked
        Else
            InspectionEngine.InspectionParamsList(0).chkled2 = chkLED2.Checked
            If InspectionEngine.AlignmentState = 3 Then My.Forms.LedControlForm.chkLED2.Checked = chkLED2.Checked
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for brightness: the value goes to frame 1's settings and, in AlignmentState 3,
    ''' to the matching track bar.
    ''' </summary>
    Private Sub nudLED1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudLED1.ValueChanged, nudLED2.ValueChanged
        If sender Is nudLED1 Then
            InspectionEngine.InspectionParamsList(0).nudled1 = CInt(nudLED1.Value)
            If InspectionEngine.AlignmentState = 3 Then My.Forms.LedControlForm.trkLED1.Value = CInt(nudLED1.Value)
        Else
            InspectionEngine.InspectionParamsList(0).nudled2 = CInt(nudLED2.Value)
            If InspectionEngine.AlignmentState = 3 Then My.Forms.LedControlForm.trkLED2.Value = CInt(nudLED2.Value)
        End If
    End Sub

    Private Sub cr_txtIncludeString_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cr_txtIncludeString.Validated

        ' Runs when the box loses focus after validation; the cleaned text replaces what was typed
        ' and a warning appears if anything was removed.
        cr_txtIncludeString.Text = StripControlChars(cr_txtIncludeString.Text, True)

    End Sub

    ''' <summary>
    ''' InspectCodeFrame uses only one of the include string, the other frame's text and the number
    ''' range, so a box the user checks clears the other two (loading a frame sets them as stored,
    ''' the boxes then have no focus). Each box enables the settings it uses: the frame number and
    ''' the part of its text for the other frame, the limits for the number.
    ''' </summary>
    Private Sub cr_chkIncludeString_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        cr_chkIncludeString.CheckedChanged, cr_chkCompWithOtherFrame.CheckedChanged, cr_chkSubstring.CheckedChanged, cr_chkNumJudge.CheckedChanged

        Dim chk As CheckBox = DirectCast(sender, CheckBox)
        ' Only a box checked by the user, which is Focused, clears the others. The substring box
        ' is a sub-option of the other-frame comparison and never clears anything.
        If chk.Checked And chk.Focused And Not chk Is cr_chkSubstring Then
            If Not chk Is cr_chkIncludeString Then cr_chkIncludeString.Checked = False
            If Not chk Is cr_chkCompWithOtherFrame Then cr_chkCompWithOtherFrame.Checked = False
            If Not chk Is cr_chkNumJudge Then cr_chkNumJudge.Checked = False
        End If

        cr_NudCompFrame.Enabled = cr_chkCompWithOtherFrame.Checked
        cr_chkSubstring.Enabled = cr_chkCompWithOtherFrame.Checked
        ' The substring bounds are usable only while both the other-frame comparison and the
        ' substring option are checked.
        cr_nudSubStringStart.Enabled = cr_chkCompWithOtherFrame.Checked And cr_chkSubstring.Checked
        cr_nudSubStringEnd.Enabled = cr_chkCompWithOtherFrame.Checked And cr_chkSubstring.Checked
        cr_nudNumJudgeH.Enabled = cr_chkNumJudge.Checked
        cr_nudNumJudgeL.Enabled = cr_chkNumJudge.Checked

    End Sub

    ''' <summary>
    ''' The same for the OCR tab: InspectOcrFrame judges by the number range or else by the
    ''' expected text, which the other frame's text replaces.
    ''' </summary>
    Private Sub ocr_chkIncludeString_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        ocr_chkIncludeString.CheckedChanged, ocr_chkCompWithOtherFrame.CheckedChanged, ocr_chkSubstring.CheckedChanged, ocr_chkNumJudge.CheckedChanged

        Dim chk As CheckBox = DirectCast(sender, CheckBox)
        ' Same exclusivity rule as on the code-reader tab.
        If chk.Checked And chk.Focused And Not chk Is ocr_chkSubstring Then
            If Not chk Is ocr_chkIncludeString Then ocr_chkIncludeString.Checked = False
            If Not chk Is ocr_chkCompWithOtherFrame Then ocr_chkCompWithOtherFrame.Checked = False
            If Not chk Is ocr_chkNumJudge Then ocr_chkNumJudge.Checked = False
        End If

        ocr_NudCompFrame.Enabled = ocr_chkCompWithOtherFrame.Checked
        ocr_chkSubstring.Enabled = ocr_chkCompWithOtherFrame.Checked
        ocr_nudSubStringStart.Enabled = ocr_chkCompWithOtherFrame.Checked And ocr_chkSubstring.Checked
        ocr_nudSubStringEnd.Enabled = ocr_chkCompWithOtherFrame.Checked And ocr_chkSubstring.Checked
        ocr_nudNumJudgeH.Enabled = ocr_chkNumJudge.Checked
        ocr_nudNumJudgeL.Enabled = ocr_chkNumJudge.Checked

    End Sub

    ''' <summary>
    ''' The first character of the part cannot pass the last one: a box that changes limits the
    ''' other, the tie ApplyParamsToForm also sets up itself after loading both values (it widens
    ''' both limits first, so loading a stored pair is not disturbed).
    ''' </summary>
    Private Sub cr_nudSubStringStart_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        cr_nudSubStringStart.ValueChanged, cr_nudSubStringEnd.ValueChanged, ocr_nudSubStringStart.ValueChanged, ocr_nudSubStringEnd.ValueChanged

        ' Example: with start 3 and end 8, raising start to 5 makes 5 the lowest end, and lowering
        ' end to 6 makes 6 the highest start.
        If sender Is cr_nudSubStringStart Then
            cr_nudSubStringEnd.Minimum = cr_nudSubStringStart.Value
        ElseIf sender Is cr_nudSubStringEnd Then
            cr_nudSubStringStart.Maximum = cr_nudSubStringEnd.Value
        ElseIf sender Is ocr_nudSubStringStart Then
            ocr_nudSubStringEnd.Minimum = ocr_nudSubStringStart.Value
        Else
            ocr_nudSubStringStart.Maximum = ocr_nudSubStringEnd.Value
        End If

    End Sub

    '入力された文字列からコントロールコードを削除
    Private Function StripControlChars(ByVal source As String, ByVal showWarning As Boolean) As String

        ' Builds a new string from the characters kept; the result's length shows whether anything
        ' was removed.
        Dim new_s As String = ""
        For i As Integer = 0 To source.Length - 1
            Dim c As String = source.Substring(i, 1)
            ' Keeps characters with code 31 or higher. "AB" + Tab + "C" becomes "ABC", while CR
            ' (13) and LF (10) are dropped too.
            If AscW(c) >= 31 Then new_s &= c
        Next

        ' The warning appears only on request and only when the length changed.
        If showWarning AndAlso source.Length <> new_s.Length Then MessageBox.Show("Control chars have been deleted.")

        Return new_s

    End Function

    '回数モードチェック変更時
    Private Sub kb_chkCountMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kb_chkCountMode.CheckedChanged
        ' Warns only on the flaw-object tab when count mode is turned on while both OK count
        ' limits are 0; the panel is enabled regardless.
        If tabMeasMode.SelectedTab.Equals(tabpageKizuButsu) AndAlso kb_chkCountMode.Checked AndAlso (kb_nudOKCountMin.Value = 0 And kb_nudOKCountMax.Value = 0) Then
            MessageBox.Show(Lang.LoadedSentences.VI219)
        End If
        ' The panel with the count limits follows the checkbox.
        kb_pnlCountMode.Enabled = kb_chkCountMode.Checked
    End Sub

    '回数モードチェック変更時
    Private Sub chkCountMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCountMode.CheckedChanged
        ' Same rule for the colour-compare tab and its count limits.
        If tabMeasMode.SelectedTab.Equals(tabpageColorCompare) AndAlso chkCountMode.Checked AndAlso (nudOkCountMin.Value = 0 And nudOkCountMax.Value = 0) Then
            MessageBox.Show(Lang.LoadedSentences.VI219)
        End If
        pnlCountMode.Enabled = chkCountMode.Checked
    End Sub

    ''' <summary>
    ''' The size and count limits of the blob judgement, and its count mode, apply only while the
    ''' judgement is on. The count shown from the last run is judged again (UpdateJudgBlobColor).
    ''' </summary>
    Private Sub chkJudgBlobEnable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkJudgBlobEnable.CheckedChanged
        ' These limits belong to the blob judgement, so they are locked while it is off.
        nudJudgBlobSzMin.Enabled = chkJudgBlobEnable.Checked
        nudJudgBlobSzMax.Enabled = chkJudgBlobEnable.Checked
        nudOkCountMin.Enabled = chkJudgBlobEnable.Checked
        nudOkCountMax.Enabled = chkJudgBlobEnable.Checked
        chkCountMode.Enabled = chkJudgBlobEnable.Checked
        ' Before the first run there is no count to colour.
        If IsNothing(InspectionEngine.InspectionResults) = False Then UpdateJudgBlobColor()
    End Sub

    ''' <summary>
    ''' New OK count limits judge the blob count shown from the last run again, as the limit boxes
    ''' of the dimension tab do (UpdateRangeColors).
    ''' </summary>
    Private Sub nudOkCountMin_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudOkCountMin.ValueChanged, nudOkCountMax.ValueChanged
        ' Both limit boxes share this handler; nothing is coloured before a first run has produced
        ' results.
        If IsNothing(InspectionEngine.InspectionResults) = False Then UpdateJudgBlobColor()
    End Sub

    'Liveピクチャーボックスコントロールパネル内でスクロールした時
    Private Sub ShowScrollPosition(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles Pnl_Pic.Scroll
        ' AutoScrollPosition reports the scroll offset as negative coordinates, so the label shows
        ' values such as "-120, -40".
        lblAsp.Text = Pnl_Pic.AutoScrollPosition.X.ToString & ", " & Pnl_Pic.AutoScrollPosition.Y.ToString
    End Sub

    Private Sub chkDispAllWaku_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDispAllWaku.CheckedChanged
        ' Changes made while loading, before the form is visible, are ignored.
        If Not Me.Visible Then Exit Sub

        ' Reselects the current frame first, then draws every frame's rectangle if that option is
        ' on.
        SelectWaku(nudKensaWakuBangou.Value - 1, True)
        If chkDispAllWaku.Checked Then DrawWakuRectangles(True, Nothing, False, True)

    End Sub

#End Region

#Region "Other procedures"

    ''' <summary>
    ''' Returns False after putting the reason in the status label; on success Pic_View holds the
    ''' new frame.
    ''' </summary>
    Private Function CaptureLiveFrame() As Boolean
        Dim nBufferSize As Integer
        Dim pbMem As IntPtr
        Try

            '画像バッファ情報取得
            nBufferSize = 0
            ' First call with a null pointer only asks for the buffer size; the second fills a
            ' buffer of exactly that size.
            Dim nHR As Integer = SampleGrabber.GetCurrentBuffer(nBufferSize, IntPtr.Zero)
            If nHR <> 0 Then Throw New DirectShowException(nHR, Lang.LoadedSentences.VI125)
            ' The buffer is unmanaged memory. It is freed after conversion for converted formats,
            ' or at the end for RGB24, where the bitmap points straight at it.
            pbMem = Marshal.AllocHGlobal(nBufferSize)
            nHR = SampleGrabber.GetCurrentBuffer(nBufferSize, pbMem)
            If nHR <> 0 Then Throw New DirectShowException(nHR, Lang.LoadedSentences.VI126)

        Catch ex As Exception
            SetLblStatus(ex.Message, Color.Red)
            Return False
        End Try

        'ビットマップ形式へ変換
        Dim mt As New AMMediaType
        ' The connected media subtype decides how the raw buffer becomes 24-bit RGB.
        Dim hr As Integer = SampleGrabber.GetConnectedMediaType(mt)

        Dim headerPointer As IntPtr, bmap As System.Drawing.Bitmap

        If CompGUIDString(mt.subType.ToString, GUIDString.MediaType.MEDIASUBTYPE_RGB24) Then
            headerPointer = pbMem
        ElseIf CompGUIDString(mt.subType.ToString, GUIDString.MediaType.MEDIASUBTYPE_YUY2) Then
            ' Converted formats yield a new unmanaged buffer sized from
            ' InspectionEngine.ImageSize, and the raw capture buffer is freed right away.
            headerPointer = ImageProcessor.ConvertYuyvToRgb(pbMem, nBufferSize, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height)
            Marshal.FreeHGlobal(pbMem)
        ElseIf CompGUIDString(mt.subType.ToString, GUIDString.MediaType.MEDIASUBTYPE_RGB32) Then
            headerPointer = ImageProcessor.RepackFourToThreeBytes(pbMem, nBufferSize, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height)
            Marshal.FreeHGlobal(pbMem)
        ElseIf CompGUIDString(mt.subType.ToString, GUIDString.MediaType.MEDIASUBTYPE_UYVY) Then
            headerPointer = ImageProcessor.ConvertUyvyToRgb(pbMem, nBufferSize, InspectionEngine.ImageSize.Width, InspectionEngine.ImageSize.Height)
            Marshal.FreeHGlobal(pbMem)
        Else
            ' Any other subtype is reported by name and no frame is shown.
            SetLblStatus(Lang.LoadedSentences.VI127 & GetMediaTypeName(mt.subType.ToString), Color.Red)
            Return False
        End If

        ' The stride width*3 treats rows as tightly packed. GDI+ requires a stride that is a
        ' multiple of 4, which holds when the width is a multiple of 4 (e.g. 640*3 = 1920).
        Dim bmapsz As Size = DirectShowUtility.GetVideoSize(GraphBuilder)
        bmap = New System.Drawing.Bitmap(bmapsz.Width, bmapsz.Height, bmapsz.Width * 3, System.Drawing.Imaging.PixelFormat.Format24bppRgb, headerPointer)

        '''''''ビットマップ上下反転処理(CS,TIS,Teli)
        If CompGUIDString(mt.subType.ToString, GUIDString.MediaType.MEDIASUBTYPE_RGB24) Or CompGUIDString(mt.subType.ToString, GUIDString.MediaType.MEDIASUBTYPE_RGB32) Then
            ' DirectShow RGB frames are stored bottom-up, so a vertical flip makes them upright.
            bmap.RotateFlip(System.Drawing.RotateFlipType.RotateNoneFlipY)
        Else
            ' The two flips cancel, so converted YUY2/UYVY frames keep the orientation the
            ' converters produced.
            bmap.RotateFlip(System.Drawing.RotateFlipType.RotateNoneFlipY)
            bmap.RotateFlip(System.Drawing.RotateFlipType.RotateNoneFlipY) 'Basler,table cameraマーシャリングなしの時
        End If

        'カメラの向き指定
        If InspectionEngine.CommonParams.cbocamrotflip > 0 Then
            ' Orientation setting 1 to 5 selects one transform; 0 or any other value leaves the
            ' frame as is.
            If InspectionEngine.CommonParams.cbocamrotflip = 1 Then
                bmap.RotateFlip(System.Drawing.RotateFlipType.Rotate270FlipNone)
            ElseIf InspectionEngine.CommonParams.cbocamrotflip = 2 Then
                bmap.RotateFlip(System.Drawing.RotateFlipType.Rotate90FlipNone)
            ElseIf InspectionEngine.CommonParams.cbocamrotflip = 3 Then
                bmap.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipNone)
            ElseIf InspectionEngine.CommonParams.cbocamrotflip = 4 Then
                bmap.RotateFlip(System.Drawing.RotateFlipType.RotateNoneFlipX)
            ElseIf InspectionEngine.CommonParams.cbocamrotflip = 5 Then
                bmap.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipX)
            End If
        End If

        ' The overlay is drawn into the frame itself, before it is shown.
        If My.Forms.FrmSettings.chkOvlToLive.Checked Then ApplyOverlayToBitmap(bmap)

        'ピクチャー表示
        If Not IsNothing(Pic_View.Image) Then Pic_View.Image.Dispose()
        ' The previous frame was disposed just above, so only the current bitmap stays alive.
        Pic_View.Image = bmap
        Marshal.FreeHGlobal(headerPointer)

        Return True

    End Function

    ''' <summary>
    ''' Draws either the stored thumbnail, with white treated as transparent, or the pattern image
    ''' at a set opacity. Any exception is swallowed and leaves the frame as drawn so far.
    ''' </summary>
    Private Sub ApplyOverlayToBitmap(ByVal bmp As Bitmap)

        Try
            ' done records whether the file overlay was drawn; without a thumbnail, the pattern
            ' overlay below is used instead.
            Dim done As Boolean = False
            '前回のオーバーレイ画像がある場合
            If My.Forms.FrmSettings.chkOvlFromFile.Checked Then
                If Not IsNothing(InspectionEngine.ThumbnailBitmap) Then
                    Dim displayedImage As Graphics = Graphics.FromImage(bmp)
                    Dim imageAttributes1 As New System.Drawing.Imaging.ImageAttributes 'なんで必要か不明
                    imageAttributes1.SetColorKey(Color.White, Color.White)
                    ' Drawn from a 32-bit copy: libgdiplus applies colour keys and alpha only to
                    ' 32-bit ARGB sources.
                    Using ovl As New Bitmap(InspectionEngine.ThumbnailBitmap)
                        ' Drawn at the frame's top-left at its own size, with no scaling.
                        displayedImage.DrawImage(ovl, New Rectangle(New Point, ovl.Size), 0, 0, ovl.Width, ovl.Height, GraphicsUnit.Pixel, imageAttributes1)
                    End Using
                    displayedImage.Dispose()
                    done = True
                Else
                    done = False
                End If
            End If

            ' Runs when file overlay is off, or when it is on but no thumbnail was available.
            If Not My.Forms.FrmSettings.chkOvlFromFile.Checked Or Not done Then

                Dim displayedImage As Graphics = Graphics.FromImage(bmp)

                Dim mx As New System.Drawing.Imaging.ColorMatrix
                mx.Matrix00 = 1
                mx.Matrix11 = 1
                mx.Matrix22 = 1
                ' Alpha scaling from the opacity box, e.g. 40 gives 0.4 so the pattern shows at
                ' 40% over the live image.
                mx.Matrix33 = My.Forms.FrmSettings.nudOvlOpacity.Value / 100
                mx.Matrix44 = 1
                Dim imageAttributes1 As New System.Drawing.Imaging.ImageAttributes 'なんで必要か不明
                imageAttributes1.SetColorMatrix(mx)

                ' A copy of PatternBitmap is drawn at its own size from the top-left and disposed
                ' after use.
                Using ovl As New Bitmap(InspectionEngine.PatternBitmap)
                    displayedImage.DrawImage(ovl, New Rectangle(0, 0, ovl.Width, ovl.Height), 0, 0, ovl.Width, ovl.Height, GraphicsUnit.Pixel, imageAttributes1)
                End Using

                displayedImage.Dispose()

            End If

        Catch

        End Try

    End Sub

#End Region

End Class
