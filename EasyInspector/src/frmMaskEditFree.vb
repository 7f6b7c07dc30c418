Imports System.IO
Imports System.Drawing.Imaging

''' <summary>
''' Free-hand overlay editor opened from Settings (btnMasterOvlEdit). The overlay is a 24-bit
''' image of the master's size in which white means "nothing"; it is the layer that
''' ApplyOverlayToBitmap draws with white as the transparent colour, kept in
''' InspectionEngine.ThumbnailBitmap and saved as &lt;master name&gt;_ovl.png next to the master.
''' rdoMaster shows the drawing over MasterBitmap, the other radio shows the overlay alone.
''' </summary>
Public Class frmMaskEditFree

    ''' <summary>
    ''' Background shown under the overlay; the caller sets it to a copy of the master image.
    ''' </summary>
    Friend MasterBitmap As Bitmap
    Private overlayBitmap As Bitmap
    Private overlayLoaded As Boolean
    Private penColor As Color = Color.Red
    Private lastPoint As Point
    Private drawing As Boolean

    Private Function OverlayPath() As String
        With My.Forms.FrmMain
            Return StdUtilities.DelExt(.txtWakuFolder.Text & "\" & .txtMasterGazou.Text) & "_ovl.png"
        End With
    End Function

    ''' <summary>
    ''' Loads the master's _ovl.png as the overlay to edit and shows it. Returns False, with a
    ''' message only when showMessage is True, if there is no readable file.
    ''' </summary>
    Friend Function LoadOverlayFromFile(ByVal showMessage As Boolean) As Boolean
        Dim path As String = OverlayPath()
        If Not File.Exists(path) Or IsNothing(InspectionEngine.PatternBitmap) Then
            If showMessage Then MsgBox("The overlay file does not exist." & vbCrLf & path, MsgBoxStyle.Exclamation)
            Return False
        End If
        Try
            Dim ovl As Bitmap = NewOverlay()
            Using fs As New FileStream(path, FileMode.Open, FileAccess.Read)
                Using src As Image = Image.FromStream(fs)
                    Using g As Graphics = Graphics.FromImage(ovl)
                        g.DrawImageUnscaled(src, 0, 0)
                    End Using
                End Using
            End Using
            If Not IsNothing(overlayBitmap) Then overlayBitmap.Dispose()
            overlayBitmap = ovl
            If Not IsNothing(MasterBitmap) Then MasterBitmap.Dispose()
            MasterBitmap = ImageProcessor.CopyBMP24toBMP24(InspectionEngine.PatternBitmap)
            overlayLoaded = True
            ShowComposed()
            Return True
        Catch ex As Exception
            If showMessage Then MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A white 24-bit image of the master's size.
    ''' </summary>
    Private Function NewOverlay() As Bitmap
        Dim bmp As New Bitmap(InspectionEngine.PatternBitmap.Width, InspectionEngine.PatternBitmap.Height, PixelFormat.Format24bppRgb)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' Each showing starts from the overlay loaded just before, or else from a blank one.
    ''' </summary>
    Private Sub frmMaskEditFree_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        If Not overlayLoaded OrElse IsNothing(overlayBitmap) OrElse overlayBitmap.Size <> MasterBitmap.Size Then
            If Not IsNothing(overlayBitmap) Then overlayBitmap.Dispose()
            overlayBitmap = NewOverlay()
        End If
        overlayLoaded = False
        pctColor.BackColor = penColor
        ShowComposed()
    End Sub

    ''' <summary>
    ''' Shows the overlay over the master (white left out), or the overlay alone. The view is a
    ''' 32-bit copy: under Mono this unscaled PictureBox stayed blank with a 24-bit one.
    ''' </summary>
    Private Sub ShowComposed()
        If IsNothing(overlayBitmap) Then Exit Sub
        Dim view As Bitmap
        If rdoMaster.Checked AndAlso Not IsNothing(MasterBitmap) Then
            view = New Bitmap(MasterBitmap)
            ' The colour key is applied to a 32-bit copy: libgdiplus keys out only 32-bit ARGB
            ' sources.
            Using g As Graphics = Graphics.FromImage(view), ovl As New Bitmap(overlayBitmap)
                Dim attr As New ImageAttributes
                attr.SetColorKey(Color.White, Color.White)
                g.DrawImage(ovl, New Rectangle(0, 0, ovl.Width, ovl.Height), 0, 0, ovl.Width, ovl.Height, GraphicsUnit.Pixel, attr)
            End Using
        Else
            view = New Bitmap(overlayBitmap)
        End If
        ' MasterBitmap itself may be the shown image (set by the caller), so only an earlier
        ' composed view is disposed.
        Dim old As Image = pctDisp.Image
        pctDisp.Image = view
        If Not IsNothing(old) AndAlso old IsNot MasterBitmap Then old.Dispose()
    End Sub

    Private Sub rdoMaster_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoMaster.CheckedChanged
        If Me.Visible Then ShowComposed()
    End Sub

    Private Sub pctDisp_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctDisp.MouseDown
        If e.Button <> MouseButtons.Left Or IsNothing(overlayBitmap) Then Exit Sub
        drawing = True
        lastPoint = e.Location
        DrawStroke(e.Location)
    End Sub

    Private Sub pctDisp_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctDisp.MouseMove
        If Not drawing Then Exit Sub
        DrawStroke(e.Location)
    End Sub

    Private Sub pctDisp_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctDisp.MouseUp
        If Not drawing Then Exit Sub
        drawing = False
        ' Erased parts show the master again only after the view is rebuilt.
        ShowComposed()
    End Sub

    ''' <summary>
    ''' The picture is shown at 1:1, so mouse positions are image positions. The eraser paints
    ''' white, which is "no overlay".
    ''' </summary>
    Private Sub DrawStroke(ByVal pt As Point)
        Dim c As Color = penColor
        If chkEraser.Checked Then c = Color.White
        Using p As New Pen(c, CSng(nudWidth.Value))
            p.StartCap = Drawing2D.LineCap.Round
            p.EndCap = Drawing2D.LineCap.Round
            Using g As Graphics = Graphics.FromImage(overlayBitmap)
                g.DrawLine(p, lastPoint, pt)
            End Using
            If Not IsNothing(pctDisp.Image) Then
                Using g As Graphics = Graphics.FromImage(pctDisp.Image)
                    g.DrawLine(p, lastPoint, pt)
                End Using
            End If
        End Using
        lastPoint = pt
        pctDisp.Invalidate()
    End Sub

    Private Sub btnColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColor.Click
        Dim newColor As Color
        ' ColorPicker returns False when a colour was chosen.
        If Not StdUtilities.ColorPicker(penColor, newColor) Then
            ' Pure white would be invisible in the overlay.
            If newColor.ToArgb() = Color.White.ToArgb() Then newColor = Color.FromArgb(254, 254, 254)
            penColor = newColor
            pctColor.BackColor = penColor
        End If
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        If IsNothing(overlayBitmap) Then Exit Sub
        Using g As Graphics = Graphics.FromImage(overlayBitmap)
            g.Clear(Color.White)
        End Using
        ShowComposed()
    End Sub

    ''' <summary>
    ''' Makes the edited overlay the current one and writes it as the master's _ovl.png.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If IsNothing(overlayBitmap) Then Exit Sub
        If Not IsNothing(InspectionEngine.ThumbnailBitmap) Then InspectionEngine.ThumbnailBitmap.Dispose()
        InspectionEngine.ThumbnailBitmap = ImageProcessor.CopyBMP24toBMP24(overlayBitmap)
        Try
            ' GDI+ opens the file itself, so the path gets this system's separator first.
            overlayBitmap.Save(OverlayPath().Replace("\"c, Path.DirectorySeparatorChar), ImageFormat.Png)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
