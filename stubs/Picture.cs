// Not a vendor API: the picture that the C# camera stand-ins share (TeliCamAPI.cs, Pylon.cs; each
// compiles this file in). Every camera stand-in delivers the picture file that the environment
// variable STUB_CAMERA_IMAGE names as its frames (unset, or naming no file: no camera).
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.InteropServices;

/// <summary>The picture named by STUB_CAMERA_IMAGE, read anew on every use.</summary>
internal static class Picture
{
    private static string Path { get { return Environment.GetEnvironmentVariable("STUB_CAMERA_IMAGE"); } }

    internal static bool Present { get { return !String.IsNullOrEmpty(Path) && File.Exists(Path); } }

    internal static Size Size()
    {
        using (Image pic = Image.FromFile(Path))
            return pic.Size;
    }

    /// <summary>The picture at its pixel size in a w x h frame (cropped, or padded with black), as B,G,R rows.</summary>
    internal static byte[] Bgr(int w, int h)
    {
        byte[] bgr = new byte[w * h * 3];
        using (Image pic = Image.FromFile(Path))
        using (Bitmap frame = new Bitmap(w, h, PixelFormat.Format24bppRgb))
        {
            using (Graphics g = Graphics.FromImage(frame))
                g.DrawImage(pic, 0, 0, pic.Width, pic.Height);
            BitmapData data = frame.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb);
            for (int y = 0; y < h; y++)
                Marshal.Copy(data.Scan0 + y * data.Stride, bgr, y * w * 3, w * 3);
            frame.UnlockBits(data);
        }
        return bgr;
    }
}
