Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports EasyInspector
Imports Xunit

''' <summary>
''' The program started once, in no-camera mode, for the code and text reading tests. Its folder
''' gets the ocr folder that the solution builds beside the program (the Tesseract stand-in).
''' </summary>
Public Class CodeReadProgram
    Implements IDisposable
    Public Root As String
    Public Main As FrmMain

    Public Sub New()
        TestApp.Ui(Sub()
                       Root = TestApp.NewAppRoot(TestApp.NoCameraSettings())
                       Dim sep As String = Path.DirectorySeparatorChar
                       Dim bin As String = Path.GetDirectoryName(GetType(CodeReadProgram).Assembly.Location)
                       Dim ocr As String = Path.Combine(bin.Replace(sep & "tests" & sep, sep & "src" & sep), "ocr")
                       Directory.CreateDirectory(Path.Combine(Root, "ocr"))
                       For Each f As String In Directory.GetFiles(ocr)
                           File.Copy(f, Path.Combine(Root, "ocr", Path.GetFileName(f)))
                       Next
                       Main = TestApp.StartProgram(Root)
                   End Sub)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        TestApp.Ui(Sub() TestApp.CloseProgram())
    End Sub
End Class

''' <summary>
''' Code reading (inspmode 4: ZXing.Net bar and 2D codes, Tesseract OCR) and OCR-Pro (inspmode 5,
''' trained fonts), run as "Inspect" runs them on the no-camera picture under test.
''' </summary>
Public Class CodeReadTests
    Implements IClassFixture(Of CodeReadProgram)

    Private ReadOnly program As CodeReadProgram

    Public Sub New(ByVal fixture As CodeReadProgram)
        program = fixture
    End Sub

    ''' <summary>Saves a white 640 x 480 picture with what draw paints, as the file under test.</summary>
    Private Sub UsePicture(ByVal draw As Action(Of Graphics))
        Dim bmp As New Bitmap(640, 480, PixelFormat.Format24bppRgb)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            draw(g)
        End Using
        Dim file As String = Path.Combine(program.Root, "dut.bmp")
        bmp.Save(file, ImageFormat.Bmp)
        bmp.Dispose()
        EasyInspector.My.MyProject.Forms.FrmNoCamMode.txtNCDUT.Text = file.Replace("/", "\")
    End Sub

    ''' <summary>A code made by ZXing.Net's writer, drawn at (x, y), light on dark when inverted.</summary>
    Private Shared Sub DrawCode(ByVal g As Graphics, ByVal format As ZXing.BarcodeFormat, ByVal text As String, ByVal x As Integer, ByVal y As Integer, Optional ByVal inverted As Boolean = False)
        Dim writer As New ZXing.BarcodeWriter()
        writer.Format = format
        writer.Options = New ZXing.Common.EncodingOptions With {.Width = 200, .Height = If(format = ZXing.BarcodeFormat.QR_CODE, 200, 80), .Margin = 2}
        Using code As Bitmap = writer.Write(text)
            Dim attr As New ImageAttributes()
            If inverted Then attr.SetColorMatrix(New ColorMatrix(New Single()() {
                New Single() {-1, 0, 0, 0, 0}, New Single() {0, -1, 0, 0, 0}, New Single() {0, 0, -1, 0, 0},
                New Single() {0, 0, 0, 1, 0}, New Single() {1, 1, 1, 0, 1}}))
            g.DrawImage(code, New Rectangle(x, y, code.Width, code.Height), 0, 0, code.Width, code.Height, GraphicsUnit.Pixel, attr)
        End Using
    End Sub

    ''' <summary>
    ''' Frame index i (made by copying frame 1 when it does not exist yet) with the given method and
    ''' rectangle, without alignment and with no string rule chosen.
    ''' </summary>
    Private Function Frame(ByVal i As Integer, ByVal inspmode As Integer, ByVal area As Rectangle) As KensaPar
        If i > UBound(InspectionEngine.InspectionParamsList) Then
            ReDim Preserve InspectionEngine.InspectionParamsList(i)
            Dim copy As String = Path.Combine(program.Root, "frame.xml")
            StdUtilities.SaveInit(copy, InspectionEngine.InspectionParamsList(0))
            InspectionEngine.InspectionParamsList(i) = New KensaPar
            StdUtilities.OpenInit(copy, InspectionEngine.InspectionParamsList(i))
        End If
        Dim par As KensaPar = InspectionEngine.InspectionParamsList(i)
        par.inspmode = inspmode
        par.algn_tab_idx = 0
        par.algn_omakase = False
        par.algn_none = True
        par.waku_left = area.Left
        par.waku_top = area.Top
        par.waku_right = area.Right
        par.waku_bottom = area.Bottom
        par.cr_rdocoderead = True
        par.cr_rdoocr = False
        par.cr_rdorot_0 = True
        par.cr_rdorot_arb = False
        par.cr_chkinvert_bw = False
        par.cr_chkincludestring = False
        par.cr_chkcompwithotherframe = False
        par.cr_chknumjudg = False
        par.ocr_chkincludestring = False
        par.ocr_chkcompwithotherframe = False
        par.ocr_chknumjudg = False
        par.ocr_chkfmtstring = False
        Return par
    End Function

    ''' <summary>Only frame 1 (and frame 2 when asked for), as a setup of one or two frames.</summary>
    Private Sub Frames(ByVal count As Integer)
        ReDim Preserve InspectionEngine.InspectionParamsList(count - 1)
        InspectionEngine.InspectionResults = Nothing
    End Sub

    ''' <summary>Inspect (F5): every frame on the picture under test.</summary>
    Private Function Inspect(Optional ByVal frameIndex As Integer = 0) As KensaResult
        InspectionEngine.BuildInspectionMask(0, InspectionEngine.MaskImageBytes)
        program.Main.RunInspection(0)
        Return InspectionEngine.InspectionResults(frameIndex)
    End Function

    <Fact>
    Public Sub QrCodeAndBarcodeAreReadAndJudgedByTheTextTheyMustContain()
        TestApp.Ui(Sub()
                       Frames(1)
                       Dim par As KensaPar = Frame(0, 4, Rectangle.FromLTRB(80, 80, 420, 320))
                       par.cr_chkincludestring = True
                       par.cr_txtincludestring = "QR-12345"

                       UsePicture(Sub(g) DrawCode(g, ZXing.BarcodeFormat.QR_CODE, "EI-QR-12345", 100, 100))
                       Dim result As KensaResult = Inspect()
                       Assert.Equal("EI-QR-12345", result.strvalue)
                       Assert.Equal(0, result.passfail)

                       UsePicture(Sub(g) DrawCode(g, ZXing.BarcodeFormat.QR_CODE, "SOMETHING-ELSE", 100, 100))
                       result = Inspect()
                       Assert.Equal("SOMETHING-ELSE", result.strvalue)
                       Assert.Equal(1, result.passfail)

                       par.cr_txtincludestring = "LOT4711"
                       UsePicture(Sub(g) DrawCode(g, ZXing.BarcodeFormat.CODE_128, "LOT4711", 100, 150))
                       Assert.Equal(0, Inspect().passfail)
                       UsePicture(Sub(g) DrawCode(g, ZXing.BarcodeFormat.CODE_128, "LOT0815", 100, 150))
                       Assert.Equal(1, Inspect().passfail)

                       ' A light code on a dark label is read once the frame inverts the picture.
                       UsePicture(Sub(g)
                                      g.Clear(Color.Black)
                                      DrawCode(g, ZXing.BarcodeFormat.CODE_128, "LOT4711", 100, 150, True)
                                  End Sub)
                       Assert.Equal("*** READ ERROR ***", Inspect().strvalue)
                       par.cr_chkinvert_bw = True
                       result = Inspect()
                       Assert.Equal("LOT4711", result.strvalue)
                       Assert.Equal(0, result.passfail)

                       ' A bar code printed at a slant is turned straight by the frame's angle.
                       par.cr_chkinvert_bw = False
                       UsePicture(Sub(g)
                                      g.TranslateTransform(250, 200)
                                      g.RotateTransform(40)
                                      DrawCode(g, ZXing.BarcodeFormat.CODE_128, "LOT4711", -100, -40)
                                  End Sub)
                       Assert.Equal("*** READ ERROR ***", Inspect().strvalue)
                       par.cr_rdorot_0 = False
                       par.cr_rdorot_arb = True
                       par.cr_txtrot_arb = -40
                       Assert.Equal("LOT4711", Inspect().strvalue)
                   End Sub)
    End Sub

    <Fact>
    Public Sub APrintedWordIsReadThroughTesseract()
        TestApp.Ui(Sub()
                       Frames(1)
                       Dim par As KensaPar = Frame(0, 4, Rectangle.FromLTRB(80, 80, 420, 320))
                       par.cr_rdocoderead = False
                       par.cr_rdoocr = True
                       par.cr_chkfmt012 = False
                       par.cr_chkfmtABC = True
                       par.cr_chkfmt_abc = False
                       par.cr_chkfmtsymbol = False
                       par.cr_chkmultiline = False
                       par.cr_chk180rotate = False
                       par.cr_chkincludestring = True
                       par.cr_txtincludestring = "HELLO"
                       Dim font As New Font(FontFamily.GenericSansSerif, 48, FontStyle.Bold, GraphicsUnit.Pixel)

                       UsePicture(Sub(g) g.DrawString("HELLO", font, Brushes.Black, 110, 150))
                       Dim result As KensaResult = Inspect()
                       Assert.Equal("HELLO", result.strvalue)
                       Assert.Equal(0, result.passfail)

                       UsePicture(Sub(g) g.DrawString("WORLD", font, Brushes.Black, 110, 150))
                       result = Inspect()
                       Assert.Equal("WORLD", result.strvalue)
                       Assert.Equal(1, result.passfail)
                   End Sub)
    End Sub

    <Fact>
    Public Sub TheReadTextIsJudgedByItsNumberAndByPartOfAnotherFramesText()
        TestApp.Ui(Sub()
                       Frames(1)
                       Dim par As KensaPar = Frame(0, 4, Rectangle.FromLTRB(80, 80, 420, 320))
                       par.cr_chknumjudg = True
                       par.cr_nudnumjudg_l = 4000
                       par.cr_nudnumjudg_h = 5000
                       UsePicture(Sub(g) DrawCode(g, ZXing.BarcodeFormat.CODE_128, "4711", 100, 150))
                       Dim result As KensaResult = Inspect()
                       Assert.Equal("4711", result.strvalue)
                       Assert.Equal(0, result.passfail)
                       par.cr_nudnumjudg_h = 4700
                       Assert.Equal(1, Inspect().passfail)

                       ' Frame 2 must hold characters 4 to 7 of what frame 1 read.
                       Dim first As KensaPar = Frame(0, 4, Rectangle.FromLTRB(10, 90, 230, 310))
                       Dim second As KensaPar = Frame(1, 4, Rectangle.FromLTRB(260, 120, 630, 260))
                       second.cr_chkcompwithotherframe = True
                       second.cr_nudcompframe = 1
                       second.cr_chksubstring = True
                       second.cr_nudsubstring_start = 4
                       second.cr_nudsubstring_end = 7
                       UsePicture(Sub(g)
                                      DrawCode(g, ZXing.BarcodeFormat.QR_CODE, "SN-4711-X", 20, 100)
                                      DrawCode(g, ZXing.BarcodeFormat.CODE_128, "4711", 300, 150)
                                  End Sub)
                       result = Inspect(1)
                       Assert.Equal("4711", second.cr_txtincludestring)
                       Assert.Equal(0, result.passfail)

                       UsePicture(Sub(g)
                                      DrawCode(g, ZXing.BarcodeFormat.QR_CODE, "SN-4712-X", 20, 100)
                                      DrawCode(g, ZXing.BarcodeFormat.CODE_128, "4711", 300, 150)
                                  End Sub)
                       Assert.Equal(1, Inspect(1).passfail)
                   End Sub)
    End Sub

End Class
