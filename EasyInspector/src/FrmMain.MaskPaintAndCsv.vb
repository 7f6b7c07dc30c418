' Paints and erases mask layers on Pic_Mask with the mouse, finds which edge or corner of a
' PictureBox a point is near, updates the judgement controls after an inspection method is picked,
' and appends inspection results to a CSV file. A mask stroke runs in order: MaskMouseDown saves
' an undo state and paints the first dab, MaskMouseMove adds dabs while the left button is held,
' and MaskMouseUp stores the edited layer. LastStrokeX and LastStrokeY carry the last dab position
' between these handlers so that a Shift stroke can be joined to it. Brush size comes from
' frmMask.nud_Width, and the mask number from cboMaskNo.
Imports System.Text
Imports EasyInspector.Lang
Imports System.DirectoryServices.AccountManagement
Imports System.DirectoryServices
Imports System.IO

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Private Const CharLabelFontSize As Integer = 12
    Private CachedBitmap As Bitmap

#Region "Mask操作関連"
    ''' <summary>Maskエリアでの座標表現。オブジェクトの外=<br/>0,左上エッジ=1,上エッジ=2,右上ｴｯｼﾞ=3,右ｴｯｼﾞ=4,右下ｴｯｼﾞ=5,下ｴｯｼﾞ=6,左下ｴｯｼﾞ=7,左ｴｯｼﾞ=8,<br/>オブジェクト中=10</summary>
    Private Function HitTestRegion(ByRef pic As PictureBox, ByVal x As Integer, ByVal y As Integer, ByVal margin As Integer) As Integer

        'ウィンドウエッジ付近かをチェック
        If x > pic.Left - margin _
            And x < pic.Left + pic.Width + margin _
            And y > pic.Top - margin _
            And y < pic.Top + pic.Height + margin Then
            ' Left and right can't both be set, and neither can top and bottom, because each pair
            ' is tested with ElseIf.
            Dim bL As Boolean, bR As Boolean, bT As Boolean, bB As Boolean
            If x < pic.Left + margin Then
                bL = True
            ElseIf x >= pic.Left + pic.Width - margin Then
                bR = True
            End If
            If y <= pic.Top + margin Then
                bT = True
            ElseIf y >= pic.Top + pic.Height - margin Then
                bB = True
            End If
            ' In edge mode, Pct_Rect_OUT0 cannot be grabbed by its top edge, and every other box
            ' cannot be grabbed by its left edge, so those edges give a side or move code instead.
            If Me.al_rdoEdge.Checked Then
                If pic Is Pct_Rect_OUT0 Then
                    bT = False
                Else
                    bL = False
                End If
            End If
            ' Corners are tested before single sides, so a point in two bands gets the corner
            ' code.
            If bL And bT Then
                Return 1
            ElseIf bR And bB Then
                Return 5
            ElseIf bL And bB Then
                Return 7
            ElseIf bR And bT Then
                Return 3
            ElseIf bL Then
                Return 8
            ElseIf bR Then
                Return 4
            ElseIf bT Then
                Return 2
            ElseIf bB Then
                Return 6
            End If
            ' The point is inside the widened box but in no edge band, so it counts as a move hit.
            Return HitMove
        End If

        Return 0
    End Function

#End Region
    Private Sub MaskMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pic_Mask.MouseDown
        'MaskEditゾーンでないならリターン
        If Not My.Forms.frmMask.Visible Then Exit Sub

        ' Saves the current mask before anything is painted, so the whole stroke that starts here
        ' can be undone in one step.
        My.Forms.frmMask.UndoStore()

        Dim pos As Point

        ' At 100 % the mouse position is already an image pixel. At other zoom levels
        ' ToPictureLocation converts the control position into image coordinates.
        If Me.cboZoom.Text = "100 %" Then
            pos.X = e.X
            pos.Y = e.Y
        Else
            pos = Me.ToPictureLocation(CType(sender, PictureBox).Width, CType(sender, PictureBox).Height, e.X, e.Y, True)
        End If

        ' FillMask
        If My.Forms.frmMask.chkFill.Checked = True Then
            ' Only masks 0 to 2 can be filled. For any other selection, including -1 when nothing
            ' is chosen, only a status message is shown.
            If Me.cboMaskNo.SelectedIndex >= 0 And Me.cboMaskNo.SelectedIndex < 3 Then
                My.Forms.frmMask.FillMask(Me.cboMaskNo.SelectedIndex, pos)
                Me.SetLblStatus("", Color.Black)
            Else
                Me.SetLblStatus("Mask No. not selected.", Color.Red)
            End If
            ' Fill works once per click: the check is cleared, so the next click paints or erases
            ' again.
            My.Forms.frmMask.chkFill.Checked = False
        ElseIf My.Forms.frmMask.Rdo_MskPen.Checked Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Dim myBrush As New SolidBrush(Color.Red)
                ' Each mask has its own colour: 0 is cyan, 1 is lime and 2 is red. Without a valid
                ' mask nothing is drawn and the last stroke point is kept.
                Select Case Me.cboMaskNo.SelectedIndex
                    Case 0
                        myBrush.Color = Color.Cyan
                    Case 1
                        myBrush.Color = Color.Lime
                    Case 2
                        myBrush.Color = Color.Red
                    Case Else
                        Me.SetLblStatus("Mask No. not selected.", Color.Red)
                        Exit Sub
                End Select
                Me.SetLblStatus("", Color.Black)
                Dim g As Graphics = Graphics.FromImage(Pic_Mask.Image)
                ' Draws a round dab centred on the cursor. With width 10 at (50,40), the rectangle
                ' is (45,35,10,10).
                g.FillEllipse(myBrush, New Drawing.RectangleF(CSng(pos.X - My.Forms.frmMask.nud_Width.Value / 2), CSng(pos.Y - My.Forms.frmMask.nud_Width.Value / 2), CSng(My.Forms.frmMask.nud_Width.Value), CSng(My.Forms.frmMask.nud_Width.Value)))

                'shiftキーが押されていれば、前回の位置と現在の位置を結ぶ線を引く(mod 090126)
                If System.Windows.Forms.Control.ModifierKeys = Keys.Shift Then
                    ' The pen is as wide as the dab, so the joining line matches the dab diameter.
                    Dim myPen As New Pen(myBrush, CSng(My.Forms.frmMask.nud_Width.Value))
                    g.DrawLine(myPen, Me.LastStrokeX, Me.LastStrokeY, pos.X, pos.Y)
                End If
                Pic_Mask.Refresh()
                g.Dispose()
                ' Records this dab so that the next Shift click or move draws its line from here.
                Me.LastStrokeX = pos.X
                Me.LastStrokeY = pos.Y
            End If
        ElseIf My.Forms.frmMask.Rdo_MskEraser.Checked Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Dim g As Graphics = Graphics.FromImage(Pic_Mask.Image)
                ' Copies the same square from InspectionEngine.MaskBitmap onto the displayed mask.
                ' The source and target rectangles are the same, so the pixels are restored in
                ' place without scaling.
                g.DrawImage(InspectionEngine.MaskBitmap, New Rectangle(pos.X - My.Forms.frmMask.nud_Width.Value / 2, pos.Y - My.Forms.frmMask.nud_Width.Value / 2, CInt(My.Forms.frmMask.nud_Width.Value), CInt(My.Forms.frmMask.nud_Width.Value)), New Rectangle(pos.X - My.Forms.frmMask.nud_Width.Value / 2, pos.Y - My.Forms.frmMask.nud_Width.Value / 2, CInt(My.Forms.frmMask.nud_Width.Value), CInt(My.Forms.frmMask.nud_Width.Value)), GraphicsUnit.Pixel)
                Pic_Mask.Refresh()
                g.Dispose()
            End If
        End If
    End Sub

    Private Sub MaskMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pic_Mask.MouseMove
        Dim pos As Point

        'MaskEditゾーンでないならリターン
        If Not My.Forms.frmMask.Visible Then Exit Sub

        ' Unlike MouseDown, the position always goes through ToPictureLocation.
        pos = Me.ToPictureLocation(CType(sender, PictureBox).Width, CType(sender, PictureBox).Height, e.X, e.Y, True)

        ' In fill mode a move paints nothing, so a fill happens only on the click.
        If My.Forms.frmMask.chkFill.Checked = False Then
            If My.Forms.frmMask.Rdo_MskPen.Checked Then
                ' Moves with no button held do nothing. Dragging lays one dab per move event.
                If e.Button = Windows.Forms.MouseButtons.Left Then

                    Dim myBrush As New SolidBrush(Color.Red)
                    Select Case Me.cboMaskNo.SelectedIndex
                        Case 0
                            myBrush.Color = Color.Cyan
                        Case 1
                            myBrush.Color = Color.Lime
                        Case 2
                            myBrush.Color = Color.Red
                        Case Else
                            Me.SetLblStatus("No mask selected.", Color.Red)
                            Exit Sub
                    End Select
                    Me.SetLblStatus("", Color.Black)
                    Dim myPen As New Pen(myBrush, CSng(My.Forms.frmMask.nud_Width.Value))
                    Dim g As Graphics = Graphics.FromImage(Pic_Mask.Image)

                    g.FillEllipse(myBrush, New Drawing.RectangleF(CSng(pos.X - My.Forms.frmMask.nud_Width.Value / 2), CSng(pos.Y - My.Forms.frmMask.nud_Width.Value / 2), CSng(My.Forms.frmMask.nud_Width.Value), CSng(My.Forms.frmMask.nud_Width.Value)))

                    'shiftキーが押されていれば、前回の位置と現在の位置を結ぶ線を引く(mod 090126)
                    If System.Windows.Forms.Control.ModifierKeys = Keys.Shift Then
                        ' With Shift held, the line joins gaps left between move events that are
                        ' far apart.
                        g.DrawLine(myPen, Me.LastStrokeX, Me.LastStrokeY, pos.X, pos.Y)
                    End If

                    Pic_Mask.Refresh()
                    g.Dispose()
                    Me.LastStrokeX = pos.X
                    Me.LastStrokeY = pos.Y
                End If
            ElseIf My.Forms.frmMask.Rdo_MskEraser.Checked Then
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    Dim g As Graphics = Graphics.FromImage(Pic_Mask.Image)
                    ' Eraser drag restores the square under the cursor from
                    ' InspectionEngine.MaskBitmap, the same way as in MaskMouseDown.
                    g.DrawImage(InspectionEngine.MaskBitmap, New Rectangle(pos.X - My.Forms.frmMask.nud_Width.Value / 2, pos.Y - My.Forms.frmMask.nud_Width.Value / 2, CInt(My.Forms.frmMask.nud_Width.Value), CInt(My.Forms.frmMask.nud_Width.Value)), New Rectangle(pos.X - My.Forms.frmMask.nud_Width.Value / 2, pos.Y - My.Forms.frmMask.nud_Width.Value / 2, CInt(My.Forms.frmMask.nud_Width.Value), CInt(My.Forms.frmMask.nud_Width.Value)), GraphicsUnit.Pixel)

                    Pic_Mask.Refresh()
                    g.Dispose()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Ends a stroke by storing the edited image into the selected mask layer. The index is passed
    ''' on as it is, even when it is -1.
    ''' </summary>
    Private Sub MaskMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pic_Mask.MouseUp
        'MaskEditゾーンでないならリターン
        If Not My.Forms.frmMask.Visible Then Exit Sub

        'マスクを格納
        My.Forms.frmMask.StoreMaskLayer(Me.cboMaskNo.SelectedIndex)

    End Sub

    ''' <summary>
    ''' Runs for both a double-click on the method picture and the change button. The method dialog
    ''' is modal, so ItemName is read only after the user closes it.
    ''' </summary>
    Private Sub da_pctMethod_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles da_pctMethod.DoubleClick, da_cmdMethodChange.Click
        My.Forms.frmMethod.Initform()
        My.Forms.frmMethod.ShowDialog() '各ｵﾌﾞｼﾞｪｸﾄの検査手法選択
        Me.da_pctMethod.Image = (My.Forms.frmMethod.IL.Images.Item(My.Forms.frmMethod.ItemName)) '画像リストの(displaymethod)の行番号の画像を表示

        ' The controls are set from single characters of ItemName, so ItemName must have at least
        ' four characters for these Substring calls to work.
        Select Case My.Forms.frmMethod.ItemName.Substring(0, 1)
            ' A name starting with "a" hides the dimension conversion button and label and allows
            ' the A judgement. Any other start shows them and clears and disables the A judgement.
            Case "a"
                Me.da_btnSunpouHenkan.Visible = False
                Me.da_lblSunpouHenkan.Visible = False
                Me.da_chkJudgA.Enabled = True
            Case Else
                Me.da_btnSunpouHenkan.Visible = True
                Me.da_lblSunpouHenkan.Visible = True
                Me.da_chkJudgA.Enabled = False
                Me.da_chkJudgA.Checked = False
        End Select

        ' The width and centre position options are enabled only when the character at index 3 is
        ' "h", "v" or "a".
        Select Case My.Forms.frmMethod.ItemName.Substring(3, 1)
            Case "h", "v", "a"
                Me.da_rdoCalcWidth.Enabled = True
                Me.da_rdoCalcCenterPos.Enabled = True
            Case Else
                Me.da_rdoCalcWidth.Enabled = False
                Me.da_rdoCalcCenterPos.Enabled = False
        End Select
        ' The character at index 1 chooses the axis. With "x" only X stays enabled and Y is
        ' cleared, with "y" it is the other way round, and with "p" both are enabled. Any other
        ' character leaves both as they were.
        Select Case My.Forms.frmMethod.ItemName.Substring(1, 1)
            Case "x"
                Me.da_chkJudgX.Enabled = True
                Me.da_chkJudgY.Checked = False
                Me.da_chkJudgY.Enabled = False
            Case "y"
                Me.da_chkJudgY.Enabled = True
                Me.da_chkJudgX.Checked = False
                Me.da_chkJudgX.Enabled = False
            Case "p"
                Me.da_chkJudgX.Enabled = True
                Me.da_chkJudgY.Enabled = True
        End Select
    End Sub


    ''' <summary>
    ''' 検査結果をCSVファイルへ出力します.
    ''' </summary>
    ''' <returns>
    ''' 0:正常終了<br/>
    ''' -1:ファイル書き込みエラー
    ''' </returns>
    ''' <remarks></remarks>
    Private Function ExportResultsCsv(ByVal isOneLine As Boolean, ByVal useDailyFile As Boolean, ByVal serialNo As Integer, ByVal groupName As String, ByVal startIndex As Integer, ByVal endIndex As Integer, ByVal ngCount As Integer) As Integer

        ' Any failure while building or writing the text is handled in the Catch below.
        Try
            Dim strPath As String
            '保存先のパスを生成
            If useDailyFile Then
                '履歴機能で使用(mod 081209)
                strPath = System.IO.Path.GetDirectoryName(My.Forms.FrmSettings.txtKekkaFilePath.Text)
                ' The daily file name keeps the folder and base name of the setting, then adds
                ' "_", the six-digit date and ".csv". For example, "dir\res.txt" becomes
                ' "dir\res_" followed by the date and ".csv", so a new file starts each day.
                strPath = strPath & "\" & System.IO.Path.GetFileNameWithoutExtension(My.Forms.FrmSettings.txtKekkaFilePath.Text) & "_" & DateTime.Now.ToString("yyMMdd") & ".csv"
            Else
                strPath = My.Forms.FrmSettings.txtKekkaFilePath.Text
            End If

            '検査結果出力文字列生成
            Dim comma As String
            ' In one-line mode, items are separated by commas on a single row. Otherwise each
            ' item, and the header before it, ends with a line break.
            If isOneLine Then
                comma = ","
            Else
                comma = vbNewLine
            End If
            Dim sb As StringBuilder = New StringBuilder()

            sb.Append(Now.ToString & ",") '日時
            ' The overall judgement is NG when ngCount is above zero and OK when it is zero.
            sb.Append(Switch(ngCount > 0, "NG", ngCount = 0, "OK") & ",") '全体判定
            ' The serial number is written 1-based.
            sb.Append((serialNo + 1).ToString & ",") '連番

            sb.Append(Me.txtID.Text & ",") 'ID
            sb.Append(groupName & comma) 'グループ名

            ' The start and end indexes are both included, and one block is written per item.
            For i As Integer = startIndex To endIndex
                Select Case InspectionEngine.InspectionParamsList(i).inspmode
                    Case 0 'ｴﾘｱ測定
                        ' Each item starts with its 1-based number in "*000" form; for example,
                        ' i=4 gives "*005".
                        sb.Append((i + 1).ToString("*000") & ",")
                        sb.Append(Format(InspectionEngine.InspectionResults(i).values(0), "0.00000") & ",")
                        sb.Append(Format(InspectionEngine.InspectionResults(i).values(1), "0") & ",")
                        ' A passfail of -1 writes NG with the lower-limit NG text, and 1 writes NG
                        ' with the upper-limit text. OK is followed by an empty field so that the
                        ' column count matches.
                        sb.Append(Switch(InspectionEngine.InspectionResults(i).passfail = -1, "NG," & InspectionEngine.InspectionParamsList(i).txtNGStrL, InspectionEngine.InspectionResults(i).passfail = 1, "NG," & InspectionEngine.InspectionParamsList(i).txtNGStrU, InspectionEngine.InspectionResults(i).passfail = 0, "OK,") & comma)
                    Case 1 'RGB
                        sb.Append((i + 1).ToString("*000") & ",")
                        sb.Append(Format(InspectionEngine.InspectionResults(i).values(0), "0.000") & ",")
                        sb.Append(Format(InspectionEngine.InspectionResults(i).values(1), "0.000") & ",")
                        sb.Append(Format(InspectionEngine.InspectionResults(i).values(2), "0.000") & ",")
                        sb.Append(Switch(InspectionEngine.InspectionResults(i).passfail <> 0, "NG", InspectionEngine.InspectionResults(i).passfail = 0, "OK") & comma)

                    Case 2 '線幅・線中央位置
                        ' Horizontal scans write three values and vertical scans write five, each
                        ' with its own decimal format.
                        If InspectionEngine.InspectionParamsList(i).pr_tab_idx = 0 Then '水平走査時

                            sb.Append((i + 1).ToString("*000") & ",")
                            sb.Append(Format(InspectionEngine.InspectionResults(i).values(0), "0") & ",")
                            sb.Append(Format(InspectionEngine.InspectionResults(i).values(1), "0.00") & ",")
                            sb.Append(Format(InspectionEngine.InspectionResults(i).values(2), "0.00") & ",")
                            sb.Append(Switch(InspectionEngine.InspectionResults(i).passfail <> 0, "NG", InspectionEngine.InspectionResults(i).passfail = 0, "OK") & comma)


                        Else '垂直走査時

                            sb.Append((i + 1).ToString("*000") & ",")
                            sb.Append(Format(InspectionEngine.InspectionResults(i).values(0), "0.00") & ",")
                            sb.Append(Format(InspectionEngine.InspectionResults(i).values(1), "0.00") & ",")
                            sb.Append(Format(InspectionEngine.InspectionResults(i).values(2), "0") & ",")
                            sb.Append(Format(InspectionEngine.InspectionResults(i).values(3), "0.00") & ",")
                            sb.Append(Format(InspectionEngine.InspectionResults(i).values(4), "0") & ",")
                            sb.Append(Switch(InspectionEngine.InspectionResults(i).passfail <> 0, "NG", InspectionEngine.InspectionResults(i).passfail = 0, "OK") & comma)
                        End If

                    Case 3 '文字列(PE)
                        sb.Append((i + 1).ToString("*000") & ",")
                        ' The first value is written with its default ToString, with no number
                        ' format.
                        sb.Append(InspectionEngine.InspectionResults(i).values(0).ToString & ",")
                        sb.Append(Switch(InspectionEngine.InspectionResults(i).passfail <> 0, "NG", InspectionEngine.InspectionResults(i).passfail = 0, "OK") & comma)

                    Case 4, 5
                        sb.Append((i + 1).ToString("*000") & ",")
                        ' Modes 4 and 5 write the text result instead of numeric values. A mode
                        ' not listed here adds nothing to the row.
                        sb.Append(InspectionEngine.InspectionResults(i).strvalue & ",")
                        sb.Append(Switch(InspectionEngine.InspectionResults(i).passfail <> 0, "NG", InspectionEngine.InspectionResults(i).passfail = 0, "OK") & comma)
                End Select
            Next
            ' Only one-line mode needs a closing line break, because in the other mode each item
            ' already ends with one.
            If isOneLine Then sb.Append(vbNewLine)
            ' AppendAllText creates the file if it is missing and adds the text at the end in
            ' UTF-8, so earlier results are kept.
            System.IO.File.AppendAllText(strPath, sb.ToString, System.Text.Encoding.UTF8)
            Return 0
        Catch ex As Exception
            ' A message with the error text is shown, and -1 returned, only when the setting to
            ' hide CSV errors is off.
            If Not InspectionEngine.CommonParams.csvsave_noerrmsg Then
                MsgBox(Lang.LoadedSentences.VI166 & ex.Message)
                Return -1
            End If
        End Try
    End Function

End Class
