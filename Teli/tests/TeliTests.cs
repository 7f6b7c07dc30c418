using System;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Windows.Forms;
using Teli;
using Teli.TeliCamAPI.NET;
using Xunit;

public class TeliTests
{
    /// <summary>
    /// xUnit builds a new instance per test, so the picture file and the environment variable are
    /// rewritten before every test.
    /// </summary>
    public TeliTests()
    {
        // The camera stand-in takes its frames from this picture: left half red, right half blue.
        string pic = Path.Combine(Path.GetTempPath(), "telitest.png");
        using (Bitmap b = new Bitmap(64, 48))
        using (Graphics g = Graphics.FromImage(b))
        {
            g.Clear(Color.Blue);
            g.FillRectangle(Brushes.Red, 0, 0, 32, 48);
            b.Save(pic, ImageFormat.Png);
        }
        Environment.SetEnvironmentVariable("STUB_CAMERA_IMAGE", pic);
    }

    static void WaitFor(Func<bool> done)
    {
        Stopwatch sw = Stopwatch.StartNew();
        // Spins without sleeping for at most 5 s; a timeout shows up as a failed assertion
        // afterwards.
        while (!done() && sw.ElapsedMilliseconds < 5000)
            Application.DoEvents();
    }

    [Fact]
    public void SoftwareTriggerBringsAFrameOfThePictureToTheCallback()
    {
        frmTeliGeni form = new frmTeliGeni();
        Assert.True(form.FormInit(0));
        int calls = 0, camno = -1;
        form.SetCallbackFunction(n => { calls++; camno = n; return 0; });
        Assert.True(form.Start());

        Assert.True(form.SendSWTrigger());   // the first frame gives the image size
        WaitFor(() => form.imgsz != Size.Empty);
        Assert.Equal(new Size(64, 48), form.imgsz);
        Assert.True(form.SendSWTrigger());   // later frames go to the callback while the form is hidden
        WaitFor(() => calls > 0);
        // Only the second triggered frame reached the callback, so exactly one call is expected
        // here.
        Assert.Equal(1, calls);
        // The callback receives the camera number given to FormInit.
        Assert.Equal(0, camno);
        using (Bitmap bmp = form.GetBitmap())
        {
            // (5, 5) lies in the red left half and (50, 40) in the blue right half of the 64 x 48
            // picture.
            Assert.Equal(Color.Red.ToArgb(), bmp.GetPixel(5, 5).ToArgb());
            Assert.Equal(Color.Blue.ToArgb(), bmp.GetPixel(50, 40).ToArgb());
        }
        form.End();

        Assert.True(form.Start());           // after End, Start again takes frames from the new stream
        Assert.True(form.SendSWTrigger());
        WaitFor(() => calls > 1);
        Assert.Equal(2, calls);
        form.End();
    }

    [Fact]
    public void ExposureAndGainAreSetAndReadBack()
    {
        frmTeliGeni form = new frmTeliGeni();
        form.FormInit(0);
        Assert.True(form.Start());
        Assert.True(form.SetExposureTime(5000f));
        Assert.True(form.SetGain(6f));
        // The values written above must come back unchanged.
        Assert.Equal(5000, form.GetExposureTime());
        Assert.Equal(6, form.GetGain());
        form.End();
    }

    [Fact]
    public void ClosingTheFormShutsTheCameraSystemDown()
    {
        frmTeliGeni form = new frmTeliGeni();
        form.FormInit(0);
        form.Start();
        form.Show();
        form.Close();
        // A new camera system initializing with SUCCESS is the test's evidence that closing the
        // form terminated the one it held.
        CameraSystem sys = new CameraSystem();
        Assert.Equal(CamApiStatus.SUCCESS, sys.Initialize());
        sys.Terminate();
    }
}
