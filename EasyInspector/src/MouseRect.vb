' Lets the user draw, resize and move one rectangle on a PictureBox image, and paints inspection
' overlays onto it. SetPictureBox must come first, since SetImage, RestoreOriginal and the
' handlers all use dstpbx. SetImage keeps an untouched copy in image and shows a second copy,
' imageBack, the only bitmap drawn on, so frames can be erased by copying back. The mouse handlers
' share mrect, the stored corners and enumDrag: MouseMove hit-tests the hover, MouseDown arms a
' drag, MouseMove reshapes mrect, MouseUp stores its corners.
Imports EasyInspector.InspectionEngine
Public Class MouseRect
    Public outofrect As Boolean
    Private image As Bitmap
    Private imageBack As Bitmap
    Private printfont As Font
    ''' <summary>
    ''' Label text colour; SetLabelStyle copies only the colour into this one brush, so the brush
    ''' object is never replaced.
    ''' </summary>
    Dim printbrush As Drawing.SolidBrush = New Drawing.SolidBrush(Color.Red)
    Private printcolor As Color
    Private printsize As Integer
    Private txt As String
    ''' <summary>
    ''' Declared WithEvents, so assigning a box in SetPictureBox hooks the Paint and mouse handlers
    ''' below to that box.
    ''' </summary>
    Private WithEvents dstpbx As PictureBox
    ''' <summary>
    ''' Offset of the pressed point from mrect's top-left, kept so an inside drag moves the
    ''' rectangle without it jumping to the cursor.
    ''' </summary>
    Private delta_X As Integer
    Private delta_Y As Integer
    ''' <summary>
    ''' Current rectangle in image pixel coordinates; it is public, and the drag code below reshapes
    ''' it in place.
    ''' </summary>
    Public mrect As Rectangle
    ''' <summary>
    ''' True while a press is driving a drag; set by SetActiveStatus and cleared on mouse up.
    ''' </summary>
    Public active As Boolean
    ''' <summary>
    ''' True after ResetRect until the next mouse up: a press then starts a new rectangle instead of
    ''' editing mrect.
    ''' </summary>
    Private bmouseMode As Boolean
    Private bFirst As Boolean
    ''' <summary>
    ''' Anchor corners; after mouse up iStart is the top-left and iEnd the bottom-right, which the
    ''' edge drags hold fixed.
    ''' </summary>
    Private iStart_X As Integer
    Private iStart_Y As Integer
    Private iEnd_X As Integer
    Private iEnd_Y As Integer
    ''' <summary>
    ''' Bit set of the grabbed parts built from the Pt_ constants; a corner combines two bits, e.g.
    ''' Left plus Top is &amp;H3.
    ''' </summary>
    Private enumDrag As Byte
    Private Const Pt_Left As Byte = &H1
    Private Const Pt_Top As Byte = &H2
    Private Const Pt_Right As Byte = &H4
    Private Const Pt_Bottom As Byte = &H8
    Private Const Pt_Inside As Byte = &H10
    ''' <summary>
    ''' Disposes the previous pair before copying bm twice, so bm itself is neither shown nor drawn
    ''' on.
    ''' </summary>
    Friend Sub SetImage(bm As Bitmap)
        If IsNothing(image) = False Then
            image.Dispose()
        End If
        If IsNothing(imageBack) = False Then
            imageBack.Dispose()
        End If
        image = New Bitmap(bm)
        imageBack = New Bitmap(bm)
        dstpbx.Image = imageBack
        dstpbx.Invalidate()
    End Sub
    Friend Sub SetPictureBox(ByRef pbx As PictureBox)
        dstpbx = pbx
    End Sub
    Friend Sub SetRectPen(cl As Color, sz As Integer)
        printcolor = cl
        printsize = sz
    End Sub
    ''' <summary>
    ''' Only the colour of br is taken. The font made here is the one MouseMove measures for its
    ''' erase area, so this must run before any drag; DrawMeterOverlay builds its own font from the
    ''' settings form instead.
    ''' </summary>
    Friend Sub SetLabelStyle(br As SolidBrush, sz As Integer)
        printbrush.Color = br.Color
        If IsNothing(printfont) = False Then printfont.Dispose()
        printfont = New Font("MS UI Gothic", sz, FontStyle.Bold)
    End Sub
    Friend Sub SetLabelText(txt As String)
        Me.txt = txt
    End Sub
    ''' <summary>
    ''' Clears the drawn frames and the rectangle and enters draw mode, so the next press anchors a
    ''' new rectangle at the click point.
    ''' </summary>
    Friend Sub ResetRect()
        bmouseMode = True
        Call RestoreOriginal()
        iStart_X = 0 : iStart_Y = 0 : iEnd_X = 0 : iEnd_Y = 0
        mrect.X = 0 : mrect.Y = 0 : mrect.Width = 0 : mrect.Height = 0
    End Sub
    ''' <summary>
    ''' Paints the untouched copy over the whole shown bitmap, removing every frame and label drawn
    ''' since SetImage.
    ''' </summary>
    Friend Sub RestoreOriginal()
        '枠をクリア
        Dim g As Graphics = Graphics.FromImage(dstpbx.Image)
        g.DrawImage(image, 0, 0, image.Width, image.Height)
        g.Dispose()
        dstpbx.Invalidate()
    End Sub
    ''' <summary>
    ''' Draws onto the shown bitmap without erasing first, so earlier drawing stays unless
    ''' RestoreOriginal or the clipped redraw in MouseMove removed it. It draws the label, the
    ''' target as a rectangle or, with bSerkuru, as an ellipse inside a dotted box, optional centre
    ''' lines, and the meter dial when paramDisp is given.
    ''' </summary>
    Friend Sub DrawMeterOverlay(rctTarget As Rectangle, bVilen As Boolean, bHorilen As Boolean, bSerkuru As Boolean, dbRate As Single, paramDisp As AnaMeter_Disp)
        Dim pen As Pen = New Pen(printcolor, printsize)
        Dim g As Graphics = Graphics.FromImage(dstpbx.Image)
        Dim printfont As Font = New Font("MS UI Gothic", Convert.ToInt32(My.Forms.FrmSettings.nudFontSize.Value), FontStyle.Bold)
        ' The label sits just above the top-left corner: raised by the pen size plus the font
        ' height, then lowered 3 pixels.
        g.DrawString(txt, printfont, printbrush, rctTarget.X - printsize, rctTarget.Y - printsize - printfont.Height + 3)
        If bSerkuru Then
            g.DrawEllipse(pen, rctTarget)
            ' Concentric inner ellipse at dbRate percent of the target size; e.g. a 100x80 target
            ' at (10,20) with dbRate 50 gives a 50x40 ellipse at (35,40).
            If dbRate > 0 Then
                Dim rct As Rectangle = New Rectangle()
                rct.Width = (rctTarget.Width * dbRate / 100)
                rct.Height = (rctTarget.Height * dbRate / 100)
                rct.X = rctTarget.X + CInt((rctTarget.Width - rct.Width) / 2)
                rct.Y = rctTarget.Y + CInt((rctTarget.Height - rct.Height) / 2)
                g.DrawEllipse(pen, rct)
            End If
            ' The dotted style stays on the pen; the centre lines switch it to dashed, and the
            ' meter outline uses whichever style was set last.
            pen.DashStyle = Drawing.Drawing2D.DashStyle.Dot
            g.DrawRectangle(pen, rctTarget)
        Else
            g.DrawRectangle(pen, rctTarget)
        End If
        ' bVilen draws the horizontal line through the middle and bHorilen the vertical one, both
        ' one pixel wide and dashed.
        If bVilen Or bHorilen Then
            pen.Width = 1
            pen.DashStyle = Drawing.Drawing2D.DashStyle.Dash
            If bVilen Then g.DrawLine(pen, rctTarget.Left, rctTarget.Top + CInt(rctTarget.Height / 2), rctTarget.Right, rctTarget.Top + CInt(rctTarget.Height / 2))
            If bHorilen Then g.DrawLine(pen, rctTarget.Left + CInt(rctTarget.Width / 2), rctTarget.Top, rctTarget.Left + CInt(rctTarget.Width / 2), rctTarget.Bottom)
        End If
        ' The meter overlay draws the scale arc as a translucent pie about the pivot, then pivot
        ' and tip crosshairs, inward arrows and value labels at the scale points.
        If Not IsNothing(paramDisp) Then
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

            Dim angleJmpMin As Double
            Dim angleJmpMax As Double
            ' Builds parallel tables of scale values and their angles about the pivot, in the
            ' order min, mid1 and mid2 when checked, then max; each ReDim Preserve to index cnt
            ' adds one entry, so with both mids off they hold two. The judgment limits are then
            ' turned into angles through MeterInterpolation with these tables.
            If paramDisp.chk_judge Then
                Dim cnt As Integer = 0
                Dim angle_scale() As Double = New Double() {paramDisp.scalemin}
                Dim angle_scaleRad() As Double = New Double() {Atan0to2PI(paramDisp.pt_scalemin, paramDisp.pt_pointer_rotcenter)}
                cnt = 1
                If paramDisp.chk_scalemid1 Then
                    ReDim Preserve angle_scale(cnt)
                    ReDim Preserve angle_scaleRad(cnt)
                    angle_scale(cnt) = paramDisp.scalemid1
                    angle_scaleRad(cnt) = Atan0to2PI(paramDisp.pt_scalemid1, paramDisp.pt_pointer_rotcenter)
                    cnt += 1
                End If
                If paramDisp.chk_scalemid2 Then
                    ReDim Preserve angle_scale(cnt)
                    ReDim Preserve angle_scaleRad(cnt)
                    angle_scale(cnt) = paramDisp.scalemid2
                    angle_scaleRad(cnt) = Atan0to2PI(paramDisp.pt_scalemid2, paramDisp.pt_pointer_rotcenter)
                    cnt += 1
                End If
                ReDim Preserve angle_scale(cnt)
                ReDim Preserve angle_scaleRad(cnt)
                angle_scale(cnt) = paramDisp.scalemax
                angle_scaleRad(cnt) = Atan0to2PI(paramDisp.pt_scalemax, paramDisp.pt_pointer_rotcenter)
                cnt += 1
                Dim angleRad(angle_scaleRad.Length - 1) As Double
                ' angleRad is refilled from angle_scaleRad before each call, so whatever the first
                ' call does to the array it receives cannot reach the second.
                Array.Copy(angle_scaleRad, angleRad, angle_scaleRad.Length)
                angleJmpMin = MeterInterpolation(angle_scale, angleRad, paramDisp.judgmin, False, True)
                Array.Copy(angle_scaleRad, angleRad, angle_scaleRad.Length)
                angleJmpMax = MeterInterpolation(angle_scale, angleRad, paramDisp.judgmax, False, True)
            End If
            pen.Width = printsize / 4
            ' angleJmpMin and angleJmpMax keep their default 0 when chk_judge is off and are read
            ' only in the chk_judge branch below.
            Dim radianMin As Double = Atan0to2PI(paramDisp.pt_scalemin, paramDisp.pt_pointer_rotcenter)
            Dim radianMax As Double = Atan0to2PI(paramDisp.pt_scalemax, paramDisp.pt_pointer_rotcenter)
            ' Declared As Object, so the Color assignments below go through late binding.
            Dim sBrush As Object = New SolidBrush(Color.FromArgb(64, 0, 0, 0))
            Dim sweep As Double = 0
            ' Points not set yet (pivot and tip both at 0,0) give an empty rectangle, which has no
            ' pie to draw and which GDI+ refuses.
            If paramDisp.BoundingRectangle.Width > 0 AndAlso paramDisp.chk_judge Then
                ' Angles are radians counterclockwise with screen y flipped, as DrawArrow's cosine
                ' and minus sine use them; 360 minus degrees gives the GDI+ clockwise start, and
                ' min minus max wrapped into 0 to 2π is the clockwise sweep from min to max. E.g.
                ' min at 225° and max at 315° give start 135° and sweep 270°.
                sweep = radianMin - radianMax
                If sweep < 0 Then sweep += 2 * Math.PI
                ' With judging on, the whole scale is tinted red and the part between the judgment
                ' limits is overlaid in cyan with an aqua outline.
                sBrush.Color = Color.FromArgb(64, 255, 0, 0)
                g.FillPie(sBrush, paramDisp.BoundingRectangle, 360 - radianMin * 180 / Math.PI, sweep * 180 / Math.PI)
                sweep = angleJmpMin - angleJmpMax
                If sweep < 0 Then sweep += 2 * Math.PI
                sBrush.Color = Color.FromArgb(64, 0, 255, 255)
                g.FillPie(sBrush, paramDisp.BoundingRectangle, 360 - angleJmpMin * 180 / Math.PI, sweep * 180 / Math.PI)
                pen.Color = Color.Aqua
                g.DrawPie(pen, paramDisp.BoundingRectangle, CSng(360 - angleJmpMin * 180 / Math.PI), CSng(sweep * 180 / Math.PI))
            ElseIf paramDisp.BoundingRectangle.Width > 0 Then
                sweep = radianMin - radianMax
                If sweep < 0 Then sweep += 2 * Math.PI
                sBrush.Color = Color.FromArgb(64, 0, 255, 255)
                g.FillPie(sBrush, paramDisp.BoundingRectangle, 360 - radianMin * 180 / Math.PI, sweep * 180 / Math.PI)
            End If
            sBrush.Dispose()
            pen.Width = printsize / 2
            pen.Color = Color.Red
            ' Red crosses 14 pixels wide mark the pivot and the pointer tip.
            g.DrawLine(pen, paramDisp.pt_pointer_rotcenter.X - 7, paramDisp.pt_pointer_rotcenter.Y, paramDisp.pt_pointer_rotcenter.X + 7, paramDisp.pt_pointer_rotcenter.Y)
            g.DrawLine(pen, paramDisp.pt_pointer_rotcenter.X, paramDisp.pt_pointer_rotcenter.Y - 7, paramDisp.pt_pointer_rotcenter.X, paramDisp.pt_pointer_rotcenter.Y + 7)
            g.DrawLine(pen, paramDisp.pt_pointer_tip.X - 7, paramDisp.pt_pointer_tip.Y, paramDisp.pt_pointer_tip.X + 7, paramDisp.pt_pointer_tip.Y)
            g.DrawLine(pen, paramDisp.pt_pointer_tip.X, paramDisp.pt_pointer_tip.Y - 7, paramDisp.pt_pointer_tip.X, paramDisp.pt_pointer_tip.Y + 7)
            Dim cl As Color = My.Forms.FrmSettings.pctWakuColor_Now.BackColor
            Dim arrowlen As Integer = 30
            Dim arrowtick As Integer = 5
            ' Arrows use the current frame colour from the settings form, labels the colour for
            ' other frames.
            Call DrawArrow(g, paramDisp.pt_scalemin, paramDisp.pt_pointer_rotcenter, arrowlen, arrowtick, cl)
            Call DrawArrow(g, paramDisp.pt_scalemax, paramDisp.pt_pointer_rotcenter, arrowlen, arrowtick, cl)
            Dim btbr = New SolidBrush(My.Forms.FrmSettings.pctWakuColor_Others.BackColor)
            g.DrawString("MIN: " + paramDisp.scalemin.ToString, printfont, btbr, paramDisp.pt_scalemin)
            g.DrawString("MAX: " + paramDisp.scalemax.ToString, printfont, btbr, paramDisp.pt_scalemax)
            ' Mid points are drawn by the main form's checkboxes, independent of
            ' paramDisp.chk_scalemid1 and chk_scalemid2.
            If My.Forms.FrmMain.gau_chkMiddlePoint1.Checked Then
                Call DrawArrow(g, paramDisp.pt_scalemid1, paramDisp.pt_pointer_rotcenter, arrowlen, arrowtick, cl)
                g.DrawString("MID1: " + paramDisp.scalemid1.ToString, printfont, btbr, paramDisp.pt_scalemid1)
            End If
            If My.Forms.FrmMain.gau_chkMiddlePoint2.Checked Then
                Call DrawArrow(g, paramDisp.pt_scalemid2, paramDisp.pt_pointer_rotcenter, arrowlen, arrowtick, cl)
                g.DrawString("MID2: " + paramDisp.scalemid2.ToString, printfont, btbr, paramDisp.pt_scalemid2)
            End If
            btbr.Dispose()
        End If
        ' printfont here is the local font, so the field made by SetLabelStyle stays usable.
        pen.Dispose()
        printfont.Dispose()
        g.Dispose()
        dstpbx.Invalidate()
    End Sub
    ''' <summary>
    ''' Draws an arrow whose tail lies arrowlen pixels beyond pt_src on the ray from rotcenter and
    ''' whose head lands on pt_src, pointing inward; e.g. pt_src 60 pixels from the pivot with
    ''' arrowlen 30 puts the tail 90 pixels out.
    ''' </summary>
    Private Sub DrawArrow(g As Graphics, pt_src As Point, rotcenter As Point, arrowlen As Integer, arrowtick As Integer, cl As Color)
        Dim pt3 As Point = pt_src
        Dim rad As Double = Atan0to2PI(pt3, rotcenter)
        Dim length = Math.Sqrt(Math.Pow(pt3.X - rotcenter.X, 2) + Math.Pow(pt3.Y - rotcenter.Y, 2)) + arrowlen
        Dim pt4 As New Point()
        ' Cosine for x and minus sine for y because screen y grows downward.
        pt4.X = rotcenter.X + Math.Cos(rad) * length
        pt4.Y = rotcenter.Y - Math.Sin(rad) * length
        ' The head is 2 pen widths wide and 3 long; with arrowtick 5 as the pen width that is 10
        ' by 15 pixels.
        Dim cap As New Drawing2D.AdjustableArrowCap(2, 3)
        Dim pen As New Pen(cl)
        pen.Width = arrowtick
        pen.CustomEndCap = cap
        g.DrawLine(pen, pt4, pt3)
        pen.Dispose()
        cap.Dispose()
    End Sub
    Private Sub dstpbx_Paint(sender As Object, e As PaintEventArgs) Handles dstpbx.Paint
    End Sub
    ''' <summary>
    ''' Ignored unless the settings panel is shown. The click is converted to image pixels, directly
    ''' at 100% zoom and through ToPictureLocation otherwise.
    ''' </summary>
    Private Sub dstpbx_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dstpbx.MouseDown
        If My.Forms.FrmMain.Pnl_Settings.Visible = False Then Exit Sub
        Dim ptOrg As Point
        If My.Forms.FrmMain.cboZoom.Text = "100 %" Then
            ptOrg.X = e.X
            ptOrg.Y = e.Y
        Else
            ptOrg = My.Forms.FrmMain.ToPictureLocation(dstpbx.Width, dstpbx.Height, e.X, e.Y, True)
        End If
        ' In draw mode the press anchors a new rectangle at the click; otherwise the start corner
        ' is the current top-left, which edge drags keep fixed.
        If bmouseMode Then
            iStart_X = ptOrg.X : iStart_Y = ptOrg.Y
            mrect.X = ptOrg.X : mrect.Y = ptOrg.Y
        Else
            iStart_X = mrect.X : iStart_Y = mrect.Y
        End If
        ' In draw mode mrect was just moved to the click, so this offset is 0,0.
        delta_X = ptOrg.X - mrect.Left
        delta_Y = ptOrg.Y - mrect.Top
        bFirst = True
        Call SetActiveStatus()
    End Sub
    ''' <summary>
    ''' Draw mode always activates; in edit mode the press activates only if the last hover hit-test
    ''' set enumDrag, that is the cursor was on an edge or inside (a nonzero Byte counts as True).
    ''' </summary>
    Private Sub SetActiveStatus()
        If bmouseMode Then
            active = True
            Return
        End If
        If bFirst AndAlso enumDrag Then active = True
    End Sub
    ''' <summary>
    ''' Works only while the settings panel is shown and MouseMoveLock is not 1, and only for points
    ''' strictly inside the image, so 0 and the width or height themselves are excluded.
    ''' </summary>
    Private Sub dstpbx_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dstpbx.MouseMove
        If My.Forms.FrmMain.Pnl_Settings.Visible = False Then Exit Sub
        If My.Forms.FrmMain.MouseMoveLock = 1 Then Exit Sub
        Dim ptSht As Point
        If My.Forms.FrmMain.cboZoom.Text = "100 %" Then
            ptSht.X = e.X
            ptSht.Y = e.Y
        Else
            ptSht = My.Forms.FrmMain.ToPictureLocation(dstpbx.Width, dstpbx.Height, e.X, e.Y, True)
        End If
        If 0 < ptSht.X And ptSht.X < image.Width And 0 < ptSht.Y And ptSht.Y < image.Height Then
            If active Then
                ' Erases the previous frame and label by copying the untouched image back inside a
                ' clip that reaches pen size and font height above and left, and text width plus
                ' 50 beyond the right.
                Dim g As Graphics = Graphics.FromImage(dstpbx.Image)
                Dim szf As SizeF = g.MeasureString(txt, printfont, 512)
                Dim rct As New Rectangle()
                rct.X = mrect.X - printsize
                rct.Y = mrect.Y - printfont.Height - printsize
                rct.Width = mrect.Width + 2 * printsize + szf.Width + 50
                rct.Height = mrect.Height + 2 * printsize + printfont.Height
                g.SetClip(rct)
                g.DrawImageUnscaled(image, 0, 0, 0, 0)
                g.ResetClip()
                g.Dispose()
                ' Draw mode: the rectangle spans from the anchor to the cursor in whichever
                ' direction the cursor lies. Width is the pixel count end minus start plus 1 run
                ' through AlignDownTo4, minus 1; height is the plain distance.
                If bmouseMode Then
                    If iStart_X <= ptSht.X Then
                        mrect.Width = AlignDownTo4(ptSht.X - iStart_X + 1) - 1
                        mrect.X = iStart_X
                        ' A rectangle whose right edge reaches ImageSize.Width - 1 is narrowed by
                        ' 4.
                        If mrect.X + mrect.Width >= ImageSize.Width - 1 Then
                            mrect.Width -= 4
                        End If
                    Else
                        mrect.Width = AlignDownTo4(iStart_X - ptSht.X + 1) - 1
                        mrect.X = iStart_X - mrect.Width
                        If mrect.X + mrect.Width >= ImageSize.Width - 1 Then
                            mrect.Width -= 4
                        End If
                    End If

                    If iStart_Y <= ptSht.Y Then
                        mrect.Height = ptSht.Y - iStart_Y
                        mrect.Y = iStart_Y
                    Else
                        mrect.Height = iStart_Y - ptSht.Y
                        mrect.Y = iStart_Y - mrect.Height
                    End If
                Else
                    ' Edit mode applies the part chosen by the last hover: Left wins over Right
                    ' and Top over Bottom, and a side moves only while it stays short of the
                    ' opposite edge saved at mouse up.
                    If enumDrag Then
                        If enumDrag And Pt_Left Then
                            If ptSht.X < iEnd_X Then
                                mrect.X = ptSht.X
                                mrect.Width = AlignDownTo4(iEnd_X - ptSht.X + 1) - 1
                                If mrect.X + mrect.Width >= ImageSize.Width - 1 Then
                                    mrect.Width -= 4
                                End If
                            End If
                        ElseIf enumDrag And Pt_Right Then
                            If iStart_X < ptSht.X Then
                                mrect.Width = AlignDownTo4(ptSht.X - iStart_X + 1) - 1
                                If mrect.X + mrect.Width >= ImageSize.Width - 1 Then
                                    mrect.Width -= 4
                                End If
                            End If
                        End If
                        If enumDrag And Pt_Top Then
                            If ptSht.Y < iEnd_Y Then
                                mrect.Y = ptSht.Y
                                mrect.Height = iEnd_Y - ptSht.Y
                            End If
                        ElseIf enumDrag And Pt_Bottom Then
                            If iStart_Y < ptSht.Y Then
                                mrect.Height = ptSht.Y - iStart_Y
                            End If
                        End If
                        ' Moving keeps the grab offset and happens only while the new X stays
                        ' above 0 and X plus width below ImageSize.Width - 1, likewise for Y; e.g.
                        ' delta_X 10 and width 100 on a 640-wide image accept cursor X from 11 to
                        ' 548.
                        If enumDrag And Pt_Inside Then
                            If delta_X < ptSht.X And ptSht.X < ImageSize.Width - 1 - (mrect.Width - delta_X) Then
                                mrect.X = ptSht.X - delta_X
                            End If
                            If delta_Y < ptSht.Y And ptSht.Y < ImageSize.Height - 1 - (mrect.Height - delta_Y) Then
                                mrect.Y = ptSht.Y - delta_Y
                            End If
                        End If
                    End If
                End If
                ' After reshaping, the main form redraws its measurement overlay and, if chosen,
                ' all frames, and its wakudrag flag records that a drag happened.
                Call My.Forms.FrmMain.UpdateMeasureOverlay(True)
                If My.Forms.FrmMain.chkDispAllWaku.Checked Then
                    Call My.Forms.FrmMain.DrawWakuRectangles(True, Nothing, False, True)
                End If
                My.Forms.FrmMain.wakudrag = True
            Else
                ' Hover without an active press: hit-test the cursor to choose the drag part and
                ' cursor shape for the next press.
                enumDrag = 0
                '中心の枠の動作モード
                Dim lessrange As Integer = (printsize + 3) / 2
                ' The hit area is mrect grown by lessrange on every side. Left is tested before
                ' right and top before bottom, so on a rectangle narrower than twice lessrange the
                ' left or top edge wins.
                If mrect.X - lessrange < ptSht.X And ptSht.X < mrect.X + mrect.Width + lessrange And mrect.Y - lessrange < ptSht.Y And ptSht.Y < mrect.Y + mrect.Height + lessrange Then
                    outofrect = False
                    If ptSht.X < mrect.X + lessrange Then
                        enumDrag += Pt_Left
                    ElseIf mrect.X + mrect.Width - lessrange < ptSht.X Then
                        enumDrag += Pt_Right
                    End If
                    If ptSht.Y < mrect.Y + lessrange Then
                        enumDrag += Pt_Top
                    ElseIf mrect.Y + mrect.Height - lessrange < ptSht.Y Then
                        enumDrag += Pt_Bottom
                    End If
                    ' No edge bit means the point is inside, which moves the whole rectangle.
                    If enumDrag = 0 Then enumDrag = Pt_Inside
                    If enumDrag And Pt_Left Then
                        If enumDrag And Pt_Top Then
                            dstpbx.Cursor = Cursors.SizeNWSE
                        ElseIf enumDrag And Pt_Bottom Then
                            dstpbx.Cursor = Cursors.SizeNESW
                        Else
                            dstpbx.Cursor = Cursors.SizeWE
                        End If
                    ElseIf enumDrag And Pt_Right Then
                        If enumDrag And Pt_Top Then
                            dstpbx.Cursor = Cursors.SizeNESW
                        ElseIf enumDrag And Pt_Bottom Then
                            dstpbx.Cursor = Cursors.SizeNWSE
                        Else
                            dstpbx.Cursor = Cursors.SizeWE
                        End If
                    ElseIf enumDrag And Pt_Top Or enumDrag And Pt_Bottom Then
                        dstpbx.Cursor = Cursors.SizeNS
                    Else
                        dstpbx.Cursor = Cursors.SizeAll
                    End If
                Else
                    ' Outside the hit area: draw mode shows a cross; edit mode sets outofrect and
                    ' resets the cursor when the main form's mdown is set.
                    If bmouseMode Then
                        dstpbx.Cursor = Cursors.Cross
                    Else
                        If My.Forms.FrmMain.mdown Then dstpbx.Cursor = Cursors.Default
                        outofrect = True
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Ends any drag and leaves draw mode, so later presses edit mrect, and saves its top-left and
    ''' bottom-right corners for the edge drags in MouseMove.
    ''' </summary>
    Private Sub dstpbx_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dstpbx.MouseUp
        If My.Forms.FrmMain.Pnl_Settings.Visible = False Then Exit Sub
        bFirst = False
        bmouseMode = False
        active = False
        iStart_X = mrect.X
        iStart_Y = mrect.Y
        iEnd_X = mrect.X + mrect.Width
        iEnd_Y = mrect.Y + mrect.Height
    End Sub
End Class
