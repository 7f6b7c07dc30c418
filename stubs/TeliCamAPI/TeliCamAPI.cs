// Stand-in for the Toshiba Teli camera API for .NET (TeliCamAPI.NET, namespaces Teli.TeliCamAPI.NET
// and Teli.TeliCamAPI.NET.Utility), the vendor SDK and driver that Teli/src/frmTeliGeni.cs
// drives. Only the members that form calls, written from those calls.
// It is one USB3 Vision camera. Its frames come from the picture file named by the environment
// variable STUB_CAMERA_IMAGE; with that unset, or naming no file, the system finds no camera.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.InteropServices;

namespace Teli.TeliCamAPI.NET
{
    /// <summary>
    /// Status codes come back from every call, and the GenICam failures also store a message that
    /// GetLastGenICamError returns. The order of use is: initialize the system, create device 0
    /// (valid only while Picture.Present reports a picture), open the device, which fixes the frame
    /// size, then open and start its stream, which allocates one unmanaged buffer of width × height
    /// × 3 bytes. Node values are static, so every device object shares them. Executing
    /// TriggerSoftware raises ImageAcquired on the calling thread with a fresh RGB frame in that
    /// buffer, but only while the stream is started, TriggerMode is On and TriggerSource is
    /// Software; otherwise it does nothing and still reports success.
    /// </summary>
    public enum CamApiStatus
    {
        SUCCESS,
        DEFAULT,
        SYS_ALREADY_INITIALIZED,
        NOT_INITIALIZED,
        INVALID_PARAMETER,
        NOT_OPENED,
        GENAPI_E_GENICAM,
    }

    public enum CameraType { U3V, GigE }

    public enum CameraPixelFormat { MONO_8, BAYER_BG_8, BAYER_GB_8, BAYER_RG_8, BAYER_GR_8, RGB_8 }

    public class CamSystemInfo { }

    public class CameraInfo
    {
        public CameraType CamType;
        public string SerialNumber;
        public object u3vCamInfo;   // set for a U3V camera
        public object gevCamInfo;   // set for a GigE camera
    }

    public class CameraSystem
    {
        private static bool initialized;

        public CamApiStatus Initialize()
        {
            if (initialized)
                return CamApiStatus.SYS_ALREADY_INITIALIZED;
            initialized = true;
            return CamApiStatus.SUCCESS;
        }

        public CamApiStatus Terminate()
        {
            if (!initialized)
                return CamApiStatus.NOT_INITIALIZED;
            initialized = false;
            return CamApiStatus.SUCCESS;
        }

        public CamApiStatus GetInformation(ref CamSystemInfo info)
        {
            if (!initialized)
                return CamApiStatus.NOT_INITIALIZED;
            info = new CamSystemInfo();
            return CamApiStatus.SUCCESS;
        }

        public CamApiStatus GetNumOfCameras(ref int num)
        {
            if (!initialized)
                return CamApiStatus.NOT_INITIALIZED;
            num = Picture.Present ? 1 : 0;
            return CamApiStatus.SUCCESS;
        }

        public CamApiStatus GetCameraInformation(int index, ref CameraInfo info)
        {
            CamApiStatus st = CheckIndex(index);
            if (st == CamApiStatus.SUCCESS)
                info = new CameraInfo { CamType = CameraType.U3V, SerialNumber = "STUB0001", u3vCamInfo = new object() };
            return st;
        }

        public CamApiStatus CreateDeviceObject(int index, ref CameraDevice device)
        {
            CamApiStatus st = CheckIndex(index);
            if (st == CamApiStatus.SUCCESS)
                device = new CameraDevice();
            return st;
        }

        private CamApiStatus CheckIndex(int index)
        {
            int num = 0;
            CamApiStatus st = GetNumOfCameras(ref num);
            if (st == CamApiStatus.SUCCESS && (index < 0 || index >= num))
                st = CamApiStatus.INVALID_PARAMETER;
            return st;
        }
    }

    public class CameraDevice
    {
        public readonly CameraType CamType = CameraType.U3V;
        public readonly CameraGenApi genApi;
        public readonly CameraStream camStream;
        internal bool opened;
        internal Size size;
        internal string lastError = "";

        internal CameraDevice()
        {
            genApi = new CameraGenApi(this);
            camStream = new CameraStream(this);
        }

        /// <summary>The sensor size is the size of the picture at the time of opening.</summary>
        public CamApiStatus Open()
        {
            if (!Picture.Present)
                return CamApiStatus.INVALID_PARAMETER;
            size = Picture.Size();
            opened = true;
            return CamApiStatus.SUCCESS;
        }

        public CamApiStatus Close()
        {
            camStream.Close();
            opened = false;
            return CamApiStatus.SUCCESS;
        }

        public CamApiStatus GetLastGenICamError(ref string message)
        {
            message = lastError;
            return CamApiStatus.SUCCESS;
        }
    }

    public class GenApiNode
    {
        internal readonly string Name;
        internal GenApiNode(string name) { Name = name; }
    }

    /// <summary>
    /// The camera's GenICam nodes. Their values belong to the camera, so they survive closing and
    /// reopening the device, as on a real camera until it loses power.
    /// </summary>
    public class CameraGenApi
    {
        // Enumeration nodes with their entries; the first entry is the value at power-up.
        private static readonly Dictionary<string, string[]> enums = new Dictionary<string, string[]>
        {
            { "ExposureTimeControl", new[] { "Manual", "Auto" } },
            { "AcquisitionFrameRateControl", new[] { "NoSpecify", "Manual" } },
            { "TriggerMode", new[] { "Off", "On" } },
            { "TriggerSequence", new[] { "TriggerSequence0" } },
            { "TriggerSource", new[] { "Software", "Line0" } },
        };
        // Float nodes: minimum, maximum, value at power-up (exposure in microseconds, gain in dB).
        private static readonly Dictionary<string, double[]> floats = new Dictionary<string, double[]>
        {
            { "ExposureTime", new[] { 100.0, 16000000.0, 10000.0 } },
            { "Gain", new[] { 0.0, 18.0, 0.0 } },
        };
        private static readonly Dictionary<string, object> values = new Dictionary<string, object>();
        private readonly CameraDevice dev;

        static CameraGenApi()
        {
            foreach (KeyValuePair<string, string[]> e in enums)
                values[e.Key] = e.Value[0];
            foreach (KeyValuePair<string, double[]> f in floats)
                values[f.Key] = f.Value[2];
        }

        internal CameraGenApi(CameraDevice device) { dev = device; }

        internal static string Value(string name) { return (string)values[name]; }

        public CamApiStatus GetNode(string name, ref GenApiNode node)
        {
            if (!dev.opened)
                return CamApiStatus.NOT_OPENED;
            if (!values.ContainsKey(name) && name != "TriggerSoftware")
                return Fail("Node '" + name + "' does not exist.");
            node = new GenApiNode(name);
            return CamApiStatus.SUCCESS;
        }

        public CamApiStatus SetEnumStrValue(GenApiNode node, string value)
        {
            string[] entries;
            if (!enums.TryGetValue(node.Name, out entries) || Array.IndexOf(entries, value) < 0)
                return Fail("'" + value + "' is not an entry of '" + node.Name + "'.");
            values[node.Name] = value;
            return CamApiStatus.SUCCESS;
        }

        public CamApiStatus SetFloatValue(GenApiNode node, double value)
        {
            double[] range;
            if (!floats.TryGetValue(node.Name, out range))
                return Fail("'" + node.Name + "' is not a float node.");
            if (value < range[0] || value > range[1])
                return Fail(String.Format("{0} {1} is out of range [{2}, {3}].", node.Name, value, range[0], range[1]));
            values[node.Name] = value;
            return CamApiStatus.SUCCESS;
        }

        public CamApiStatus GetFloatValue(GenApiNode node, ref double value)
        {
            if (!floats.ContainsKey(node.Name))
                return Fail("'" + node.Name + "' is not a float node.");
            value = (double)values[node.Name];
            return CamApiStatus.SUCCESS;
        }

        /// <summary>TriggerSoftware takes a frame when triggering is on with the source Software.</summary>
        public CamApiStatus ExecuteCommand(GenApiNode node)
        {
            if (node.Name != "TriggerSoftware")
                return Fail("'" + node.Name + "' is not a command node.");
            if (Value("TriggerMode") == "On" && Value("TriggerSource") == "Software")
                dev.camStream.Deliver();
            return CamApiStatus.SUCCESS;
        }

        private CamApiStatus Fail(string message)
        {
            dev.lastError = message;
            return CamApiStatus.GENAPI_E_GENICAM;
        }
    }

    public class CameraImageInfo
    {
        public CameraPixelFormat PixelFormat;
        public int SizeX;
        public int SizeY;
        public int Size;
        public IntPtr BufferPointer;
    }

    public class ImageAcquiredEventArgs : EventArgs
    {
        public readonly CameraImageInfo ImageInfo;
        internal ImageAcquiredEventArgs(CameraImageInfo info) { ImageInfo = info; }
    }

    public delegate void ImageAcquiredEventHandler(CameraStream sender, ImageAcquiredEventArgs e);

    public class CameraStream
    {
        private readonly CameraDevice dev;
        private IntPtr buffer = IntPtr.Zero;
        private bool started;

        public event ImageAcquiredEventHandler ImageAcquired;

        internal CameraStream(CameraDevice device) { dev = device; }

        public CamApiStatus Open(ref int maxPayloadSize)
        {
            if (!dev.opened)
                return CamApiStatus.NOT_OPENED;
            if (buffer == IntPtr.Zero)
                buffer = Marshal.AllocHGlobal(Payload());
            maxPayloadSize = Payload();
            return CamApiStatus.SUCCESS;
        }

        public CamApiStatus Close()
        {
            started = false;
            if (buffer != IntPtr.Zero)
                Marshal.FreeHGlobal(buffer);
            buffer = IntPtr.Zero;
            return CamApiStatus.SUCCESS;
        }

        public CamApiStatus Start()
        {
            if (buffer == IntPtr.Zero)
                return CamApiStatus.NOT_OPENED;
            started = true;
            return CamApiStatus.SUCCESS;
        }

        public CamApiStatus Stop()
        {
            started = false;
            return CamApiStatus.SUCCESS;
        }

        private int Payload()
        {
            return dev.size.Width * dev.size.Height * 3;
        }

        /// <summary>
        /// Takes the picture anew and raises ImageAcquired on the triggering thread before returning:
        /// RGB8, R,G,B bytes in rows without padding.
        /// </summary>
        internal void Deliver()
        {
            if (!started || !Picture.Present)
                return;
            int w = dev.size.Width, h = dev.size.Height;
            byte[] bgr = Picture.Bgr(w, h);
            byte[] frame = new byte[Payload()];
            for (int i = 0; i < w * h; i++)
            {
                frame[3 * i] = bgr[3 * i + 2];
                frame[3 * i + 1] = bgr[3 * i + 1];
                frame[3 * i + 2] = bgr[3 * i];
            }
            Marshal.Copy(frame, 0, buffer, frame.Length);
            CameraImageInfo info = new CameraImageInfo { PixelFormat = CameraPixelFormat.RGB_8, SizeX = w, SizeY = h, Size = frame.Length, BufferPointer = buffer };
            ImageAcquiredEventHandler handler = ImageAcquired;
            if (handler != null)
                handler(this, new ImageAcquiredEventArgs(info));
        }
    }
}

namespace Teli.TeliCamAPI.NET.Utility
{
    public static class CameraUtility
    {
        public static void CopyMemoryT(IntPtr dst, IntPtr src, int bytes)
        {
            byte[] tmp = new byte[bytes];
            Marshal.Copy(src, tmp, 0, bytes);
            Marshal.Copy(tmp, 0, dst, bytes);
        }
    }
}
