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
    ''' <summary>
    ''' Folder made by TestApp.NewAppRoot from the no-camera settings. The tests write dut.bmp and
    ''' frame.xml here and read the SetupFiles and Fonts paths below it.
    ''' </summary>
    Public Root As String
    ''' <summary>
    ''' The running main form that StartProgram returns. Every test of CodeReadTests drives this one
    ''' form, so frames, engines and open windows left by one test are still there for the next.
    ''' </summary>
    Public Main As FrmMain

    ''' <summary>
    ''' All of the setup runs on the UI thread through TestApp.Ui. The order is: make the root, copy
    ''' the ocr files into it, then start the program, so the ocr files are already in the root when
    ''' StartProgram runs.
    ''' </summary>
    Public Sub New()
        TestApp.Ui(Sub()
                       Root = TestApp.NewAppRoot(TestApp.NoCameraSettings())
                       Dim sep As String = Path.DirectorySeparatorChar
                       Dim bin As String = Path.GetDirectoryName(GetType(CodeReadProgram).Assembly.Location)
                       ' Replace changes every "\tests\" segment into "\src\". For example, a test
                       ' bin of ...\tests\bin\Debug gives ...\src\bin\Debug\ocr. With no such
                       ' segment the path stays unchanged. A missing ocr folder makes GetFiles
                       ' throw, and the fixture then fails.
                       Dim ocr As String = Path.Combine(bin.Replace(sep & "tests" & sep, sep & "src" & sep), "ocr")
                       Directory.CreateDirectory(Path.Combine(Root, "ocr"))
                       ' File.Copy is called without overwrite, so it throws if a file of the same
                       ' name is already in Root\ocr.
                       For Each f As String In Directory.GetFiles(ocr)
                           File.Copy(f, Path.Combine(Root, "ocr", Path.GetFileName(f)))
                       Next
                       Main = TestApp.StartProgram(Root)
                   End Sub)
    End Sub

    ''' <summary>
    ''' xUnit calls this once, after the last test of the class that uses the fixture. The program
    ''' is then closed on the UI thread.
    ''' </summary>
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

    ''' <summary>
    ''' The one fixture that xUnit shares with every instance of this class. Each test gets a new
    ''' CodeReadTests but the same running program.
    ''' </summary>
    Private ReadOnly program As CodeReadProgram

    Public Sub New(ByVal fixture As CodeReadProgram)
        program = fixture
    End Sub

    ''' <summary>Saves a white 640 x 480 picture with what draw paints, as the file under test.</summary>
    Private Sub UsePicture(ByVal draw As Action(Of Graphics))
        ' The format is 24 bits per pixel with no alpha. The picture is cleared to white before
        ' draw runs, so draw only paints what differs from a blank part.
        Dim bmp As New Bitmap(640, 480, PixelFormat.Format24bppRgb)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            draw(g)
        End Using
        ' The file always has the same name, so each call overwrites the last picture. The next
        ' Inspect reads whichever picture was saved last.
        Dim file As String = Path.Combine(program.Root, "dut.bmp")
        bmp.Save(file, ImageFormat.Bmp)
        bmp.Dispose()
        ' Slashes are turned into backslashes before the path goes into the no-camera form's DUT
        ' box, which is where the run takes the picture from.
        EasyInspector.My.MyProject.Forms.FrmNoCamMode.txtNCDUT.Text = file.Replace("/", "\")
    End Sub

    ''' <summary>A code made by ZXing.Net's writer, drawn at (x, y), light on dark when inverted.</summary>
    Private Shared Sub DrawCode(ByVal g As Graphics, ByVal format As ZXing.BarcodeFormat, ByVal text As String, ByVal x As Integer, ByVal y As Integer, Optional ByVal inverted As Boolean = False)
        ' The writer is asked for 200 x 200 for QR and 200 x 80 for the other formats, with margin
        ' 2. The bitmap is drawn at the size the writer actually returns, not at the size asked
        ' for.
        Dim writer As New ZXing.BarcodeWriter()
        writer.Format = format
        writer.Options = New ZXing.Common.EncodingOptions With {.Width = 200, .Height = If(format = ZXing.BarcodeFormat.QR_CODE, 200, 80), .Margin = 2}
        Using code As Bitmap = writer.Write(text)
            Dim attr As New ImageAttributes()
            ' Each of R, G and B is multiplied by -1 and then has 1 added by the last row, giving
            ' 1 - c, while alpha is kept. Black (0) turns white (1) and white turns black. Without
            ' inverted, attr holds no matrix and the code is drawn as written.
            If inverted Then attr.SetColorMatrix(New ColorMatrix(New Single()() {
                New Single() {-1, 0, 0, 0, 0}, New Single() {0, -1, 0, 0, 0}, New Single() {0, 0, -1, 0, 0},
                New Single() {0, 0, 0, 1, 0}, New Single() {1, 1, 1, 0, 1}}))
            ' The source and destination are the same size in pixels, so the code is not scaled.
            ' Only the colour attributes apply.
            g.DrawImage(code, New Rectangle(x, y, code.Width, code.Height), 0, 0, code.Width, code.Height, GraphicsUnit.Pixel, attr)
        End Using
    End Sub

    ''' <summary>
    ''' Frame index i (made by copying frame 1 when it does not exist yet) with the given method and
    ''' rectangle, without alignment and with no string rule chosen.
    ''' </summary>
    Private Function Frame(ByVal i As Integer, ByVal inspmode As Integer, ByVal area As Rectangle) As KensaPar
        ' A missing index grows the array with ReDim Preserve, keeping the frames already there.
        ' The new slot gets an independent copy of frame 1, made by saving it to frame.xml and
        ' loading that into a new KensaPar. Slots between the old end and i stay Nothing. For
        ' example, i = 3 with only frame 1 present fills index 3 only.
        If i > UBound(InspectionEngine.InspectionParamsList) Then
            ReDim Preserve InspectionEngine.InspectionParamsList(i)
            Dim copy As String = Path.Combine(program.Root, "frame.xml")
            StdUtilities.SaveInit(copy, InspectionEngine.InspectionParamsList(0))
            InspectionEngine.InspectionParamsList(i) = New KensaPar
            StdUtilities.OpenInit(copy, InspectionEngine.InspectionParamsList(i))
        End If
        ' The live object in the list is returned. Changes a test makes to it later take effect on
        ' the next Inspect without calling Frame again.
        Dim par As KensaPar = InspectionEngine.InspectionParamsList(i)
        par.inspmode = inspmode
        ' Alignment is switched off (table 0, no automatic choice, algn_none), so the rectangle is
        ' used as given.
        par.algn_tab_idx = 0
        par.algn_omakase = False
        par.algn_none = True
        ' Right and Bottom of a Rectangle are Left + Width and Top + Height. FromLTRB(90, 90, 309,
        ' 309) therefore gives back 309 and 309 here.
        par.waku_left = area.Left
        par.waku_top = area.Top
        par.waku_right = area.Right
        par.waku_bottom = area.Bottom
        ' The baseline is code reading at 0 degrees only, with no inversion and every judging rule
        ' off. Each test then switches on just the option it checks.
        par.cr_rdocoderead = True
        par.cr_rdoocr = False
        par.cr_rdorot_0 = True
        par.cr_rdorot_180 = False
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
        ' ReDim Preserve to count - 1 cuts the list. Frames(1) keeps only index 0, dropping any
        ' frame an earlier test added. Clearing the results means no stale entry can be read back.
        ReDim Preserve InspectionEngine.InspectionParamsList(count - 1)
        InspectionEngine.InspectionResults = Nothing
    End Sub

    ''' <summary>Inspect (F5): every frame on the picture under test.</summary>
    Private Function Inspect(Optional ByVal frameIndex As Integer = 0) As KensaResult
        ' The mask is rebuilt into MaskImageBytes before each run. The value returned is the
        ' result entry at frameIndex, where 0 is frame 1.
        InspectionEngine.BuildInspectionMask(0, InspectionEngine.MaskImageBytes)
        program.Main.RunInspection(0)
        Return InspectionEngine.InspectionResults(frameIndex)
    End Function

    ''' <summary>
    ''' The frame covers 90 to 309. A QR code drawn at (100, 100) at about 200 x 200 falls inside
    ''' it, and so does a bar code drawn at (100, 150).
    ''' </summary>
    <Fact>
    Public Sub QrCodeAndBarcodeAreReadAndJudgedByTheTextTheyMustContain()
        TestApp.Ui(Sub()
                       Frames(1)
                       Dim par As KensaPar = Frame(0, 4, Rectangle.FromLTRB(90, 90, 309, 309))
                       par.cr_chkincludestring = True
                       ' The include rule passes when the read text contains this string.
                       ' "EI-QR-12345" contains "QR-12345" and gets passfail 0. "SOMETHING-ELSE"
                       ' does not and gets 1.
                       par.cr_txtincludestring = "QR-12345"

                       UsePicture(Sub(g) DrawCode(g, ZXing.BarcodeFormat.QR_CODE, "EI-QR-12345", 100, 100))
                       Dim result As KensaResult = Inspect()
                       Assert.Equal("EI-QR-12345", result.strvalue)
                       Assert.Equal(0, result.passfail)

                       UsePicture(Sub(g) DrawCode(g, ZXing.BarcodeFormat.QR_CODE, "SOMETHING-ELSE", 100, 100))
                       result = Inspect()
                       Assert.Equal("SOMETHING-ELSE", result.strvalue)
                       Assert.Equal(1, result.passfail)

                       ' par is the live frame object, so the new rule text applies to the
                       ' following runs without calling Frame again.
                       par.cr_txtincludestring = "LOT4711"

                       ' A light code on a dark label (unread as it is) is read once the frame inverts
                       ' the picture.
                       UsePicture(Sub(g)
                                      ' The background is made black and the code is drawn through
                                      ' the inverting matrix, giving white bars on black.
                                      g.Clear(Color.Black)
                                      DrawCode(g, ZXing.BarcodeFormat.CODE_128, "LOT4711", 100, 150, True)
                                  End Sub)
                       par.cr_chkinvert_bw = True
                       result = Inspect()
                       Assert.Equal("LOT4711", result.strvalue)
                       Assert.Equal(0, result.passfail)

                       ' A bar code printed at a slant (unread as it is) is turned straight by the
                       ' frame's angle.
                       par.cr_chkinvert_bw = False
                       UsePicture(Sub(g)
                                      ' The origin moves to (200, 200) and the drawing turns 40
                                      ' degrees. With y pointing down, GDI+ turns positive angles
                                      ' clockwise. Drawing the 200 x 80 code at (-100, -40)
                                      ' centres it on the turned origin.
                                      g.TranslateTransform(200, 200)
                                      g.RotateTransform(40)
                                      DrawCode(g, ZXing.BarcodeFormat.CODE_128, "LOT4711", -100, -40)
                                  End Sub)
                       ' Only the arbitrary-angle reading stays on. Its -40 takes back the 40
                       ' degrees of the drawing.
                       par.cr_rdorot_0 = False
                       par.cr_rdorot_arb = True
                       par.cr_txtrot_arb = -40
                       Assert.Equal("LOT4711", Inspect().strvalue)
                   End Sub)
    End Sub

    ''' <summary>
    ''' This is the same frame as the code test, but it reads text through the OCR branch instead of
    ''' decoding a code.
    ''' </summary>
    <Fact>
    Public Sub APrintedWordIsReadThroughTesseract()
        TestApp.Ui(Sub()
                       Frames(1)
                       Dim par As KensaPar = Frame(0, 4, Rectangle.FromLTRB(90, 90, 309, 309))
                       par.cr_rdocoderead = False
                       par.cr_rdoocr = True
                       ' Of the four character-set boxes, only cr_chkfmtABC is ticked. Single-line
                       ' reading is asked for, and the 180-degree retry is off.
                       par.cr_chkfmt012 = False
                       par.cr_chkfmtABC = True
                       par.cr_chkfmt_abc = False
                       par.cr_chkfmtsymbol = False
                       par.cr_chkmultiline = False
                       par.cr_chk180rotate = False
                       par.cr_chkincludestring = True
                       par.cr_txtincludestring = "HELLO"
                       ' The font is a 48-pixel bold sans serif, sized in pixels so the text
                       ' height does not depend on the screen's DPI.
                       Dim font As New Font(FontFamily.GenericSansSerif, 48, FontStyle.Bold, GraphicsUnit.Pixel)

                       UsePicture(Sub(g) g.DrawString("HELLO", font, Brushes.Black, 110, 150))
                       Dim result As KensaResult = Inspect()
                       Assert.Equal("HELLO", result.strvalue)
                       Assert.Equal(0, result.passfail)

                       ' Printed upside down, the word is read with the frame turned by 180.
                       UsePicture(Sub(g)
                                      ' After translating by (400, 400) and turning 180 degrees, a
                                      ' point (x, y) lands at (400 - x, 400 - y). Text that starts
                                      ' at (110, 150) therefore ends up upside down, roughly
                                      ' between x 120 and 290 and y 200 and 250, still inside the
                                      ' 90 to 309 frame.
                                      g.TranslateTransform(400, 400)
                                      g.RotateTransform(180)
                                      g.DrawString("HELLO", font, Brushes.Black, 110, 150)
                                  End Sub)
                       ' Reading is switched from 0 degrees to 180 degrees only, so the frame is
                       ' read turned over.
                       par.cr_rdorot_0 = False
                       par.cr_rdorot_180 = True
                       Assert.Equal("HELLO", Inspect().strvalue)
                   End Sub)
    End Sub

    ''' <summary>
    ''' The rule here is the range cr_nudnumjudg_l to cr_nudnumjudg_h. "4711" read as a number lies
    ''' inside 4000 to 5000 and passes (0). Lowering the top to 4700 puts it outside, so the result
    ''' is 1.
    ''' </summary>
    <Fact>
    Public Sub TheReadTextIsJudgedByItsNumberAndByPartOfAnotherFramesText()
        TestApp.Ui(Sub()
                       Frames(1)
                       Dim par As KensaPar = Frame(0, 4, Rectangle.FromLTRB(90, 90, 309, 309))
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
                       ' After Frames(1) only index 0 exists, so Frame(1, ...) copies frame 1
                       ' first. Frame 1 now covers the QR code at (20, 100), ending near (220,
                       ' 300). Frame 2 covers the bar code at (300, 150), ending near (500, 230).
                       Dim second As KensaPar = Frame(1, 4, Rectangle.FromLTRB(260, 120, 630, 260))
                       second.cr_chkcompwithotherframe = True
                       ' The numbers are 1-based, as shown on the form. Frame 1 reads "SN-4711-X",
                       ' and characters 4 to 7 of it, counted from 1 with both ends included, are
                       ' "4711".
                       second.cr_nudcompframe = 1
                       second.cr_chksubstring = True
                       second.cr_nudsubstring_start = 4
                       second.cr_nudsubstring_end = 7
                       UsePicture(Sub(g)
                                      DrawCode(g, ZXing.BarcodeFormat.QR_CODE, "SN-4711-X", 20, 100)
                                      DrawCode(g, ZXing.BarcodeFormat.CODE_128, "4711", 300, 150)
                                  End Sub)
                       result = Inspect(1)
                       ' The run writes the part taken from frame 1 into frame 2's include string.
                       ' Frame 2 then passes because its own read, "4711", contains that part.
                       Assert.Equal("4711", second.cr_txtincludestring)
                       Assert.Equal(0, result.passfail)

                       UsePicture(Sub(g)
                                      ' Frame 1 now reads "SN-4712-X", so the part taken is
                                      ' "4712". The bar code still reads "4711", which does not
                                      ' contain it, so the result is 1.
                                      DrawCode(g, ZXing.BarcodeFormat.QR_CODE, "SN-4712-X", 20, 100)
                                      DrawCode(g, ZXing.BarcodeFormat.CODE_128, "4711", 300, 150)
                                  End Sub)
                       Assert.Equal(1, Inspect(1).passfail)
                   End Sub)
    End Sub

    ''' <summary>
    ''' Frame 1's OCR engine as the program makes it (InitOcrEngine), then, behind the engine's
    ''' passphrase check, one given the engine's own passphrase (as the engine's tests do) with the
    ''' shipped default font, copied into the master's Fonts folder as InitOcrEngine copies it.
    ''' </summary>
    Private Function EngineBehindTheCheck() As COcr
        ' The program's private InitOcrEngine is called for frame 1 through reflection and must
        ' return False, leaving initok False. A new COcr then takes that slot, set up with the
        ' value of COcr's private static INISTR field. The default font is copied into the
        ' master's Fonts folder, and the test expects 36 back from FontReloadAndDisplay.
        Dim main As FrmMain = program.Main
        Dim init As MethodInfo = GetType(FrmMain).GetMethod("InitOcrEngine", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' Engines returns the form's own array, not a copy, so storing into pool(0) changes the
        ' engine that the program uses for frame 1.
        Dim pool() As COcr = Engines()
        ' The check stays in force in the program: the engine refuses the key the program gives.
        Assert.False(CBool(init.Invoke(main, New Object() {0})))
        Assert.False(pool(0).initok)

        pool(0) = New COcr()
        pool(0).Init(CStr(GetType(COcr).GetField("INISTR", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)), 0)
        ' The Fonts folder is txtWakuFolder, then the master image name without its extension,
        ' then Fonts, all joined with backslashes.
        Dim fonts As String = main.txtWakuFolder.Text & "\" & Path.GetFileNameWithoutExtension(main.txtMasterGazou.Text) & "\Fonts"
        InspectionEngine.CopyDirectoryRecursive(InspectionEngine.AppRootDir & "\SetupFiles\Font_default", fonts & "\")
        InspectionEngine.InspectionParamsList(0).ocr_cbofonts = "Font_default"
        Assert.Equal(36, main.FontReloadAndDisplay(0))
        Return pool(0)
    End Function

    ''' <summary>The program's OCR engines, one per frame.</summary>
    Private Function Engines() As COcr()
        ' The private field OcrEngines is read from the running form through reflection.
        Return CType(GetType(FrmMain).GetField("OcrEngines", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(program.Main), COcr())
    End Function

    ''' <summary>An OCR-Pro frame for one line of the default font's characters.</summary>
    Private Function OcrFrame(ByVal i As Integer, ByVal area As Rectangle) As KensaPar
        ' Mode 5 is the OCR-Pro mode. The frame is built through Frame, so alignment is off and
        ' all string rules are off.
        Dim par As KensaPar = Frame(i, 5, area)
        par.ocr_rdorot_0 = True
        par.ocr_rdorot_arb = False
        par.ocr_chkretryrot180 = False
        ' These values are held as text. The threshold is fixed at 128, and a character is
        ' accepted only with a width of 5 to 100 and a height of 20 to 100.
        par.ocr_rdobinfixed = True
        par.ocr_txtthbinary = "128"
        par.ocr_txtbinflexsense = "10"
        par.ocr_txtbinflexwidth = "5"
        par.ocr_txtminwidth = "5"
        par.ocr_txtmaxwidth = "100"
        par.ocr_txtminheight = "20"
        par.ocr_txtmaxheight = "100"
        par.ocr_txtperiodminW = "1000"
        par.ocr_txtperiodmaxW = "1000"
        par.ocr_txtperiodminH = "1000"
        par.ocr_txtperiodmaxH = "1000"
        par.ocr_txtarinashiminW = "1000"
        par.ocr_txtarinashimaxW = "1000"
        par.ocr_txtarinashiminH = "1000"
        par.ocr_txtarinashimaxH = "1000"
        par.ocr_cbofonts = "Font_default"
        Return par
    End Function

    ''' <summary>The text put together from the shipped default font's own character pictures.</summary>
    Private Sub Glyphs(ByVal g As Graphics, ByVal text As String, ByVal x As Integer, ByVal y As Integer)
        ' The glyph pictures are read from the root's SetupFiles copy of the default font. For
        ' each character c, the first file matching "c_*.bmp" is used. A character with no file
        ' leaves an empty array, and index 0 then throws.
        Dim images As String = Path.Combine(program.Root, "SetupFiles", "Font_default", "Font_default", "Font_default_images")
        For Each c As Char In text
            ' Each glyph is drawn at its own size, followed by an 8-pixel gap. For "LOT42" at x
            ' 300, O starts at 300 + width of L + 8.
            Using glyph As New Bitmap(Directory.GetFiles(images, c & "_*.bmp")(0))
                g.DrawImage(glyph, x, y, glyph.Width, glyph.Height)
                x += glyph.Width + 8
            End Using
        Next
    End Sub

    ''' <summary>
    ''' The frame at 280 to 630 by 120 to 230 surrounds the glyph line drawn at (300, 150).
    ''' EngineBehindTheCheck runs after the frame exists because it sets frame 1's font name.
    ''' </summary>
    <Fact>
    Public Sub OcrProBehindItsPassphraseReadsAStringInTheDefaultFont()
        TestApp.Ui(Sub()
                       Frames(1)
                       Dim par As KensaPar = OcrFrame(0, Rectangle.FromLTRB(280, 120, 630, 230))
                       EngineBehindTheCheck()
                       par.ocr_chkincludestring = True
                       par.ocr_txtincludestring = "LOT42"

                       UsePicture(Sub(g) Glyphs(g, "LOT42", 300, 150))
                       Dim result As KensaResult = Inspect()
                       Assert.Equal("LOT42", result.strvalue)
                       Assert.Equal(0, result.passfail)

                       UsePicture(Sub(g) Glyphs(g, "LOT43", 300, 150))
                       Assert.Equal(1, Inspect().passfail)

                       ' A zero where the format wants a letter becomes O through the dictionary's
                       ' table (SetupFiles\dictionary.xml).
                       UsePicture(Sub(g) Glyphs(g, "L0T42", 300, 150))
                       Assert.Equal(1, Inspect().passfail)
                       par.ocr_chkfmtstring = True
                       par.cr_txtformatstr = "AAAnn"
                       result = Inspect()
                       Assert.Equal("LOT42", result.strvalue)
                       Assert.Equal(0, result.passfail)

                       ' The OCR frame must hold characters 4 to 8 of what the code frame before it read.
                       Frame(0, 4, Rectangle.FromLTRB(10, 90, 230, 310))
                       Dim ocr As KensaPar = OcrFrame(1, Rectangle.FromLTRB(280, 120, 630, 230))
                       ocr.ocr_chkcompwithotherframe = True
                       ocr.ocr_nudcompframe = 1
                       ocr.ocr_chksubstring = True
                       ocr.ocr_nudsubstring_start = 4
                       ' The places count from 1 and include both ends. In "ID:LOT42", places 4 to
                       ' 8 are "LOT42".
                       ocr.ocr_nudsubstring_end = 8
                       ' The include text is emptied first, so the assertion after the run shows
                       ' that the run itself filled it from frame 1.
                       ocr.ocr_txtincludestring = ""
                       Dim pool() As COcr = Engines()
                       ' Frame 2 is given the same engine object as frame 1, which already holds
                       ' the loaded default font.
                       pool(1) = pool(0)
                       UsePicture(Sub(g)
                                      DrawCode(g, ZXing.BarcodeFormat.QR_CODE, "ID:LOT42", 20, 100)
                                      Glyphs(g, "LOT42", 300, 150)
                                  End Sub)
                       result = Inspect(1)
                       Assert.Equal("LOT42", ocr.ocr_txtincludestring)
                       Assert.Equal(0, result.passfail)
                   End Sub)
    End Sub

    ''' <summary>A control of FrmMain that the form keeps to itself.</summary>
    Private Function Ctl(Of T As Control)(ByVal name As String) As T
        ' Controls.Find with True searches nested controls too, and the first match is returned. A
        ' name that is not found leaves an empty array, and index 0 throws.
        Return CType(program.Main.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>A click on the picture under test at (x, y), as the mouse gives it (zoom 100 %).</summary>
    Private Sub ClickPicture(ByVal x As Integer, ByVal y As Integer)
        ' The click is a single left click with no wheel delta. The coordinates are taken as
        ' picture pixels, which holds only at 100 % zoom.
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
        ' The two private handlers are called in this order, with Pic_DUT as the sender, as a
        ' mouse-down on the picture would reach them.
        For Each handler As String In {"OnPanelMouseDown", "SelectWakuAtMouse"}
            GetType(FrmMain).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(program.Main, New Object() {program.Main.Pic_DUT, e})
        Next
    End Sub

    <Fact>
    Public Sub FontToolsMakeAFontRegisterAndDeleteCharactersAndLearnThem()
        TestApp.Ui(Sub()
                       Dim main As FrmMain = program.Main
                       Frames(1)
                       Dim par As KensaPar = OcrFrame(0, Rectangle.FromLTRB(280, 120, 630, 230))
                       ' One run on "LOT" leaves the engine holding the character rectangles it
                       ' found. These are used below, offset by the frame's top-left corner.
                       Dim engine As COcr = EngineBehindTheCheck()
                       UsePicture(Sub(g) Glyphs(g, "LOT", 300, 150))
                       Inspect()
                       Dim chars() As Rectangle = engine.GetCharRectangles()

                       ' Settings are opened and frame 1's values are put into the form. The
                       ' dictionary page of the OCR-Pro tab is shown, and zoom index 1 is chosen,
                       ' the zoom that ClickPicture assumes.
                       main.Btn_SettingOpen.PerformClick()
                       InspectionEngine.ApplyParamsToForm(main, 0)
                       main.tabMeasMode.SelectedTab = main.tabpageOCRPro
                       main.ocr_TabFunc.SelectedTab = main.ocr_tabpageDictionary
                       main.cboZoom.SelectedIndex = 1

                       ' A new, empty font F1 (the new-font dialog without a font to copy).
                       EditionSupport.WhenShown(Of frmFolderNameList)(Sub(d)
                                                                           d.txtName.Text = "F1"
                                                                           d.OK_Button.PerformClick()
                                                                       End Sub)
                       Ctl(Of Button)("ocr_btnNewFont").PerformClick()
                       Assert.Equal("F1", par.ocr_cbofonts)
                       Dim images As String = Path.Combine(program.Root, "SetupFiles", "Defaults", "sample", "Fonts", "F1", "F1_images")
                       Assert.Empty(Directory.GetFiles(images))

                       ' Each character clicked in the picture is registered under the name typed.
                       For i As Integer = 0 To 2
                           ' The click lands at the middle of each character in picture pixels.
                           ' For example, with the frame left at 280 and a character at X 20 and
                           ' width 30, x is 280 + 20 + 15 = 315.
                           ClickPicture(par.waku_left + chars(i).X + chars(i).Width \ 2, par.waku_top + chars(i).Y + chars(i).Height \ 2)
                           ' Indexing "LOT" with i gives the Char L, O or T as the name for that
                           ' character.
                           Ctl(Of TextBox)("txtCategory").Text = "LOT"(i)
                           Ctl(Of Button)("ocr_btnEntry").PerformClick()
                           TestApp.Pump(100)
                       Next
                       ' The file names are sorted by their first letter. Exactly three files must
                       ' remain, starting with L, O and T.
                       Assert.Equal({"L", "O", "T"}, Directory.GetFiles(images).Select(Function(f) Path.GetFileName(f).Substring(0, 1)).OrderBy(Function(c) c).ToArray())
                       Assert.True(main.Visible)

                       ' The selected one is deleted (the question answered with OK).
                       Dim list As ListView = Ctl(Of ListView)("lvFontImages")
                       Assert.Equal(3, list.Items.Count)
                       ' FindIndex gives -1 when no item's trimmed text is "T", and Items(-1)
                       ' would then throw.
                       Dim t As Integer = list.Items.Cast(Of ListViewItem).ToList().FindIndex(Function(item) item.Text.Trim() = "T")
                       list.Items(t).Selected = True
                       Ctl(Of Button)("ocr_btnRegisterdCharDel").PerformClick()
                       Assert.Equal(2, Directory.GetFiles(images).Length)
                       Assert.Equal(2, list.Items.Count)

                       ' Learning: each finished round writes the weights (F1.fpf); the button stops it.
                       Dim learn As Button = Ctl(Of Button)("ocr_btnForceLearning")
                       ' The first click starts learning, and the engine must report itself busy
                       ' straight after.
                       learn.PerformClick()
                       Assert.True(engine.LearningBusy())
                       Dim weights As String = Path.Combine(program.Root, "SetupFiles", "Defaults", "sample", "Fonts", "F1", "F1.fpf")
                       ' The test pumps UI messages every 100 ms for up to 60 seconds, until the
                       ' first round has written F1.fpf.
                       Dim until As DateTime = Now.AddSeconds(60)
                       Do While Not File.Exists(weights) AndAlso Now < until
                           TestApp.Pump(100)
                       Loop
                       Assert.True(File.Exists(weights))
                       ' A second click on the same button stops learning. By then the engine must
                       ' have counted at least 1000 iterations.
                       learn.PerformClick()
                       Assert.False(engine.LearningBusy())
                       Assert.True(engine.total_iteration >= 1000)

                       main.Btn_SettingClose.PerformClick()
                   End Sub)
    End Sub

    <Fact>
    Public Sub TheDictionaryIsSavedOnClosingAndReadAgainButNotWithAnEntryTwice()
        TestApp.Ui(Sub()
                       Dim main As FrmMain = program.Main
                       ' The dictionary file is the root's SetupFiles\dictionary.xml. This file is
                       ' checked after each close.
                       Dim file As String = Path.Combine(program.Root, "SetupFiles", "dictionary.xml")
                       main.Btn_SettingOpen.PerformClick()
                       main.tabMeasMode.SelectedTab = main.tabpageOCRPro
                       main.ocr_btnDictionary.PerformClick()
                       Dim dict As frmDictionary = EasyInspector.My.MyProject.Forms.frmDictionary
                       Assert.True(dict.Visible)
                       ' Row 1 of the table pairs "O" in column 1 with "0" in column 2.
                       Assert.Equal("O", dict.dgvToN.Item(0, 0).Value)
                       Assert.Equal("0", dict.dgvToN.Item(1, 0).Value)

                       ' A second "O" is refused: the window stays open and nothing is written.
                       dict.dgvToN.Item(0, 6).Value = "O"
                       dict.dgvToN.Item(1, 6).Value = "Q"
                       dict.btnClose.PerformClick()
                       Assert.True(dict.Visible)
                       Assert.DoesNotContain("Q", System.IO.File.ReadAllText(file))

                       ' The pair G to 6 is accepted, and the file then holds G and 6 separated by
                       ' a tab.
                       dict.dgvToN.Item(0, 6).Value = "G"
                       dict.dgvToN.Item(1, 6).Value = "6"
                       dict.btnClose.PerformClick()
                       Assert.False(dict.Visible)
                       Assert.Contains("G" & vbTab & "6", System.IO.File.ReadAllText(file))

                       ' A new window (as after a new start) reads it again.
                       dict.Dispose()
                       main.ocr_btnDictionary.PerformClick()
                       dict = EasyInspector.My.MyProject.Forms.frmDictionary
                       Assert.Equal("G", dict.dgvToN.Item(0, 6).Value)
                       dict.btnClose.PerformClick()
                       main.Btn_SettingClose.PerformClick()
                   End Sub)
    End Sub

End Class
