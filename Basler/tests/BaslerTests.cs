using System;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Windows.Forms;
using Basler;
using Xunit;

public class BaslerTests
{
    public BaslerTests()
    {
        // The camera stand-in takes its frames from this picture: left half red, right half blue.
        string pic = Path.Combine(Path.GetTempPath(), "baslertest.png");
        using (Bitmap b = new Bitmap(64, 48))
        using (Graphics g = Graphics.FromImage(b))
        {
            g.Clear(Color.Blue);
            g.FillRectangle(Brushes.Red, 0, 0, 32, 48);
            b.Save(pic, ImageFormat.Png);
        }
        Environment.SetEnvironmentVariable("STUB_CAMERA_IMAGE", pic);
    }

    [Fact]
    public void SoftwareTriggerBringsABayerFrameOfThePictureToTheCallback()
    {
        frmBasler form = new frmBasler();
        Assert.True(form.FormInit(0));
        Assert.Equal(new Size(64, 48), form.imgsz);
        Assert.Equal(form.IMGFMT_BAYERGB8, form.GetImageFormat());
        byte[] frame = null;
        form.SetCallbackFunction(() => { frame = (byte[])form.GetByteArr().Clone(); return 0; });
        Assert.True(form.StartAcquisition());
        Assert.True(form.SendSWTrigger());
        Stopwatch sw = Stopwatch.StartNew();
        while (frame == null && sw.ElapsedMilliseconds < 5000)
            Application.DoEvents();
        form.Terminate();

        // BayerGB8 rows: G B G B ... then R G R G ...
        Assert.NotNull(frame);
        Assert.Equal(64 * 48, frame.Length);
        Assert.Equal(255, frame[1 * 64 + 0]);    // R on the red half
        Assert.Equal(0, frame[0 * 64 + 1]);      // B on the red half
        Assert.Equal(255, frame[0 * 64 + 33]);   // B on the blue half
        Assert.Equal(0, frame[0 * 64 + 32]);     // G on the blue half
    }

    [Fact]
    public void ExposureAndGainAreSetWithinTheirLimitsAndReadBack()
    {
        frmBasler form = new frmBasler();
        Assert.True(form.FormInit(0));
        Assert.Equal(-1, form.SetExposure(5000));   // no limits fetched yet
        double expMax = form.GetExposure("max");
        Assert.True(form.GetExposure("min") <= 5000 && 5000 <= expMax);
        Assert.True(form.GetGain("min") <= 10 && 10 <= form.GetGain("max"));
        Assert.Equal(0, form.SetExposure(5000));
        Assert.Equal(0, form.SetGain(10));
        Assert.Equal(-1, form.SetExposure((float)expMax + 1));
        Assert.Equal(5000, form.GetExposure("current"));
        Assert.Equal(10, form.GetGain("current"));
        form.Terminate();
    }
}
