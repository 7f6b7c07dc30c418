/*
 * Tests the OCR class and the image routines end to end on synthetic block letters drawn with
 * System.Drawing, so no real font or camera picture is needed. One test passes the licence check,
 * saves one bitmap per letter to a temporary folder as the font, and learns it. It then reads back
 * a line drawn in the same letters. The other two tests build 8-bit greyscale planes by hand and
 * check binarizing, area labelling and the joining of a character's two pieces.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

public class OcrTests
{
    /// <summary>
    /// Glyph cell width and height and stroke thickness in pixels; Draw and the expected rectangles
    /// are derived from these.
    /// </summary>
    const int W = 24, H = 32, S = 6;

    // Block letters made of black rectangles on white, W x H with strokes S wide.
    static readonly Dictionary<char, Rectangle[]> glyphs = new Dictionary<char, Rectangle[]>
    {
        { 'L', new[] { new Rectangle(0, 0, S, H), new Rectangle(0, H - S, W, S) } },
        { 'T', new[] { new Rectangle(0, 0, W, S), new Rectangle((W - S) / 2, 0, S, H) } },
        { 'H', new[] { new Rectangle(0, 0, S, H), new Rectangle(W - S, 0, S, H), new Rectangle(0, (H - S) / 2, W, S) } },
        { 'O', new[] { new Rectangle(0, 0, W, S), new Rectangle(0, H - S, W, S), new Rectangle(0, 0, S, H), new Rectangle(W - S, 0, S, H) } },
    };

    /// <summary>
    /// Glyph i is placed at x0 + i * (W + 12), leaving a 12-pixel gap; for "HOTL" with x0 = 16 the
    /// letters start at 16, 52, 88 and 124, and the last ends at 148, inside the 176-pixel width.
    /// </summary>
    static Bitmap Draw(string text, int width, int height, int x0, int y0)
    {
        Bitmap bmp = new Bitmap(width, height, PixelFormat.Format24bppRgb);
        using (Graphics g = Graphics.FromImage(bmp))
        {
            g.Clear(Color.White);
            for (int i = 0; i < text.Length; i++)
                foreach (Rectangle r in glyphs[text[i]])
                    g.FillRectangle(Brushes.Black, r.X + x0 + i * (W + 12), r.Y + y0, r.Width, r.Height);
        }
        return bmp;
    }

    /// <summary>
    /// Application.DoEvents pumps the message loop so callbacks raised through it can run on the
    /// test thread; gives up after 60 s and lets the following assertion fail.
    /// </summary>
    static void WaitFor(Func<bool> done)
    {
        Stopwatch sw = Stopwatch.StartNew();
        while (!done() && sw.ElapsedMilliseconds < 60000)
        {
            Application.DoEvents();
            System.Threading.Thread.Sleep(10);
        }
    }

    [Fact]
    public void LearnsAFontAndReadsAStringDrawnInIt()
    {
        COcr ocr = new COcr();
        ocr.Init("<OCR_LICENSE_KEY>", 0);
        // A made-up key must leave initok false.
        Assert.False(ocr.initok);   // the passphrase check stays in force

        // The test starts behind the licence check with the class's own passphrase.
        ocr.Init((string)typeof(COcr).GetField("INISTR", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null), 0);
        Assert.True(ocr.initok);

        // A unique folder per run keeps runs from reading each other's font files.
        string fonts = Path.Combine(Path.GetTempPath(), "ocrtest_" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(fonts);
        // Each letter is saved alone as "<letter>_1.bmp", a 32 x 38 image with the glyph offset by
        // 4, 3.
        foreach (char c in glyphs.Keys)
            using (Bitmap b = Draw(c.ToString(), W + 8, H + 6, 4, 3))
                b.Save(Path.Combine(fonts, c + "_1.bmp"), ImageFormat.Bmp);
        // OpenFonts is expected to return the number of font images loaded, one per key of glyphs.
        Assert.Equal(4, ocr.OpenFonts(fonts));
        ocr.MakeDescriptor();

        bool learned = false;
        // The flag is set only from the callback, so WaitFor below ends once learning has
        // finished.
        ocr.SetLearningCompletedCallbackDelegate(w => learned = true);
        Label lbl = new Label();
        PictureBox pct = new PictureBox { Width = 100, Height = 50, Image = new Bitmap(100, 50) };
        ocr.LearningStart(3000, true, true, ref lbl, ref pct);
        WaitFor(() => learned);
        Assert.True(learned);

        using (Bitmap line = Draw("HOTL", 176, 64, 16, 16))
            ocr.SetInspAreaArr(pub.skyip.Bmp24ToByteArray8(line), line.Size);
        PreProcessParam ppp = new PreProcessParam();
        // Pixels darker than 128 become character pixels; the strokes are 0 and the background
        // 255.
        ppp.fixed_thresh[0] = 128;
        ocr.PreProcess(new Rectangle(0, 0, 176, 64), ppp, 0, 0);
        Assert.Equal("HOTL", ocr.GetOCRString(new FilterSortParam(), "HOTL", 50));
        Assert.False(ocr.ng_matchpts);
        Directory.Delete(fonts, true);
    }

    /// <summary>
    /// Fills a Width x Height plane, row by row, with the background value and paints each
    /// rectangle with the dark value 40.
    /// </summary>
    static byte[] Plane(Size sz, byte background, params Rectangle[] dark)
    {
        byte[] img = new byte[sz.Width * sz.Height];
        for (int i = 0; i < img.Length; i++)
            img[i] = background;
        foreach (Rectangle r in dark)
            for (int y = r.Top; y < r.Bottom; y++)
                for (int x = r.Left; x < r.Right; x++)
                    img[y * sz.Width + x] = 40;
        return img;
    }

    [Fact]
    public void BinarizesAndLabelsCharacterAreas()
    {
        Size sz = new Size(100, 60);
        Rectangle a = new Rectangle(20, 15, 16, 30), b = new Rectangle(60, 20, 20, 20);
        byte[] img = Plane(sz, 200, a, b);
        // A single pixel exactly at the threshold, away from both rectangles.
        img[5 * 100 + 5] = 128;
        Sky_IP ip = new Sky_IP();
        ip.Binarize(ref img, sz, 128);
        Assert.All(img, v => Assert.True(v == 0 || v == 255));
        // Offset 30 * 100 + 25 is x 25, y 30, inside rectangle a.
        Assert.Equal(0, img[30 * 100 + 25]);
        Assert.Equal(255, img[5 * 100 + 5]);   // at the threshold is white

        int[] len = null;
        Rectangle[] rects = ip.DetectInspArea(sz, img, ref len);
        Assert.Equal(2, rects.Length);
        // The areas are expected in left-to-right order, each enclosing its rectangle.
        Assert.True(rects[0].Contains(a) && rects[1].Contains(b));
        Assert.All(rects, r => Assert.Equal(0, r.Width % 4));
        // A filled w x h rectangle has 2(w + h) - 4 border pixels: 88 for 16 x 30 and 76 for 20 x
        // 20.
        Assert.Equal(new[] { 2 * (16 + 30) - 4, 4 * 20 - 4 }, len);
    }

    [Fact]
    public void DoubleWidthJoinsTheLeftAndRightPiecesOfACharacter()
    {
        // One double-width character fallen apart into two pieces narrower than min_width.
        Size sz = new Size(100, 60);
        // Two 10 x 30 bars with a 4-pixel gap between x 40 and x 44.
        byte[] img = Plane(sz, 255, new Rectangle(30, 15, 10, 30), new Rectangle(44, 15, 10, 30));
        for (int i = 0; i < img.Length; i++)
            img[i] = (byte)(img[i] < 128 ? 0 : 255);
        COcr ocr = new COcr();
        FilterSortParam fsp = new FilterSortParam();
        // The area is set again before each detection, so the second run starts from the same
        // binary plane.
        ocr.SetInspAreaArr(img, sz);
        ocr.DetectCharRect(fsp);
        Assert.Equal(2, ocr.GetCharRectangles().Length);

        fsp.h_doublesize = true;
        ocr.SetInspAreaArr(img, sz);
        ocr.DetectCharRect(fsp);
        Assert.Single(ocr.GetCharRectangles());
        Assert.Equal(0, ocr.GetCharRectangleExcl()[0]);   // a character to recognize
    }
}
